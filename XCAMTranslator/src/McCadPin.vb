' Writes one pin as a single line: pin number, padstack number, then X and Y formatted with the
' invariant culture so the decimal separator is always a point.
Imports Geometry
Imports XCAMDLL
Imports ConfigDLL
Imports PrilaRo
Imports Scripting

Public Class McCadPin
    Public Property PinNum As Integer
    Public Property Alpha As String 'used for naming a pin if the user wants that info
    Public Property PadstackNumber As Integer
    Public Property X As Double
    Public Property Y As Double
    Public Sub Write(ByRef mytxtfile As TextStream, ByRef Indent As Integer)
        Indent_Ascii(mytxtfile, Indent)
        mytxtfile.Write("(PIN " & PinNum)
        mytxtfile.Write(" (PADSTACK ")
        mytxtfile.Write(System.Convert.ToString(PadstackNumber))
        mytxtfile.Write(") (AT " & System.Convert.ToString(X, System.Globalization.CultureInfo.InvariantCulture))
        mytxtfile.Write(", " & System.Convert.ToString(Y, System.Globalization.CultureInfo.InvariantCulture))
        mytxtfile.Write(")")
        ' Under string comparison an empty Alpha equals Nothing and is skipped. PinNum 1 with
        ' Alpha "A1" adds (PINNUMBER "A1"), while Alpha "1" adds nothing.
        If (Alpha <> Nothing) AndAlso (System.Convert.ToString(PinNum) <> Alpha) Then
            mytxtfile.Write(" (PINNUMBER " & """" & Alpha & """" & ")")
        End If
        mytxtfile.WriteLine(")")
    End Sub

End Class
