' Pad instruction for an Eagle script that covers three kinds, chosen by PadType: surface-mount,
' through-hole and plain hole. Each typed constructor fills only the fields its kind uses and
' fixes PadType. Write picks the command and its arguments from PadType, then appends the location
' point if one is set, and ends the line.
Imports System.Math

Public Class EagleScriptPad : Inherits EagleScriptInstruction

#Region " Properties "

    Private _PadType As EaglePadType
    Public Property PadType() As EaglePadType
        Get
            Return _PadType
        End Get
        Set(ByVal value As EaglePadType)
            _PadType = value
        End Set
    End Property

    Private _PadName As String
    Public Property PadName() As String
        Get
            Return _PadName
        End Get
        Set(ByVal value As String)
            _PadName = value
        End Set
    End Property

    Private _Length As Double
    Public Property Length() As Double
        Get
            Return _Length
        End Get
        Set(ByVal value As Double)
            _Length = value
        End Set
    End Property

    Private _Width As Double
    Public Property Width() As Double
        Get
            Return _Width
        End Get
        Set(ByVal value As Double)
            _Width = value
        End Set
    End Property

    Private _Shape As String
    Public Property Shape() As String
        Get
            Return _Shape
        End Get
        Set(ByVal value As String)
            _Shape = value
        End Set
    End Property

    Private _Roundness As Integer
    ''' <summary>
    ''' The value is stored as an Integer, so the setter rounds through CInt, which rounds halves to
    ''' even: 12.5 is kept as 12 and 13.5 as 14.
    ''' </summary>
    Public Property Roundness() As Double
        Get
            Return _Roundness
        End Get
        Set(ByVal value As Double)
            _Roundness = CInt(value)
        End Set
    End Property

    Private _DrillSize As Double
    Public Property DrillSize() As Double
        Get
            Return _DrillSize
        End Get
        Set(ByVal value As Double)
            _DrillSize = value
        End Set
    End Property

    Private _CustomSoldermask As Boolean
    Public Property CustomSoldermask() As Boolean
        Get
            Return _CustomSoldermask
        End Get
        Set(ByVal value As Boolean)
            _CustomSoldermask = value
        End Set
    End Property

    Private _CustomPastemask As Boolean
    Public Property CustomPastemask() As Boolean
        Get
            Return _CustomPastemask
        End Get
        Set(ByVal value As Boolean)
            _CustomPastemask = value
        End Set
    End Property

    Private _Rotation As Double
    Public Property Rotation() As Double
        Get
            Return _Rotation
        End Get
        Set(ByVal value As Double)
            _Rotation = value
        End Set
    End Property

    Private _Location As EaglePoint
    Public Property Location() As EaglePoint
        Get
            Return _Location
        End Get
        Set(ByVal value As EaglePoint)
            _Location = value
        End Set
    End Property

#End Region

#Region " Write "

    Public Overrides Sub Write(ByVal ScriptStream As System.IO.StreamWriter)

        If PadType = EaglePadType.SurfaceMount Then
            ' For example, name "1", 1.5 by 0.6, roundness 25 and rotation 90 write "SMD '1' 1.5
            ' 0.6 -25 R90 " followed by the location. The name goes through QuoteText before it is
            ' wrapped in single quotes.
            ScriptStream.Write("SMD '" & QuoteText(PadName) & "' " & Length & " " & Width & " ")
            ' Roundness is always written with a leading minus sign, so a roundness of 0 comes out
            ' as "-0".
            ScriptStream.Write("-" & Roundness & " ")
            ScriptStream.Write("R" & Rotation & " ")

            ' NOCREAM and NOSTOP are written only in this surface-mount branch; the two mask flags
            ' add nothing to the other kinds.
            If CustomPastemask Then ScriptStream.Write("NOCREAM ")
            If CustomSoldermask Then ScriptStream.Write("NOSTOP ")

        ElseIf PadType = EaglePadType.ThroughHole Then
            ScriptStream.Write("PAD '" & QuoteText(PadName) & "' ")
            ' Shape is optional; when it is Nothing the word is left out and the size follows the
            ' name directly.
            If Shape IsNot Nothing Then ScriptStream.Write(Shape & " ")
            ScriptStream.Write(Length & " ")
            ScriptStream.Write("R" & Rotation & " ")
        Else
            ' Every PadType other than SurfaceMount and ThroughHole reaches this branch and writes
            ' only the drill size.
            ScriptStream.Write("HOLE " & DrillSize & " ")
        End If

        ' Without a location no point is written, and the line ends after the trailing space of
        ' the command.
        If Location IsNot Nothing Then
            Location.Write(ScriptStream)
        End If


        TerminateScriptLine(ScriptStream)
    End Sub

#End Region

#Region " New "

    Public Sub New(ByVal tPadType As EaglePadType, ByVal tPadName As String, ByVal tLength As Double, ByVal tWidth As Double, ByVal tShape As String, ByVal tRoundness As Integer, ByVal tDrillSize As Double, ByVal tRotation As Double, ByVal tCustomSoldermask As Boolean, ByVal tCustomPastemask As Boolean, ByVal tLocation As EaglePoint)
        Type = EagleScriptInstructionType.Pad

        PadType = tPadType
        PadName = tPadName
        Length = tLength
        Width = tWidth
        Shape = tShape
        Roundness = tRoundness
        DrillSize = tDrillSize
        Rotation = tRotation
        CustomSoldermask = tCustomSoldermask
        CustomPastemask = tCustomPastemask
        Location = tLocation
    End Sub

    ''' <summary>
    ''' Surface-mount constructor: PadType is fixed, and Shape and DrillSize are not set.
    ''' </summary>
    Public Sub New(ByVal tPadName As String, ByVal tLength As Double, ByVal tWidth As Double, ByVal tRoundness As Integer, ByVal tCustomSoldermask As Boolean, ByVal tCustomPastemask As Boolean, ByVal tRotation As Double, ByVal tLocation As EaglePoint)
        Type = EagleScriptInstructionType.Pad

        PadType = EaglePadType.SurfaceMount
        PadName = tPadName
        Length = tLength
        Width = tWidth
        Roundness = tRoundness
        Rotation = tRotation
        CustomSoldermask = tCustomSoldermask
        CustomPastemask = tCustomPastemask
        Location = tLocation
    End Sub

    ''' <summary>
    ''' Through-hole constructor: PadType is fixed, and Shape and DrillSize are set; the Length,
    ''' Width and Roundness of the surface-mount form are not set.
    ''' </summary>
    Public Sub New(ByVal tPadName As String, ByVal tShape As String, ByVal tDrillSize As Double, ByVal tRotation As Double, ByVal tCustomSoldermask As Boolean, ByVal tCustomPastemask As Boolean, ByVal tLocation As EaglePoint)
        Type = EagleScriptInstructionType.Pad

        PadType = EaglePadType.ThroughHole
        PadName = tPadName
        Shape = tShape
        DrillSize = tDrillSize
        Rotation = tRotation
        CustomSoldermask = tCustomSoldermask
        CustomPastemask = tCustomPastemask
        Location = tLocation
    End Sub

    ''' <summary>
    ''' Hole constructor: only DrillSize and Location are used by Write for this kind.
    ''' </summary>
    Public Sub New(ByVal tDrillSize As Double, ByVal tLocation As EaglePoint)
        Type = EagleScriptInstructionType.Pad

        PadType = EaglePadType.Hole
        DrillSize = tDrillSize
        Location = tLocation
    End Sub

    ''' <summary>
    ''' Only the instruction type is set; PadType keeps the enum's default value, and that value
    ''' decides which branch Write takes.
    ''' </summary>
    Public Sub New()
        Type = EagleScriptInstructionType.Pad
    End Sub

#End Region

End Class
