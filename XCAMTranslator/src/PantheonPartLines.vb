''' <summary>
''' This is the base of every part element. Each subclass writes itself as one entry of the part
''' file through Write, starting at the given indent.
''' </summary>
Public MustInherit Class PantheonPartLine

    Inherits PrilaRo.PCBAtom

    ''' <summary>
    ''' Indent is by reference, so an override can change the caller's value. The overrides here
    ''' leave it as they found it.
    ''' </summary>
    Public MustOverride Sub Write( _
         ByVal PartFile As System.IO.StreamWriter, _
         ByRef Indent As Integer)

    Public Sub New( _
        ByVal Format As PrilaRo.PCBFormat, _
        ByVal rUnits As PrilaRo.Units, _
        ByVal sUnits As PrilaRo.Units, _
        ByVal eUnits As PrilaRo.Units)

        MyBase.New(Format, rUnits, sUnits, eUnits)

    End Sub

End Class


''' <summary>
''' Outline rectangle of a part. Length and width go through unit conversion; rotation does not.
''' </summary>
Public Class PantheonPartLineRectangle

    Inherits PantheonPartLine

    Private _Layer As String
    Private _Length As Double
    Private _Width As Double
    Private _Rotation As Double

    Private _Center As PantheonPoint
    Public Property Center() As PantheonPoint
        Get
            Return _Center
        End Get
        Set(ByVal value As PantheonPoint)
            _Center = value
        End Set
    End Property

    ''' _______________________________________________________________
    ''' Name:       Public Property Layer() As String
    ''' Inputs:     string
    ''' Outputs:    string
    ''' Returns:    none
    ''' Calls:      none
    ''' Called by:  none
    ''' Remarks:    none
    ''' _______________________________________________________________
    Public Property Layer() As String
        Get
            Layer = _Layer
        End Get
        Set(ByVal value As String)
            _Layer = value
        End Set
    End Property

    ''' _______________________________________________________________
    ''' Name:       Public Property Length() As Double
    ''' Inputs:     double
    ''' Outputs:    none
    ''' Returns:    _Length
    ''' Calls:      none
    ''' Called by:  none
    ''' Remarks:    none
    ''' _______________________________________________________________
    Public Property Length() As Double
        Get
            ' The value is held in store units and converted to extract units on every read,
            ' so Write emits extract units. Setting and then reading a value converts it from
            ' read units to store units and on to extract units.
            Length = ConvertUnits(_Length, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal value As Double)
            ' The incoming value is taken as read units and kept in store units.
            _Length = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property

    ''' _______________________________________________________________
    ''' Name:       Public Property Width() As Double
    ''' Inputs:     double
    ''' Outputs:    none
    ''' Returns:    _Width
    ''' Calls:      none
    ''' Called by:  none
    ''' Remarks:    none
    ''' _______________________________________________________________
    Public Property Width() As Double
        Get
            Width = ConvertUnits(_Width, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal value As Double)
            _Width = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property

    ''' _______________________________________________________________
    ''' Name:       Public Property Rotation() As Double
    ''' Inputs:     double
    ''' Outputs:    none
    ''' Returns:    _Rotation
    ''' Calls:      none
    ''' Called by:  none
    ''' Remarks:    none
    ''' _______________________________________________________________
    Public Property Rotation() As Double
        Get
            ' Rotation is stored and returned as given, with no unit conversion, unlike the
            ' lengths.
            Rotation = _Rotation
        End Get
        Set(ByVal value As Double)
            _Rotation = value
        End Set
    End Property

    ''' _______________________________________________________________
    ''' Name:       Public Overrides Sub Write( _
    '''              ByVal PartFile As StreamWriter, _
    '''              ByRef Indent As Integer)
    ''' Inputs:     StreamWriter
    '''             Integer
    ''' Outputs:    none
    ''' Returns:    none
    ''' Calls:      none
    ''' Called by:  none
    ''' Remarks:    none
    ''' _______________________________________________________________
    Public Overrides Sub Write( _
        ByVal PartFile As System.IO.StreamWriter, _
        ByRef Indent As Integer)

        ' Indentation is written first and the entry closes with WriteLine, so each rectangle
        ' takes exactly one line.
        PantheonFunctions.IndentAscii(PartFile, Indent)
        ' A rectangle without a Center (a pad's) is placed at 0.0, 0.0.
        ' Math.Round rounds halves to even by default, so a rotation of 0.25 is written as 0.2
        ' and 0.75 as 0.8.
        PartFile.WriteLine _
            ("rectangle(""" & Layer & """, " & If(Center Is Nothing, "0.0, 0.0", Math.Round(Center.X, 5) & ", " & Math.Round(Center.Y, 5)) & ", " & Math.Round(Length, _
                                                                    5) & ", " & Math.Round( _
                                                                    Width, _
                                                                    5) & ", " & Math.Round(Rotation, 1) & ")")

    End Sub

    ''' _______________________________________________________________
    ''' Name:       Public Sub New( _
    '''             ByVal Format As PCBFormat, _
    '''             ByVal rUnits As Units, _
    '''             ByVal sUnits As Units, _
    '''             ByVal eUnits As Units)
    ''' Inputs:     PCBFormat
    '''             Units
    '''             Units
    '''             Units
    ''' Outputs:    none
    ''' Returns:    none
    ''' Calls:      MyBase.New
    ''' Called by:  none
    ''' Remarks:
    ''' _______________________________________________________________
    Public Sub New( _
        ByVal Format As PrilaRo.PCBFormat, _
        ByVal rUnits As PrilaRo.Units, _
        ByVal sUnits As PrilaRo.Units, _
        ByVal eUnits As PrilaRo.Units)

        MyBase.New(Format, rUnits, sUnits, eUnits)

    End Sub

End Class


''' <summary>
''' Pin placement with name, padstack, position and rotation.
''' </summary>
Public Class PantheonPartLinePin

    Inherits PantheonPartLine

    Private _Name As String
    Private _Padstack As String
    Private _X As Double
    Private _Y As Double
    Private _Rotation As Double

    ''' _______________________________________________________________
    ''' Name:       Public Property Name() As String
    ''' Inputs:     string
    ''' Outputs:    string
    ''' Returns:    none
    ''' Calls:      none
    ''' Called by:  none
    ''' Remarks:    none
    ''' _______________________________________________________________
    Public Property Name() As String
        Get
            Name = _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

    ''' _______________________________________________________________
    ''' Name:       Public Property Padstack() As String
    ''' Inputs:     none
    ''' Outputs:    none
    ''' Returns:    Padstack
    ''' Calls:      none
    ''' Called by:  none
    ''' Remarks:    none
    ''' _______________________________________________________________
    Public Property Padstack() As String
        Get
            Padstack = _Padstack
        End Get
        Set(ByVal value As String)
            _Padstack = value
        End Set
    End Property

    ''' _______________________________________________________________
    ''' Name:       Public Property X() As Double
    ''' Inputs:     double
    ''' Outputs:    none
    ''' Returns:    _X
    ''' Calls:      none
    ''' Called by:  none
    ''' Remarks:    none
    ''' _______________________________________________________________
    Public Property X() As Double
        Get
            X = ConvertUnits(_X, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal value As Double)
            _X = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property

    ''' _______________________________________________________________
    ''' Name:       Public Property Y() As Double
    ''' Inputs:     double
    ''' Outputs:    none
    ''' Returns:    _Y
    ''' Calls:      none
    ''' Called by:  none
    ''' Remarks:    none
    ''' _______________________________________________________________
    Public Property Y() As Double
        Get
            Y = ConvertUnits(_Y, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal value As Double)
            _Y = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property

    ''' _______________________________________________________________
    ''' Name:       Public Property Rotation() As Double
    ''' Inputs:     none
    ''' Outputs:    none
    ''' Returns:    _Rotation
    ''' Calls:      none
    ''' Called by:  none
    ''' Remarks:    none
    ''' _______________________________________________________________
    Public Property Rotation() As Double
        Get
            ' Rotation is stored and returned as given, with no unit conversion, unlike the
            ' position.
            Rotation = _Rotation
        End Get
        Set(ByVal value As Double)
            _Rotation = value
        End Set
    End Property

    ''' _______________________________________________________________
    ''' Name:       Public Overrides Sub Write( _
    '''             ByVal PartFile As StreamWriter, _
    '''             ByRef Indent As Integer)
    ''' Inputs:     StreamWriter
    '''             Integer
    ''' Outputs:    none
    ''' Returns:    none
    ''' Calls:      none
    ''' Called by:  none
    ''' Remarks:    none
    ''' _______________________________________________________________
    Public Overrides Sub Write( _
        ByVal PartFile As System.IO.StreamWriter, _
        ByRef Indent As Integer)

        PantheonFunctions.IndentAscii(PartFile, Indent)
        ' The pin line always ends with @no_mirror. Rotation rounds to one decimal and
        ' position to five.
        PartFile.WriteLine("pin(""" & Name & """, """ & Padstack & """, " & _
            Math.Round(X, 5) & ", " & Math.Round(Y, 5) & ", " & Math.Round(Rotation, 1) & _
            ", @no_mirror)")

    End Sub

    ''' _______________________________________________________________
    ''' Name:       Public Sub New( _
    '''             ByVal Format As PCBFormat, _
    '''             ByVal rUnits As Units, _
    '''             ByVal sUnits As Units, _
    '''             ByVal eUnits As Units)
    ''' Inputs:     PCBFormat
    '''             Units
    '''             Units
    '''             Units
    ''' Outputs:    none
    ''' Returns:    none
    ''' Calls:      MyBase.New
    ''' Called by:  none
    ''' Remarks:
    ''' _______________________________________________________________
    Public Sub New( _
        ByVal Format As PrilaRo.PCBFormat, _
        ByVal rUnits As PrilaRo.Units, _
        ByVal sUnits As PrilaRo.Units, _
        ByVal eUnits As PrilaRo.Units)

        MyBase.New(Format, rUnits, sUnits, eUnits)

    End Sub

End Class


''' <summary>
''' Graphic attribute holding a layer, a text value and an optional run of points written in the
''' order they were added.
''' </summary>
Public Class PantheonPartLineGraphAttribute

    Inherits PantheonPartLine

    Private _Layer As String
    Private _Value As String
    Private _Points As List(Of PantheonPoint)

    ''' _______________________________________________________________
    ''' Name:       Public Property Layer() As String
    ''' Inputs:     string
    ''' Outputs:    string
    ''' Returns:    none
    ''' Calls:      none
    ''' Called by:  none
    ''' Remarks:    none
    ''' _______________________________________________________________
    Public Property Layer() As String
        Get
            Layer = _Layer
        End Get
        Set(ByVal value As String)
            _Layer = value
        End Set
    End Property

    ''' _______________________________________________________________
    ''' Name:       Public Property Value() As String
    ''' Inputs:     none
    ''' Outputs:    none
    ''' Returns:    Value
    ''' Calls:      none
    ''' Called by:  none
    ''' Remarks:    none
    ''' _______________________________________________________________
    Public Property Value() As String
        Get
            Value = _Value
        End Get
        Set(ByVal value As String)
            _Value = value
        End Set
    End Property


    ''' <summary>
    ''' Setting Points replaces the list outright, and setting Nothing makes Write emit no
    ''' coordinates.
    ''' </summary>
    Public Property Points() As List(Of PantheonPoint)
        Get
            Points = _Points
        End Get
        Set(ByVal value As List(Of PantheonPoint))
            _Points = value
        End Set
    End Property

    ''' <summary>
    ''' Passing Nothing throws NullReferenceException from For Each. An empty list adds nothing
    ''' and leaves Points as it was, Nothing included.
    ''' </summary>
    Public Sub Add(ByVal xVertexes As List(Of XCAMDLL.XCAMVertex))

        For Each xVertex As XCAMDLL.XCAMVertex In xVertexes
            Me.Add(xVertex)
        Next

    End Sub

    Public Sub Add(ByVal xVertex As XCAMDLL.XCAMVertex)
        ' Each vertex becomes a point built with this line's format and three units, so it
        ' carries the same settings as the line.
        Me.Add(New PantheonPoint(CType(xVertex, Geometry.Point).X, CType(xVertex, Geometry.Point).Y, Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits))
    End Sub


    ''' <summary>
    ''' The Points getter returns the same list object this appends to, so changes made through
    ''' either are seen by both.
    ''' </summary>
    Public Sub Add(ByVal Point As PantheonPoint)

        ' The list is created on the first Add; until then Write treats the element as having
        ' no points.
        If Me.Points Is Nothing Then
            Me.Points = New List(Of PantheonPoint)
        End If

        Me.Points.Add(Point)

    End Sub


    ''' _______________________________________________________________
    ''' Name:       Public Overrides Sub Write( _
    '''             ByVal PartFile As StreamWriter, _
    '''             ByRef Indent As Integer)
    ''' Inputs:     StreamWriter
    '''             Integer
    ''' Outputs:    none
    ''' Returns:    none
    ''' Calls:      none
    ''' Called by:  none
    ''' Remarks:    none
    ''' _______________________________________________________________
    Public Overrides Sub Write( _
        ByVal PartFile As System.IO.StreamWriter, _
        ByRef Indent As Integer)

        PantheonFunctions.IndentAscii(PartFile, Indent)
        PartFile.Write("graph_attribute(""" & Layer & """, """)
        ' In Visual Basic a string compared with = Nothing is also equal when it is empty. A
        ' missing value and an empty one both give an empty pair of quotes.
        If Not Value = Nothing Then
            PartFile.Write(Value)
        End If
        PartFile.Write("""")

        ' Points stays Nothing until the first Add, and then only layer and value are written,
        ' as in graph_attribute("L", "").
        If Not Me.Points Is Nothing Then
            Dim i As Integer
            i = 1
            For Each Point As PantheonPoint In Me.Points
                PartFile.Write(",")
                ' The counter starts at 1 and the break comes before the point, so the opening
                ' line holds five points and each later line holds six. With eight points,
                ' points one to five sit on the first line and six to eight on the next. The
                ' comma is written before the break, so a wrapped line ends with a comma.
                If i Mod 6 = 0 Then
                    PartFile.WriteLine()
                    ' Indent is passed by reference and shared with the caller. It is raised
                    ' only while this continuation line is indented and lowered straight
                    ' after. Leaving it raised would push every element written after this one
                    ' 15 columns deeper.
                    Indent += 15
                    PantheonFunctions.IndentAscii(PartFile, Indent)
                    Indent -= 15
                End If
                ' Point coordinates round to 4 decimals, one fewer than the 5 used by pins,
                ' text and rectangles.
                PartFile.Write(" " & Math.Round(Point.X, 4) & ", " & Math.Round( _
                    Point.Y, _
                    4))
                i += 1
            Next
        End If

        PartFile.WriteLine(")")

    End Sub

    ''' _______________________________________________________________
    ''' Name:       Public Sub New( _
    '''             ByVal Format As PCBFormat, _
    '''             ByVal rUnits As Units, _
    '''             ByVal sUnits As Units, _
    '''             ByVal eUnits As Units)
    ''' Inputs:     PCBFormat
    '''             Units
    '''             Units
    '''             Units
    ''' Outputs:    none
    ''' Returns:    none
    ''' Calls:      MyBase.New
    ''' Called by:  none
    ''' Remarks:
    ''' _______________________________________________________________
    Public Sub New( _
        ByVal Format As PrilaRo.PCBFormat, _
        ByVal rUnits As PrilaRo.Units, _
        ByVal sUnits As PrilaRo.Units, _
        ByVal eUnits As PrilaRo.Units)

        MyBase.New(Format, rUnits, sUnits, eUnits)

    End Sub
End Class

''' <summary>
''' Polygon on one layer, given by its points in the order they were added.
''' </summary>
Public Class PantheonPartLinePolygon

    Inherits PantheonPartLine

    Private _Layer As String

    Public Property Layer() As String
        Get
            Layer = _Layer
        End Get
        Set(ByVal value As String)
            _Layer = value
        End Set
    End Property

    Private _Points As List(Of PantheonPoint)

    ''' <summary>
    ''' Setting Points replaces the list outright, and setting Nothing makes Write emit no
    ''' coordinates.
    ''' </summary>
    Public Property Points() As List(Of PantheonPoint)
        Get
            Points = _Points
        End Get
        Set(ByVal value As List(Of PantheonPoint))
            _Points = value
        End Set
    End Property


    ''' <summary>
    ''' The list is created on the first Add, so Write sees Nothing for a polygon that never
    ''' received a point.
    ''' </summary>
    Public Sub Add(ByVal Point As PantheonPoint)

        If Me.Points Is Nothing Then
            Me.Points = New List(Of PantheonPoint)
        End If

        Me.Points.Add(Point)

    End Sub

    ''' <summary>
    ''' This builds each point directly rather than through a single-vertex Add. A Nothing list
    ''' fails in For Each here as well, and an empty list adds nothing.
    ''' </summary>
    Public Sub Add(ByVal xVertexes As List(Of XCAMDLL.XCAMVertex))

        For Each xVertex As XCAMDLL.XCAMVertex In xVertexes
            Me.Add(New PantheonPoint(CType(xVertex, Geometry.Point).X, CType(xVertex, Geometry.Point).Y, Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits))
        Next

    End Sub


    ''' _______________________________________________________________
    ''' Name:       Public Overrides Sub Write( _
    '''             ByVal PartFile As StreamWriter, _
    '''             ByRef Indent As Integer)
    ''' Inputs:     StreamWriter
    '''             Integer
    ''' Outputs:    none
    ''' Returns:    none
    ''' Calls:      none
    ''' Called by:  none
    ''' Remarks:    none
    ''' _______________________________________________________________
    Public Overrides Sub Write( _
        ByVal PartFile As System.IO.StreamWriter, _
        ByRef Indent As Integer)

        PantheonFunctions.IndentAscii(PartFile, Indent)
        ' Unlike graph_attribute there is no value field, so coordinates follow the layer
        ' directly.
        PartFile.Write("polygon(""" & Layer & """")

        If Not Me.Points Is Nothing Then
            Dim i As Integer
            i = 1
            For Each Point As PantheonPoint In Me.Points
                PartFile.Write(",")
                ' This wraps the same way as graph attributes: the break comes before the 6th,
                ' 12th and so on, giving five points on the opening line and six on each later
                ' one.
                If i Mod 6 = 0 Then
                    PartFile.WriteLine()
                    ' Continuation lines go 7 columns deeper than the element. The raise is
                    ' undone at once because Indent is by reference and the caller keeps using
                    ' it.
                    Indent += 7
                    PantheonFunctions.IndentAscii(PartFile, Indent)
                    Indent -= 7
                End If
                PartFile.Write(" " & Math.Round(Point.X, 4) & ", " & Math.Round( _
                    Point.Y, _
                    4))
                i += 1
            Next
        End If

        PartFile.WriteLine(")")


    End Sub

    Public Sub New( _
        ByVal Format As PrilaRo.PCBFormat, _
        ByVal rUnits As PrilaRo.Units, _
        ByVal sUnits As PrilaRo.Units, _
        ByVal eUnits As PrilaRo.Units)

        MyBase.New(Format, rUnits, sUnits, eUnits)

    End Sub

End Class

''' <summary>
''' Text element with layer, value, position, size and rotation. Position and size go through
''' unit conversion; rotation does not.
''' </summary>
Public Class PantheonPartLineText

    Inherits PantheonPartLine

    Private _Layer As String
    Private _Value As String
    Private _X As Double
    Private _Y As Double
    Private _Height As Double
    Private _Width As Double
    Private _Rotation As Double

    ''' _______________________________________________________________
    ''' Name:       Public Property Layer() As String
    ''' Inputs:     string
    ''' Outputs:    string
    ''' Returns:    none
    ''' Calls:      none
    ''' Called by:  none
    ''' Remarks:    none
    ''' _______________________________________________________________
    Public Property Layer() As String
        Get
            Layer = _Layer
        End Get
        Set(ByVal value As String)
            _Layer = value
        End Set
    End Property

    ''' _______________________________________________________________
    ''' Name:       Public Property Value() As String
    ''' Inputs:     string
    ''' Outputs:    string
    ''' Returns:    _Value
    ''' Calls:      none
    ''' Called by:  none
    ''' Remarks:    none
    ''' _______________________________________________________________
    Public Property Value() As String
        Get
            Value = _Value
        End Get
        Set(ByVal value As String)
            _Value = value
        End Set
    End Property

    ''' _______________________________________________________________
    ''' Name:       Public Property X() As Double
    ''' Inputs:     double
    ''' Outputs:    none
    ''' Returns:    _X
    ''' Calls:      none
    ''' Called by:  none
    ''' Remarks:    none
    ''' _______________________________________________________________
    Public Property X() As Double
        Get
            X = ConvertUnits(_X, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal value As Double)
            _X = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property

    ''' _______________________________________________________________
    ''' Name:       Public Property Y() As Double
    ''' Inputs:     double
    ''' Outputs:    none
    ''' Returns:    _Y
    ''' Calls:      none
    ''' Called by:  none
    ''' Remarks:    none
    ''' _______________________________________________________________
    Public Property Y() As Double
        Get
            Y = ConvertUnits(_Y, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal value As Double)
            _Y = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property

    ''' _______________________________________________________________
    ''' Name:       Public Property Height() As Double
    ''' Inputs:     double
    ''' Outputs:    none
    ''' Returns:    _Height
    ''' Calls:      none
    ''' Called by:  none
    ''' Remarks:    none
    ''' _______________________________________________________________
    Public Property Height() As Double
        Get
            Height = ConvertUnits(_Height, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal value As Double)
            _Height = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property

    ''' _______________________________________________________________
    ''' Name:       Public Property Width() As Double
    ''' Inputs:     double
    ''' Outputs:    none
    ''' Returns:    _Width
    ''' Calls:      none
    ''' Called by:  none
    ''' Remarks:    none
    ''' _______________________________________________________________
    Public Property Width() As Double
        Get
            Width = ConvertUnits(_Width, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal value As Double)
            _Width = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property

    ''' _______________________________________________________________
    ''' Name:       Public Property Rotation() As Double
    ''' Inputs:     double
    ''' Outputs:    none
    ''' Returns:    _Rotation
    ''' Calls:      none
    ''' Called by:  none
    ''' Remarks:    none
    ''' _______________________________________________________________
    Public Property Rotation() As Double
        Get
            ' Rotation is stored and returned as given, with no unit conversion, unlike
            ' position and size.
            Rotation = _Rotation
        End Get
        Set(ByVal value As Double)
            _Rotation = value
        End Set
    End Property


    ''' _______________________________________________________________
    ''' Name:       Public Overrides Sub Write( _
    '''             ByVal PartFile As StreamWriter, _
    '''             ByRef Indent As Integer)
    ''' Inputs:     StreamWriter
    '''             Integer
    ''' Outputs:    none
    ''' Returns:    none
    ''' Calls:      none
    ''' Called by:  none
    ''' Remarks:    none
    ''' _______________________________________________________________
    Public Overrides Sub Write( _
        ByVal PartFile As System.IO.StreamWriter, _
        ByRef Indent As Integer)

        PantheonFunctions.IndentAscii(PartFile, Indent)
        ' Fields are positional: height comes before the @CC and rotation fields, then the
        ' fixed 0.75 millimetre figure, then the width. Their order must stay as written.
        PartFile.WriteLine("text(""" & Layer & """, """ & Value & """, " & _
                            Math.Round(X, 5) & ", " & Math.Round(Y, 5) & ", " & Math.Round( _
                                                                                Height, _
                                                                                5) & ", @CC, " & _
                            Math.Round(Rotation, _
                                   1) & ", " & ConvertUnits(0.75, PrilaRo.Units.Millimeters, ExtractUnits) & ", " & Math.Round(Width, 5) & _
                                                                         ", ""std"", 0, @nomirror, @right_reading, @no_multiline)")

    End Sub

    ''' _______________________________________________________________
    ''' Name:       Public Sub New( _
    '''             ByVal Format As PCBFormat, _
    '''             ByVal rUnits As Units, _
    '''             ByVal sUnits As Units, _
    '''             ByVal eUnits As Units)
    ''' Inputs:     PCBFormat
    '''             Units
    '''             Units
    '''             Units
    ''' Outputs:    none
    ''' Returns:    none
    ''' Calls:      MyBase.New
    ''' Called by:  none
    ''' Remarks:
    ''' _______________________________________________________________
    Public Sub New( _
        ByVal Format As PrilaRo.PCBFormat, _
        ByVal rUnits As PrilaRo.Units, _
        ByVal sUnits As PrilaRo.Units, _
        ByVal eUnits As PrilaRo.Units)

        MyBase.New(Format, rUnits, sUnits, eUnits)

    End Sub
End Class
