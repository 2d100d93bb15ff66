' Represents one signal in the route section: a signal header followed by its pin pairs. Read lets
' the header parse first, then creates a PadsPinPair for each remaining line. It stops when
' another signal or a section keyword appears, and leaves that line in MyLine for
' PadsAsciiRouteSection. Write emits the header, the pin pairs in stored order and then a blank
' line.
Option Compare Text

Public Class PadsRoute
    Inherits PrilaRo.PCBAtom

#Region " Private Variables "

    Private pr_SignalHeader As PadsSignalHeader
    ''' <summary>
    ''' Nothing until the first pin pair is added, in which case Write emits only the header and the
    ''' blank line.
    ''' </summary>
    Private pr_PinPairs As System.Collections.Generic.List(Of PadsPinPair)

#End Region

#Region " Properties "

    Public Property SignalHeader() As PadsSignalHeader
        Get
            SignalHeader = pr_SignalHeader
        End Get
        Set(ByVal NewVal As PadsSignalHeader)
            pr_SignalHeader = NewVal
        End Set
    End Property
    Public Property PinPairs() As System.Collections.Generic.List(Of PadsPinPair)
        Get
            PinPairs = pr_PinPairs
        End Get
        Set(ByVal NewVal As System.Collections.Generic.List(Of PadsPinPair))
            pr_PinPairs = NewVal
        End Set
    End Property

#End Region

#Region " Private Functions "

    Private Function Num_PinPairs() As Integer
        Num_PinPairs = 0
        If (Me.PinPairs IsNot Nothing) Then Num_PinPairs = Me.PinPairs.Count
    End Function
    Private Sub Add(ByVal PinPair As PadsPinPair)
        If (Me.PinPairs Is Nothing) Then Me.PinPairs = New System.Collections.Generic.List(Of PadsPinPair)
        Me.PinPairs.Add(PinPair)
    End Sub

#End Region

    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser, ByVal ViaNames As System.Collections.Generic.List(Of String), ByVal JumperNames As System.Collections.Generic.List(Of String), ByVal Version As PrilaRo.PadsVersion) As Boolean

        Dim EndReached As Boolean = False
        Dim SomeRoute As PadsRoute = Nothing


        Me.SignalHeader = New PadsSignalHeader(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
        Me.SignalHeader.Read(MyLine, Parser)
        While (EndReached = False) And (Parser.EndOfStream = False)
            Parser.Eat_White_Space(MyLine)
            If (MyLine.StartsWith("*REMARK*")) Then
                MyLine = Parser.ReadLine
            ElseIf (MyLine.StartsWith("*REUSE*") Or MyLine.StartsWith("*TEXT*") Or MyLine.StartsWith("*LINES*") Or MyLine.StartsWith("*CLUSTER*") Or MyLine.StartsWith("*VIA*") Or MyLine.StartsWith("*PARTDECAL*") Or MyLine.StartsWith("*PARTTYPE*") Or MyLine.StartsWith("*PART*") Or MyLine.StartsWith("*POUR*") Or MyLine.StartsWith("*TESTPOINT*") Or MyLine.StartsWith("*MISC*") Or MyLine.StartsWith("*END*")) Then
                EndReached = True
            ElseIf (MyLine.StartsWith("*SIG*") Or MyLine.StartsWith("*SIGNAL*")) Then

                ' A new *SIG* or *SIGNAL* line ends this route without being consumed, so the
                ' section loop can start the next PadsRoute from it.
                EndReached = True
            ElseIf (MyLine = "") Then
                MyLine = Parser.ReadLine
            Else
                ' Any other non-blank, non-remark line starts a pin pair. The pin pair reads its
                ' own line and coordinates and leaves MyLine on the line after its last
                ' coordinate.
                Dim PinPair As New PadsPinPair(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                PinPair.Read(MyLine, Parser, ViaNames, JumperNames, Version)
                Me.Add(PinPair)
            End If
        End While
        Read = True
    End Function
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
        Dim TempPinPair As PadsPinPair


        If (Not (Me.SignalHeader Is Nothing)) Then Me.SignalHeader.Write(StreamWrite)
        If (Me.PinPairs IsNot Nothing) Then
            For Each TempPinPair In Me.PinPairs
                TempPinPair.Write(StreamWrite)
            Next
        End If
        ' Separates this signal from the next in the output, and is written even for a route with
        ' no pin pairs.
        StreamWrite.WriteLine()
    End Sub

    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class
