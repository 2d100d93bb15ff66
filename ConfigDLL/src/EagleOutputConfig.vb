' Holds Eagle output settings and maps them to and from an XML element named Eagle, adding a
' LibraryGenerate flag to the attributes OutputFormatConfig handles. The constructor sets the
' default layer values first, so Read changes only what the file supplies. Write saves a fresh
' document built by GenerateNode, and Read(filename) passes the loaded root to the overridable
' Read(node).
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.XML

Imports PrilaRo
Imports PrilaRo.PCBVariables
Public Class EagleOutputConfig
    Inherits OutputFormatConfig

    Private _LibraryGenerate As Boolean
    Public Property LibraryGenerate() As Boolean
        Get
            Return _LibraryGenerate
        End Get
        Set(ByVal value As Boolean)
            _LibraryGenerate = value
        End Set
    End Property

    ''' <summary>
    ''' The layer values here are numeric strings. The top and bottom copper maps are not set, so
    ''' they keep whatever the base gives them. Each value is copied to its usrLayerName
    ''' counterpart, and usrLayerName3D has no layer map partner, so it is set directly.
    ''' </summary>
    Private Sub GenerateDefaultInfo()
        Layer_map_silk = "66"
        Layer_map_assembly = "76"
        Layer_map_courtyard = "64"
        Layer_map_Pastemask = "70"
        Layer_map_Soldermask = "72"
        Layer_map_Pastemaskb = "71"
        Layer_map_Soldermaskb = "73"
        usrLayerNameSilk = Layer_map_silk
        usrLayerNameAssy = Layer_map_assembly
        usrLayerNameCY = Layer_map_courtyard
        usrLayerNamePmask = Layer_map_Pastemask
        usrLayerNamePmaskb = Layer_map_Pastemaskb
        usrLayerNameSmask = Layer_map_Soldermask
        usrLayerNameSmaskb = Layer_map_Soldermaskb
        usrLayerName3D = "68"
        LibraryGenerate = True

    End Sub

    Public Overrides Function Read(ByVal XMLFilename As String) As Boolean
        Dim XMLDoc As New XmlDocument
        Read = True
        Try
            XMLDoc.Load(XMLFilename)
            ' Exceptions from Load or from parsing the root become a message box, a Trace entry
            ' and a False result.
            Read = Read(XMLDoc.DocumentElement)
        Catch ex As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(ex.ToString)
            Read = False
        End Try
    End Function

    Public Overrides Function Read(ByVal Node As XmlNode) As Boolean
        Dim XMLAttrib As XmlAttribute
        Dim XMLChild As XmlNode

        Read = MyBase.Read(Node)
        If Node.Name = ElementName Then
            For Each XMLAttrib In Node.Attributes
                Select Case XMLAttrib.Name
                    Case "LibraryGenerate"
                        ' Any value other than "true", in any letter case, sets False. Without the
                        ' attribute the current value stays, which is True after construction.
                        LibraryGenerate = False
                        If XMLAttrib.Value = "true" Then LibraryGenerate = True
                End Select
            Next
            For Each XMLChild In Node.ChildNodes
                Select Case XMLChild.Name
                End Select
            Next
        Else
            MsgBox(String.Format("Could not find a {0} object in this XML File", ElementName))
            Read = False
            Exit Function
        End If
    End Function

    Public Overrides Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim XMLNodeObj As XmlElement
        Dim XMLNewAttrib As XmlAttribute
        XMLNodeObj = XMLDoc.CreateElement(ElementName)
        XMLNewAttrib = XMLDoc.CreateAttribute("LibraryGenerate")
        If LibraryGenerate Then
            XMLNewAttrib.Value = "true"
        Else
            XMLNewAttrib.Value = "false"
        End If
        XMLNodeObj.SetAttributeNode(XMLNewAttrib)
        ' This runs after LibraryGenerate is set, so LibraryGenerate comes before the base
        ' attributes in the element; the CR5000 class uses the opposite order.
        MyBase.GenerateNode(XMLDoc, XMLNodeObj)
        Return XMLNodeObj
    End Function

    Public Overrides Sub Write(ByVal XMLFilename As String)
        Dim XMLDoc As New XmlDocument()
        Dim NewNode As XmlNode
        NewNode = GenerateNode(XMLDoc)
        XMLDoc.AppendChild(NewNode)
        XMLDoc.Save(XMLFilename)
    End Sub

    Public Sub New()
        MyBase.New()
        GenerateDefaultInfo()
        ElementName = "Eagle"
        Format = PCBFormat.Eagle
    End Sub
End Class
