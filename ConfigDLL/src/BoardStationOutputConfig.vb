' Holds BoardStation output settings as XML and adds no settings of its own beyond the layer names
' it seeds. The constructor fills the layer mappings, copies them into the user layer names and
' then sets the element name "Boardstation". Read and GenerateNode leave all attribute handling to
' OutputFormatConfig.
Option Compare Text

Imports PrilaRo
Imports System.Xml

Public Class BoardStationOutputConfig

    Inherits OutputFormatConfig

    ''' <summary>
    ''' Each user layer name is copied from its Layer_map value, so the two sets start equal. The 3D
    ''' name has no Layer_map counterpart and is set directly.
    ''' </summary>
    Private Sub GenerateDefaultInfo()
        Layer_map_silk = "SILKSCREEN"
        Layer_map_assembly = "ASSEMBLY"
        Layer_map_courtyard = "PLACE"
        Layer_map_Pastemask = "PASTE_MASK_1"
        Layer_map_Soldermask = "SOLDER_MASK_1"
        Layer_map_Pastemaskb = "PASTE_MASK_2"
        Layer_map_Soldermaskb = "SOLDER_MASK_2"

        usrLayerNameSilk = Layer_map_silk
        usrLayerNameAssy = Layer_map_assembly
        usrLayerNameCY = Layer_map_courtyard
        usrLayerNamePmask = Layer_map_Pastemask
        usrLayerNamePmaskb = Layer_map_Pastemaskb
        usrLayerNameSmask = Layer_map_Soldermask
        usrLayerNameSmaskb = Layer_map_Soldermaskb

        usrLayerName3D = "COMPONENT_BODY_OUTLINE"
    End Sub

    Public Overrides Function Read(ByVal XMLFilename As String) As Boolean

        Dim Doc As XmlDocument = New System.Xml.XmlDocument
        Dim Success As Boolean = True

        Try
            Doc.XmlResolver = Nothing
            Doc.Load(XMLFilename)

            Success = Read(Doc.DocumentElement)
        Catch ex As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(ex.ToString)
            Success = False
        End Try
        Return Success
    End Function

    Public Overrides Function Read(ByVal Node As System.Xml.XmlNode) As Boolean
        ' Everything this format stores is read by the base class here. The attribute loop below
        ' has only an empty Case Else, so it changes nothing.
        Dim Success As Boolean = MyBase.Read(Node)

        Dim ChildNode As XmlNode

        Dim Attrib As XmlAttribute

        If Node.Name = ElementName Then
            For Each Attrib In Node.Attributes
                Select Case Attrib.Name
                    Case Else

                End Select
            Next

            For Each ChildNode In Node.ChildNodes
                Select Case ChildNode.Name
                End Select
            Next
        Else
            ' The only local effect of Read is this name check, which reports a mismatch and
            ' returns False.
            MsgBox(String.Format("Could not find a {0} object in this XML File", ElementName))
            Success = False
        End If

        Return Success
    End Function

    Public Overloads Overrides Function GenerateNode(ByVal XMLDoc As System.Xml.XmlDocument) As System.Xml.XmlNode
        Dim XMLNode As XmlElement = XMLDoc.CreateElement(ElementName)

        ' Only base-class attributes are written, so the element holds exactly what the base class
        ' puts on it.
        MyBase.GenerateNode(XMLDoc, XMLNode)

        Return XMLNode
    End Function

    Overrides Sub Write(ByVal XMLFilename As String)
        Dim Doc As XmlDocument = New System.Xml.XmlDocument
        Dim XMLNode As XmlNode

        XMLNode = GenerateNode(Doc)
        Doc.AppendChild(XMLNode)
        ' Save overwrites any existing file, and failures here go to the caller.
        Doc.Save(XMLFilename)
    End Sub

    Public Sub New()
        GenerateDefaultInfo()
        ElementName = "Boardstation"
        Format = PCBFormat.Boardstation
    End Sub

End Class
