' Stand-in for the Visual Basic run-time's GetObject (Microsoft.VisualBasic.Interaction.GetObject),
' which under Mono always throws "Cannot create ActiveX component.", also for an outside program
' that runs here as a stand-in class of this program (stubs/). Compiled into the program's root
' namespace, it is found before the Microsoft.VisualBasic import. With no path, it attaches to the
' running stand-in whose ProgId is [Class] (CreateObject finds it); anything else goes to the real
' GetObject, which throws as for a program that is not running.
Public Module GetObjectStandIn
    Public Function GetObject(Optional ByVal PathName As String = Nothing, Optional ByVal [Class] As String = Nothing) As Object
        If String.IsNullOrEmpty(PathName) AndAlso Not String.IsNullOrEmpty([Class]) Then
            Try
                Return CreateObject([Class])
            Catch ex As Exception
            End Try
        End If
        Return Microsoft.VisualBasic.Interaction.GetObject(PathName, [Class])
    End Function
End Module
