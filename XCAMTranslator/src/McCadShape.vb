''' <summary>
''' Holds the geometry, layer and fill setting of one drawing shape and writes it as a single
''' bracketed SHAPE record to a Scripting.TextStream. Callers set the properties first and then call
''' Write. Write chooses which measurements to emit from Type, and uses Write_Filled for the
''' optional FILL clause. It then turns Layer into a layer number and ends the output line. The
''' object keeps no state beyond its property values, so Write can be called again and emits the
''' same record.
''' </summary>
Public Class McCadShape

    ''' <summary>
    ''' Decides which of the measurement fields Write emits. None leaves out the shape keyword
    ''' entirely.
    ''' </summary>
    Private _ShapeType As McCadShapeType
    Private _Layer As McCadLayer
    Private _x As Double
    Private _y As Double
    ''' <summary>
    ''' DeltaX and DeltaY are only written for Line shapes, as the DELTA pair after AT.
    ''' </summary>
    Private _DeltaX As Double
    Private _DeltaY As Double
    ''' <summary>
    ''' Width and Height are written for Rect and Oval. Height is also written for Arc, but only
    ''' when it is nonzero.
    ''' </summary>
    Private _Width As Double
    Private _Height As Double
    ''' <summary>
    ''' LineWidth is written for Line, Rect, Oval and Arc, but not for Wedge.
    ''' </summary>
    Private _LineWidth As Double
    Private _Filled As McCadFilled
    ''' <summary>
    ''' Radius, StartAngle and SweepAngle are only written for Arc shapes.
    ''' </summary>
    Private _Radius As Double
    Private _StartAngle As Double
    Private _SweepAngle As Double


    Public Property Type() As McCadShapeType
        Get
            Return _ShapeType
        End Get
        Set(ByVal Value As McCadShapeType)
            _ShapeType = Value
        End Set
    End Property

    Public Property Layer() As McCadLayer
        Get
            Return _Layer
        End Get
        Set(ByVal Value As McCadLayer)
            _Layer = Value
        End Set
    End Property

    Public Property X() As Double
        Get
            Return _x
        End Get
        Set(ByVal Value As Double)
            _x = Value
        End Set
    End Property

    Public Property Y() As Double
        Get
            Return _y
        End Get
        Set(ByVal Value As Double)
            _y = Value
        End Set
    End Property

    Public Property DeltaX() As Double
        Get
            Return _DeltaX
        End Get
        Set(ByVal Value As Double)
            _DeltaX = Value
        End Set
    End Property

    Public Property DeltaY() As Double
        Get
            Return _DeltaY
        End Get
        Set(ByVal Value As Double)
            _DeltaY = Value
        End Set
    End Property

    Public Property Width() As Double
        Get
            Return _Width
        End Get
        Set(ByVal Value As Double)
            _Width = Value
        End Set
    End Property

    Public Property Height() As Double
        Get
            Return _Height
        End Get
        Set(ByVal Value As Double)
            _Height = Value
        End Set
    End Property

    Public Property LineWidth() As Double
        Get
            Return _LineWidth
        End Get
        Set(ByVal Value As Double)
            _LineWidth = Value
        End Set
    End Property

    Public Property Filled() As McCadFilled
        Get
            Return _Filled
        End Get
        Set(ByVal Value As McCadFilled)
            _Filled = Value
        End Set
    End Property

    Public Property Radius() As Double
        Get
            Return _Radius
        End Get
        Set(ByVal Value As Double)
            _Radius = Value
        End Set
    End Property

    Public Property StartAngle() As Double
        Get
            Return _StartAngle
        End Get
        Set(ByVal Value As Double)
            _StartAngle = Value
        End Set
    End Property

    Public Property SweepAngle() As Double
        Get
            Return _SweepAngle
        End Get
        Set(ByVal Value As Double)
            _SweepAngle = Value
        End Set
    End Property

    ''' <summary>
    ''' Writes nothing when Filled is None, so the clause is optional. Any other value that is not
    ''' YES prints NO, giving " (FILL NO)".
    ''' </summary>
    Private Sub Write_Filled(ByRef mytxtfile As Scripting.TextStream)
        If Filled <> McCadFilled.None Then
            mytxtfile.Write(" (FILL ")
            If Filled = McCadFilled.YES Then
                mytxtfile.Write("YES")
            Else
                mytxtfile.Write("NO")
            End If
            mytxtfile.Write(")")
        End If
    End Sub

    ''' <summary>
    ''' Emits one line per shape. For example, a Rect at X 1.5, Y 2 with Width 10, Height 5,
    ''' LineWidth 1, Filled YES and Layer TopSilk gives "(SHAPE RECT (AT 1.5, 2) (WIDTH 10) (HEIGHT
    ''' 5) (LINEWIDTH 1) (FILL YES) (LAYER 1))". Indent is only passed on to
    ''' McCadFunctions.Indent_Ascii before anything else is written.
    ''' </summary>
    Public Sub Write(ByRef mytxtfile As Scripting.TextStream, ByRef Indent As Integer)
        McCadFunctions.Indent_Ascii(mytxtfile, Indent)
        mytxtfile.Write("(SHAPE")
        ' The space and keyword are written only for a known type, so a None shape starts with
        ' just "(SHAPE".
        If Type <> McCadShapeType.None Then
            mytxtfile.Write(" ")
            Select Case Type
                Case McCadShapeType.Oval
                    mytxtfile.Write("OVAL")
                Case McCadShapeType.Rect
                    mytxtfile.Write("RECT")
                Case McCadShapeType.Arc
                    mytxtfile.Write("ARC")
                Case McCadShapeType.Line
                    mytxtfile.Write("LINE")
                Case McCadShapeType.Wedge
                    mytxtfile.Write("WEDGE")
            End Select
        End If
        ' The AT coordinates use the invariant culture, so the decimal separator is always a point.
        mytxtfile.Write(" (AT " & System.Convert.ToString(Me.X, System.Globalization.CultureInfo.InvariantCulture) & ", " & System.Convert.ToString(Me.Y, System.Globalization.CultureInfo.InvariantCulture) & ")")
        ' The Type checks below are separate If blocks rather than one Select. Each shape type
        ' matches at most one of them, because Type holds a single value.
        If Type = McCadShapeType.Line Then
            mytxtfile.Write(" (DELTA " & System.Convert.ToString(Me.DeltaX) & ", " & System.Convert.ToString(Me.DeltaY) & ")")
            mytxtfile.Write(" (LINEWIDTH " & System.Convert.ToString(Me.LineWidth) & ")")
        End If
        If Type = McCadShapeType.Rect Or Type = McCadShapeType.Oval Then
            mytxtfile.Write(" (WIDTH " & System.Convert.ToString(Me.Width) & ") (HEIGHT " & System.Convert.ToString(Me.Height) & ")")
            mytxtfile.Write(" (LINEWIDTH " & System.Convert.ToString(Me.LineWidth) & ")")
            Write_Filled(mytxtfile)
        End If
        ' For Arc the order is RADIUS, optional HEIGHT, START, SWEEP, then FILL before LINEWIDTH.
        ' Rect and Oval put LINEWIDTH before FILL.
        If Type = McCadShapeType.Arc Then
            mytxtfile.Write(" (RADIUS " & System.Convert.ToString(Me.Radius) & ")")
            If Height <> 0 Then
                mytxtfile.Write(" (HEIGHT " & System.Convert.ToString(Me.Height) & ")")
            End If
            mytxtfile.Write(" (START " & System.Convert.ToString(Me.StartAngle) & ")")
            mytxtfile.Write(" (SWEEP " & System.Convert.ToString(Me.SweepAngle) & ")")
            Write_Filled(mytxtfile)
            mytxtfile.Write(" (LINEWIDTH " & System.Convert.ToString(Me.LineWidth) & ")")
        End If
        
        ' A wedge gets only AT and LAYER.
        ' Each case writes its layer number and the closing bracket of LAYER together.
        If Layer <> McCadLayer.None Then
            mytxtfile.Write(" (LAYER ")
            Select Case Layer
                Case McCadLayer.TopSilk
                    mytxtfile.Write("1)")
                Case McCadLayer.CommonPads
                    mytxtfile.Write("2)")
                Case McCadLayer.BottomSilk
                    mytxtfile.Write("7)")
                Case McCadLayer.TopPads
                    mytxtfile.Write("8)")
                Case McCadLayer.BottomPads
                    mytxtfile.Write("9)")
                Case McCadLayer.FabDetailTop
                    mytxtfile.Write("19)")
                Case McCadLayer.FabDetailBottom
                    mytxtfile.Write("21)")
            End Select
        End If
        ' Closes the opening "(SHAPE" bracket and ends the line, so the next record starts on a
        ' fresh line.
        mytxtfile.WriteLine(")")
    End Sub

End Class
