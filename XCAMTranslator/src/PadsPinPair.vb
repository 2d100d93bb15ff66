' Holds one pin pair of a route: the pin-pair line followed by its route coordinates. Read parses
' the pin-pair line, then reads coordinate lines until one lies on the version's terminating
' layer. Write replays the pin-pair line and then the coordinates in the same order, so a round
' trip keeps the sequence.
Option Compare Text

Public Class PadsPinPair
    Inherits PrilaRo.PCBAtom

#Region " Private Variables "

    Private pr_PinPairLine As PadsPinPairLine
    ''' <summary>
    ''' Includes the terminating coordinate, so Write reproduces it as the pair's last line.
    ''' </summary>
    Private pr_PinPairRouteCoordinates As System.Collections.Generic.List(Of PadsRouteCoordinate)

#End Region

#Region " Properties "

    Public Property PinPairLine() As PadsPinPairLine
        Get
            PinPairLine = pr_PinPairLine
        End Get
        Set(ByVal NewVal As PadsPinPairLine)
            pr_PinPairLine = NewVal
        End Set
    End Property
    Public Property PinPairRouteCoordinates() As System.Collections.Generic.List(Of PadsRouteCoordinate)
        Get
            PinPairRouteCoordinates = pr_PinPairRouteCoordinates
        End Get
        Set(ByVal NewVal As System.Collections.Generic.List(Of PadsRouteCoordinate))
            pr_PinPairRouteCoordinates = NewVal
        End Set
    End Property

#End Region

#Region " Private Functions "

    Private Function Num_RouteCoordinates() As Integer
        Num_RouteCoordinates = 0
        If (Me.PinPairRouteCoordinates IsNot Nothing) Then Num_RouteCoordinates = Me.PinPairRouteCoordinates.Count
    End Function
    ''' <summary>
    ''' Creates the list on first use.
    ''' </summary>
    Private Sub Add(ByVal PinPairRouteCoordinate As PadsRouteCoordinate)
        If (Me.PinPairRouteCoordinates Is Nothing) Then Me.PinPairRouteCoordinates = New System.Collections.Generic.List(Of PadsRouteCoordinate)
        Me.PinPairRouteCoordinates.Add(PinPairRouteCoordinate)
    End Sub

#End Region

    ''' <summary>
    ''' Returns the layer number that marks the last coordinate of a pin pair: 65 for each listed
    ''' PowerPCB version and 0 for any other version.
    ''' </summary>
    Public Function CalculateLastCoordinateLayer(ByVal Version As PrilaRo.PadsVersion) As Integer
        CalculateLastCoordinateLayer = 0
        Select Case Version
            Case PrilaRo.PadsVersion.PowerPCB_V2005_0, PrilaRo.PadsVersion.PowerPCB_V2005_2, PrilaRo.PadsVersion.PowerPCB_V2007_0, PrilaRo.PadsVersion.PowerPCB_V9_0, PrilaRo.PadsVersion.PowerPCB_V9_1, PrilaRo.PadsVersion.PowerPCB_V9_2, PrilaRo.PadsVersion.PowerPCB_V9_3, PrilaRo.PadsVersion.PowerPCB_V9_4, PrilaRo.PadsVersion.PowerPCB_VX_0, PrilaRo.PadsVersion.PowerPCB_VX_1, PrilaRo.PadsVersion.PowerPCB_VX_2, PrilaRo.PadsVersion.PowerPCB_V9_5_3, PrilaRo.PadsVersion.PowerPCB_V9_5
                CalculateLastCoordinateLayer = 65
        End Select
    End Function
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser, ByVal ViaNames As System.Collections.Generic.List(Of String), ByVal JumperNames As System.Collections.Generic.List(Of String), ByVal Version As PrilaRo.PadsVersion) As Boolean

        Dim FoundEndOfPinPair As Boolean = False
        ' Example: for PowerPCB_V9_5 this is 65, so coordinates on layers 1, 2 and 65 give three
        ' stored entries, and the loop stops after the third.
        Dim LastCoordinateLayer As Integer = Me.CalculateLastCoordinateLayer(Version)
        Dim PinPairRouteCoordinate As PadsRouteCoordinate = Nothing

        Me.PinPairLine = New PadsPinPairLine(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
        Me.PinPairLine.Read(MyLine, Parser)
        ' Only the Layer of each coordinate ends this loop. End of stream and section keywords are
        ' not checked here.
        While (FoundEndOfPinPair = False)
            PinPairRouteCoordinate = New PadsRouteCoordinate(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
            ' Each coordinate consumes the current line and loads the next one into MyLine, which
            ' is what moves this loop forward.
            PinPairRouteCoordinate.Read(MyLine, Parser, ViaNames, JumperNames)
            Add(PinPairRouteCoordinate)
            If (PinPairRouteCoordinate.Layer = LastCoordinateLayer) Then
                FoundEndOfPinPair = True
            End If
        End While
        Read = True
    End Function
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
        Dim TempPadsRouteCoordinate As PadsRouteCoordinate

        ' A pin pair that was never read writes nothing.
        If (Not (Me.PinPairLine Is Nothing)) Then Me.PinPairLine.Write(StreamWrite)
        If (Me.PinPairRouteCoordinates IsNot Nothing) Then
            For Each TempPadsRouteCoordinate In Me.PinPairRouteCoordinates
                TempPadsRouteCoordinate.Write(StreamWrite)
            Next
        End If
    End Sub

    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class
