''' <summary>
''' Writes a two-line attribute header to Directory/Name_igf, giving version 1 and the current date
''' and time, then closes it.
''' </summary>
Public Class PantheonAttributeFile
    Public Sub Write(ByVal Directory As String, ByVal Name As String)
        Dim PantheonFile As New IO.StreamWriter(IO.Path.Combine(Directory, Name & "_igf"))

        ' Write header file for Intercept and Version
        PantheonFile.WriteLine("#ATTRIBUTE (Intercept Technology Inc.)")
        PantheonFile.WriteLine(" 1 " & Date.Now())

        PantheonFile.Close()
    End Sub
End Class
