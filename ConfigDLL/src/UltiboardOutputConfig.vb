' Holds Ultiboard output settings with fixed layer codes as defaults, and moves them to and from
' XML through the base class. The constructor fills the Layer_map fields with those codes and
' copies them into the matching usrLayerName fields, then sets the element name and format.
' Read(file) loads the document and passes its root to Read(node). That method defers to the base
' reader and then only checks that the element is named "Ultiboard" (case-insensitively); it reads
' no settings of its own. GenerateNode and Write likewise add nothing beyond what the base class
' writes.
Option Compare Text
Imports System.Xml

Public Class UltiboardOutputConfig
    Inherits OutputFormatConfig

    ''' <summary>
    ''' Layer codes are held as strings, for example silk "66". Each usrLayerName field is copied
    ''' from its Layer_map field, so both start equal. The 3D name gets "68" directly, with no
    ''' Layer_map field behind it.
    ''' </summary>
    Private Sub GenerateDefaultInfo()
        Layer_map_silk = "66"
        Layer_map_assembly = "76"
        Layer_map_assemblyb = "77"

        Layer_map_courtyard = "64"
        Layer_map_Pastemask = "70"
        Layer_map_Soldermask = "72"
        Layer_map_Pastemaskb = "71"
        Layer_map_Soldermaskb = "73"

        usrLayerNameSilk = Layer_map_silk
        usrLayerNameAssy = Layer_map_assembly
        usrLayerNameAssyb = Layer_map_assemblyb
        usrLayerNameCY = Layer_map_courtyard
        usrLayerNamePmask = Layer_map_Pastemask
        usrLayerNamePmaskb = Layer_map_Pastemaskb
        usrLayerNameSmask = Layer_map_Soldermask
        usrLayerNameSmaskb = Layer_map_Soldermaskb

        usrLayerName3D = "68"
    End Sub

    Public Overrides Function Read(ByVal XMLFilename As String) As Boolean
        Dim XmlDoc As New XmlDocument()
        ' Returns True unless loading throws or Read(node) reports False.
        Read = True
        Try
            XmlDoc.Load(XMLFilename)
            Read = Me.Read(XmlDoc.DocumentElement)
        Catch Err As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(Err.ToString)
            Read = False
        End Try
    End Function

    Overrides Function Read(ByVal Node As XmlNode) As Boolean
        Dim Attribute As XmlAttribute
        Dim SubNode As XmlNode
        Read = MyBase.Read(Node)
        ' A root with any other name fails even if the base reader succeeded.
        If Node.Name = ElementName Then
            For Each Attribute In Node.Attributes
            Next
            For Each SubNode In Node.ChildNodes
                Select Case SubNode.Name
                End Select
            Next
        Else
            MsgBox(String.Format("Could not find a {0} object in this XML File", ElementName))
            Read = False
        End If
    End Function

    Overrides Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim Node As XmlElement
        Node = XMLDoc.CreateElement(ElementName)
        MyBase.GenerateNode(XMLDoc, Node)
        GenerateNode = Node
    End Function

    Overrides Sub Write(ByVal XMLFilename As String)
        Dim XMLDoc As New XmlDocument()
        Dim XMLNode As XmlNode

        ' The element from GenerateNode becomes the document root before the file is overwritten.
        XMLNode = GenerateNode(XMLDoc)
        XMLDoc.AppendChild(XMLNode)
        XMLDoc.Save(XMLFilename)
    End Sub

    Public Sub New()
        GenerateDefaultInfo()
        ElementName = "Ultiboard"
        Format = PrilaRo.PCBFormat.Ultiboard
        If PrilaRo.PCBVariables.NewUltiboardVersion Then
            PrilaRo.PCBVariables.NewUltiboardVersion = True
        End If
    End Sub

End Class
