' Models an XML project document as a tree of classes that each read and write one element.
' ElectronicsWorkbench holds a Project, which holds UniqueSheets, DesignSheet, DocTypes and a
' ViewState, and UltiboardLibrary owns the workbench. Each class follows the same pattern:
' GenerateDefaultInfo fills fixed values down the tree, and Read(filename) loads a document and
' hands its root to Read(node), which checks the element name, copies known attributes and builds
' one child object per known child element. GenerateNode rebuilds the element and skips properties
' that are Nothing. ViewState plays two roles selected by a flag: an outer form holding a path and
' a nested ViewState, and an inner form carrying offsets, zoom and a list of layer view states.
' Writing builds every node on one XmlDocument, because nodes must be created by the document that
' will hold them.
Imports System.IO
Imports System.IO.Path
Imports System.Text
Imports System.Xml
Imports System.Xml.XPath
Imports Microsoft.WIN32

''' <summary>
''' Element named ViewState in either of two shapes; IsClass decides which attributes and children
''' GenerateNode emits, so fields belonging to the other shape are held in memory but not written.
''' </summary>
Public Class UltiboardViewState
''' <summary>
''' Tag name used both to create the element in GenerateNode and to check the incoming node in Read;
''' it is set only by the constructor.
''' </summary>
Protected ElementName As String
''' <summary>
''' True for the outer shape (Class, WindowPlacement, Path, nested ViewState), False for the inner
''' shape (offsets, zoom, layers); Read overwrites it from the data.
''' </summary>
Private IsClass As Boolean
Private _ViewStateClass As String
Public Property ViewStateClass As String
    Get
        Return _ViewStateClass
    End Get
    Set(value As String)
        _ViewStateClass = value
    End Set
End Property
Private _WindowPlacement As String
Public Property WindowPlacement As String
    Get
        Return _WindowPlacement
    End Get
    Set(value As String)
        _WindowPlacement = value
    End Set
End Property
Private _OffsetX As String
Public Property OffsetX As String
    Get
        Return _OffsetX
    End Get
    Set(value As String)
        _OffsetX = value
    End Set
End Property
Private _OffsetY As String
Public Property OffsetY As String
    Get
        Return _OffsetY
    End Get
    Set(value As String)
        _OffsetY = value
    End Set
End Property
Private _ZoomFactor As String
Public Property ZoomFactor As String
    Get
        Return _ZoomFactor
    End Get
    Set(value As String)
        _ZoomFactor = value
    End Set
End Property
Private _Path As UltiboardPath
Public Property Path As UltiboardPath
    Get
        Return _Path
    End Get
    Set(value As UltiboardPath)
        _Path = value
    End Set
End Property
''' <summary>
''' Created lazily by Add, so it stays Nothing until the first layer is added, and GenerateNode then
''' writes no LayerViewState children.
''' </summary>
Private _LayerViewStates As List(Of UltiboardLayerViewState)
Public Property LayerViewStates As List(Of UltiboardLayerViewState)
    Get
        Return _LayerViewStates
    End Get
    Set(value As List(Of UltiboardLayerViewState))
        _LayerViewStates = value
    End Set
End Property
''' <summary>
''' Nested inner-shape ViewState; GenerateNode writes it only while this instance is in the outer
''' shape.
''' </summary>
Private _ViewState As UltiboardViewState
Public Property ViewState As UltiboardViewState
    Get
        Return _ViewState
    End Get
    Set(value As UltiboardViewState)
        _ViewState = value
    End Set
End Property
''' <summary>
''' Appends without clearing or checking for duplicates, so repeated Read or
''' GenerateDefaultInfoNonClass calls on one instance accumulate layers.
''' </summary>
Public Sub Add(ByVal LayerViewState As UltiboardLayerViewState)
    If (LayerViewStates Is Nothing) Then
        LayerViewStates = New List(Of UltiboardLayerViewState)
    End If
    LayerViewStates.Add(
        LayerViewState)
End Sub
''' <summary>
''' Builds the outer shape: one path element plus a nested ViewState constructed with False, so its
''' GenerateDefaultInfo takes the non-class branch and fills the layer list. It does not set IsClass
''' itself, so GenerateNode writes this data only if IsClass is already True.
''' </summary>
Public Sub GenerateDefaultInfoClass()
    ViewStateClass = "CViewState"
    WindowPlacement = "&amp;ASC44,2,3,-1,-1,-4,-30,0,0,922,457"
    ' Path is replaced rather than extended, so any earlier path elements are discarded.
    Path = New UltiboardPath
    Dim TempPaths As New UltiboardPathElement
    TempPaths.PageName = "&amp;ASC1"
    TempPaths.ID = "22"
    Me.Path.Add(TempPaths)
    ViewState = New UltiboardViewState(False)
    ViewState.GenerateDefaultInfo()
End Sub
''' <summary>
''' Builds the inner shape from two parallel arrays indexed 0 to 92: Names holds each layer name and
''' Layers the fourth constructor value, while the index itself becomes the layer ID through
''' CStr(i).
''' </summary>
Public Sub GenerateDefaultInfoNonClass()
    Dim NumLayers As Integer = 93
    Dim ClassName As String = "CLayerViewState"
    ' In VB, Dim with NumLayers - 1 gives an upper bound of 92, which makes 93 slots and matches
    ' the final loop's range.
    Dim Names(NumLayers - 1) As String
    Dim Layers(NumLayers - 1) As String
    Names(0) = "&amp;ASCTop"
    ' Indices 1 to 62 get their own number as the name, so index 5 is named "&amp;ASC5". The layer
    ' ID passed below is also the index, so name and ID agree for these layers.
    For i As Integer = 1 To 62
        Names(i) = "&amp;ASC" & i
    Next i
    Names(63) = "&amp;ASCBottom"
    Names(64) = "&amp;ASCRuleAreaLayer"
    Names(65) = "&amp;ASCBoard Outline"
    Names(66) = "&amp;ASCSilkscreen Top"
    Names(67) = "&amp;ASCSilkscreen Bot"
    Names(68) = "&amp;ASCTop3D"
    Names(69) = "&amp;ASCBot3D"
    Names(70) = "&amp;ASCSolder paste Top"
    Names(71) = "&amp;ASCSolder paste Bot"
    Names(72) = "&amp;ASCSolder mask Top"
    Names(73) = "&amp;ASCSolder mask Bot"
    Names(74) = "&amp;ASCGlue mask Top"
    Names(75) = "&amp;ASCGlue mask Bot"
    Names(76) = "&amp;ASCAssembly Top"
    Names(77) = "&amp;ASCAssembly Bot"
    Names(78) = "&amp;ASCRatsnest"
    Names(79) = "&amp;ASCDesign Rule Check"
    Names(80) = "&amp;ASCForce Vectors"
    Names(81) = "&amp;ASCComment"
    ' Fills indices 82 to 91: i = 1 gives Names(82) ending in "Mechanical Layer 1", and i = 10
    ' gives Names(91), leaving index 92 for the last name.
    For i As Integer = 1 To 10
        Names(81 + i) = "&amp;ASCMechanical Layer " & i
    Next
    Names(92) = "&amp;ASCCourtyard Layer"

    ' The assignments below cover every index from 0 to 92 exactly once; a gap would leave Nothing
    ' in that slot, and Nothing would then be passed to the layer constructor.
    Layers(0) = "3"
    Layers(1) = "1"
    Layers(2) = "1"
    For i As Integer = 3 To 62
        Layers(i) = "0"
    Next
    For i As Integer = 63 To 67
        Layers(i) = "1"
    Next
    For i As Integer = 68 To 75
        Layers(i) = "4"
    Next
    Layers(76) = "0"
    Layers(77) = "0"
    ' This range spans 78 to 83, so the first two mechanical layers (indices 82 and 83) get "1",
    ' while the remaining eight (84 to 91) get "0" below.
    For i As Integer = 78 To 83
        Layers(i) = "1"
    Next
    For i As Integer = 84 To 91
        Layers(i) = "0"
    Next
    Layers(92) = "1"
    ' Fixed view values, stored as text and written verbatim as attributes.
    OffsetX = "115695067"
    OffsetY = "-50000000"
    ZoomFactor = "1180.041666666667"
    ' Traced for i = 63: this adds a layer named with the Bottom entry, ID "63" and value "1".
    For i As Integer = 0 To NumLayers - 1
        Me.Add(New UltiboardLayerViewState(ClassName, Names(i), CStr(i), Layers(i)))
    Next
End Sub
''' <summary>
''' Dispatches on IsClass as the constructor left it, so New UltiboardViewState() fills the outer
''' shape and New UltiboardViewState(False) fills the inner one.
''' </summary>
Public Sub GenerateDefaultInfo()
    If IsClass Then
        GenerateDefaultInfoClass()
    Else
        GenerateDefaultInfoNonClass()
    End If
End Sub

''' <summary>
''' Any exception, whether from loading the file or from the node parse, is caught, shown in a
''' message box and returned as False.
''' </summary>
Public Function Read(ByVal XMLFilename As String) As Boolean
    Dim xmlDoc As New XmlDocument
    Read = True
    Try
        xmlDoc.Load(XMLFilename)
        Read = Me.Read(xmlDoc.DocumentElement)
    Catch
        MsgBox(My.Resources.UnableToLoadXMLFile)
        Read = False
    End Try
End Function

''' <summary>
''' Returns False only when the element name does not match. The results of the child Read calls are
''' not consulted, and each new child object is assigned either way.
''' </summary>
Public Function Read(ByVal Node As XmlNode) As Boolean
    Dim TempPolygons As UltiboardPath
    Read = True
    ' Reset so the shape follows the data: IsClass becomes True only when a Class attribute is
    ' present, whatever the constructor argument was.
    IsClass = False
    If (Node.Name = Me.ElementName) Then
        ' Attribute names are matched case-sensitively; unknown ones fall to Case Else and are
        ' dropped, so they are absent from any later write.
        For Each tAttribute As Xml.XmlAttribute In Node.Attributes
            Select Case tAttribute.Name
                Case "Class"
                    ViewStateClass = tAttribute.Value
                    IsClass = True
                Case "WindowPlacement"
                    WindowPlacement = tAttribute.Value
                Case "OffsetX"
                    OffsetX = tAttribute.Value
                Case "OffsetY"
                    OffsetY = tAttribute.Value
                Case "ZoomFactor"
                    ZoomFactor = tAttribute.Value
                Case Else
            End Select
        Next tAttribute
        ' A Path or ViewState child replaces any earlier one, so only the last of each is kept,
        ' while every LayerViewState child is appended in document order.
        For Each childNode As Xml.XmlNode In Node.ChildNodes
            Select Case childNode.Name
                Case "Path"
                    TempPolygons = New UltiboardPath
                    TempPolygons.Read(childNode)
                    Path = TempPolygons
                Case "ViewState"
                    ' The nested ViewState starts in the inner shape, although its own Read resets
                    ' the flag from its attributes.
                    Dim TempViewState As New UltiboardViewState(False)
                    TempViewState.Read(childNode)
                    ViewState = TempViewState
                Case "LayerViewState"
                    ' Constructed with all arguments Nothing and then filled by its own Read.
                    Dim TempLayerViewState As New UltiboardLayerViewState(Nothing, Nothing, Nothing, Nothing)
                    TempLayerViewState.Read(childNode)
                    Me.Add(TempLayerViewState)
                Case Else
            End Select
        Next
    Else
        MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, Me.ElementName))
        Read = False
    End If
End Function
''' <summary>
''' Writes only the attributes and children of the current shape; a property that is Nothing
''' produces no attribute or child.
''' </summary>
Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
    Dim PathsNode, ViewStateNode, LayerViewState As XmlNode
    Dim TempAttribute As XmlAttribute
    Dim TempNode As XmlElement = XMLDoc.CreateElement(Me.ElementName) 'Create an XmlNode
    If IsClass Then
        If (Not ViewStateClass Is Nothing) Then
            TempAttribute = XMLDoc.CreateAttribute("Class")
            TempAttribute.Value = ViewStateClass
            TempNode.SetAttributeNode(TempAttribute)
        End If
        If (Not WindowPlacement Is Nothing) Then
            TempAttribute = XMLDoc.CreateAttribute("WindowPlacement")
            TempAttribute.Value = WindowPlacement
            TempNode.SetAttributeNode(TempAttribute)
        End If
    Else
        If (Not OffsetX Is Nothing) Then
            TempAttribute = XMLDoc.CreateAttribute("OffsetX")
            TempAttribute.Value = OffsetX
            TempNode.SetAttributeNode(TempAttribute)
        End If
        If (Not OffsetY Is Nothing) Then
            TempAttribute = XMLDoc.CreateAttribute("OffsetY")
            TempAttribute.Value = OffsetY
            TempNode.SetAttributeNode(TempAttribute)
        End If
        If (Not ZoomFactor Is Nothing) Then
            TempAttribute = XMLDoc.CreateAttribute("ZoomFactor")
            TempAttribute.Value = ZoomFactor
            TempNode.SetAttributeNode(TempAttribute)
        End If
    End If
    If IsClass Then
        If (Not _Path Is Nothing) Then
            PathsNode = _Path.GenerateNode(XMLDoc)
            TempNode.AppendChild(PathsNode)
        End If
        If (Not _ViewState Is Nothing) Then
            ViewStateNode = _ViewState.GenerateNode(XMLDoc)
            TempNode.AppendChild(ViewStateNode) 'Add this node as a sub-node of parent node
        End If
    Else
        ' Layers are written in list order, which is the order in which they were added or read.
        If (Not _LayerViewStates Is Nothing) Then
            For Each LayerViewState_ As UltiboardLayerViewState In _LayerViewStates
                LayerViewState = LayerViewState_.GenerateNode(XMLDoc)
                TempNode.AppendChild(LayerViewState)
            Next
        End If
    End If
    GenerateNode = TempNode
End Function

''' <summary>
''' Builds the element on a fresh document so the node belongs to it, then saves with the document's
''' own defaults, unlike the workbench Write, which sets the encoding and indentation.
''' </summary>
Public Sub Write(ByVal XMLFilename As String)
    Dim ChildNode As XmlNode
    Dim xmlDoc As New XmlDocument
    ChildNode = Me.GenerateNode(xmlDoc)
    xmlDoc.AppendChild(ChildNode)
    xmlDoc.Save(XMLFilename)
End Sub

''' <summary>
''' Defaults to the outer shape; pass False for a nested ViewState.
''' </summary>
Sub New(Optional ByVal tIsClass As Boolean = True)
    MyBase.new()
    Me.ElementName = "ViewState"
    IsClass = tIsClass
End Sub
End Class
''' <summary>
''' Project element: twelve text attributes plus four optional child objects.
''' </summary>
Public Class UltiboardProject
Protected ElementName As String
Private _ProjectClass As String
Public Property ProjectClass As String
    Get
        Return _ProjectClass
    End Get
    Set(value As String)
        _ProjectClass = value
    End Set
End Property
Private _ProgramVersion As String
Public Property ProgramVersion As String
    Get
        Return _ProgramVersion
    End Get
    Set(value As String)
        _ProgramVersion = value
    End Set
End Property
Private _CurrentVersion As String
Public Property CurrentVersion As String
    Get
        Return _CurrentVersion
    End Get
    Set(value As String)
        _CurrentVersion = value
    End Set
End Property
Private _Name As String
Public Property Name As String
    Get
        Return _Name
    End Get
    Set(value As String)
        _Name = value
    End Set
End Property
Private _ProjectID As String
Public Property ProjectID As String
    Get
        Return _ProjectID
    End Get
    Set(value As String)
        _ProjectID = value
    End Set
End Property
Private _AppName As String
Public Property AppName As String
    Get
        Return _AppName
    End Get
    Set(value As String)
        _AppName = value
    End Set
End Property
Private _AppExeVer As String
Public Property AppExeVer As String
    Get
        Return _AppExeVer
    End Get
    Set(value As String)
        _AppExeVer = value
    End Set
End Property
Private _AppVersion As String
Public Property AppVersion As String
    Get
        Return _AppVersion
    End Get
    Set(value As String)
        _AppVersion = value
    End Set
End Property
Private _AppBuildDate As String
Public Property AppBuildDate As String
    Get
        Return _AppBuildDate
    End Get
    Set(value As String)
        _AppBuildDate = value
    End Set
End Property
Private _User As String
Public Property User As String
    Get
        Return _User
    End Get
    Set(value As String)
        _User = value
    End Set
End Property
Private _Dusted As String
Public Property Dusted As String
    Get
        Return _Dusted
    End Get
    Set(value As String)
        _Dusted = value
    End Set
End Property
Private _IsElvisProject As String
Public Property IsElvisProject As String
    Get
        Return _IsElvisProject
    End Get
    Set(value As String)
        _IsElvisProject = value
    End Set
End Property
Private _UniqueSheets As UltiboardUniqueSheets
Public Property UniqueSheets As UltiboardUniqueSheets
    Get
        Return _UniqueSheets
    End Get
    Set(value As UltiboardUniqueSheets)
        _UniqueSheets = value
    End Set
End Property
Private _DesignSheet As UltiboardDesignSheet
Public Property DesignSheet As UltiboardDesignSheet
    Get
        Return _DesignSheet
    End Get
    Set(value As UltiboardDesignSheet)
        _DesignSheet = value
    End Set
End Property
Private _DocTypes As UltiboardDocTypes
Public Property DocTypes As UltiboardDocTypes
    Get
        Return _DocTypes
    End Get
    Set(value As UltiboardDocTypes)
        _DocTypes = value
    End Set
End Property
Private _ViewState As UltiboardViewState
Public Property ViewState As UltiboardViewState
    Get
        Return _ViewState
    End Get
    Set(value As UltiboardViewState)
        _ViewState = value
    End Set
End Property
''' <summary>
''' Fills every attribute with fixed text and builds each child through its own GenerateDefaultInfo.
''' ViewState uses the default constructor, so it becomes the outer shape holding the nested layer
''' view state.
''' </summary>
Public Sub GenerateDefaultInfo()
    ProjectClass = "CProject"
    ProgramVersion = "10.0.0.0"
    ' CurrentVersion is set to a string rather than left Nothing, so GenerateNode still writes it
    ' as an attribute.
    CurrentVersion = ""
    Name = "&amp;ASCPCBL"
    ProjectID = "&amp;ASC{D2F25975-EB49-4969-ABF8-7F0D2F72F72B}"
    AppName = "&amp;ASCUltiboard"
    AppExeVer = "&amp;ASC10.0.0.0"
    AppVersion = "&amp;ASC10.0.144"
    AppBuildDate = "&amp;ASCDec 18 2006 - 15:09:54"
    User = "&amp;ASCJordan Blake"
    Dusted = "0"
    IsElvisProject = "0"
    UniqueSheets = New UltiboardUniqueSheets
    UniqueSheets.GenerateDefaultInfo()
    DesignSheet = New UltiboardDesignSheet
    DesignSheet.GenerateDefaultInfo()
    DocTypes = New UltiboardDocTypes
    DocTypes.GenerateDefaultInfo()
    ViewState = New UltiboardViewState
    ViewState.GenerateDefaultInfo()
End Sub
''' <summary>
''' Load failures and exceptions raised inside Read(node) both end here as a message box and False.
''' </summary>
Public Function Read(ByVal XMLFilename As String) As Boolean
    Dim xmlDoc As New XmlDocument
    Read = True
    Try
        xmlDoc.Load(XMLFilename)
        Read = Me.Read(xmlDoc.DocumentElement)
    Catch
        MsgBox(My.Resources.UnableToLoadXMLFile)
        Read = False
    End Try
End Function

''' <summary>
''' Attributes are copied by exact name. For child elements, a repeated name replaces the earlier
''' object, so only the last UniqueSheets, DesignSheet, DocTypes or ViewState survives.
''' </summary>
Public Function Read(ByVal Node As XmlNode) As Boolean
    Dim TempUniqueSheets As UltiboardUniqueSheets
    Dim TempDesignSheet As UltiboardDesignSheet
    Dim TempDocTypes As UltiboardDocTypes
    Dim TempViewState As UltiboardViewState
    Read = True
    If (Node.Name = Me.ElementName) Then
        For Each tAttribute As Xml.XmlAttribute In Node.Attributes
            Select Case tAttribute.Name
                Case "Class"
                    ProjectClass = tAttribute.Value
                Case "ProgramVersion"
                    ProgramVersion = tAttribute.Value
                Case "CurrentVersion"
                    CurrentVersion = tAttribute.Value
                Case "Name"
                    Name = tAttribute.Value
                Case "ProjectID"
                    ProjectID = tAttribute.Value
                Case "AppName"
                    AppName = tAttribute.Value
                Case "AppExeVer"
                    AppExeVer = tAttribute.Value
                Case "AppVersion"
                    AppVersion = tAttribute.Value
                Case "AppBuildDate"
                    AppBuildDate = tAttribute.Value
                Case "User"
                    User = tAttribute.Value
                Case "Dusted"
                    Dusted = tAttribute.Value
                Case "IsElvisProject"
                    IsElvisProject = tAttribute.Value
                Case Else
            End Select
        Next tAttribute
        For Each childNode As Xml.XmlNode In Node.ChildNodes
            Select Case childNode.Name
                Case "UniqueSheets"
                    TempUniqueSheets = New UltiboardUniqueSheets
                    TempUniqueSheets.Read(childNode)
                    UniqueSheets = TempUniqueSheets
                Case "DesignSheet"
                    TempDesignSheet = New UltiboardDesignSheet
                    TempDesignSheet.Read(childNode)
                    DesignSheet = TempDesignSheet
                Case "DocTypes"
                    TempDocTypes = New UltiboardDocTypes
                    TempDocTypes.Read(childNode)
                    DocTypes = TempDocTypes
                Case "ViewState"
                    ' The default constructor marks it as outer, but Read then resets IsClass from
                    ' the child's Class attribute.
                    TempViewState = New UltiboardViewState()
                    TempViewState.Read(childNode)
                    ViewState = TempViewState
                Case Else
            End Select
        Next
    Else
        MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, Me.ElementName))
        Read = False
    End If
End Function
''' <summary>
''' Attributes are written in a fixed order, and children always in the order UniqueSheets,
''' DesignSheet, DocTypes, ViewState, whatever order Read met them in.
''' </summary>
Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
    Dim TempAttribute As XmlAttribute
    Dim TempNode As XmlElement = XMLDoc.CreateElement(Me.ElementName) 'Create an XmlNode
    If (Not ProjectClass Is Nothing) Then
        TempAttribute = XMLDoc.CreateAttribute("Class")
        TempAttribute.Value = ProjectClass
        TempNode.SetAttributeNode(TempAttribute)
    End If
    If (Not ProgramVersion Is Nothing) Then
        TempAttribute = XMLDoc.CreateAttribute("ProgramVersion")
        TempAttribute.Value = ProgramVersion
        TempNode.SetAttributeNode(TempAttribute)
    End If
    If (Not CurrentVersion Is Nothing) Then
        TempAttribute = XMLDoc.CreateAttribute("CurrentVersion")
        TempAttribute.Value = CurrentVersion
        TempNode.SetAttributeNode(TempAttribute)
    End If
    If (Not Name Is Nothing) Then
        TempAttribute = XMLDoc.CreateAttribute("Name")
        TempAttribute.Value = Name
        TempNode.SetAttributeNode(TempAttribute)
    End If
    If (Not ProjectID Is Nothing) Then
        TempAttribute = XMLDoc.CreateAttribute("ProjectID")
        TempAttribute.Value = ProjectID
        TempNode.SetAttributeNode(TempAttribute)
    End If
    If (Not AppName Is Nothing) Then
        TempAttribute = XMLDoc.CreateAttribute("AppName")
        TempAttribute.Value = AppName
        TempNode.SetAttributeNode(TempAttribute)
    End If
    If (Not AppExeVer Is Nothing) Then
        TempAttribute = XMLDoc.CreateAttribute("AppExeVer")
        TempAttribute.Value = AppExeVer
        TempNode.SetAttributeNode(TempAttribute)
    End If
    If (Not AppVersion Is Nothing) Then
        TempAttribute = XMLDoc.CreateAttribute("AppVersion")
        TempAttribute.Value = AppVersion
        TempNode.SetAttributeNode(TempAttribute)
    End If
    If (Not AppBuildDate Is Nothing) Then
        TempAttribute = XMLDoc.CreateAttribute("AppBuildDate")
        TempAttribute.Value = AppBuildDate
        TempNode.SetAttributeNode(TempAttribute)
    End If
    If (Not User Is Nothing) Then
        TempAttribute = XMLDoc.CreateAttribute("User")
        TempAttribute.Value = User
        TempNode.SetAttributeNode(TempAttribute)
    End If
    If (Not Dusted Is Nothing) Then
        TempAttribute = XMLDoc.CreateAttribute("Dusted")
        TempAttribute.Value = Dusted
        TempNode.SetAttributeNode(TempAttribute)
    End If
    If (Not IsElvisProject Is Nothing) Then
        TempAttribute = XMLDoc.CreateAttribute("IsElvisProject")
        TempAttribute.Value = IsElvisProject
        TempNode.SetAttributeNode(TempAttribute)
    End If
    ' Checks the backing field and then calls through the property; both refer to the same object.
    If (Not _UniqueSheets Is Nothing) Then
        Dim UniqueSheetsNode As XmlNode = UniqueSheets.GenerateNode(XMLDoc)
        TempNode.AppendChild(UniqueSheetsNode) 'Add this node as a sub-node of parent node
    End If
    If (Not _DesignSheet Is Nothing) Then
        Dim DesignSheetNode As XmlNode = DesignSheet.GenerateNode(XMLDoc)
        TempNode.AppendChild(DesignSheetNode) 'Add this node as a sub-node of parent node
    End If
    If (Not _DocTypes Is Nothing) Then
        Dim DocTypesNode As XmlNode = DocTypes.GenerateNode(XMLDoc)
        TempNode.AppendChild(DocTypesNode) 'Add this node as a sub-node of parent node
    End If
    If (Not _ViewState Is Nothing) Then
        Dim ViewStateNode As XmlNode = ViewState.GenerateNode(XMLDoc)
        TempNode.AppendChild(ViewStateNode) 'Add this node as a sub-node of parent node
    End If
    GenerateNode = TempNode
End Function

Public Sub Write(ByVal XMLFilename As String)
    Dim ChildNode As XmlNode
    Dim xmlDoc As New XmlDocument
    ChildNode = Me.GenerateNode(xmlDoc)
    xmlDoc.AppendChild(ChildNode)
    xmlDoc.Save(XMLFilename)
End Sub

''' <summary>
''' Read(node) requires its input element to carry this name.
''' </summary>
Sub New()
    MyBase.new()
    Me.ElementName = "Project"
End Sub
End Class
''' <summary>
''' Root element that wraps a single Project.
''' </summary>
Public Class UltiboardElectronicsWorkbench
Protected ElementName As String
Private _Project As UltiboardProject
Public Property Project As UltiboardProject
    Get
        Return _Project
    End Get
    Set(value As UltiboardProject)
        _Project = value
    End Set
End Property
''' <summary>
''' Builds the whole default tree, down to the layer view states, through
''' Project.GenerateDefaultInfo.
''' </summary>
Public Sub GenerateDefaultInfo()
    Project = New UltiboardProject
    Project.GenerateDefaultInfo()
End Sub
Public Function Read(ByVal XMLFilename As String) As Boolean
    Dim xmlDoc As New XmlDocument
    Read = True
    Try
        xmlDoc.Load(XMLFilename)
        Read = Me.Read(xmlDoc.DocumentElement)
    Catch
        MsgBox(My.Resources.UnableToLoadXMLFile)
        Read = False
    End Try
End Function

''' <summary>
''' Attributes on the root are not kept: the attribute loop has only Case Else, so every attribute
''' is dropped, and among the children only the last Project is retained.
''' </summary>
Public Function Read(ByVal Node As XmlNode) As Boolean
    Dim TempProject As UltiboardProject

    Read = True
    If (Node.Name = Me.ElementName) Then
        For Each tAttribute As Xml.XmlAttribute In Node.Attributes
            Select Case tAttribute.Name
                Case Else
            End Select
        Next tAttribute
        For Each childNode As Xml.XmlNode In Node.ChildNodes
            Select Case childNode.Name
                Case "Project"
                    TempProject = New UltiboardProject()
                    TempProject.Read(childNode)
                    Project = TempProject
                Case Else
            End Select
        Next
    Else
        MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, Me.ElementName))
        Read = False
    End If
End Function
''' <summary>
''' Without a Project, the result is an empty ElectronicsWorkbench element.
''' </summary>
Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
    Dim TempNode As XmlElement = XMLDoc.CreateElement(Me.ElementName) 'Create an XmlNode
    If (Not Project Is Nothing) Then
        Dim ProjectNode As XmlNode = Project.GenerateNode(XMLDoc)
        TempNode.AppendChild(ProjectNode) 'Add this node as a sub-node of parent node
    End If
    GenerateNode = TempNode
End Function


''' <summary>
''' Unlike the other Write methods, this one fixes the output encoding to ASCII and indents the
''' document before saving.
''' </summary>
Public Sub Write(ByVal XMLFilename As String)
    Dim ChildNode As XmlNode
    Dim xmlTextWriter As XmlTextWriter
    Dim xmlDoc As New XmlDocument
    ChildNode = Me.GenerateNode(xmlDoc)
    xmlDoc.AppendChild(ChildNode)
    ' Constructing XmlTextWriter with a file name creates that file or overwrites an existing one.
    xmlTextWriter = New XmlTextWriter(XMLFilename, Encoding.ASCII)
    With xmlTextWriter
        .Formatting = Formatting.Indented
        xmlDoc.Save(xmlTextWriter)
        ' Close flushes the writer and releases the file.
        .Close()
    End With
End Sub

Sub New()
    MyBase.new()
    Me.ElementName = "ElectronicsWorkbench"
End Sub
End Class
''' <summary>
''' Output-format wrapper that owns the workbench tree and a configuration object.
''' </summary>
Public Class UltiboardLibrary
Inherits PrilaRo.PCBFormatStructure
Private _LibraryName As String
Public Property LibraryName As String
    Get
        Return _LibraryName
    End Get
    Set(value As String)
        _LibraryName = value
    End Set
End Property
Private _Config As ConfigDLL.UltiboardOutputConfig
Public Property Config As ConfigDLL.UltiboardOutputConfig
    Get
        Return _Config
    End Get
    Set(value As ConfigDLL.UltiboardOutputConfig)
        _Config = value
    End Set
End Property
Private _NumParts As Integer
Public Property NumParts As Integer
    Get
        Return _NumParts
    End Get
    Set(value As Integer)
        _NumParts = value
    End Set
End Property
Private _Workbench As UltiboardElectronicsWorkbench
Public Property Workbench As UltiboardElectronicsWorkbench
    Get
        Return _Workbench
    End Get
    Set(value As UltiboardElectronicsWorkbench)
        _Workbench = value
    End Set
End Property
''' <summary>
''' Must be called, or Workbench assigned, before Write, because Write does nothing while Workbench
''' is Nothing.
''' </summary>
Public Sub GenerateDefaultInfo()
    Workbench = New UltiboardElectronicsWorkbench()
    Workbench.GenerateDefaultInfo()
End Sub
Public Sub Import(ByVal xLandPattern As XCAMDLL.XCAMLandPattern)
End Sub

''' <summary>
''' No file is created when Workbench is Nothing.
''' </summary>
Public Sub Write(ByVal Filename As String)
    If (Not Workbench Is Nothing) Then
        Workbench.Write(Filename)
    End If
End Sub
''' <summary>
''' The configuration is stored as given; the base constructor receives the format identifier and
''' Inches for all three of its unit parameters.
''' </summary>
Public Sub New(ByVal ConfigFormat As ConfigDLL.UltiboardOutputConfig)
    MyBase.New(PrilaRo.PCBFormat.Ultiboard, PrilaRo.Units.Inches, PrilaRo.Units.Inches, PrilaRo.Units.Inches)
    Config = ConfigFormat
End Sub
End Class
