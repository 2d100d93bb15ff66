Option Compare Text

#Region "Imports"

Imports System.Diagnostics
Imports System.Xml
Imports PrilaRo
Imports Geometry
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Text.RegularExpressions
Imports System.IO

#End Region

#Region "XCAMGraphicPlacement"

''' <summary>
''' Places one graphic at a location, with an orientation and a mirror flag. It refers to the
''' graphic by object, or only by GraphicID after reading.
''' </summary>
Public Class XCAMGraphicPlacement
    Inherits PCBAtom
    Protected ElementName As String

    'Name of the graphic placement
    Private _Name As String
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

    'Object reference to the graphic object that we are placing
    Private _Graphic As XCAMGraphic

    'Name of the graphic object (used when we read in).  We will use this
    ' to find the pointer later
    Private _GraphicID As String

    'Location of the graphic placement
    Private _Location As XCAMPoint
    Public Property Location() As XCAMPoint
        Get
            Return _Location
        End Get
        Set(ByVal value As XCAMPoint)
            _Location = value
        End Set
    End Property

    'Orientation of the graphic object
    Private _Orientation As Double
    Public Property Orientation() As Double
        Get
            Return _Orientation
        End Get
        Set(ByVal value As Double)
            _Orientation = value
        End Set
    End Property

    'Whether the object is mirrored
    Private _Mirror As Boolean
    Public Property Mirror() As Boolean
        Get
            Return _Mirror
        End Get
        Set(ByVal value As Boolean)
            _Mirror = value
        End Set
    End Property

    Public Property Graphic() As XCAMGraphic
        Get
            Return _Graphic
        End Get
        Set(ByVal value As XCAMGraphic)
            _Graphic = value
        End Set
    End Property

    Public Property GraphicID() As String
        Get
            ' While a graphic is linked, its ID wins over the stored _GraphicID. A name read from
            ' XML serves only as a lookup key until the link is made.
            If Graphic IsNot Nothing Then
                Return Graphic.ID
            Else
                Return _GraphicID
            End If
        End Get
        Set(ByVal value As String)
            ' With a graphic linked, setting this also renames that graphic's ID. With none
            ' linked, only the stored name changes.
            _GraphicID = value
            If Graphic IsNot Nothing Then
                Graphic.ID = value
            End If

        End Set
    End Property

    'This function generates a graphic placement name based on the location of the
    ' placement and the graphic ID.  It is used when we read a placement without a name
    Public Function GenerateName() As String
        ' Used to name a placement read without one; needs Location to be set.
        Dim X, Y As Double
        Dim stringName As String = Nothing

        ' Each coordinate becomes whole hundredths of its magnitude, with the sign written as N or
        ' P. Example: Location (1.5, -0.25) with graphic ID "GR3" gives "GRP__P150_N25_GR3".
        ' Location must be set, or this throws.
        stringName = "GRP_"

        'Add the X location
        X = Math.Round(Math.Abs(Location.X * 100), 0)
        ' Math.Round rounds halves to even, so 0.125 gives 12. The sign test uses the unrounded
        ' value, so -0.004 gives "_N0", which differs from "_P0".
        If Location.X < 0 Then
            stringName = stringName + "_N" + X.ToString
        Else
            stringName = stringName + "_P" + X.ToString
        End If

        'Add the Y location
        Y = Math.Round(Math.Abs(Location.Y * 100), 0)
        If Location.Y < 0 Then
            stringName = stringName + "_N" + Y.ToString
        Else
            stringName = stringName + "_P" + Y.ToString
        End If

        If Graphic IsNot Nothing AndAlso Graphic.ID IsNot Nothing Then
            stringName = stringName + "_" + Graphic.ID
        End If

        GenerateName = stringName
        ' Besides returning the name, this overwrites Name. Two placements of the same graphic
        ' whose coordinates round to the same hundredths get the same name.
        Name = stringName

    End Function


    Overloads Sub ChangeUnits(ByVal uType As UnitType, ByVal xUnits As Units, ByVal Recurse As RecursionType)

        'Change the units for this LandPatternGraphicPlacement object
        Select Case uType
            Case UnitType.Extract : ExtractUnits = xUnits
            Case UnitType.Read : ReadUnits = xUnits
            Case UnitType.Store : StoreUnits = xUnits
        End Select

        ' Children get the same change only when Recurse is RecursionType.Recurse, and they receive
        ' that same value. Any other value changes this object's units alone.
        If Recurse = RecursionType.Recurse Then
            If Graphic IsNot Nothing Then
                Graphic.ChangeUnits(uType, xUnits, Recurse)
            End If

        End If

    End Sub

    Public Overloads Function Read(ByVal XMLFilename As String) As Boolean

        Dim document As XmlDocument = New XmlDocument()

        Read = True

        Try
            ' Load errors and any exception thrown while reading, such as a bad number or Mirror
            ' value, are caught here. A message box is shown, the details go to the trace, and
            ' False is returned.
            document.Load(XMLFilename)
            Read = Me.Read(document.DocumentElement)
        Catch e As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(e.ToString)
            Read = False
        End Try


    End Function

    Public Overloads Function Read(ByVal Node As XmlNode) As Boolean

        Dim attr As XmlAttribute
        Dim current As XmlNode

        Read = True

        'Read the information for this object from the Node.  Child nodes will read their own
        'information.

        If Node.Name = ElementName Then


            'Read the attributes for this node
            For Each attr In Node.Attributes
                ' Attributes are applied in document order, and unknown ones are ignored. Name
                ' matching ignores case under Option Compare Text.
                Select Case attr.Name
                    Case "Name" : Name = attr.Value
                    Case "X"
                        If Location Is Nothing Then Location = New XCAMPoint
                        ' CDbl parses with the current culture, as the ToString used when writing
                        ' does. A file may therefore not read back under a culture with a
                        ' different decimal separator.
                        Location.X = CDbl(attr.Value)
                    Case "Y"
                        If Location Is Nothing Then Location = New XCAMPoint
                        Location.Y = CDbl(attr.Value)
                    Case "Orientation"
                        Orientation = CDbl(attr.Value)
                    Case "Mirror"
                        ' Under Option Compare Text these tests ignore case, so "TRUE" is
                        ' accepted. Any other value throws. Read(String) catches it and returns
                        ' False, but a caller passing a node directly, such as
                        ' XCAMGraphicPlacements.Read, gets the exception.
                        If attr.Value = "true" Then
                            Mirror = True
                        ElseIf attr.Value = "false" Then
                            Mirror = False
                        Else
                            Throw New Exception
                        End If
                    ' If Graphic is already linked, this also renames that graphic.
                    Case "GraphicID" : GraphicID = attr.Value

                End Select
            Next


            ' get the first child, and keep scanning for
            ' more children if there is more than one.

            For Each current In Node.ChildNodes
                Select Case current.Name

                End Select
            Next

            'If we had no X or Y coordinate, assume 0,0.
            If Location Is Nothing Then
                ' This pairs with GenerateNode, which omits X and Y when both are zero.
                Location = New XCAMPoint(0, 0)

            End If


        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Read = False
        End If

    End Function

    Public Overloads Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode

        Dim attr As XmlAttribute

        Dim nodeElement As XmlElement

        nodeElement = XMLDoc.CreateElement(ElementName)

        'Set the Name attribute
        If Name IsNot Nothing Then
            attr = XMLDoc.CreateAttribute("Name")
            attr.Value = Name
            nodeElement.SetAttributeNode(attr)
        End If

        'If the X and Y are both 0, we don't write them, so that the default loading
        'will result in the X and Y being 0.
        If Location IsNot Nothing AndAlso (Location.X <> 0 Or Location.Y <> 0) Then
            'Set the X and Y attributes for the location of the graphic placement
            attr = XMLDoc.CreateAttribute("X")
            ' X and Y are written as a pair when either is nonzero, so the reader never falls back
            ' on a default for just one of them. A Nothing Location is written like (0, 0) and
            ' reads back as (0, 0).
            attr.Value = XCAMFunctions.RoundValue(Location.X, ExtractUnits).ToString
            nodeElement.SetAttributeNode(attr)

            attr = XMLDoc.CreateAttribute("Y")
            attr.Value = XCAMFunctions.RoundValue(Location.Y, ExtractUnits).ToString
            nodeElement.SetAttributeNode(attr)
        End If

        'Set the Orientation attribute
        attr = XMLDoc.CreateAttribute("Orientation")
        attr.Value = XCAMFunctions.RoundValue(Orientation, ExtractUnits).ToString
        nodeElement.SetAttributeNode(attr)

        'Set the mirror attribute
        attr = XMLDoc.CreateAttribute("Mirror")
        ' Mirror is always written, in the lowercase form Read accepts.
        If Mirror Then
            attr.Value = "true"
        Else
            attr.Value = "false"
        End If
        nodeElement.SetAttributeNode(attr)

        'Set the ID of the LandPatternGraphic that we are placing
        If GraphicID IsNot Nothing Then
            attr = XMLDoc.CreateAttribute("GraphicID")
            attr.Value = GraphicID
            nodeElement.SetAttributeNode(attr)
        End If

        Return nodeElement

    End Function

    Public Overloads Sub Write(ByVal XMLFilename As String)

        Dim document As XmlDocument = New XmlDocument()
        Dim node As XmlNode

        node = GenerateNode(document)

        document.AppendChild(node)
        ' Save replaces any existing file. The generated element becomes the document root, which
        ' is what Read(String) expects.
        document.Save(XMLFilename)

    End Sub

    Public Sub New(Optional ByVal Format As PCBFormat = PCBFormat.None, Optional ByVal rUnits As Units = Units.Inches, Optional ByVal sUnits As Units = Units.Inches, Optional ByVal eUnits As Units = Units.Inches)
        MyBase.New(Format, rUnits, sUnits, eUnits)

        'Set the name that will appear as the XML tag for this data.  This is also used as the XML
        'tag for errors
        ElementName = "GraphicPlacement"

    End Sub

End Class
#End Region

#Region "XCAMGraphicPlacements"

'Class for storing land pattern inset placements
''' <summary>
''' Ordered list of placements, written as one element with one child per placement.
''' </summary>
Public Class XCAMGraphicPlacements
    Inherits PCBAtom
    Protected ElementName As String


    'List of land pattern inset placements
    Private _GraphicPlacements As List(Of XCAMGraphicPlacement)
    Public Property GraphicPlacements() As List(Of XCAMGraphicPlacement)
        Get
            Return _GraphicPlacements
        End Get
        Set(ByVal value As List(Of XCAMGraphicPlacement))
            _GraphicPlacements = value
        End Set
    End Property

    'Method for adding a land pattern inset placement to the list
    Public Overloads Sub Add(ByVal MyGraphicPlacement As XCAMGraphicPlacement)

        ' The list stays Nothing until the first Add, so code reading GraphicPlacements must allow
        ' for Nothing. Duplicates are not checked.
        If GraphicPlacements Is Nothing Then
            GraphicPlacements = New List(Of XCAMGraphicPlacement)
        End If


        GraphicPlacements.Add(MyGraphicPlacement)
    End Sub


    Overloads Sub ChangeUnits(ByVal uType As UnitType, ByVal xUnits As Units, ByVal Recurse As RecursionType)

        'Change the units for this LandPatternGraphicPlacements object
        Select Case uType
            Case UnitType.Extract : ExtractUnits = xUnits
            Case UnitType.Read : ReadUnits = xUnits
            Case UnitType.Store : StoreUnits = xUnits
        End Select

        ' Same rule as for a single placement: the list passes the change to its entries only when
        ' Recurse is RecursionType.Recurse.
        If Recurse = RecursionType.Recurse Then

            If GraphicPlacements IsNot Nothing Then
                Dim GraphicPlacement As XCAMGraphicPlacement

                For Each GraphicPlacement In GraphicPlacements
                    GraphicPlacement.ChangeUnits(uType, xUnits, Recurse)
                Next
            End If
        End If

    End Sub

    Public Overloads Function Read(ByVal XMLFilename As String) As Boolean

        Dim document As XmlDocument = New XmlDocument()

        Read = True

        Try
            document.Load(XMLFilename)
            Read = Me.Read(document.DocumentElement)
        Catch e As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(e.ToString)
            Read = False
        End Try


    End Function

    Public Overloads Function Read(ByVal Node As XmlNode) As Boolean

        Dim current As XmlNode

        Read = True

        If Node.Name = ElementName Then
            'Get the LandPatternGraphicPlacement objects
            For Each current In Node.ChildNodes
                ' Child elements with any other name are skipped.
                Select Case current.Name
                    Case "GraphicPlacement"
                        ' Each placement starts with PCBFormat.None and inch units, not this
                        ' list's units.
                        Dim GraphicPlacement As New XCAMGraphicPlacement(PCBFormat.None)

                        'Read the LandPatternGraphicPlacement
                        GraphicPlacement.Read(current)
                        ' Entries are appended to any already in the list, so reading twice into
                        ' the same object duplicates them.
                        Add(GraphicPlacement)

                End Select

            Next
        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Read = False
        End If

    End Function

    Public Overloads Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode

        Dim nodeElement As XmlElement
        Dim nNode As XmlNode
        Dim GraphicPlacement As XCAMGraphicPlacement

        nodeElement = XMLDoc.CreateElement(ElementName)

        'Save each land pattern inset placement
        If GraphicPlacements IsNot Nothing Then
            For Each GraphicPlacement In GraphicPlacements
                nNode = GraphicPlacement.GenerateNode(XMLDoc)
                nodeElement.AppendChild(nNode)
            Next
        End If

        GenerateNode = nodeElement

    End Function

    Public Overloads Sub Write(ByVal XMLFilename As String)

        Dim document As XmlDocument = New XmlDocument()
        Dim node As XmlNode

        node = GenerateNode(document)

        document.AppendChild(node)
        document.Save(XMLFilename)

    End Sub


    Public Sub New(Optional ByVal Format As PCBFormat = PCBFormat.None, Optional ByVal rUnits As Units = Units.Inches, Optional ByVal sUnits As Units = Units.Inches, Optional ByVal eUnits As Units = Units.Inches)
        MyBase.New(Format, rUnits, sUnits, eUnits)

        'Set the name that will appear as the XML tag for this data.  This is also used as the XML
        'tag for errors
        ElementName = "GraphicPlacements"

    End Sub

End Class
#End Region

#Region "XCAMGraphics"

''' <summary>
''' Owns the numbering of graphic IDs. FindGraphic relies on Add being the only way graphics enter
''' the list.
''' </summary>
Public Class XCAMGraphics
    Inherits PCBAtom
    Protected ElementName As String

    Private _CurrentGraphicNumber As Integer

    'List of LPGraphics - generic graphics
    Private _Graphics As List(Of XCAMGraphic)
    Public Property Graphics() As List(Of XCAMGraphic)
        Get
            Return _Graphics
        End Get
        Set(ByVal value As List(Of XCAMGraphic))
            _Graphics = value
        End Set
    End Property

    Public Overloads Sub Add(ByVal xGraphic As XCAMGraphic)


        'Assign the ID to the graphic
        xGraphic.ID = "GR" & _CurrentGraphicNumber

        _CurrentGraphicNumber += 1

        ' Graphics stays Nothing until the first Add.
        If Graphics Is Nothing Then
            Graphics = New List(Of XCAMGraphic)
        End If

        Graphics.Add(xGraphic)

    End Sub

    'Method to find a graphic by ID.  This performs the inverse of the graphic ID generation
    Function FindGraphic(ByVal ID As String) As XCAMGraphic
        Dim Index As Integer
        Dim regexp As New Regex("^([a-zA-Z]+)(\d+)$")
        Dim Matches As Match

        FindGraphic = Nothing

        'Find the index of the graphic in the list
        If ID IsNot Nothing Then

            'Parse the ID
            Matches = regexp.Match(ID)

            If Matches.Success Then
                'Get part type and index from the matches
                Dim PartType As String
                PartType = Matches.Groups(1).Captures(0).ToString
                ' The digit group has no length limit, so a very long run of digits makes CInt
                ' throw OverflowException instead of returning Nothing.
                Index = CInt(Matches.Groups(2).Captures(0).ToString)

                'Get the correct part type.
                Select Case PartType
                    ' Option Compare Text makes this match ignore case, so "gr5" finds the same
                    ' graphic as "GR5". Add numbers IDs from 1, so "GR12" maps to Graphics(11).
                    ' Index 0 or an index beyond Count returns Nothing. This mapping holds only
                    ' while graphics enter the list through Add alone.
                    Case "GR" : If Graphics IsNot Nothing AndAlso Index > 0 AndAlso Index <= Graphics.Count Then FindGraphic = Graphics(Index - 1)
                End Select
            End If
        End If

    End Function

    Function NumGraphics() As Long

        NumGraphics = 0

        ' A Nothing list counts as zero graphics.
        If Graphics IsNot Nothing Then
            NumGraphics += Graphics.Count
        End If

    End Function

    Overloads Sub ChangeUnits(ByVal uType As UnitType, ByVal xUnits As Units, ByVal Recurse As RecursionType)

        'Change the units for this LandPatternGraphics object
        Select Case uType
            Case UnitType.Extract : ExtractUnits = xUnits
            Case UnitType.Read : ReadUnits = xUnits
            Case UnitType.Store : StoreUnits = xUnits
        End Select

        ' Graphics receive the change only with RecursionType.Recurse, as with the other lists.
        If Recurse = RecursionType.Recurse Then

            If Graphics IsNot Nothing Then
                Dim LandPatternGraphic As XCAMGraphic

                For Each LandPatternGraphic In Graphics
                    LandPatternGraphic.ChangeUnits(uType, xUnits, Recurse)
                Next
            End If
        End If

    End Sub

    Public Overloads Function Read(ByVal XMLFilename As String) As Boolean

        Dim document As XmlDocument = New XmlDocument()

        Read = True

        Try
            document.Load(XMLFilename)
            Read = Me.Read(document.DocumentElement)
        Catch e As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(e.ToString)
            Read = False
        End Try


    End Function

    Public Overloads Function Read(ByVal Node As XmlNode) As Boolean

        Dim current As XmlNode

        Read = True

        If Node.Name = ElementName Then
            'Get the LandPatternGraphic objects
            For Each current In Node.ChildNodes
                Select Case current.Name
                    Case "Graphic"

                        ' Each graphic is read with PCBFormat.None and inch units, whatever
                        ' this list's settings are.
                        Dim Graphic As New XCAMGraphic(PCBFormat.None, Units.Inches, Units.Inches, Units.Inches)

                        'Read the LandPatternGraphic
                        Graphic.Read(current, Nothing, Nothing)
                        ' Because Add renumbers, graphics read here take their IDs from their
                        ' order in the file, after any already in the list. On a fresh object the
                        ' third "Graphic" child becomes "GR3".
                        Add(Graphic)

                End Select

            Next
        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Read = False
        End If

    End Function

    Public Overloads Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode

        Dim nodeElement As XmlElement
        Dim nNode As XmlNode
        Dim Graphic As XCAMGraphic

        nodeElement = XMLDoc.CreateElement(ElementName)

        'Save each LandPatternGraphic
        If Graphics IsNot Nothing Then
            For Each Graphic In Graphics
                nNode = Graphic.GenerateNode(XMLDoc)
                nodeElement.AppendChild(nNode)
            Next
        End If

        GenerateNode = nodeElement

    End Function

    Public Overloads Sub Write(ByVal XMLFilename As String)

        Dim document As XmlDocument = New XmlDocument()
        Dim node As XmlNode

        node = GenerateNode(document)

        document.AppendChild(node)
        document.Save(XMLFilename)

    End Sub

    Public Sub New(Optional ByVal Format As PCBFormat = PCBFormat.None, Optional ByVal rUnits As Units = Units.Inches, Optional ByVal sUnits As Units = Units.Inches, Optional ByVal eUnits As Units = Units.Inches)
        MyBase.New(Format, rUnits, sUnits, eUnits)

        'Set the name that will appear as the XML tag for this data.  This is also used as the XML
        'tag for errors
        ElementName = "Graphics"
        ' Starting at 1 is what lets FindGraphic treat index 0 as not found.
        _CurrentGraphicNumber = 1

    End Sub

End Class
#End Region

#Region "XCAMHole"

''' <summary>
''' A hole at X, Y whose layer is its StartLayer. It returns empty extents.
''' </summary>
Public Class XCAMHole
    Inherits XCAMArtwork
    Protected ElementName As String

    'Rotation of the hole...this will normally be 0
    Private _Rotation As Double
    Public Property Rotation() As Double
        Get
            Return _Rotation

        End Get
        Set(ByVal value As Double)
            _Rotation = value

        End Set
    End Property

    'The "Start" Layer - where starting from if there are multiple layers
    Private _StartLayer As String
    Public Property StartLayer() As String
        Get
            Return _StartLayer

        End Get
        Set(ByVal value As String)
            _StartLayer = value
        End Set
    End Property

    'The "End" Layer - where ending at if there are multiple layers
    Private _EndLayer As String
    Public Property EndLayer() As String
        Get
            Return _EndLayer

        End Get
        Set(ByVal value As String)
            _EndLayer = value
        End Set
    End Property

    'Is the hole plated or not
    Private _Plated As Boolean
    Public Property Plated() As Boolean
        Get
            Return _Plated

        End Get
        Set(ByVal value As Boolean)
            _Plated = value
        End Set
    End Property

    'Build the hole from a padstack.  Some designs (TRULY BOGUS) will build the
    'hole from a padstack.  Others (Mentor Expedition) do it the right way.
    Private _Padstack As XCAMPadstack
    Private _PadstackID As String

    Public Property Padstack() As XCAMPadstack
        Get
            Return _Padstack

        End Get
        Set(ByVal value As XCAMPadstack)
            _Padstack = value
        End Set
    End Property

    Public Property PadstackID() As String
        Get
            ' While a padstack is linked, its ID wins over the stored _PadstackID.
            If Padstack IsNot Nothing Then
                Return Padstack.ID
            Else
                Return _PadstackID
            End If
        End Get
        Set(ByVal value As String)
            _PadstackID = value

            If Padstack IsNot Nothing Then
                Padstack.ID = value
            End If

        End Set
    End Property

    Overrides Function DetermineLayer() As String
        'For a hole, the layer is the "Start" Layer..this is always correct except for
        'through-hole and rotated general holes.  (Rotated general holes are an unfortunate
        'affect of allowing multilayer general holes, which with Fabmaster.  In this case,
        'the start and end layer are always top and bottom, the hole is always square
        'because the actual fab can never be rotated
        DetermineLayer = StartLayer
    End Function

    'Set the layer...done by using the StartLayer
    Overrides Sub SetLayer(LayerName As String)
        ' Only StartLayer changes; EndLayer keeps its value.
        StartLayer = LayerName
    End Sub

    Overrides Function Extents(Part As XCAMLandPattern) As RectangleF

        ' RectangleF is a structure, so this returns an empty rectangle at (0, 0) with zero size,
        ' not a null reference.
        Extents = Nothing
        'Not implemented
        'Holes are not a part of the LandPattern

    End Function


    Overrides Sub ChangeUnits(ByVal uType As UnitType, ByVal xUnits As Units, ByVal Recurse As RecursionType)

        'Change the units for this Hole object
        Select Case uType
            Case UnitType.Extract : ExtractUnits = xUnits
            Case UnitType.Read : ReadUnits = xUnits
            Case UnitType.Store : StoreUnits = xUnits
        End Select

        ' Primitive and padstack follow the same rule: they change only with RecursionType.Recurse.
        If Recurse = RecursionType.Recurse Then

            If Primitive IsNot Nothing Then
                Primitive.ChangeUnits(uType, xUnits, Recurse)
            End If

            If Padstack IsNot Nothing Then
                Padstack.ChangeUnits(uType, xUnits, Recurse)
            End If
        End If

    End Sub

    Overrides Function Read(ByVal XMLFilename As String) As Boolean

        Dim document As XmlDocument = New XmlDocument()

        Read = True

        Try
            document.Load(XMLFilename)
            Read = Me.Read(document.DocumentElement)
        Catch e As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(e.ToString)
            Read = False
        End Try


    End Function

    'Read the data from the XML document for the Hole object
    Overrides Function Read(ByVal Node As XmlNode) As Boolean

        Dim attr As XmlAttribute
        Dim current As XmlNode

        Read = True

        'Read the information for this object from the Node.  Child nodes will read their own
        'information.

        If Node.Name = ElementName Then

            'Read the attributes for this node
            For Each attr In Node.Attributes
                Select Case attr.Name
                    Case "ID" : ID = attr.Value
                    Case "X" : X = CDbl(attr.Value)
                    Case "Y" : Y = CDbl(attr.Value)
                    Case "Rotation" : Rotation = CDbl(attr.Value)
                    Case "StartLayer" : StartLayer = attr.Value
                    Case "EndLayer" : EndLayer = attr.Value
                    Case "Plated"
                        ' Any value other than "true", in any case, reads as not plated. Unlike
                        ' Mirror on a placement, no value is rejected.
                        If attr.Value = "true" Then
                            Plated = True
                        Else
                            Plated = False
                        End If
                    ' If a padstack is already linked, this also renames its ID.
                    Case "PadstackID" : PadstackID = attr.Value
                    Case "PrimID" : PrimitiveID = attr.Value
                End Select
            Next
            ' get the first child, and keep scanning for
            ' more children if there is more than one.

            For Each current In Node.ChildNodes
                Select Case current.Name
                End Select
            Next

        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Read = False
        End If

    End Function

    'Create a node to contain the information for the Hole object
    Overrides Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode

        Dim attr As XmlAttribute
        Dim nodeElement As XmlElement

        nodeElement = XMLDoc.CreateElement(ElementName)

        'If the ID is supplied, set it as an attribute
        If ID IsNot Nothing Then
            attr = XMLDoc.CreateAttribute("ID")
            attr.Value = ID
            nodeElement.SetAttributeNode(attr)
        End If

        'If the X is supplied, save it as an attribute
        If X <> 0 Then
            ' A zero X is not written; Read then keeps the constructor's 0.
            attr = XMLDoc.CreateAttribute("X")
            attr.Value = XCAMFunctions.RoundValue(X, ExtractUnits).ToString
            nodeElement.SetAttributeNode(attr)
        End If

        'If the Y is supplied, save it as an attribute
        If Y <> 0 Then
            attr = XMLDoc.CreateAttribute("Y")
            attr.Value = XCAMFunctions.RoundValue(Y, ExtractUnits).ToString
            nodeElement.SetAttributeNode(attr)
        End If

        'If the Rotation is supplied, save it as an attribute
        If Rotation <> 0 Then
            attr = XMLDoc.CreateAttribute("Rotation")
            attr.Value = XCAMFunctions.RoundValue(Rotation, ExtractUnits).ToString
            nodeElement.SetAttributeNode(attr)
        End If

        'If the Start and End Layer are supplied, save them as attributes.
        'Save only if they are different from the defaults (which are start
        'layer = TOP and end layer = BOTTOM)
        If StartLayer IsNot Nothing And EndLayer IsNot Nothing AndAlso (Not (StartLayer = "TOP") Or Not (EndLayer = "BOTTOM")) Then
            ' Both layers are written together or not at all. Under Option Compare Text, "top" and
            ' "bottom" count as the defaults, so such a hole is left unwritten and reads back as
            ' "TOP" and "BOTTOM". If either layer is Nothing, neither is written, and the hole
            ' also reads back with the defaults.
            attr = XMLDoc.CreateAttribute("StartLayer")
            attr.Value = StartLayer
            nodeElement.SetAttributeNode(attr)

            attr = XMLDoc.CreateAttribute("EndLayer")
            attr.Value = EndLayer
            nodeElement.SetAttributeNode(attr)
        End If

        'Save the plated flag
        attr = XMLDoc.CreateAttribute("Plated")
        ' Plated is always written, even when false.
        If Plated Then
            attr.Value = "true"
        Else
            attr.Value = "false"
        End If
        nodeElement.SetAttributeNode(attr)

        'If the padstack for this hole is supplied, save the padstack ID as an attribute
        If PadstackID IsNot Nothing Then
            attr = XMLDoc.CreateAttribute("PadstackID")
            attr.Value = PadstackID
            nodeElement.SetAttributeNode(attr)
        End If

        'If the Primitive ID for this Hole is supplied, write it as an attribute
        If PrimitiveID IsNot Nothing Then
            attr = XMLDoc.CreateAttribute("PrimID")
            attr.Value = PrimitiveID
            nodeElement.SetAttributeNode(attr)
        End If

        Return nodeElement

    End Function

    'Write the object to the file
    Overrides Sub Write(ByVal XMLFilename As String)

        Dim document As XmlDocument = New XmlDocument()
        Dim node As XmlNode

        node = GenerateNode(document)

        document.AppendChild(node)
        document.Save(XMLFilename)

    End Sub

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)

        'Set the names that will appear as the XML tags for this data.  This is also used as the XML
        'tag for errors

        X = 0
        Y = 0
        Rotation = 0
        ' These defaults match what GenerateNode leaves out. Zero X, Y and Rotation are not
        ' written, nor are layers TOP to BOTTOM, and Read keeps these values when the attributes
        ' are absent.
        StartLayer = "TOP"
        EndLayer = "BOTTOM"

        ElementName = "Hole"
        Type = XCAMArtworkType.Hole
    End Sub

End Class
#End Region
