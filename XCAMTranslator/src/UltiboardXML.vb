' Maps a family of XML elements to plain objects and back, one class per element name, with every
' attribute kept as a string property. Each class follows the same cycle: Read(filename) loads a
' document and passes its root element to Read(node), which checks the element name and copies
' matching attributes or child elements into properties. GenerateNode builds the element from
' those properties inside an XmlDocument supplied by the caller, and Write wraps GenerateNode in a
' fresh document and saves it. UltiboardDocTypes and UltiboardPath hold lists of UltiboardDocType
' and UltiboardPathElement and call their items' Read and GenerateNode, so nested elements
' round-trip through the same methods. Failures while reading are shown to the user in a message
' box and returned as False, while Write lets exceptions through.
Imports System.Xml

''' <summary>
''' Holds the attributes of one DesignSheet element as strings; nothing is parsed or range-checked,
''' so values pass from file to properties to output unchanged.
''' </summary>
Public Class UltiboardDesignSheet
    ''' <summary>
    ''' Used both to check the node in Read and to create the element in GenerateNode, so for any
    ''' instance the name that is accepted and the name that is written are the same.
    ''' </summary>
    Protected ElementName As String = "DesignSheet"
    ''' <summary>
    ''' Read and written under the XML attribute name "Class"; the property has a different name
    ''' because Class is a reserved word in Visual Basic.
    ''' </summary>
    Public Property DesignClass As String
    Public Property ObjectID As String
    Public Property Layer As String
    Public Property LineColor As String
    Public Property LineRGB As String
    Public Property FillColor As String
    Public Property FillRGB As String
    Public Property ObjectInfo As String
    Public Property LineThickness As String
    Public Property CurveMode As String
    Public Property Rotation As String
    Public Property MultiObjects As String
    Public Property Mirrored As String
    Public Property Name As String
    Public Property DocType As String
    Public Property Title As String
    Public Property PageName As String
    Public Property WorkAreaLeft As String
    Public Property WorkAreaBottom As String
    Public Property WorkAreaRight As String
    Public Property WorkAreaTop As String

    ''' <summary>
    ''' Sets every property to a fixed starting value so a sheet can be written without reading one
    ''' first. Existing values are overwritten, not merged. A later Read replaces only the
    ''' properties whose attributes appear in the file, so calling this first supplies defaults for
    ''' anything the file leaves out.
    ''' </summary>
    Public Sub GenerateDefaultInfo()
        DesignClass = "CDrwSubSheet"
        ObjectID = "1000004"
        Layer = "511"
        LineColor = "2"
        LineRGB = "0"
        FillColor = "2"
        FillRGB = "0"
        ObjectInfo = "16842788"
        LineThickness = "0"
        CurveMode = "1"
        Rotation = "0"
        MultiObjects = "0"
        Mirrored = "0"
        ' An empty string rather than Nothing, so GenerateNode still writes Name="" instead of
        ' leaving the attribute out.
        Name = ""
        ' The string holds the literal characters &amp; followed by text. On save, XmlDocument
        ' escapes the ampersand again, so the file contains &amp;amp;, and reading the file back
        ' gives this same string.
        DocType = "&amp;ASCPROJECT"
        Title = "&amp;ASCPCBL"
        PageName = "&amp;ASC1"
        ' The work area runs from -3000000 to 33000000 on both axes, so it spans 36000000 units
        ' horizontally and vertically, with the origin 3000000 units inside the lower-left corner.
        WorkAreaLeft = "-3000000"
        WorkAreaBottom = "-3000000"
        WorkAreaRight = "33000000"
        WorkAreaTop = "33000000"
    End Sub

    ''' <summary>
    ''' Returns True only when the file loads and its root element is a DesignSheet. A load failure
    ''' such as a missing file or malformed XML, or any exception raised while reading the node, is
    ''' caught, reported and turned into False.
    ''' </summary>
    Public Function Read(ByVal XMLFilename As String) As Boolean
        Dim XMLDoc As XmlDocument
        XMLDoc = New XmlDocument

        Read = True
        Try
            XMLDoc.Load(XMLFilename)
            ' Inside this function, Read with an argument calls the XmlNode overload, not the
            ' return variable. That overload's result is assigned to Read.
            Read = Read(XMLDoc.DocumentElement)
        Catch
            ' The bare Catch discards the exception details: the user sees only the generic
            ' resource message and the caller sees only False.
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Read = False
        End Try
    End Function

    ''' <summary>
    ''' Copies each recognised attribute into its property and ignores all others. Properties whose
    ''' attribute is absent keep their current values. If the element name differs from ElementName,
    ''' no attribute is read, a message naming the expected element is shown, and False is returned.
    ''' </summary>
    Public Function Read(ByVal Node As XmlNode) As Boolean
        Dim Attri As XmlAttribute
        Dim NodeRetour As Boolean = True

        ' Verify if we are reading the right node
        If Node.Name = ElementName Then
            ' Attributes are visited in document order; an attribute whose name is not one of the
            ' cases below is skipped without error or message.
            For Each Attri In Node.Attributes
                Select Case Attri.Name
                    Case "Class"
                        DesignClass = Attri.Value
                    Case "ObjectID"
                        ObjectID = Attri.Value
                    Case "Layer"
                        Layer = Attri.Value
                    Case "LineColor"
                        LineColor = Attri.Value
                    Case "LineRGB"
                        LineRGB = Attri.Value
                    Case "FillColor"
                        FillColor = Attri.Value
                    Case "FillRGB"
                        FillRGB = Attri.Value
                    Case "ObjectInfo"
                        ObjectInfo = Attri.Value
                    Case "LineThickness"
                        LineThickness = Attri.Value
                    Case "CurveMode"
                        CurveMode = Attri.Value
                    Case "Rotation"
                        Rotation = Attri.Value
                    Case "MultiObjects"
                        MultiObjects = Attri.Value
                    Case "Mirrored"
                        Mirrored = Attri.Value
                    Case "Name"
                        Name = Attri.Value
                    Case "DocType"
                        DocType = Attri.Value
                    Case "Title"
                        Title = Attri.Value
                    Case "PageName"
                        PageName = Attri.Value
                    Case "WorkAreaLeft"
                        WorkAreaLeft = Attri.Value
                    Case "WorkAreaBottom"
                        WorkAreaBottom = Attri.Value
                    Case "WorkAreaRight"
                        WorkAreaRight = Attri.Value
                    Case "WorkAreaTop"
                        WorkAreaTop = Attri.Value

                End Select
            Next
        Else
            ' The message box blocks until it is dismissed, and no property is changed on this
            ' branch.
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            NodeRetour = False
        End If

        Return NodeRetour
    End Function

    ''' <summary>
    ''' Creates the element in the given document but does not attach it; the caller must append it,
    ''' either as the document root as in Write or under a parent element. The node belongs to
    ''' XMLDoc, and XmlNode raises an error if it is inserted into a different document. A property
    ''' that is Nothing is left out, while an empty string still produces an attribute, and
    ''' attributes appear in the order of the blocks below.
    ''' </summary>
    Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim RetNode As XmlElement
        Dim XMLAttrib As XmlAttribute

        RetNode = XMLDoc.CreateElement(ElementName)


        ' Uses the attribute name "Class", the same name Read maps to DesignClass, so a written
        ' sheet reads back into the same property.
        If Not DesignClass Is Nothing Then
            XMLAttrib = XMLDoc.CreateAttribute("Class")
            XMLAttrib.Value = DesignClass
            RetNode.SetAttributeNode(XMLAttrib)
        End If
        If Not ObjectID Is Nothing Then
            XMLAttrib = XMLDoc.CreateAttribute("ObjectID")
            XMLAttrib.Value = ObjectID
            RetNode.SetAttributeNode(XMLAttrib)
        End If
        If Not Layer Is Nothing Then
            XMLAttrib = XMLDoc.CreateAttribute("Layer")
            XMLAttrib.Value = Layer
            RetNode.SetAttributeNode(XMLAttrib)
        End If
        If Not LineColor Is Nothing Then
            XMLAttrib = XMLDoc.CreateAttribute("LineColor")
            XMLAttrib.Value = LineColor
            RetNode.SetAttributeNode(XMLAttrib)
        End If
        If Not LineRGB Is Nothing Then
            XMLAttrib = XMLDoc.CreateAttribute("LineRGB")
            XMLAttrib.Value = LineRGB
            RetNode.SetAttributeNode(XMLAttrib)
        End If
        If Not FillColor Is Nothing Then
            XMLAttrib = XMLDoc.CreateAttribute("FillColor")
            XMLAttrib.Value = FillColor
            RetNode.SetAttributeNode(XMLAttrib)
        End If
        If Not FillRGB Is Nothing Then
            XMLAttrib = XMLDoc.CreateAttribute("FillRGB")
            XMLAttrib.Value = FillRGB
            RetNode.SetAttributeNode(XMLAttrib)
        End If
        If Not ObjectInfo Is Nothing Then
            XMLAttrib = XMLDoc.CreateAttribute("ObjectInfo")
            XMLAttrib.Value = ObjectInfo
            RetNode.SetAttributeNode(XMLAttrib)
        End If
        If Not LineThickness Is Nothing Then
            XMLAttrib = XMLDoc.CreateAttribute("LineThickness")
            XMLAttrib.Value = LineThickness
            RetNode.SetAttributeNode(XMLAttrib)
        End If
        If Not CurveMode Is Nothing Then
            XMLAttrib = XMLDoc.CreateAttribute("CurveMode")
            XMLAttrib.Value = CurveMode
            RetNode.SetAttributeNode(XMLAttrib)
        End If
        If Not Rotation Is Nothing Then
            XMLAttrib = XMLDoc.CreateAttribute("Rotation")
            XMLAttrib.Value = Rotation
            RetNode.SetAttributeNode(XMLAttrib)
        End If
        If Not MultiObjects Is Nothing Then
            XMLAttrib = XMLDoc.CreateAttribute("MultiObjects")
            XMLAttrib.Value = MultiObjects
            RetNode.SetAttributeNode(XMLAttrib)
        End If
        If Not Mirrored Is Nothing Then
            XMLAttrib = XMLDoc.CreateAttribute("Mirrored")
            XMLAttrib.Value = Mirrored
            RetNode.SetAttributeNode(XMLAttrib)
        End If
        If Not Name Is Nothing Then
            XMLAttrib = XMLDoc.CreateAttribute("Name")
            XMLAttrib.Value = Name
            RetNode.SetAttributeNode(XMLAttrib)
        End If
        If Not DocType Is Nothing Then
            XMLAttrib = XMLDoc.CreateAttribute("DocType")
            XMLAttrib.Value = DocType
            RetNode.SetAttributeNode(XMLAttrib)
        End If
        If Not Title Is Nothing Then
            XMLAttrib = XMLDoc.CreateAttribute("Title")
            XMLAttrib.Value = Title
            RetNode.SetAttributeNode(XMLAttrib)
        End If
        If Not PageName Is Nothing Then
            XMLAttrib = XMLDoc.CreateAttribute("PageName")
            XMLAttrib.Value = PageName
            RetNode.SetAttributeNode(XMLAttrib)
        End If
        If Not WorkAreaLeft Is Nothing Then
            XMLAttrib = XMLDoc.CreateAttribute("WorkAreaLeft")
            XMLAttrib.Value = WorkAreaLeft
            RetNode.SetAttributeNode(XMLAttrib)
        End If
        If Not WorkAreaBottom Is Nothing Then
            XMLAttrib = XMLDoc.CreateAttribute("WorkAreaBottom")
            XMLAttrib.Value = WorkAreaBottom
            RetNode.SetAttributeNode(XMLAttrib)
        End If
        If Not WorkAreaRight Is Nothing Then
            XMLAttrib = XMLDoc.CreateAttribute("WorkAreaRight")
            XMLAttrib.Value = WorkAreaRight
            RetNode.SetAttributeNode(XMLAttrib)
        End If
        If Not WorkAreaTop Is Nothing Then
            XMLAttrib = XMLDoc.CreateAttribute("WorkAreaTop")
            XMLAttrib.Value = WorkAreaTop
            RetNode.SetAttributeNode(XMLAttrib)
        End If

        Return RetNode
    End Function

    ''' <summary>
    ''' Builds a new document whose only child is this object's element and saves it, replacing any
    ''' existing file at that path. Unlike Read, it has no Catch, so I/O or path errors from Save
    ''' reach the caller.
    ''' </summary>
    Public Sub Write(ByVal XMLFilename As String)
        Dim XMLDoc As XmlDocument
        Dim RootNode As XmlNode

        XMLDoc = New XmlDocument
        RootNode = GenerateNode(XMLDoc)
        XMLDoc.AppendChild(RootNode)

        XMLDoc.Save(XMLFilename)
    End Sub

End Class

''' <summary>
''' Holds one DocType element that carries a single Name attribute; it is used on its own or as an
''' item of UltiboardDocTypes.
''' </summary>
Public Class UltiboardDocType
    Protected ElementName As String = "DocType"
    Public Property Name As String

    Public Function Read(ByVal XMLFilename As String) As Boolean
        Dim XMLDoc As XmlDocument
        XMLDoc = New XmlDocument

        Read = True
        Try
            XMLDoc.Load(XMLFilename)
            Read = Read(XMLDoc.DocumentElement)
        Catch
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Read = False
        End Try
    End Function

    ''' <summary>
    ''' Name is the only attribute copied; any other attribute is ignored, and if Name is missing
    ''' the property keeps its previous value.
    ''' </summary>
    Public Function Read(ByVal Node As XmlNode) As Boolean
        Dim Attri As XmlAttribute
        Dim NodeRetour As Boolean = True

        ' Verify if we are reading the right node
        If Node.Name = ElementName Then
            For Each Attri In Node.Attributes
                Select Case Attri.Name
                    Case "Name"
                        Name = Attri.Value
                End Select
            Next
        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            NodeRetour = False
        End If

        Return NodeRetour
    End Function

    Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim RetNode As XmlElement
        Dim XMLAttrib As XmlAttribute

        RetNode = XMLDoc.CreateElement(ElementName)

        ' While Name is Nothing the element is written with no attributes at all.
        If Not Name Is Nothing Then
            XMLAttrib = XMLDoc.CreateAttribute("Name")
            XMLAttrib.Value = Name
            RetNode.SetAttributeNode(XMLAttrib)
        End If

        Return RetNode
    End Function

    Public Sub Write(ByVal XMLFilename As String)
        Dim XMLDoc As XmlDocument
        Dim RootNode As XmlNode

        XMLDoc = New XmlDocument
        RootNode = GenerateNode(XMLDoc)
        XMLDoc.AppendChild(RootNode)

        XMLDoc.Save(XMLFilename)
    End Sub

End Class

''' <summary>
''' Holds the DocType children of a DocTypes element. The list stays Nothing until Add, Read or
''' GenerateDefaultInfo creates it.
''' </summary>
Public Class UltiboardDocTypes
    Protected ElementName As String = "DocTypes"
    Public Property DocTypes As List(Of UltiboardDocType)


    ''' <summary>
    ''' Creates the list on first use so callers need not initialise it; items stay in insertion
    ''' order, and GenerateNode writes them in that order.
    ''' </summary>
    Public Sub Add(ByVal DocType As UltiboardDocType)
        If DocTypes Is Nothing Then
            DocTypes = New List(Of UltiboardDocType)
        End If
        DocTypes.Add(DocType)
    End Sub

    ''' <summary>
    ''' Replaces any existing list with a new one holding a single entry, so items added earlier are
    ''' lost.
    ''' </summary>
    Public Sub GenerateDefaultInfo()
        Dim DocType As UltiboardDocType
        DocTypes = New List(Of UltiboardDocType)
        DocType = New UltiboardDocType
        ' Same value as the DocType default in UltiboardDesignSheet.GenerateDefaultInfo, so the
        ' default sheet and the default list name the same document type.
        DocType.Name = "&amp;ASCPROJECT"
        DocTypes.Add(DocType)
    End Sub

    Public Function Read(ByVal XMLFilename As String) As Boolean
        Dim XMLDoc As XmlDocument
        XMLDoc = New XmlDocument

        Read = True
        Try
            XMLDoc.Load(XMLFilename)
            Read = Read(XMLDoc.DocumentElement)
        Catch
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Read = False
        End Try
    End Function

    ''' <summary>
    ''' Appends one UltiboardDocType for each DocType child, in document order. Other children,
    ''' including comments and whitespace nodes, match no Case and are skipped. Because items are
    ''' added to the existing list, reading twice into the same object adds the entries twice.
    ''' </summary>
    Public Function Read(ByVal Node As XmlNode) As Boolean
        Dim NetNode As XmlNode
        Dim NodeRetour As Boolean = True
        Dim DocType As UltiboardDocType

        ' Verify if we are reading the right node
        If Node.Name = ElementName Then
            For Each NetNode In Node.ChildNodes
                Select Case NetNode.Name
                    Case "DocType"
                        DocType = New UltiboardDocType
                        ' The child's own Read result is not checked; the Case above already
                        ' guarantees the name is DocType, so the child's name check passes and it
                        ' only copies attributes.
                        DocType.Read(NetNode)
                        Add(DocType)
                End Select
            Next
        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            NodeRetour = False
        End If

        Return NodeRetour
    End Function

    ''' <summary>
    ''' If the list is Nothing or empty, an empty DocTypes element is still returned rather than
    ''' nothing.
    ''' </summary>
    Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim RetNode As XmlElement

        RetNode = XMLDoc.CreateElement(ElementName)

        Dim Ret As XmlNode
        Dim Connec As UltiboardDocType

        If Not DocTypes Is Nothing Then
            For Each Connec In DocTypes
                ' Each child is created in the same XMLDoc as RetNode, which AppendChild requires.
                Ret = Connec.GenerateNode(XMLDoc)
                RetNode.AppendChild(Ret)
            Next
        End If

        Return RetNode
    End Function

    Public Sub Write(ByVal XMLFilename As String)
        Dim XMLDoc As XmlDocument
        Dim RootNode As XmlNode

        XMLDoc = New XmlDocument
        RootNode = GenerateNode(XMLDoc)
        XMLDoc.AppendChild(RootNode)

        XMLDoc.Save(XMLFilename)
    End Sub
End Class

''' <summary>
''' Holds one PathElement with PageName and ID attributes; it is read and written on its own or
''' through UltiboardPath.
''' </summary>
Public Class UltiboardPathElement
    Protected ElementName As String = "PathElement"
    Public Property PageName As String
    Public Property ID As String

    Public Function Read(ByVal XMLFilename As String) As Boolean
        Dim XMLDoc As XmlDocument
        XMLDoc = New XmlDocument

        Read = True
        Try
            XMLDoc.Load(XMLFilename)
            Read = Read(XMLDoc.DocumentElement)
        Catch
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Read = False
        End Try
    End Function

    ''' <summary>
    ''' Copies PageName and ID when present and ignores other attributes; a wrong element name
    ''' leaves both unchanged and returns False.
    ''' </summary>
    Public Function Read(ByVal Node As XmlNode) As Boolean
        Dim Attri As XmlAttribute
        Dim NodeRetour As Boolean = True

        ' Verify if we are reading the right node
        If Node.Name = ElementName Then
            For Each Attri In Node.Attributes
                Select Case Attri.Name
                    Case "PageName"
                        PageName = Attri.Value
                    Case "ID"
                        ID = Attri.Value

                End Select
            Next
        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            NodeRetour = False
        End If

        Return NodeRetour
    End Function

    Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim RetNode As XmlElement
        Dim XMLAttrib As XmlAttribute

        RetNode = XMLDoc.CreateElement(ElementName)

        If Not PageName Is Nothing Then
            XMLAttrib = XMLDoc.CreateAttribute("PageName")
            XMLAttrib.Value = PageName
            RetNode.SetAttributeNode(XMLAttrib)
        End If
        ' Attributes are always written PageName first and then ID, whatever order they had in the
        ' file that was read.
        If Not ID Is Nothing Then
            XMLAttrib = XMLDoc.CreateAttribute("ID")
            XMLAttrib.Value = ID
            RetNode.SetAttributeNode(XMLAttrib)
        End If

        Return RetNode
    End Function

    Public Sub Write(ByVal XMLFilename As String)
        Dim XMLDoc As XmlDocument
        Dim RootNode As XmlNode

        XMLDoc = New XmlDocument
        RootNode = GenerateNode(XMLDoc)
        XMLDoc.AppendChild(RootNode)

        XMLDoc.Save(XMLFilename)
    End Sub

End Class
''' <summary>
''' Holds the PathElement children of a Path element as an ordered list; the order in the file is
''' kept through Read and GenerateNode.
''' </summary>
Public Class UltiboardPath
    Protected ElementName As String = "Path"
    Public Property PathElements As List(Of UltiboardPathElement)

    ''' <summary>
    ''' Creates the list lazily, as UltiboardDocTypes.Add does, so Read can append without earlier
    ''' setup.
    ''' </summary>
    Public Sub Add(ByVal PathElement As UltiboardPathElement)
        If PathElements Is Nothing Then
            PathElements = New List(Of UltiboardPathElement)
        End If
        PathElements.Add(PathElement)
    End Sub

    Public Function Read(ByVal XMLFilename As String) As Boolean
        Dim XMLDoc As XmlDocument
        XMLDoc = New XmlDocument

        Read = True
        Try
            XMLDoc.Load(XMLFilename)
            Read = Read(XMLDoc.DocumentElement)
        Catch
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Read = False
        End Try
    End Function

    ''' <summary>
    ''' Appends one item for each PathElement child and ignores children with any other name.
    ''' Existing items are kept, so the list grows with each Read on the same object.
    ''' </summary>
    Public Function Read(ByVal Node As XmlNode) As Boolean
        Dim NetNode As XmlNode
        Dim NodeRetour As Boolean = True
        Dim PathElement As UltiboardPathElement

        ' Verify if we are reading the right node
        If Node.Name = ElementName Then
            For Each NetNode In Node.ChildNodes
                Select Case NetNode.Name
                    Case "PathElement"
                        PathElement = New UltiboardPathElement
                        ' The returned flag is ignored; the name filter in the Case already
                        ' satisfies the child's element check.
                        PathElement.Read(NetNode)
                        Add(PathElement)
                End Select
            Next
        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            NodeRetour = False
        End If

        Return NodeRetour
    End Function

    Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim RetNode As XmlElement

        RetNode = XMLDoc.CreateElement(ElementName)

        Dim Ret As XmlNode
        Dim Connec As UltiboardPathElement

        ' _PathElements is the backing field of the auto-implemented PathElements property, so
        ' this reads the same list the property returns.
        If Not _PathElements Is Nothing Then
            For Each Connec In _PathElements
                Ret = Connec.GenerateNode(XMLDoc)
                RetNode.AppendChild(Ret)
            Next
        End If

        Return RetNode
    End Function

    Public Sub Write(ByVal XMLFilename As String)
        Dim XMLDoc As XmlDocument
        Dim RootNode As XmlNode

        XMLDoc = New XmlDocument
        RootNode = GenerateNode(XMLDoc)
        XMLDoc.AppendChild(RootNode)

        XMLDoc.Save(XMLFilename)
    End Sub
End Class

''' <summary>
''' Holds one LayerViewState element: a class string plus a layer's name, number and state, all
''' stored as text.
''' </summary>
Public Class UltiboardLayerViewState
    Protected ElementName As String = "LayerViewState"
    ''' <summary>
    ''' Read and written under the attribute name "Class", like DesignClass in UltiboardDesignSheet.
    ''' </summary>
    Public Property LayerViewStateClass As String
    Public Property LayerName As String
    Public Property LayerNumber As String
    Public Property LayerState As String

    Public Function Read(ByVal XMLFilename As String) As Boolean
        Dim XMLDoc As XmlDocument
        XMLDoc = New XmlDocument

        Read = True
        Try
            XMLDoc.Load(XMLFilename)
            Read = Read(XMLDoc.DocumentElement)
        Catch
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Read = False
        End Try
    End Function

    ''' <summary>
    ''' Overwrites each property whose attribute is present, so values passed to the constructor
    ''' remain for any attribute the element lacks.
    ''' </summary>
    Public Function Read(ByVal Node As XmlNode) As Boolean
        Dim Attri As XmlAttribute
        Dim NodeRetour As Boolean = True

        ' Verify if we are reading the right node
        If Node.Name = ElementName Then
            For Each Attri In Node.Attributes
                Select Case Attri.Name
                    Case "Class"
                        LayerViewStateClass = Attri.Value
                    Case "LayerName"
                        LayerName = Attri.Value
                    Case "LayerNumber"
                        ' Kept as the raw attribute text; it is not checked to be numeric.
                        LayerNumber = Attri.Value
                    Case "LayerState"
                        LayerState = Attri.Value
                End Select
            Next
        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            NodeRetour = False
        End If

        Return NodeRetour
    End Function

    ''' <summary>
    ''' A property set to Nothing, including through the constructor, is left out of the element;
    ''' attributes follow the order Class, LayerName, LayerNumber, LayerState.
    ''' </summary>
    Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim RetNode As XmlElement
        Dim XMLAttrib As XmlAttribute

        RetNode = XMLDoc.CreateElement(ElementName)

        If Not LayerViewStateClass Is Nothing Then
            XMLAttrib = XMLDoc.CreateAttribute("Class")
            XMLAttrib.Value = LayerViewStateClass
            RetNode.SetAttributeNode(XMLAttrib)
        End If
        If Not LayerName Is Nothing Then
            XMLAttrib = XMLDoc.CreateAttribute("LayerName")
            XMLAttrib.Value = LayerName
            RetNode.SetAttributeNode(XMLAttrib)
        End If
        If Not LayerNumber Is Nothing Then
            XMLAttrib = XMLDoc.CreateAttribute("LayerNumber")
            XMLAttrib.Value = LayerNumber
            RetNode.SetAttributeNode(XMLAttrib)
        End If
        If Not LayerState Is Nothing Then
            XMLAttrib = XMLDoc.CreateAttribute("LayerState")
            XMLAttrib.Value = LayerState
            RetNode.SetAttributeNode(XMLAttrib)
        End If

        Return RetNode
    End Function

    Public Sub Write(ByVal XMLFilename As String)
        Dim XMLDoc As XmlDocument
        Dim RootNode As XmlNode

        XMLDoc = New XmlDocument
        RootNode = GenerateNode(XMLDoc)
        XMLDoc.AppendChild(RootNode)

        XMLDoc.Save(XMLFilename)
    End Sub

    ''' <summary>
    ''' This is the only constructor, so the class has no parameterless one: an instance to be
    ''' filled by Read must still be built with four arguments, and Read replaces each one whose
    ''' attribute is present in the node.
    ''' </summary>
    Public Sub New(ByVal tClass As String, ByVal tLayerName As String, ByVal tLayerNumber As String, ByVal tLayerState As String)
        LayerViewStateClass = tClass
        LayerName = tLayerName
        LayerNumber = tLayerNumber
        LayerState = tLayerState
    End Sub
End Class
