' Helpers for the McCad writer. They map layer and padstack-shape enum values to upper-case
' keywords, convert mils to millimetres, and write indentation of four spaces per level to either
' a Scripting TextStream or a StreamWriter.
Imports Geometry
Imports XCAMDLL
Imports ConfigDLL
Imports PrilaRo
Imports Scripting


Public Module McCadFunctions


    ''' <summary>
    ''' Each layer gets its name in upper case; any value without a case returns Nothing.
    ''' </summary>
    Public Function ConvertMcCadLayer(Layer As McCadLayer) As String
        Select Case Layer
            Case McCadLayer.TopSilk
                Return "TOPSILK"
            Case McCadLayer.TopMask
                Return "TOPMASK"
            Case McCadLayer.CommonPads
                Return "COMMONPADS"
            Case McCadLayer.TopPads
                Return "TOPPADS"
            Case McCadLayer.TopTrace
                Return "TOPTRACE"
            Case McCadLayer.Inner
                Return "INNER"
            Case McCadLayer.BottomTrace
                Return "BOTTOMTRACE"
            Case McCadLayer.BottomPads
                Return "BOTTOMPADS"
            Case McCadLayer.BottomMask
                Return "BOTTOMMASK"
            Case McCadLayer.BottomSilk
                Return "BOTTOMSILK"
            Case McCadLayer.Plane
                Return "PLANE"
            Case McCadLayer.Mask
                Return "MASK"
            Case McCadLayer.FabDetailTop
                Return "FABDETAILTOP"
            Case McCadLayer.FabDetailBottom
                Return "FABDETAILBOTTOM"
            Case McCadLayer.DrillChart
                Return "DRILLCHART"
            Case McCadLayer.Connections
                Return "CONNECTIONS"
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Thermal variants are the base keyword followed by space-separated words, for example "RECT
    ''' NEGATIVE THERMAL". Unmatched values return Nothing.
    ''' </summary>
    Public Function ConvertMcCadPadstackShape(Shape As McCadPadstackShape) As String
        Select Case Shape
            Case McCadPadstackShape.Round
                Return "ROUND"
            Case McCadPadstackShape.RoundThermal
                Return "ROUND THERMAL"
            Case McCadPadstackShape.RoundNegativeThermal
                Return "ROUND NEGATIVE THERMAL"
            Case McCadPadstackShape.Square
                Return "SQUARE"
            Case McCadPadstackShape.SquareThermal
                Return "SQUARE THERMAL"
            Case McCadPadstackShape.SquareNegativeThermal
                Return "SQUARE NEGATIVE THERMAL"
            Case McCadPadstackShape.Oval
                Return "OVAL"
            Case McCadPadstackShape.OvalThermal
                Return "OVAL THERMAL"
            Case McCadPadstackShape.OvalNegativeThermal
                Return "OVAL NEGATIVE THERMAL"
            Case McCadPadstackShape.Rect
                Return "RECT"
            Case McCadPadstackShape.RectThermal
                Return "RECT THERMAL"
            Case McCadPadstackShape.RectNegativeThermal
                Return "RECT NEGATIVE THERMAL"
            Case McCadPadstackShape.Finger
                Return "FINGER"
        End Select
        Return Nothing
    End Function


    ''' <summary>
    ''' Divides by 1000 to get inches, then multiplies by 25.4. For example, 100 mil becomes 0.1 in
    ''' and then 2.54 mm.
    ''' </summary>
    Public Function ConvertMcCadMilsToMM(Mil As Double) As Double
        Dim mm As Double
        mm = Mil / 1000
        Return mm * 25.4
    End Function


    ''' <summary>
    ''' Writes four spaces per level; an Indent of zero or less writes nothing.
    ''' </summary>
    Public Sub Indent_Ascii(ByRef mytxtfile As TextStream, Indent As Integer)

        For i As Integer = 1 To Indent
            mytxtfile.Write("    ")
        Next
    End Sub

    ''' <summary>
    ''' Same as the TextStream overload, for StreamWriter output.
    ''' </summary>
    Public Sub Indent_Ascii(ByRef StreamWrite As System.IO.StreamWriter, Indent As Integer)

        For i As Integer = 1 To Indent
            StreamWrite.Write("    ")
        Next
    End Sub
End Module
