''' <summary>
''' Holds the factor that scales values to CADSTAR integers and the helper that writes Indent
''' spaces, which the writer classes call before each line they emit.
''' </summary>
Public Module CADSTARFunctions
#Region "Constants"
    Public CADSTAR_Multiplier As Integer = 100000
#End Region

#Region "Subroutines"
    Public Sub IndentAscii(ByVal CADSTARFile As IO.StreamWriter, ByRef Indent As Integer)
        For i As Integer = 1 To Indent
            CADSTARFile.Write(" ")
        Next
    End Sub
#End Region
End Module
