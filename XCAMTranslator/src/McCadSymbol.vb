' Describes a footprint symbol as plain property holders for its font, layers, pads, padstacks,
' pins and drawn shapes, and writes parts of it as parenthesized text records. McCadSymbol.Import
' fills the name and units from an XCAM land pattern, and McCadSymbol.Write emits the SYMBOL
' header block through a StreamWriter. Each McCadSymbolShape writes itself as one SHAPE line
' through a Scripting.TextStream. Both writers call Indent_Ascii with the current depth before a
' line, so nesting depends only on the Indent argument.
Imports PrilaRo.SupportMethods
Imports XCAMDLL.SupportMethods

Public Class McCadSymbolFont

    Public Property FontNumber As Integer
    Public Property FontName As String
    Public Property FontHeight As Double

End Class

Public Class McCadSymbolLayer

    Public Property LayerNumber As Integer
    Public Property LayerKind As McCadLayerKind

End Class

Public Class McCadSymbolPad

    Public Property PadShape As McCadPadShape
    Public Property PadWidth As Double
    Public Property PadLayer As Integer

End Class

Public Class McCadSymbolPadstack

    Public Property PadstackNumber As Integer
    Public Property PadstackDrillSize As Double
    Public Property Pad As McCadSymbolPad

End Class

Public Class McCadSymbolPin

    Public Property PinNumber As Integer
    Public Property Padstack As McCadSymbolPadstack
    Public Property Location As XCAMDLL.XCAMPoint

End Class

Public Class McCadSymbolShape

    Public Property Type As McCadShapeType
    Public Property Layer As McCadLayer
    Public Property X As Double
    Public Property Y As Double
    Public Property DeltaX As Double
    Public Property DeltaY As Double
    Public Property Width As Double
    Public Property Height As Double
    Public Property LineWidth As Double
    Public Property Filled As McCadFilled
    Public Property Radius As Double
    Public Property StartAngle As Double
    Public Property SweepAngle As Double

    ''' <summary>
    ''' Adds a FILL clause only when Filled is set. YES writes YES and any other non-None value
    ''' writes NO, so leaving Filled at None omits the clause.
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
    ''' Builds one line in a fixed order: the type, AT, the clauses for that type, LAYER, then the
    ''' closing parenthesis. For example, a filled Rect at (1, 2), 3 by 4, with line width 0.2 on
    ''' TopSilk gives (SHAPE RECT (AT 1, 2) (WIDTH 3) (HEIGHT 4) (LINEWIDTH 0.2) (FILL YES) (LAYER
    ''' 1)). Numbers come from Convert.ToString, so the decimal separator follows the current
    ''' culture.
    ''' </summary>
    Public Sub Write(ByRef mytxtfile As Scripting.TextStream, ByRef Indent As Integer)

        Indent_Ascii(mytxtfile, Indent)

        mytxtfile.Write("(SHAPE")

        If Type <> McCadShapeType.None Then

            mytxtfile.Write(" ")

            Select Case Type

                Case McCadShapeType.Oval : mytxtfile.Write("OVAL")
                Case McCadShapeType.Rect : mytxtfile.Write("RECT")
                Case McCadShapeType.Arc : mytxtfile.Write("ARC")
                Case McCadShapeType.Line : mytxtfile.Write("LINE")
                Case McCadShapeType.Wedge : mytxtfile.Write("WEDGE")

            End Select

        End If

        ' AT is written for every shape, including Wedge and None, which get no other geometry
        ' clauses.
        mytxtfile.Write(" (AT " & Convert.ToString(X) & ", " & Convert.ToString(Y) & ")")

        If Type = McCadShapeType.Line Then
            mytxtfile.Write(" (DELTA " & Convert.ToString(DeltaX) & ", " & Convert.ToString(DeltaY) & ")")
            mytxtfile.Write(" (LINEWIDTH " & Convert.ToString(LineWidth) & ")")
        End If

        If Type = McCadShapeType.Rect Or Type = McCadShapeType.Oval Then
            mytxtfile.Write(" (WIDTH " & Convert.ToString(Width) & ") (HEIGHT " & Convert.ToString(Height) & ")")
            mytxtfile.Write(" (LINEWIDTH " & Convert.ToString(LineWidth) & ")")
            Write_Filled(mytxtfile)
        End If

        If Type = McCadShapeType.Arc Then
            mytxtfile.Write(" (RADIUS " & Convert.ToString(Radius) & ")")

            ' A zero Height drops the HEIGHT clause, so an arc left at the default value carries
            ' only its radius and angles. For arcs, FILL comes before LINEWIDTH, the reverse of
            ' the rectangle and oval order.
            If Height <> 0 Then
                mytxtfile.Write(" (HEIGHT " & Convert.ToString(Height) & ")")
            End If

            mytxtfile.Write(" (START " & Convert.ToString(StartAngle) & ")")
            mytxtfile.Write(" (SWEEP " & Convert.ToString(SweepAngle) & ")")
            Write_Filled(mytxtfile)
            mytxtfile.Write(" (LINEWIDTH " & Convert.ToString(LineWidth) & ")")
        End If

        ' Maps the layer enum to fixed numeric codes in the output; for example, BottomSilk writes
        ' (LAYER 7).
        If Layer <> McCadLayer.None Then
            mytxtfile.Write(" (LAYER ")
            Select Case Layer
                Case McCadLayer.TopSilk : mytxtfile.Write("1)")
                Case McCadLayer.CommonPads : mytxtfile.Write("2)")
                Case McCadLayer.BottomSilk : mytxtfile.Write("7)")
                Case McCadLayer.TopPads : mytxtfile.Write("8)")
                Case McCadLayer.BottomPads : mytxtfile.Write("9)")
                Case McCadLayer.FabDetailTop : mytxtfile.Write("19)")
                Case McCadLayer.FabDetailBottom : mytxtfile.Write("21)")
            End Select
        End If

        mytxtfile.WriteLine(")")

    End Sub

End Class

Public Class McCadSymbol

    Public Property Name As String
    Public Property SymbolUnits As PrilaRo.Units
    Public Property Font As McCadSymbolFont
    Public Property Layers As List(Of McCadSymbolLayer)
    Public Property Padstacks As List(Of McCadSymbolPadstack)
    Public Property Pins As List(Of McCadSymbolPin)
    Public Property Shapes As List(Of McCadSymbolShape)


    ''' <summary>
    ''' Copies only the name and storage units. The font, layers, padstacks, pins and shapes are
    ''' left as they were.
    ''' </summary>
    Public Sub Import(ByVal xLandPattern As XCAMDLL.XCAMLandPattern)

        Me.Name = xLandPattern.Name
        Me.SymbolUnits = xLandPattern.StoreUnits

    End Sub

    ''' <summary>
    ''' Writes the SYMBOL opening line with the name in double quotes, a UNITS line one level
    ''' deeper, and a closing parenthesis back at the starting depth. Indent is passed ByVal, so the
    ''' increment and decrement stay local to this call.
    ''' </summary>
    Public Sub Write(ByVal StreamWrite As IO.StreamWriter, ByVal Indent As Integer)

        Indent_Ascii(StreamWrite, Indent)
        StreamWrite.WriteLine("(SYMBOL " & Chr(34) & Me.Name & Chr(34))
        Indent = Indent + 1
        Indent_Ascii(StreamWrite, Indent)
        StreamWrite.Write("(UNITS ")
        Select Case Me.SymbolUnits
            Case PrilaRo.Units.MILLIMETERS : StreamWrite.WriteLine("MM)")
        End Select
        Indent = Indent - 1
        Indent_Ascii(StreamWrite, Indent)
        StreamWrite.WriteLine(")")

    End Sub

End Class
