' Holds a set of PCB drawing primitives (rectangles, squares, circles, lines, texts, thermals,
' antipads and polys) in one of two layouts and moves them to and from XML. In the flat layout
' every item sits in one ordered list and gets a "PR" ID. In the combined layout each kind lives
' in its own typed collection and gets a kind prefix such as "R" or "TH". The _CombinedPrimitives
' flag picks the layout for Add and FindPrimitive; the constructor sets it, and Read switches it
' on as soon as it meets a collection element. Read and GenerateNode map this object to and from
' the element named by ElementName, and Write and the file overload of Read do the same for whole
' files; Option Compare Text makes every string Select Case and = test here case-insensitive.
Option Compare Text
Imports System.Text.RegularExpressions
Imports PrilaRo

Public Class XCAMPrimitives
    Inherits PCBAtom


    ''' <summary>
    ''' Name of the XML element this object reads and writes. The constructor sets it to
    ''' "Primitives", and being Protected it can be changed by derived classes.
    ''' </summary>
    Protected ElementName As String
    ''' <summary>
    ''' Next ID numbers, one per kind plus one for the flat list. Each starts at 1 and is only ever
    ''' raised, never lowered; the typed Add overloads also lift it to the collection count plus one
    ''' before use.
    ''' </summary>
    Private _CurrentRectangleNumber As Integer
    Private _CurrentSquareNumber As Integer
    Private _CurrentCircleNumber As Integer
    Private _CurrentLineNumber As Integer
    Private _CurrentTextNumber As Integer
    Private _CurrentThermalNumber As Integer
    Private _CurrentAntipadNumber As Integer
    Private _CurrentPolyNumber As Integer
    Private _CurrentPrimitiveNumber As Integer

    Private _Rectangles As XCAMRectangles
    ''' <summary>
    ''' This setter and the other collection setters below replace the collection as is. Its items
    ''' are not renumbered, and the matching counter only catches up on the next Add of that kind.
    ''' </summary>
    Public Property Rectangles() As XCAMRectangles
        Get
            Return _Rectangles
        End Get
        Set(ByVal value As XCAMRectangles)
            _Rectangles = value
        End Set
    End Property

    Private _Squares As XCAMSquares
    Public Property Squares() As XCAMSquares
        Get
            Return _Squares
        End Get
        Set(ByVal value As XCAMSquares)
            _Squares = value
        End Set
    End Property

    Private _Circles As XCAMCircles
    Public Property Circles() As XCAMCircles
        Get
            Return _Circles
        End Get
        Set(ByVal value As XCAMCircles)
            _Circles = value
        End Set
    End Property

    Private _Lines As XCAMLines
    Public Property Lines() As XCAMLines
        Get
            Return _Lines
        End Get
        Set(ByVal value As XCAMLines)
            _Lines = value
        End Set
    End Property

    Private _Texts As XCAMTexts
    Public Property Texts() As XCAMTexts
        Get
            Return _Texts
        End Get
        Set(ByVal value As XCAMTexts)
            _Texts = value
        End Set
    End Property

    Private _Thermals As XCAMThermals
    Public Property Thermals() As XCAMThermals
        Get
            Return _Thermals
        End Get
        Set(ByVal value As XCAMThermals)
            _Thermals = value
        End Set
    End Property

    Private _Antipads As XCAMAntipads
    Public Property Antipads() As XCAMAntipads
        Get
            Return _Antipads
        End Get
        Set(ByVal value As XCAMAntipads)
            _Antipads = value
        End Set
    End Property

    Private _Polys As XCAMPolys
    Public Property Polys() As XCAMPolys
        Get
            Return _Polys
        End Get
        Set(ByVal value As XCAMPolys)
            _Polys = value
        End Set
    End Property

    Private _Primitives As List(Of XCAMPrimitive)
    ''' <summary>
    ''' Flat list used when _CombinedPrimitives is False. FindPrimitive(Integer), NumPrimitives,
    ''' Remove, RemoveAt and the ChangeUnits recursion work on this list only, whatever the layout.
    ''' </summary>
    Public Property Primitives() As List(Of XCAMPrimitive)
        Get
            Return _Primitives
        End Get
        Set(ByVal value As List(Of XCAMPrimitive))
            _Primitives = value
        End Set
    End Property
    ''' <summary>
    ''' Layout switch: True routes Add and FindPrimitive through the typed collections, False
    ''' through the flat list. Read can turn it on, but nothing in this class turns it off again.
    ''' </summary>
    Private _CombinedPrimitives As Boolean
    Private PrimitiveFindID As String = ""
    ''' <summary>
    ''' Resolves an ID such as "PL3" by splitting it into letters and digits and using the digits as
    ''' a 1-based position in the list for that prefix, so "PL3" passes 2 to Polys.FindPoly. Stored
    ''' IDs are not compared; the result is whatever item sits at that position. Nothing, a
    ''' malformed ID, an unknown prefix, zero, or a number past the count all yield Nothing.
    ''' </summary>
    Public Function FindID(ByVal ID As String) As XCAMPrimitive
        ' Anchored at both ends, so "R12" matches but "R-1", "12" and "R12x" do not.
        Dim rRegEx As New Regex("^([a-zA-Z]+)(\d+)$")
        Dim xPR As XCAMPrimitive = Nothing
        Dim rType As String
        Dim rNum As Integer

        If ID IsNot Nothing Then
            Dim rMatch As Match = rRegEx.Match(ID)

            If rMatch.Success Then

                rType = rMatch.Groups(1).Captures(0).ToString
                ' A digit run too large for Integer makes CInt throw here instead of the method
                ' returning Nothing.
                rNum = CInt(rMatch.Groups(2).Captures(0).ToString)

                ' Because of Option Compare Text, lowercase prefixes such as "sq4" select the same
                ' cases.
                Select Case rType
                    Case "PR"
                        ' The PR case reads the flat list directly, while the other cases ask each
                        ' typed collection. Every case checks the range first, so an out-of-range
                        ' number never reaches the lookup.
                        If (Primitives IsNot Nothing) AndAlso (rNum > 0) AndAlso (rNum <= Primitives.Count) Then
                            xPR = Primitives.Item(rNum - 1)
                        End If
                    Case "R"
                        If (Rectangles IsNot Nothing) AndAlso (rNum > 0) AndAlso (rNum <= Rectangles.NumRectangles) Then
                            xPR = Rectangles.FindRectangle(rNum - 1)
                        End If
                    Case "SQ"
                        If (Squares IsNot Nothing) AndAlso (rNum > 0) AndAlso (rNum <= Squares.NumSquares) Then
                            xPR = Squares.FindSquare(rNum - 1)
                        End If
                    Case "C"
                        If (Circles IsNot Nothing) AndAlso (rNum > 0) AndAlso (rNum <= Circles.NumCircles) Then
                            xPR = Circles.FindCircle(rNum - 1)
                        End If
                    Case "L"
                        If (Lines IsNot Nothing) AndAlso (rNum > 0) AndAlso (rNum <= Lines.NumLines) Then
                            xPR = Lines.FindLine(rNum - 1)
                        End If
                    Case "T"
                        If (Texts IsNot Nothing) AndAlso (rNum > 0) AndAlso (rNum <= Texts.NumTexts) Then
                            xPR = Texts.FindText(rNum - 1)
                        End If
                    Case "TH"
                        If (Thermals IsNot Nothing) AndAlso (rNum > 0) AndAlso (rNum <= Thermals.NumThermals) Then
                            xPR = Thermals.FindThermal(rNum - 1)
                        End If
                    Case "AP"
                        If (Antipads IsNot Nothing) AndAlso (rNum > 0) AndAlso (rNum <= Antipads.NumAntipads) Then
                            xPR = Antipads.FindAntipad(rNum - 1)
                        End If
                    Case "PL"
                        If (Polys IsNot Nothing) AndAlso (rNum > 0) AndAlso (rNum <= Polys.NumPolys) Then
                            xPR = Polys.FindPoly(rNum - 1)
                        End If
                End Select
            End If
        End If
        Return (xPR)
    End Function


    ''' <summary>
    ''' Looks up a given primitive in the current layout. In the combined layout it dispatches on
    ''' Type and hands the cast object to that collection's own Find overload, giving Nothing when
    ''' that collection does not exist yet. In the flat layout it scans for the very same object by
    ''' reference, so an equal copy is not found.
    ''' </summary>
    Public Function FindPrimitive(ByVal xPrimitive As XCAMPrimitive) As XCAMPrimitive
        Dim xDone As Boolean = False
        Dim index As Integer = 0
        Dim xPR As XCAMPrimitive = Nothing
        If _CombinedPrimitives Then
            ' A Nothing argument throws on .Type in this branch. A Type value that disagrees with
            ' the runtime class can make the CType below throw InvalidCastException.
            Select Case xPrimitive.Type
                Case XCAMPrimitiveType.Circle
                    If Circles IsNot Nothing Then
                        xPR = Circles.FindCircle(CType(xPrimitive, XCAMCircle))
                    End If
                Case XCAMPrimitiveType.Square
                    If Squares IsNot Nothing Then
                        xPR = Squares.FindSquare(CType(xPrimitive, XCAMSquare))
                    End If
                Case XCAMPrimitiveType.Rectangle
                    If Rectangles IsNot Nothing Then
                        xPR = Rectangles.FindRectangle(CType(xPrimitive, XCAMRectangle))
                    End If
                Case XCAMPrimitiveType.Line
                    If Lines IsNot Nothing Then
                        xPR = Lines.FindLine(CType(xPrimitive, XCAMLine))
                    End If
                Case XCAMPrimitiveType.Antipad
                    If Antipads IsNot Nothing Then
                        xPR = Antipads.FindAntipad(CType(xPrimitive, XCAMAntipad))
                    End If
                Case XCAMPrimitiveType.Thermal
                    If Thermals IsNot Nothing Then
                        xPR = Thermals.FindThermal(CType(xPrimitive, XCAMThermal))
                    End If
                Case XCAMPrimitiveType.Text
                    If Texts IsNot Nothing Then
                        xPR = Texts.FindText(CType(xPrimitive, XCAMText))
                    End If
                Case XCAMPrimitiveType.Poly
                    If Polys IsNot Nothing Then
                        xPR = Polys.FindPoly(CType(xPrimitive, XCAMPoly))
                    End If
            End Select
        Else
            If _Primitives IsNot Nothing Then
                ' The loop stops on the first hit. With no hit, index runs up to Count and xPR
                ' stays Nothing.
                While index < _Primitives.Count And Not xDone
                    Dim lPR As XCAMPrimitive = _Primitives.Item(index)

                    If lPR Is xPrimitive Then
                        xDone = True
                        xPR = lPR
                    End If

                    index = index + 1
                End While
            End If
        End If
        Return (xPR)
    End Function

    ''' <summary>
    ''' Position lookup on the flat list only. A negative or too-large index, or no list yet, gives
    ''' Nothing rather than an exception.
    ''' </summary>
    Public Function FindPrimitive(ByVal index As Integer) As XCAMPrimitive
        Dim xPR As XCAMPrimitive = Nothing

        If (_Primitives IsNot Nothing) AndAlso (index >= 0) AndAlso (index < _Primitives.Count) Then
            xPR = _Primitives.Item(index)
        End If
        Return (xPR)
    End Function

    ''' <summary>
    ''' Counts only the flat list, so in the combined layout this is 0 however many items the typed
    ''' collections hold.
    ''' </summary>
    Public Function NumPrimitives() As Integer
        Dim rNum As Integer = 0

        If Primitives IsNot Nothing Then
            rNum = Primitives.Count
        End If

        Return rNum
    End Function

    ''' <summary>
    ''' Gives the rectangle the next "R" ID and appends it, creating the collection on first use
    ''' with this object's Format and current units. Unlike the flat path in the public Add, no
    ''' RoundValues call is made.
    ''' </summary>
    Private Sub Add(ByVal xRectangle As XCAMRectangle)
        ' Runs before the ID is assigned, so a collection filled from elsewhere cannot leave the
        ' counter behind. After Read loads a Rectangles element holding 4 items, the counter is
        ' still 1; Max(1, 5) gives "R5" and leaves the counter at 6.
        If Rectangles IsNot Nothing Then _CurrentRectangleNumber = Math.Max(_CurrentRectangleNumber, Rectangles.NumRectangles + 1)
        xRectangle.ID = "R" & _CurrentRectangleNumber
        _CurrentRectangleNumber = _CurrentRectangleNumber + 1
        If Rectangles Is Nothing Then
            Rectangles = New XCAMRectangles(Format, ReadUnits, StoreUnits, ExtractUnits)
        End If
        Rectangles.Add(xRectangle)
    End Sub

    ''' <summary>
    ''' Same numbering and lazy creation as the rectangle overload, with prefix "SQ". The line,
    ''' circle, text, thermal, antipad and poly overloads below follow the same pattern with "L",
    ''' "C", "T", "TH", "AP" and "PL".
    ''' </summary>
    Private Sub Add(ByVal xSquare As XCAMSquare)
        If Squares IsNot Nothing Then _CurrentSquareNumber = Math.Max(_CurrentSquareNumber, Squares.NumSquares + 1)
        xSquare.ID = "SQ" & _CurrentSquareNumber
        _CurrentSquareNumber = _CurrentSquareNumber + 1
        If Squares Is Nothing Then
            Squares = New XCAMSquares(Format, ReadUnits, StoreUnits, ExtractUnits)
        End If
        Squares.Add(xSquare)
    End Sub

    Private Sub Add(ByVal xLine As XCAMLine)
        If Lines IsNot Nothing Then _CurrentLineNumber = Math.Max(_CurrentLineNumber, Lines.NumLines + 1)
        xLine.ID = "L" & _CurrentLineNumber
        _CurrentLineNumber = _CurrentLineNumber + 1
        If Lines Is Nothing Then
            Lines = New XCAMLines(Format, ReadUnits, StoreUnits, ExtractUnits)
        End If
        Lines.Add(xLine)
    End Sub

    Private Sub Add(ByVal xCircle As XCAMCircle)
        If Circles IsNot Nothing Then _CurrentCircleNumber = Math.Max(_CurrentCircleNumber, Circles.NumCircles + 1)
        xCircle.ID = "C" & _CurrentCircleNumber
        _CurrentCircleNumber = _CurrentCircleNumber + 1
        If Circles Is Nothing Then
            Circles = New XCAMCircles(Format, ReadUnits, StoreUnits, ExtractUnits)
        End If
        Circles.Add(xCircle)
    End Sub

    Private Sub Add(ByVal xText As XCAMText)
        If Texts IsNot Nothing Then _CurrentTextNumber = Math.Max(_CurrentTextNumber, Texts.NumTexts + 1)
        xText.ID = "T" & _CurrentTextNumber
        _CurrentTextNumber = _CurrentTextNumber + 1
        If Texts Is Nothing Then
            Texts = New XCAMTexts(Format, ReadUnits, StoreUnits, ExtractUnits)
        End If
        Texts.Add(xText)
    End Sub

    Private Sub Add(ByVal xThermal As XCAMThermal)
        If Thermals IsNot Nothing Then _CurrentThermalNumber = Math.Max(_CurrentThermalNumber, Thermals.NumThermals + 1)
        xThermal.ID = "TH" & _CurrentThermalNumber
        _CurrentThermalNumber = _CurrentThermalNumber + 1
        If Thermals Is Nothing Then
            Thermals = New XCAMThermals(Format, ReadUnits, StoreUnits, ExtractUnits)
        End If
        Thermals.Add(xThermal)
    End Sub

    Private Sub Add(ByVal xAntipad As XCAMAntipad)
        If Antipads IsNot Nothing Then _CurrentAntipadNumber = Math.Max(_CurrentAntipadNumber, Antipads.NumAntipads + 1)
        xAntipad.ID = "AP" & _CurrentAntipadNumber
        _CurrentAntipadNumber = _CurrentAntipadNumber + 1
        If Antipads Is Nothing Then
            Antipads = New XCAMAntipads(Format, ReadUnits, StoreUnits, ExtractUnits)
        End If
        Antipads.Add(xAntipad)
    End Sub

    Private Sub Add(ByVal xPoly As XCAMPoly)
        If Polys IsNot Nothing Then _CurrentPolyNumber = Math.Max(_CurrentPolyNumber, Polys.NumPolys + 1)
        xPoly.ID = "PL" & _CurrentPolyNumber
        _CurrentPolyNumber = _CurrentPolyNumber + 1
        If Polys Is Nothing Then
            Polys = New XCAMPolys(Format, ReadUnits, StoreUnits, ExtractUnits)
        End If
        Polys.Add(xPoly)
    End Sub

    ''' <summary>
    ''' Public entry point. In the combined layout it dispatches on Type to the matching private
    ''' overload, so the item lands in its typed collection with a kind ID, and a Type not listed
    ''' here is dropped without notice. In the flat layout it stamps "PR" plus the counter, rounds
    ''' the item's values, then appends. A Nothing argument throws in either branch.
    ''' </summary>
    Public Sub Add(ByVal xPrimitive As XCAMPrimitive)

        If _CombinedPrimitives Then
            Select Case xPrimitive.Type
                Case XCAMPrimitiveType.Antipad
                    Me.Add(CType(xPrimitive, XCAMAntipad))
                Case XCAMPrimitiveType.Circle
                    Me.Add(CType(xPrimitive, XCAMCircle))
                Case XCAMPrimitiveType.Line
                    Me.Add(CType(xPrimitive, XCAMLine))
                Case XCAMPrimitiveType.Poly
                    Me.Add(CType(xPrimitive, XCAMPoly))
                Case XCAMPrimitiveType.Rectangle
                    Me.Add(CType(xPrimitive, XCAMRectangle))
                Case XCAMPrimitiveType.Square
                    Me.Add(CType(xPrimitive, XCAMSquare))
                Case XCAMPrimitiveType.Text
                    Me.Add(CType(xPrimitive, XCAMText))
                Case XCAMPrimitiveType.Thermal
                    Me.Add(CType(xPrimitive, XCAMThermal))
            End Select
        Else
            ' Remove and RemoveAt do not rewind this counter. After PR1 to PR3 are added and one
            ' is removed, the next item gets PR4.
            xPrimitive.ID = "PR" & _CurrentPrimitiveNumber
            _CurrentPrimitiveNumber = _CurrentPrimitiveNumber + 1
            ' Rounding happens before the item is stored, and only on this flat path.
            xPrimitive.RoundValues()
            If Primitives Is Nothing Then
                Primitives = New List(Of XCAMPrimitive)
            End If
            Primitives.Add(xPrimitive)
        End If

    End Sub
    ''' <summary>
    ''' Removes from the flat list only, using the list's equality test. Items in the typed
    ''' collections are untouched, and a missing item or a list that does not exist yet changes
    ''' nothing.
    ''' </summary>
    Public Sub Remove(ByVal xPrimitive As XCAMPrimitive)
        If Primitives IsNot Nothing Then
            Primitives.Remove(xPrimitive)
        End If
    End Sub
    ''' <summary>
    ''' Unlike FindPrimitive(Integer), an index outside 0 to Count-1 makes List.RemoveAt throw
    ''' ArgumentOutOfRangeException. With no list, nothing happens.
    ''' </summary>
    Public Sub RemoveAt(ByVal index As Integer)
        If Primitives IsNot Nothing Then
            Primitives.RemoveAt(index)
        End If
    End Sub

    ''' <summary>
    ''' Sets one of the three unit kinds on this object. With RecursionType.Recurse the change is passed
    ''' to each item in the Primitives list. The typed collections are not visited here.
    ''' </summary>
    Public Sub ChangeUnits(ByVal uType As UnitType, ByVal xUnits As Units, ByVal Recurse As RecursionType)
        ' A typed collection that Add creates later takes the units set here, because Add builds
        ' it from the current ReadUnits, StoreUnits and ExtractUnits.
        Select Case uType
            Case UnitType.Extract
                ExtractUnits = xUnits
            Case UnitType.Read
                ReadUnits = xUnits
            Case UnitType.Store
                StoreUnits = xUnits
        End Select

        If Recurse = RecursionType.Recurse Then
            If Primitives IsNot Nothing Then
                For Each xPrimitive As XCAMPrimitive In Primitives
                    xPrimitive.ChangeUnits(uType, xUnits, Recurse)
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Loads a whole file and reads its root element. Any exception from loading, parsing or the
    ''' node read is caught, shown in a message box, traced and turned into False. A wrong root name
    ''' also gives False, through the node overload.
    ''' </summary>
    Public Function Read(ByVal XMLFilename As String) As Boolean
        Dim xmlDoc As New Xml.XmlDocument
        Dim Rtn As Boolean = True

        ' With no resolver, external DTDs and entities referenced by the file are not fetched.
        xmlDoc.XmlResolver = Nothing
        Try
            xmlDoc.Load(XMLFilename)
            Rtn = Read(xmlDoc.DocumentElement)
        Catch ex As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(ex.ToString)
            Rtn = False
        End Try

        Return (Rtn)
    End Function


    ''' <summary>
    ''' Fills this object from an element named ElementName, compared case-insensitively. Collection
    ''' elements such as "Rectangles" replace that whole collection and switch on the combined
    ''' layout; single elements such as "Rect" or "Circle" are appended through Add. Existing
    ''' contents are not cleared, unknown children are skipped, and the children's own Read results
    ''' are not checked, so True only means the element name matched.
    ''' </summary>
    Public Function Read(ByVal Node As System.Xml.XmlNode) As Boolean
        Dim Rtn As Boolean = True

        If Node.Name = ElementName Then
            For Each xAttrib As Xml.XmlAttribute In Node.Attributes
                Dim rAttrib As String = xAttrib.Name
                Select Case rAttrib
                End Select
            Next
            ' The order of children matters. In a flat object, a Circle before a Circles element
            ' goes to the flat list as PR1, while a Circle after it goes into Circles; the flat
            ' list is kept when the layout switches.
            For Each xNode As Xml.XmlNode In Node.ChildNodes
                Select Case xNode.Name
                    Case "Rectangles"
                        Dim xRectangles As New XCAMRectangles(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xRectangles.Read(xNode)
                        Rectangles = xRectangles
                        _CombinedPrimitives = True
                    Case "Squares"
                        Dim xSquares As New XCAMSquares(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xSquares.Read(xNode)
                        Squares = xSquares
                        _CombinedPrimitives = True
                    Case "Circles"
                        Dim xCircles As New XCAMCircles(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xCircles.Read(xNode)
                        Circles = xCircles
                        _CombinedPrimitives = True
                    Case "Lines"
                        Dim xLines As New XCAMLines(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xLines.Read(xNode)
                        Lines = xLines
                        _CombinedPrimitives = True
                    Case "Texts"
                        Dim xTexts As New XCAMTexts(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xTexts.Read(xNode)
                        Texts = xTexts
                        _CombinedPrimitives = True
                    Case "Thermals"
                        Dim xThermals As New XCAMThermals(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xThermals.Read(xNode)
                        Thermals = xThermals
                        _CombinedPrimitives = True
                    Case "Antipads"
                        Dim xAntipads As New XCAMAntipads(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xAntipads.Read(xNode)
                        Antipads = xAntipads
                        _CombinedPrimitives = True
                    Case "Polys"
                        Dim xPolys As New XCAMPolys(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xPolys.Read(xNode)
                        Polys = xPolys
                        _CombinedPrimitives = True
                    Case "Circle"
                        Dim xCircle As New XCAMCircle(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xCircle.Read(xNode)
                        If _CombinedPrimitives Then
                            ' The XCAMCircle static type picks the private typed overload
                            ' directly, skipping the Type dispatch. The CType in the Else branch
                            ' picks the public overload instead, which numbers and rounds the item
                            ' as a flat primitive.
                            Add(xCircle)
                        Else
                            Add(CType(xCircle, XCAMPrimitive))
                        End If
                    Case "Square"
                        Dim xSquare As New XCAMSquare(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xSquare.Read(xNode)
                        If _CombinedPrimitives Then
                            Add(xSquare)
                        Else
                            Add(CType(xSquare, XCAMPrimitive))
                        End If
                    Case "Rect"
                        Dim xRectangle As New XCAMRectangle(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xRectangle.Read(xNode)
                        If _CombinedPrimitives Then
                            Add(xRectangle)
                        Else
                            Add(CType(xRectangle, XCAMPrimitive))
                        End If
                    Case "Line"
                        Dim xLine As New XCAMLine(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xLine.Read(xNode)
                        If _CombinedPrimitives Then
                            Add(xLine)
                        Else
                            Add(CType(xLine, XCAMPrimitive))
                        End If
                    Case "Thermal"
                        Dim xThermal As New XCAMThermal(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xThermal.Read(xNode)
                        If _CombinedPrimitives Then
                            Add(xThermal)
                        Else
                            Add(CType(xThermal, XCAMPrimitive))
                        End If
                    Case "Antipad"
                        Dim xAntipad As New XCAMAntipad(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xAntipad.Read(xNode)
                        If _CombinedPrimitives Then
                            Add(xAntipad)
                        Else
                            Add(CType(xAntipad, XCAMPrimitive))
                        End If
                    Case "Poly"
                        Dim xPoly As New XCAMPoly(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xPoly.Read(xNode)
                        If _CombinedPrimitives Then
                            Add(xPoly)
                        Else
                            Add(CType(xPoly, XCAMPrimitive))
                        End If
                    Case "Text"
                        Dim xText As New XCAMText(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xText.Read(xNode)
                        If _CombinedPrimitives Then
                            Add(xText)
                        Else
                            Add(CType(xText, XCAMPrimitive))
                        End If
                End Select
            Next
        Else
            ' Nothing in this object is changed when the name differs, and the message names the
            ' expected element.
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Rtn = False
        End If

        Return (Rtn)
    End Function

    ''' <summary>
    ''' Builds one element named ElementName holding each existing typed collection in a fixed order
    ''' (Rectangles, Squares, Circles, Lines, Texts, Thermals, Antipads, Polys), followed by the
    ''' flat items in list order. Missing collections are left out, and an empty object gives an
    ''' empty element. Because the collections come first, a later Read of a node holding both puts
    ''' the flat items into the typed collections.
    ''' </summary>
    Public Function GenerateNode(ByVal XMLDoc As System.Xml.XmlDocument) As System.Xml.XmlNode
        Dim Node As System.Xml.XmlElement = XMLDoc.CreateElement(ElementName)
        Dim xNode As Xml.XmlNode

        If Rectangles IsNot Nothing Then
            xNode = Rectangles.GenerateNode(XMLDoc)
            Node.AppendChild(xNode)
        End If

        If Squares IsNot Nothing Then
            xNode = Squares.GenerateNode(XMLDoc)
            Node.AppendChild(xNode)
        End If

        If Circles IsNot Nothing Then
            xNode = Circles.GenerateNode(XMLDoc)
            Node.AppendChild(xNode)
        End If

        If Lines IsNot Nothing Then
            xNode = Lines.GenerateNode(XMLDoc)
            Node.AppendChild(xNode)
        End If

        If Texts IsNot Nothing Then
            xNode = Texts.GenerateNode(XMLDoc)
            Node.AppendChild(xNode)
        End If

        If Thermals IsNot Nothing Then
            xNode = Thermals.GenerateNode(XMLDoc)
            Node.AppendChild(xNode)
        End If

        If Antipads IsNot Nothing Then
            xNode = Antipads.GenerateNode(XMLDoc)
            Node.AppendChild(xNode)
        End If

        If Polys IsNot Nothing Then
            xNode = Polys.GenerateNode(XMLDoc)
            Node.AppendChild(xNode)
        End If

        If Primitives IsNot Nothing Then
            For Each xPrimitive As XCAMPrimitive In Primitives
                xNode = xPrimitive.GenerateNode(XMLDoc)
                Node.AppendChild(xNode)
            Next
        End If

        Return (Node)

    End Function
    ''' <summary>
    ''' Makes a fresh document whose root is the generated element and saves it over XMLFilename.
    ''' Unlike Read, exceptions from Save are not caught here.
    ''' </summary>
    Public Sub Write(ByVal XMLFilename As String)
        Dim xmlDoc As New Xml.XmlDocument
        Dim xmlNode As Xml.XmlNode

        xmlNode = GenerateNode(xmlDoc)
        xmlDoc.AppendChild(xmlNode)
        xmlDoc.Save(XMLFilename)
    End Sub
    ''' <summary>
    ''' tCombinedPrimitives picks the starting layout, flat by default. All counters start at 1, so
    ''' the first IDs handed out are "R1", "PR1" and so on.
    ''' </summary>
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units, Optional ByVal tCombinedPrimitives As Boolean = False)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ElementName = "Primitives"
        _CombinedPrimitives = tCombinedPrimitives
        _CurrentRectangleNumber = 1
        _CurrentSquareNumber = 1
        _CurrentCircleNumber = 1
        _CurrentLineNumber = 1
        _CurrentTextNumber = 1
        _CurrentThermalNumber = 1
        _CurrentAntipadNumber = 1
        _CurrentPolyNumber = 1
        _CurrentPrimitiveNumber = 1
    End Sub

End Class
