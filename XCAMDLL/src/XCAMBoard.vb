' Holds one circuit board's name, units and four collections (land patterns, graphics, and the
' placements of each), and moves the whole board to and from an XML element named "Board". Read
' builds each collection from its child element and then links every placement to its definition
' by name, so placements only have their LandPattern or Graphic set after a full Read.
' GenerateNode and Write go the other way, asking each collection that exists for its own node.
' The Add methods create a collection on first use, and all lookups and counts treat a missing
' collection as empty. Option Compare Text makes the element and attribute name checks ignore
' case.
Option Compare Text

Imports System.Xml
Imports PrilaRo

Public Class XCAMBoard
    Inherits PCBAtom

    ''' <summary>
    ''' Set to "Board" by the constructor; Read only accepts a node with this name, and GenerateNode
    ''' uses it for the element it creates.
    ''' </summary>
    Protected ElementName As String
    Private _Name As String            'Board name.
    Private _BoardUnits As Units       'Board units.
    ''' <summary>
    ''' Each of the four collections stays Nothing until an Add overload or Read creates it.
    ''' </summary>
    Private _LandPatterns As XCAMLandPatterns
    Private _Graphics As XCAMGraphics
    Private _LandPatternPlacements As XCAMLandPatternPlacements
    Private _GraphicPlacements As XCAMGraphicPlacements

    Public Property Name() As String 'Board name.
        Get
            Return Me._Name
        End Get

        Set(ByVal Value As String)
            Me._Name = Value
        End Set
    End Property

    Public Property BoardUnits() As Units 'Board units.
        Get
            Return Me._BoardUnits
        End Get

        Set(ByVal Value As Units)
            Me._BoardUnits = Value
        End Set
    End Property

    Public Property LandPatterns() As XCAMLandPatterns
        Get
            Return Me._LandPatterns
        End Get

        Set(ByVal Value As XCAMLandPatterns)
            Me._LandPatterns = Value
        End Set
    End Property

    Public Property Graphics() As XCAMGraphics
        Get
            Return Me._Graphics
        End Get

        Set(ByVal Value As XCAMGraphics)
            Me._Graphics = Value
        End Set
    End Property

    Public Property LandPatternPlacements() As XCAMLandPatternPlacements
        Get
            Return Me._LandPatternPlacements
        End Get

        Set(ByVal Value As XCAMLandPatternPlacements)
            Me._LandPatternPlacements = Value
        End Set
    End Property

    Public Property GraphicPlacements() As XCAMGraphicPlacements
        Get
            Return Me._GraphicPlacements
        End Get

        Set(ByVal Value As XCAMGraphicPlacements)
            Me._GraphicPlacements = Value
        End Set
    End Property

    Public Sub Add(ByVal MyLandPattern As XCAMLandPattern)
        ' A collection created here always uses inches for read, store and extract, whatever
        ' BoardUnits holds.
        If Me.LandPatterns Is Nothing Then Me.LandPatterns = New XCAMLandPatterns(PrilaRo.PCBFormat.XCAM, Units.Inches, Units.Inches, Units.Inches)
        Me.LandPatterns.Add(MyLandPattern)
    End Sub

    Public Sub Add(ByVal MyGraphic As XCAMGraphic)
        If Me.Graphics Is Nothing Then Me.Graphics = New XCAMGraphics(PrilaRo.PCBFormat.XCAM, Units.Inches, Units.Inches, Units.Inches)
        Me.Graphics.Add(MyGraphic)
    End Sub

    Public Sub Add(ByVal MyLandPatternPlacement As XCAMLandPatternPlacement)
        If Me.LandPatternPlacements Is Nothing Then Me.LandPatternPlacements = New XCAMLandPatternPlacements(PrilaRo.PCBFormat.XCAM, Units.Inches, Units.Inches, Units.Inches)
        Me.LandPatternPlacements.Add(MyLandPatternPlacement)
    End Sub

    Public Sub Add(ByVal MyGraphicPlacement As XCAMGraphicPlacement)
        If Me.GraphicPlacements Is Nothing Then Me.GraphicPlacements = New XCAMGraphicPlacements(PrilaRo.PCBFormat.XCAM, Units.Inches, Units.Inches, Units.Inches)
        Me.GraphicPlacements.Add(MyGraphicPlacement)
    End Sub

    ''' <summary>
    ''' Returns 0 when no land pattern collection exists yet; otherwise the collection's own count.
    ''' </summary>
    Public Function NumLandPatterns() As Long
        Dim Num As Long

        Num = 0
        If Not Me.LandPatterns Is Nothing Then Num = Num + Me.LandPatterns.NumLandPatterns()

        Return Num
    End Function

    ''' <summary>
    ''' Returns 0 when no graphic collection exists yet; otherwise the collection's own count.
    ''' </summary>
    Public Function NumGraphics() As Long
        Dim Num As Long

        Num = 0
        If Not Me.Graphics Is Nothing Then Num = Num + Me.Graphics.NumGraphics()

        Return Num
    End Function

    ''' <summary>
    ''' Starts from an all-zero rectangle and grows it by each placed land pattern, so a board with
    ''' no placements returns that empty rectangle.
    ''' </summary>
    Public Function Extents() As System.Drawing.RectangleF
        Dim lpExtents As System.Drawing.RectangleF
        Dim myExtents As System.Drawing.RectangleF

        myExtents = New System.Drawing.RectangleF
        If Not Me.LandPatternPlacements Is Nothing AndAlso Not Me.LandPatternPlacements.LandPatternPlacements Is Nothing Then
            For Each myLandPatternPlacement As XCAMLandPatternPlacement In Me.LandPatternPlacements.LandPatternPlacements
                ' Depends on LandPattern having been linked, which Read does through
                ' ConnectLandPatternsToLandPatternPlacement.
                lpExtents = myLandPatternPlacement.LandPattern.Extents()
                ' Only the corner moves and the size is kept: pattern extents at X = -0.1 with
                ' width 0.2, placed at X = 1.0, become X = 0.9 with width 0.2.
                lpExtents.X = lpExtents.X + myLandPatternPlacement.Location.X
                lpExtents.Y = lpExtents.Y + myLandPatternPlacement.Location.Y
                XCAM.ExpandExtents(myExtents, lpExtents)
            Next
        End If

        Return myExtents
    End Function

    ''' <summary>
    ''' Returns Nothing when no land pattern collection exists; otherwise the result is whatever the
    ''' collection's lookup returns.
    ''' </summary>
    Public Function FindLandPattern(ByVal LandPatternName As String) As XCAMLandPattern
        Dim myLandPattern As XCAMLandPattern

        myLandPattern = Nothing
        If Not Me.LandPatterns Is Nothing Then
            myLandPattern = Me.LandPatterns.FindLandPattern(LandPatternName)
        End If

        Return myLandPattern
    End Function

    Public Function FindGraphic(ByVal GraphicName As String) As XCAMGraphic
        Dim myGraphic As XCAMGraphic

        myGraphic = Nothing
        If Not Me.Graphics Is Nothing Then
            myGraphic = Me.Graphics.FindGraphic(GraphicName)
        End If

        Return myGraphic
    End Function

    ''' <summary>
    ''' Each placement's LandPattern is overwritten with the lookup result, so a placement whose
    ''' name finds nothing is left holding Nothing.
    ''' </summary>
    Private Sub ConnectLandPatternsToLandPatternPlacement()
        Dim myLandPattern As XCAMLandPattern
        If Not Me.LandPatternPlacements Is Nothing AndAlso Not Me.LandPatternPlacements.LandPatternPlacements Is Nothing Then
            For Each myLandPatternPlacement As XCAMLandPatternPlacement In Me.LandPatternPlacements.LandPatternPlacements
                myLandPattern = Me.FindLandPattern(myLandPatternPlacement.LandPatternName)
                myLandPatternPlacement.LandPattern = myLandPattern
            Next
        End If
    End Sub

    Private Sub ConnectGraphicsToGraphicPlacement()
        Dim myGraphic As XCAMGraphic
        If Not Me.GraphicPlacements Is Nothing AndAlso Not Me.GraphicPlacements.GraphicPlacements Is Nothing Then
            For Each myGraphicPlacement As XCAMGraphicPlacement In Me.GraphicPlacements.GraphicPlacements
                ' Graphic placements are matched by GraphicID, not by a name property.
                myGraphic = Me.FindGraphic(myGraphicPlacement.GraphicID)
                myGraphicPlacement.Graphic = myGraphic
            Next
        End If
    End Sub

    ''' <summary>
    ''' BoardUnits takes xUnits for every uType, while only the matching one of the three unit
    ''' settings changes; a uType outside the three cases changes none of them.
    ''' </summary>
    Public Sub ChangeUnits(ByVal uType As UnitType, ByVal xUnits As Units, ByVal Recurse As RecursionType)
        Me.BoardUnits = xUnits

        Select Case uType
            Case UnitType.Extract : Me.ExtractUnits = xUnits
            Case UnitType.Read : Me.ReadUnits = xUnits
            Case UnitType.Store : Me.StoreUnits = xUnits
        End Select

        ' The children get the same arguments only when Recurse is RecursionType.Recurse. Any other
        ' value changes this board alone.
        If Recurse = RecursionType.Recurse Then
            If Not Me.LandPatterns Is Nothing Then Me.LandPatterns.ChangeUnits(uType, xUnits, Recurse)
            If Not Me.Graphics Is Nothing Then Me.Graphics.ChangeUnits(uType, xUnits, Recurse)
            If Not Me.LandPatternPlacements Is Nothing Then Me.LandPatternPlacements.ChangeUnits(uType, xUnits, Recurse)
            If Not Me.GraphicPlacements Is Nothing Then Me.GraphicPlacements.ChangeUnits(uType, xUnits, Recurse)
        End If
    End Sub

    ''' <summary>
    ''' Any exception while loading or parsing is caught here: the user sees a message box, the
    ''' details go to Trace, and the result is False.
    ''' </summary>
    Public Function Read(ByVal XMLFilename As String) As Boolean
        Dim XMLDoc As XmlDocument
        Dim Status As Boolean

        XMLDoc = New XmlDocument
        Status = True

        Try
            XMLDoc.Load(XMLFilename)
            Status = Me.Read(XMLDoc.DocumentElement)
        Catch myException As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(myException.ToString)
            Status = False
        End Try

        Return Status
    End Function

    ''' <summary>
    ''' Returns False and changes nothing when the node is not a "Board" element; attributes other
    ''' than Name and Units are ignored.
    ''' </summary>
    Public Function Read(ByVal Node As XmlNode) As Boolean
        Dim myXMLAttribute As XmlAttribute
        Dim myXMLNode As XmlNode
        Dim myLandPatterns As XCAMLandPatterns
        Dim myGraphics As XCAMGraphics
        Dim myLandPatternPlacements As XCAMLandPatternPlacements
        Dim myGraphicPlacements As XCAMGraphicPlacements
        Dim Status As Boolean

        Status = True
        If Node.Name = Me.ElementName Then
            For Each myXMLAttribute In Node.Attributes
                Select Case myXMLAttribute.Name
                    Case "Name" : Me.Name = myXMLAttribute.Value
                    Case "Units" : Me.BoardUnits = PCBFunctions.ConvertStringToUnits(myXMLAttribute.Value)
                End Select
            Next
            ' Each recognised child replaces the board's current collection rather than merging
            ' into it, so a repeated element keeps only the last one read.
            For Each myXMLNode In Node.ChildNodes
                Select Case myXMLNode.Name
                    Case "LandPatterns"
                        myLandPatterns = New XCAMLandPatterns(PrilaRo.PCBFormat.XCAM, Units.Inches, Units.Inches, Units.Inches)
                        ' The land pattern reader takes two extra arguments, passed as Nothing
                        ' here.
                        myLandPatterns.Read(myXMLNode, Nothing, Nothing)
                        Me.LandPatterns = myLandPatterns
                    Case "Graphics"
                        myGraphics = New XCAMGraphics(PrilaRo.PCBFormat.XCAM, Units.Inches, Units.Inches, Units.Inches)
                        myGraphics.Read(myXMLNode)
                        Me.Graphics = myGraphics
                    Case "LandPatternPlacements"
                        myLandPatternPlacements = New XCAMLandPatternPlacements(PrilaRo.PCBFormat.XCAM, Units.Inches, Units.Inches, Units.Inches)
                        myLandPatternPlacements.Read(myXMLNode)
                        Me.LandPatternPlacements = myLandPatternPlacements
                    Case "GraphicPlacements"
                        myGraphicPlacements = New XCAMGraphicPlacements(PrilaRo.PCBFormat.XCAM, Units.Inches, Units.Inches, Units.Inches)
                        myGraphicPlacements.Read(myXMLNode)
                        Me.GraphicPlacements = myGraphicPlacements
                End Select
            Next
            ' Linking runs only after every child has been read, so a placement can refer to a
            ' pattern or graphic that appears later in the file.
            Me.ConnectLandPatternsToLandPatternPlacement()
            Me.ConnectGraphicsToGraphicPlacement()
        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, Me.ElementName))
            Status = False
        End If

        Return Status
    End Function

    ''' <summary>
    ''' The Name attribute is left out when Name is Nothing, and Units is left out when BoardUnits
    ''' is Units.None.
    ''' </summary>
    Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim XMLChildNode As XmlNode
        Dim BoardNode As XmlElement
        Dim myXMLAttribute As XmlAttribute

        BoardNode = XMLDoc.CreateElement(Me.ElementName)
        With BoardNode
            If Not Me.Name Is Nothing Then
                myXMLAttribute = XMLDoc.CreateAttribute("Name")
                myXMLAttribute.Value = Me.Name
                .SetAttributeNode(myXMLAttribute)
            End If
            If Me.BoardUnits <> Units.None Then
                myXMLAttribute = XMLDoc.CreateAttribute("Units")
                myXMLAttribute.Value = PCBFunctions.ConvertUnitsToString(Me.BoardUnits)
                .SetAttributeNode(myXMLAttribute)
            End If

            ' Children are written in a fixed order (land patterns, graphics, land pattern
            ' placements, graphic placements); Read accepts them in any order.
            If Not Me.LandPatterns Is Nothing Then
                XMLChildNode = Me.LandPatterns.GenerateNode(XMLDoc)
                .AppendChild(XMLChildNode)
            End If
            If Not Me.Graphics Is Nothing Then
                XMLChildNode = Me.Graphics.GenerateNode(XMLDoc)
                .AppendChild(XMLChildNode)
            End If
            If Not Me.LandPatternPlacements Is Nothing Then
                XMLChildNode = Me.LandPatternPlacements.GenerateNode(XMLDoc)
                .AppendChild(XMLChildNode)
            End If
            If Not Me.GraphicPlacements Is Nothing Then
                XMLChildNode = Me.GraphicPlacements.GenerateNode(XMLDoc)
                .AppendChild(XMLChildNode)
            End If
        End With

        Return BoardNode
    End Function

    ''' <summary>
    ''' The board element becomes the document root; unlike Read, nothing here catches an exception
    ''' from saving.
    ''' </summary>
    Public Sub Write(ByVal XMLFilename As String)
        Dim XMLDoc As XmlDocument
        Dim XMLNode As XmlNode

        XMLDoc = New XmlDocument
        XMLNode = Me.GenerateNode(XMLDoc)
        XMLDoc.AppendChild(XMLNode)
        XMLDoc.Save(XMLFilename)
    End Sub

    ''' <summary>
    ''' All three unit settings default to inches.
    ''' </summary>
    Public Sub New(Optional ByVal Format As PrilaRo.PCBFormat = PrilaRo.PCBFormat.XCAM, _
                   Optional ByVal rUnits As Units = Units.Inches, _
                   Optional ByVal sUnits As Units = Units.Inches, _
                   Optional ByVal eUnits As Units = Units.Inches)
        MyBase.New(Format, rUnits, sUnits, eUnits)

        Me.ElementName = "Board"
    End Sub

End Class
