' Keeps the McCad output settings: layer mappings and user layer names filled with defaults at
' construction, plus a LibraryGenerate flag, all round-tripped through an XML element named
' "McCad". Reading a file loads the document and hands its root to the node overload, which runs
' the base class read first and then picks up LibraryGenerate. Writing goes the other way:
' GenerateNode builds the element with its own attribute before the base class adds its content,
' and Write saves that element as the document root. Option Compare Text makes every string
' comparison here ignore case.
Option Compare Text
Public Class McCadOutputConfig
    Inherits OutputFormatConfig

    Public Property LibraryGenerate() As Boolean

    Private Sub GenerateDefaultInfo()

        Layer_map_silk = "66"
        Layer_map_assembly = "76"
        Layer_map_courtyard = "64"
        Layer_map_Pastemask = "70"
        Layer_map_Soldermask = "72"
        Layer_map_Pastemaskb = "71"
        Layer_map_Soldermaskb = "73"

        ' The user layer names start equal to the mapped values, so both hold the same strings
        ' until one of them is changed.
        usrLayerNameSilk = Layer_map_silk
        usrLayerNameAssy = Layer_map_assembly
        usrLayerNameCY = Layer_map_courtyard
        usrLayerNamePmask = Layer_map_Pastemask
        usrLayerNamePmaskb = Layer_map_Pastemaskb
        usrLayerNameSmask = Layer_map_Soldermask
        usrLayerNameSmaskb = Layer_map_Soldermaskb

        ' The 3D user layer gets its own default with no matching map field.
        usrLayerName3D = "68"

        LibraryGenerate = True

        If PrilaRo.PCBVariables.NewMcCadVersion = True Then
            Debug.Print(" New McCad Version")
            PrilaRo.PCBVariables.NewMcCadVersion = True

        End If

    End Sub

    Public Overrides Function Read(ByVal XMLFilename As String) As Boolean

        Dim XMLDoc As New System.Xml.XmlDocument

        Read = True
        ' Clearing the resolver keeps the load from fetching external resources such as DTDs or
        ' entities.
        XMLDoc.XmlResolver = Nothing
        Try
            XMLDoc.Load(XMLFilename)
            Read = Me.Read(XMLDoc.DocumentElement)
        Catch e As Exception

            MsgBox(My.Resources.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(e.ToString)

            Return False
        End Try

    End Function
    Public Overrides Function Read(ByVal Node As System.Xml.XmlNode) As Boolean
        Dim TempAttribute As System.Xml.XmlAttribute
        Dim ChildNode As System.Xml.XmlNode

        Read = MyBase.Read(Node)

        If Node.Name = ElementName Then

            For Each TempAttribute In Node.Attributes
                Select Case TempAttribute.Name
                    Case "LibraryGenerate"
                        ' Any value other than "true" in any case gives False, so "TRUE" gives
                        ' True and "yes" gives False; a missing attribute leaves the constructor
                        ' default of True.
                        LibraryGenerate = False
                        If TempAttribute.Value = "true" Then LibraryGenerate = True

                End Select
            Next

            'Read all the child nodes
            For Each ChildNode In Node.ChildNodes
                Select Case ChildNode.Name

                End Select
            Next
        Else
            MsgBox(String.Format("Could not find a {0} object in this XML File", Me.ElementName))
            Read = False
        End If
    End Function

    Public Overrides Function GenerateNode(ByVal XMLDoc As System.Xml.XmlDocument) As System.Xml.XmlNode

        Dim Node As System.Xml.XmlElement
        Dim Attribute As System.Xml.XmlAttribute

        Node = XMLDoc.CreateElement(ElementName)

        Attribute = XMLDoc.CreateAttribute("LibraryGenerate")
        If LibraryGenerate = True Then
            Attribute.Value = "true"
        Else
            Attribute.Value = "false"
        End If
        Node.SetAttributeNode(Attribute)


        MyBase.GenerateNode(XMLDoc, Node)

        Return Node

    End Function

    Public Overrides Sub Write(ByVal XMLFilename As String)

        Dim XMLDoc As New System.Xml.XmlDocument
        Dim Node As System.Xml.XmlNode


        Node = GenerateNode(XMLDoc)

        XMLDoc.AppendChild(Node)

        XMLDoc.Save(XMLFilename)
    End Sub


    Public Sub New()
        MyBase.New()
        GenerateDefaultInfo()
        ElementName = "McCad"
        Me.Format = PrilaRo.PCBFormat.McCad

    End Sub
End Class
