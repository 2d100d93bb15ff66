' Holds Altium output settings on top of OutputFormatConfig and saves or loads them as XML. The
' constructor seeds layer names and flags from the global PCBVariables before naming the element
' "Altium". A fresh instance therefore mirrors the current global settings, and a loaded file only
' overrides the attributes it contains. Read(filename) loads the file and passes the root to
' Read(node), which lets the base class read first and then applies three Boolean attributes.
' GenerateNode writes those same attributes, and Write saves the result as a new document. Because
' of Option Compare Text, names and "true" values match regardless of case.
Option Compare Text

Imports PrilaRo
Imports System.Xml

Public Class AltiumOutputConfig
    Inherits OutputFormatConfig

    Private _ExtendedLayers As Boolean
    Private _LibraryGenerate As Boolean
    Private _ExportAscii As Boolean

    Public Property ExtendedLayers() As Boolean
        Get
            Return _ExtendedLayers
        End Get
        Set(ByVal Value As Boolean)
            _ExtendedLayers = Value
        End Set
    End Property

    Public Property LibraryGenerate() As Boolean
        Get
            Return _LibraryGenerate
        End Get
        Set(ByVal Value As Boolean)
            _LibraryGenerate = Value
        End Set
    End Property

    Public Property ExportAscii() As Boolean
        Get
            Return _ExportAscii
        End Get
        Set(ByVal Value As Boolean)
            _ExportAscii = Value
        End Set
    End Property

    ''' <summary>
    ''' Copies the global values in effect at the time of the call, so later changes to PCBVariables
    ''' do not reach this object unless it is called again. The three silk names all take the same
    ''' source value, and every layer name comes from the usrPadsLayer globals.
    ''' </summary>
    Public Sub GenerateDefaultInfo()

        usrLayerNameSilk = PCBVariables.usrPadsLayerSilk
        usrLayerNameSilkName = PCBVariables.usrPadsLayerSilk
        usrLayerNameSilkType = PCBVariables.usrPadsLayerSilk
        usrLayerNameCY = PCBVariables.usrPadsLayerCY
        usrLayerName3D = PCBVariables.usrPadsLayer3D
        usrLayerNameAssy = PCBVariables.usrPadsLayerAssy
        usrLayerNamePmask = PCBVariables.usrPadsLayerPmask
        usrLayerNamePmaskb = PCBVariables.usrPadsLayerPmaskb
        usrLayerNameSmask = PCBVariables.usrPadsLayerSmask
        usrLayerNameSmaskb = PCBVariables.usrPadsLayerSmaskb
        usrLayerNameSilkb = PCBVariables.usrPadsLayerSilkb
        usrLayerNameAssyb = PCBVariables.usrPadsLayerAssyb
        usrLayerNameElecT = PCBVariables.usrPadsLayerElecT
        usrLayerNameElecB = PCBVariables.usrPadsLayerElecB
        ExportAscii = PCBVariables.DoExportAscii
        ' DirectImport is inherited from the base class; only its starting value is chosen here.
        DirectImport = PCBVariables.DoDirectImport
        LibraryGenerate = PCBVariables.DoLibraryGenerate
        ExtendedLayers = PCBVariables.DoExtendedLayers
    End Sub

    Public Overrides Function Read(ByVal XMLFilename As String) As Boolean

        Dim Doc As XmlDocument = New System.Xml.XmlDocument
        Dim Success As Boolean = True

        Try
            ' Clearing the resolver stops Load from resolving external DTDs or entities.
            Doc.XmlResolver = Nothing
            Doc.Load(XMLFilename)

            Success = Read(Doc.DocumentElement)
        Catch ex As Exception
            ' Any load or read failure is shown to the user, traced and turned into a False
            ' result.
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(ex.ToString)
            Success = False
        End Try
        Return Success
    End Function

    Public Overrides Function Read(ByVal Node As System.Xml.XmlNode) As Boolean
        Dim Success As Boolean = MyBase.Read(Node)
        Dim ChildNode As XmlNode
        Dim Attrib As XmlAttribute

        If Node.Name = ElementName Then
            ' Unknown attributes are skipped, and absent ones keep the values from
            ' GenerateDefaultInfo. For example, ExportAscii="TRUE" sets True, while ExportAscii=""
            ' sets False.
            For Each Attrib In Node.Attributes
                Select Case Attrib.Name
                    Case "LibraryGenerate"
                        LibraryGenerate = False
                        If Attrib.Value = "true" Then
                            LibraryGenerate = True
                        End If
                    Case "ExtendedLayers"
                        ExtendedLayers = False
                        If Attrib.Value = "true" Then
                            ExtendedLayers = True
                        End If
                    Case "ExportAscii"
                        ExportAscii = False
                        If Attrib.Value = "true" Then
                            ExportAscii = True
                        End If
                End Select
            Next

            For Each ChildNode In Node.ChildNodes
                Select Case ChildNode.Name

                End Select
            Next
        Else
            ' If the root has another name, False is returned and the three Altium flags stay
            ' unchanged.
            MsgBox(String.Format("Could not find a {0} object in this XML File", ElementName))
            Success = False
        End If

        Return Success
    End Function

    Public Overloads Overrides Function GenerateNode(ByVal XMLDoc As System.Xml.XmlDocument) As System.Xml.XmlNode
        Dim XMLNode As XmlElement = XMLDoc.CreateElement(ElementName)
        Dim XMLAttrib As XmlAttribute

        ' Unlike the Allegro config, the base attributes are added first and the Altium ones after
        ' them.
        MyBase.GenerateNode(XMLDoc, XMLNode)

        XMLAttrib = XMLDoc.CreateAttribute("LibraryGenerate")
        If LibraryGenerate = True Then
            XMLAttrib.Value = "true"
        Else
            XMLAttrib.Value = "false"
        End If
        XMLNode.SetAttributeNode(XMLAttrib)

        XMLAttrib = XMLDoc.CreateAttribute("ExtendedLayers")
        If ExtendedLayers = True Then
            XMLAttrib.Value = "true"
        Else
            XMLAttrib.Value = "false"
        End If
        XMLNode.SetAttributeNode(XMLAttrib)

        XMLAttrib = XMLDoc.CreateAttribute("ExportAscii")
        If ExportAscii = True Then
            XMLAttrib.Value = "true"
        Else
            XMLAttrib.Value = "false"
        End If
        XMLNode.SetAttributeNode(XMLAttrib)

        Return XMLNode
    End Function

    Overrides Sub Write(ByVal XMLFilename As String)
        Dim Doc As XmlDocument = New System.Xml.XmlDocument
        Dim XMLNode As XmlNode

        XMLNode = GenerateNode(Doc)
        Doc.AppendChild(XMLNode)
        ' Save overwrites any existing file, and its exceptions are not caught here.
        Doc.Save(XMLFilename)
    End Sub

    Public Sub New()
        GenerateDefaultInfo()
        ElementName = "Altium"
        Format = PCBFormat.Altium
    End Sub
End Class
