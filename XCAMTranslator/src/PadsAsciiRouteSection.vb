' Reads and writes the route section of a PADS ASCII design. Read walks lines from the shared
' PCBParser and creates a PadsRoute for each line that is not a remark, a blank or a known section
' keyword. That route consumes its own lines before the loop looks at MyLine again. Reading stops
' at the next section keyword and leaves that line in MyLine for the caller. Write emits the
' section header and remark lines, then each stored route in list order.
Option Compare Text

Imports PrilaRo.PCBFunctions

Public Class PadsAsciiRouteSection
    Inherits PrilaRo.PCBAtom


#Region " Private Variables "

    ''' <summary>
    ''' Created on the first Add. Num_Routes and Write both treat Nothing as zero routes.
    ''' </summary>
    Private pars_Routes As System.Collections.Generic.List(Of PadsRoute)

#End Region

#Region " Properties "

    Public Property Routes() As System.Collections.Generic.List(Of PadsRoute)
        Get
            Routes = pars_Routes
        End Get
        Set(ByVal NewVal As System.Collections.Generic.List(Of PadsRoute))
            pars_Routes = NewVal
        End Set
    End Property

#End Region

#Region " Public Functions "

    Public Function Num_Routes() As Integer
        Num_Routes = 0
        If (Me.Routes IsNot Nothing) Then Num_Routes = Me.Routes.Count
    End Function
    Public Sub Add(ByVal Route As PadsRoute)
        If (Me.Routes Is Nothing) Then Me.Routes = New System.Collections.Generic.List(Of PadsRoute)
        Me.Routes.Add(Route)
    End Sub

#End Region

    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser, ByVal ViaNames As System.Collections.Generic.List(Of String), ByVal JumperNames As System.Collections.Generic.List(Of String), ByVal Version As PrilaRo.PadsVersion) As Boolean

        Dim Err As PrilaRo.ErrorCodes
        Dim EndReached As Boolean = False
        Dim SomeRoute As PadsRoute = Nothing

        Try
            Err = PrilaRo.ErrorCodes.RouteReadError
            ' The incoming MyLine is dropped and the next line is read first, so the caller passes
            ' in the section's own header line.
            MyLine = Parser.ReadLine
            While (EndReached = False) And (Parser.EndOfStream = False)
                Parser.Eat_White_Space(MyLine)
                If (MyLine.StartsWith("*REMARK*")) Then
                    MyLine = Parser.ReadLine
                ElseIf (MyLine.StartsWith("*PCB*") Or MyLine.StartsWith("*REUSE*") Or MyLine.StartsWith("*CLUSTER*") Or MyLine.StartsWith("*GET*") Or MyLine.StartsWith("*JUMPER*") Or MyLine.StartsWith("*LINES*") Or MyLine.StartsWith("*MISC*") Or MyLine.StartsWith("*NET*") Or MyLine.StartsWith("*PART*") Or MyLine.StartsWith("*PARTDECAL*") Or MyLine.StartsWith("*PARTTYPE*") Or MyLine.StartsWith("*POUR*") Or MyLine.StartsWith("*TESTPOINT*") Or MyLine.StartsWith("*TEXT*") Or MyLine.StartsWith("*VIA*") Or MyLine.StartsWith("*CONNECTION*") Or MyLine.StartsWith("*CONN*") Or MyLine.StartsWith("*END*")) Then
                    ' These tests use String.StartsWith, which is case-sensitive even under Option
                    ' Compare Text. The keyword line is not consumed, so the caller sees it in
                    ' MyLine.
                    EndReached = True
                    Read = True
                ElseIf (MyLine = "") Then
                    MyLine = Parser.ReadLine
                Else
                    ' A line such as *SIGNAL* falls here and starts a new route. PadsRoute.Read
                    ' advances the parser itself and returns with MyLine on the next signal or
                    ' section keyword.
                    SomeRoute = New PadsRoute(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                    SomeRoute.Read(MyLine, Parser, ViaNames, JumperNames, Version)
                    Me.Add(SomeRoute)
                End If
                ' Lets pending Windows messages run during a long read, so event handlers can run
                ' between routes.
                Application.DoEvents()
            End While
        Catch eException As System.Threading.ThreadAbortException
            ' A thread abort is rethrown without being reported through ProcessErrorCode.
            Throw eException
        Catch eException As Exception
            ' Any other failure is reported with the route-read error code and then rethrown to
            ' the caller.
            ProcessErrorCode(Err, "PADS Reader/Writer V1.0", "Route")
            Throw
        End Try
        Read = True
    End Function
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
        Dim SomeRoute As PadsRoute

        StreamWrite.WriteLine("*ROUTE*")
        StreamWrite.WriteLine()
        StreamWrite.WriteLine("*REMARK* *SIGNAL* SIGNAME SIGFLAG COLOR")
        StreamWrite.WriteLine("*REMARK* REFNM.PIN .REUSE. INSTANCE RSIG REFNM.PIN .REUSE. INSTANCE RSIG")
        StreamWrite.WriteLine("*REMARK* XLOC YLOC LAYER SEGMENTWIDTH FLAGS [ARCDIR/VIANAME] [TEARDROP [P WID LEN [FLAGS]] [N WID LEN [FLAGS]]] [JMPNM JMPFLAG] REUSE INST RSIG")
        StreamWrite.WriteLine()
        ' The trailing blank line is written only when the list exists.
        If (Me.Routes IsNot Nothing) Then
            For Each SomeRoute In Me.Routes
                SomeRoute.Write(StreamWrite)
            Next
            StreamWrite.WriteLine()
        End If
    End Sub

    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class
