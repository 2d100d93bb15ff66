' Writes one padstack as a parenthesised block with its PAD line one level deeper. Indent is ByRef
' and is raised, then lowered, so the caller's level is unchanged afterwards. For example, Number
' 3, Drill 0, Shape "ROUND", Width 1.5 and Layer TopPads give "(PADSTACK 3", then an indented
' "(PAD ROUND (WIDTH 1.5) (LAYER 8))", then ")".
Imports Geometry
Imports XCAMDLL
Imports ConfigDLL
Imports PrilaRo
Imports Scripting

Public Class McCadPadstack
    Public Property Drill As Double
    Public Property Shape As String
    Public Property Width As Double
    Public Property Height As Double
    Public Property StartX As Double
    Public Property StartY As Double
    Public Property DeltaX As Double
    Public Property DeltaY As Double
    Public Property Layer As McCadLayer
    Public Property Number As Integer


    Public Sub Write(ByRef mytxtfile As TextStream, ByRef Indent As Integer, index As Integer)
        Indent_Ascii(mytxtfile, Indent)
        mytxtfile.WriteLine("(PADSTACK " & System.Convert.ToString(Number))
        Indent += 1
        ' A zero drill writes no DRILL line at all.
        If (Drill <> 0) Then
            Indent_Ascii(mytxtfile, Indent)
            ' Convert.ToString(Double) uses the current culture here, unlike the pin coordinates,
            ' which use the invariant culture.
            mytxtfile.WriteLine("(DRILL " & System.Convert.ToString(Drill) & ")")
        End If
        Indent_Ascii(mytxtfile, Indent)
        mytxtfile.Write("(PAD")
        If (Shape IsNot Nothing) Then
            mytxtfile.Write(" ")
            mytxtfile.Write(Shape)
        End If
        If (Width <> 0) Then
            mytxtfile.Write(" (WIDTH " & System.Convert.ToString(Width) & ")")
        End If
        ' A FINGER pad writes DELTA in place of HEIGHT, so Height is never written for it.
        If Shape = "FINGER" Then
            mytxtfile.Write(" (DELTA " & System.Convert.ToString(DeltaX) _
                            & ", " & System.Convert.ToString(DeltaY) & ")")
        ElseIf (Height <> 0) Then
            mytxtfile.Write(" (HEIGHT " & System.Convert.ToString(Height) & ")")
        End If
        mytxtfile.Write(" (LAYER ")
        ' Only these six layers map to a number. Any other layer writes no number after "(LAYER
        ' ".
        Select Case (Layer)
            Case McCadLayer.TopSilk
                mytxtfile.Write("1)")
            Case McCadLayer.CommonPads
                mytxtfile.Write("2)")
            Case McCadLayer.TopPads
                mytxtfile.Write("8)")
            Case McCadLayer.BottomPads
                mytxtfile.Write("9)")
            Case McCadLayer.FabDetailTop
                mytxtfile.Write("19)")
            Case McCadLayer.FabDetailBottom
                mytxtfile.Write("21)")
            Case Else
                mytxtfile.Write(")")
        End Select
        ' Closes the PAD clause; the ")" written at the outer indent closes PADSTACK.
        mytxtfile.WriteLine(")")
        Indent -= 1
        Indent_Ascii(mytxtfile, Indent)
        mytxtfile.WriteLine(")")
    End Sub

End Class
