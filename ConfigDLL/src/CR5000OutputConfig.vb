' Holds CR5000 output settings and maps them to and from an XML element named CR5000, adding a
' LibraryGenerate flag and an optional FTPLibrary value to the attributes OutputFormatConfig
' handles. The constructor fills in default layer names first, so Read changes only what the file
' supplies. Write saves a new document built by GenerateNode, and Read(filename) passes the loaded
' root to Read(node). Under Option Compare Text, every string comparison below ignores letter
' case, including the element and attribute name checks.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.XML

Imports PrilaRo
Imports PrilaRo.PCBVariables
Public Class CR5000OutputConfig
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

    Private _FTPLibrary As String
    Public Property FTPLibrary() As String
        Get
            Return _FTPLibrary
        End Get
        Set(ByVal value As String)
            _FTPLibrary = value
        End Set
    End Property

    ''' <summary>
    ''' Each layer map value is copied to its usrLayerName counterpart, so both sets start equal.
    ''' FTPLibrary starts as Nothing, so GenerateNode leaves it out until it is set.
    ''' </summary>
    Private Sub GenerateDefaultInfo()
        Layer_map_top = "COND_A"
        Layer_map_bottom = "COND_B"
        Layer_map_silk = "SYMBOL-A"
        Layer_map_assembly = "SYMBOL-A1"
        Layer_map_courtyard = "COMPAREA-A"
        Layer_map_Pastemask = "METAL-A"
        Layer_map_Soldermask = "RESIST-A"
        Layer_map_Pastemaskb = "METAL-B"
        Layer_map_Soldermaskb = "RESIST-B"
        usrLayerNameElecT = Layer_map_top
        usrLayerNameElecB = Layer_map_bottom
        usrLayerNameSilk = Layer_map_silk
        usrLayerNameAssy = Layer_map_assembly
        usrLayerNameCY = Layer_map_courtyard
        usrLayerNamePmask = Layer_map_Pastemask
        usrLayerNamePmaskb = Layer_map_Pastemaskb
        usrLayerNameSmask = Layer_map_Soldermask
        usrLayerNameSmaskb = Layer_map_Soldermaskb
        FTPLibrary = Nothing
        LibraryGenerate = True

    End Sub

    ''' <summary>
    ''' Exceptions from Load or from Read(node) are turned into a message box, a Trace entry and a
    ''' False result.
    ''' </summary>
    Public Overrides Function Read(ByVal XMLFilename As String) As Boolean
        Dim XMLDoc As New XmlDocument
        Read = True
        Try
            XMLDoc.Load(XMLFilename)
            Read = Me.Read(XMLDoc.DocumentElement)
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
                        ' Any value other than "true" gives False, for example "1" or "yes", while
                        ' "True" and "TRUE" give True. Without the attribute the current value
                        ' stays, which is True after construction.
                        LibraryGenerate = False
                        If XMLAttrib.Value = "true" Then LibraryGenerate = True
                    Case "FTPLibrary"
                        FTPLibrary = XMLAttrib.Value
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
        ' Base attributes are added first, so they come before LibraryGenerate in the element.
        MyBase.GenerateNode(XMLDoc, XMLNodeObj)

        XMLNewAttrib = XMLDoc.CreateAttribute("LibraryGenerate")
        If LibraryGenerate Then
            XMLNewAttrib.Value = "true"
        Else
            XMLNewAttrib.Value = "false"
        End If
        XMLNodeObj.SetAttributeNode(XMLNewAttrib)

        ' When FTPLibrary is Nothing the attribute is left out, and Read then keeps Nothing. An
        ' empty string is written and reads back as empty.
        If FTPLibrary IsNot Nothing Then
            XMLNewAttrib = XMLDoc.CreateAttribute("FTPLibrary")
            XMLNewAttrib.Value = FTPLibrary
            XMLNodeObj.SetAttributeNode(XMLNewAttrib)
        End If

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
        ' Runs after the base constructor, so these defaults replace any values it gave the same
        ' layer members.
        GenerateDefaultInfo()
        ElementName = "CR5000"
        Format = PCBFormat.CR5000
        If NewCR5000Version Then NewCR5000Version = True
    End Sub

End Class
