' Converts XCAM padstacks into Expedition padstack records and writes them as indented text.
' ExpeditionPadstack.Import classifies a source padstack by its pads and pin type, builds one
' ExpeditionTechnology named "(Default)", and fills its layer slots through ImportPad and
' ImportInternalPad. Those two add each new pad to a pad list shared by reference across calls,
' and reuse any pad whose generated name is already in it. Write emits the .PADSTACK block and
' hands the ..TECHNOLOGY block to the technology, both threading one indent counter that each
' leaves unchanged on return. Option Compare Text makes string = tests here, such as the
' corner-pattern check, case-insensitive.
Option Compare Text

Imports System.IO
Imports PrilaRo
Imports XCAMDLL

''' <summary>
''' Holds one named technology of a padstack: the pad used for each layer role, plus an optional
''' hole and its offset. Pads are held by reference, so one ExpeditionPad object may fill several
''' slots, as Import does when it mirrors a surface-mount pad to both sides.
''' </summary>
Public Class ExpeditionTechnology
    Inherits PCBAtom

#Region " Component variables"
    Private _Name As String
    Private _Options As ExpeditionTechnologyOptionsType

    ''' <summary>
    ''' Copper pad slots; a slot left as Nothing is simply omitted by Write.
    ''' </summary>
    Private _TopPad As ExpeditionPad
    Private _InternalPad As ExpeditionPad
    Private _BottomPad As ExpeditionPad
    Private _ThermalPad As ExpeditionPad
    Private _ClearancePad As ExpeditionPad

    Private _TopSoldermaskPad As ExpeditionPad
    Private _BottomSoldermaskPad As ExpeditionPad
    Private _TopSolderpastePad As ExpeditionPad
    Private _BottomSolderpastePad As ExpeditionPad

    ''' <summary>
    ''' Write reads HoleOffset whenever Hole is set, so the two are assigned together.
    ''' </summary>
    Private _Hole As ExpeditionHole
    Private _HoleOffset As ExpeditionCoord
#End Region

#Region " Properties"
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property
    Public Property Options() As ExpeditionTechnologyOptionsType
        Get
            Return _Options
        End Get
        Set(ByVal value As ExpeditionTechnologyOptionsType)
            _Options = value
        End Set
    End Property
    Public Property TopPad() As ExpeditionPad
        Get
            Return _TopPad
        End Get
        Set(ByVal value As ExpeditionPad)
            _TopPad = value
        End Set
    End Property
    Public Property InternalPad() As ExpeditionPad
        Get
            Return _InternalPad
        End Get
        Set(ByVal value As ExpeditionPad)
            _InternalPad = value
        End Set
    End Property
    Public Property BottomPad() As ExpeditionPad
        Get
            Return _BottomPad
        End Get
        Set(ByVal value As ExpeditionPad)
            _BottomPad = value
        End Set
    End Property
    Public Property ThermalPad() As ExpeditionPad
        Get
            Return _ThermalPad
        End Get
        Set(ByVal value As ExpeditionPad)
            _ThermalPad = value
        End Set
    End Property
    Public Property ClearancePad() As ExpeditionPad
        Get
            Return _ClearancePad
        End Get
        Set(ByVal value As ExpeditionPad)
            _ClearancePad = value
        End Set
    End Property
    Public Property TopSoldermaskPad() As ExpeditionPad
        Get
            Return _TopSoldermaskPad
        End Get
        Set(ByVal value As ExpeditionPad)
            _TopSoldermaskPad = value
        End Set
    End Property
    Public Property BottomSoldermaskPad() As ExpeditionPad
        Get
            Return _BottomSoldermaskPad
        End Get
        Set(ByVal value As ExpeditionPad)
            _BottomSoldermaskPad = value
        End Set
    End Property
    Public Property TopSolderpastePad() As ExpeditionPad
        Get
            Return _TopSolderpastePad
        End Get
        Set(ByVal value As ExpeditionPad)
            _TopSolderpastePad = value
        End Set
    End Property
    Public Property BottomSolderpastePad() As ExpeditionPad
        Get
            Return _BottomSolderpastePad
        End Get
        Set(ByVal value As ExpeditionPad)
            _BottomSolderpastePad = value
        End Set
    End Property
    Public Property Hole() As ExpeditionHole
        Get
            Return _Hole
        End Get
        Set(ByVal value As ExpeditionHole)
            _Hole = value
        End Set
    End Property
    Public Property HoleOffset() As ExpeditionCoord
        Get
            Return _HoleOffset
        End Get
        Set(ByVal value As ExpeditionCoord)
            _HoleOffset = value
        End Set
    End Property
#End Region

#Region " Public instance methods"
    ''' <summary>
    ''' Writes the ..TECHNOLOGY block one level deeper than the caller. It emits one ... line per
    ''' assigned slot, in the fixed order top, internal, thermal, clearance, bottom, soldermask,
    ''' solderpaste, hole, and skips unassigned slots. Indent is ByRef and comes back with its
    ''' original value, so the caller keeps writing at its own level.
    ''' </summary>
    Public Sub Write(ByVal PadstackFile As StreamWriter, ByRef Indent As Int32)
        ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
        PadstackFile.WriteLine("..TECHNOLOGY """ & Name & """")
        Indent = Indent + 1

        ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
        ' Only the None option produces a TECHNOLOGY_OPTIONS keyword line.
        If Options = ExpeditionTechnologyOptionsType.None Then
            PadstackFile.WriteLine("...TECHNOLOGY_OPTIONS NONE")
        End If

        If TopPad IsNot Nothing Then
            ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
            PadstackFile.WriteLine("...TOP_PAD """ & TopPad.Name & """")
        End If

        If InternalPad IsNot Nothing Then
            ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
            PadstackFile.WriteLine("...INTERNAL_PAD """ & InternalPad.Name & """")
        End If

        If ThermalPad IsNot Nothing Then
            ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
            PadstackFile.WriteLine("...THERMAL_PAD """ & ThermalPad.Name & """")
        End If

        If ClearancePad IsNot Nothing Then
            ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
            PadstackFile.WriteLine("...CLEARANCE_PAD """ & ClearancePad.Name & """")
        End If

        If BottomPad IsNot Nothing Then
            ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
            PadstackFile.WriteLine("...BOTTOM_PAD """ & BottomPad.Name & """")
        End If

        If TopSoldermaskPad IsNot Nothing Then
            ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
            PadstackFile.WriteLine("...TOP_SOLDERMASK_PAD """ & TopSoldermaskPad.Name & """")
        End If

        If BottomSoldermaskPad IsNot Nothing Then
            ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
            PadstackFile.WriteLine("...BOTTOM_SOLDERMASK_PAD """ & BottomSoldermaskPad.Name & """")
        End If

        If TopSolderpastePad IsNot Nothing Then
            ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
            PadstackFile.WriteLine("...TOP_SOLDERPASTE_PAD """ & TopSolderpastePad.Name & """")
        End If

        If BottomSolderpastePad IsNot Nothing Then
            ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
            PadstackFile.WriteLine("...BOTTOM_SOLDERPASTE_PAD """ & BottomSolderpastePad.Name & """")
        End If

        If Hole IsNot Nothing Then
            ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
            PadstackFile.WriteLine("...HOLE_NAME """ & Hole.Name & """")
            ' The offset goes one level below HOLE_NAME, with both coordinates rounded by
            ' RoundValue in StoreUnits; the extra level is removed before the block ends.
            Indent = Indent + 1

            ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
            PadstackFile.WriteLine("....OFFSET (" & RoundValue(HoleOffset.X, StoreUnits) & ", " & RoundValue(HoleOffset.Y, StoreUnits) & ")")
            Indent = Indent - 1
        End If

        ' Balances the increment made after the header, so the caller's Indent is restored.
        Indent = Indent - 1
    End Sub
    ''' <summary>
    ''' Two technologies are equal when Options and the top, bottom, soldermask and solderpaste pads
    ''' all match under ExpeditionPad's = operator. Name, InternalPad, ThermalPad, ClearancePad,
    ''' Hole and HoleOffset are not compared, and the first mismatch falls through to False. Neither
    ''' argument is checked for Nothing, so ExpeditionPadstack's operator settles Nothing cases
    ''' before calling this.
    ''' </summary>
    Public Shared Operator =(ByVal FirstTechnology As ExpeditionTechnology, ByVal SecondTechnology As ExpeditionTechnology) As Boolean
        If FirstTechnology.Options = SecondTechnology.Options Then
            If FirstTechnology.TopPad = SecondTechnology.TopPad Then
                If FirstTechnology.BottomPad = SecondTechnology.BottomPad Then
                    If FirstTechnology.TopSoldermaskPad = SecondTechnology.TopSoldermaskPad Then
                        If FirstTechnology.BottomSoldermaskPad = SecondTechnology.BottomSoldermaskPad Then
                            If FirstTechnology.TopSolderpastePad = SecondTechnology.TopSolderpastePad Then
                                If FirstTechnology.BottomSolderpastePad = SecondTechnology.BottomSolderpastePad Then
                                    Return True
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        Return False
    End Operator
    ''' <summary>
    ''' VB requires &lt;&gt; to be declared alongside =, so it is defined as the negation.
    ''' </summary>
    Public Shared Operator <>(ByVal FirstTechnology As ExpeditionTechnology, ByVal SecondTechnology As ExpeditionTechnology) As Boolean
        Return Not (FirstTechnology = SecondTechnology)
    End Operator
#End Region

#Region " Constructors"
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
#End Region
End Class

''' <summary>
''' One Expedition padstack: a name taken from the source's Username, a padstack type, and a single
''' technology holding its pad layers.
''' </summary>
Public Class ExpeditionPadstack
    Inherits PCBAtom

#Region " Component variables"
    Private _Name As String
    Private _Type As ExpeditionPadstackType
    Private _Technology As ExpeditionTechnology
#End Region

#Region " Properties"
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property
    Public Property Type() As ExpeditionPadstackType
        Get
            Return _Type
        End Get
        Set(ByVal value As ExpeditionPadstackType)
            _Type = value
        End Set
    End Property
    Public Property Technology() As ExpeditionTechnology
        Get
            Return _Technology
        End Get
        Set(ByVal value As ExpeditionTechnology)
            _Technology = value
        End Set
    End Property
#End Region

#Region " Public instance methods"
    ''' <summary>
    ''' Starts from SurfaceMount, upgrades to ThroughHole when an INNER LAYERS pad exists, and lets
    ''' a Fiducial pin type override both. For example, a fiducial padstack with an inner-layer pad
    ''' still yields Fiducial. The result is returned, not stored; Import stores it in Type.
    ''' </summary>
    Public Function DetermineType(ByVal Padstack As XCAMPadstack) As ExpeditionPadstackType
        Dim Type As ExpeditionPadstackType

        Type = ExpeditionPadstackType.SurfaceMount
        If Padstack.FindPad("INNER LAYERS") IsNot Nothing Then
            Type = ExpeditionPadstackType.ThroughHole
        End If

        If Padstack.PinType = XCAMPinType.Fiducial Then
            Type = ExpeditionPadstackType.Fiducial
        End If

        Return Type
    End Function
    ''' <summary>
    ''' TOP takes precedence, so a padstack with both TOP and BOTTOM pads yields Top. None means
    ''' neither pad exists; Import uses the result to pick which pad to copy to both sides.
    ''' </summary>
    Public Function DetermineSide(ByVal Padstack As XCAMPadstack) As ExpeditionSideType
        Dim Side As ExpeditionSideType

        Side = ExpeditionSideType.None
        If Padstack.FindPad("TOP") IsNot Nothing Then
            Side = ExpeditionSideType.Top
        ElseIf Padstack.FindPad("BOTTOM") IsNot Nothing Then
            Side = ExpeditionSideType.Bottom
        End If

        Return Side
    End Function
    ''' <summary>
    ''' Builds the inner-layer pad and, when present, its thermal and antipad. Each is added to the
    ''' shared Pads list unless a pad with the same generated name is already there, and the pooled
    ''' instances go into Technology's InternalPad, ThermalPad and ClearancePad slots. Pads is
    ''' ByRef, so a list created here on first insertion reaches the caller.
    ''' </summary>
    Public Sub ImportInternalPad(ByRef Pads As List(Of ExpeditionPad), ByVal xPad As XCAMPad, ByRef Technology As ExpeditionTechnology)
        Dim Temp As ExpeditionPad = New ExpeditionPad(Format, ReadUnits, StoreUnits, ExtractUnits)
        Dim ExistingPad As ExpeditionPad = Nothing
        Dim PadRound As ExpeditionPadRound
        Dim PadRectangle As ExpeditionPadRectangle
        Dim PadSquare As ExpeditionPadSquare
        Dim PadThermal As ExpeditionPadFourWebRoundThermal45
        Dim PadAntipad As ExpeditionPadRound

        ' The inner pad keeps the source pad's X/Y offset, while the thermal and antipad built
        ' below are placed at the origin.
        Temp.Offset = New Coord(xPad.X, xPad.Y, Format, ReadUnits, StoreUnits, ExtractUnits)

        ' If Primitive is Nothing or of an unlisted type, PadShape stays unassigned when the name
        ' is generated.
        If xPad.Primitive IsNot Nothing Then
            Select Case xPad.Primitive.Type
                Case XCAMPrimitiveType.Circle
                    Dim Circle As XCAMCircle = xPad.Primitive
                    PadRound = New ExpeditionPadRound(Format, ReadUnits, StoreUnits, ExtractUnits)
                    PadRound.Diameter = Circle.Diameter
                    Temp.PadShape = PadRound
                Case XCAMPrimitiveType.Square
                    Dim Square As XCAMSquare = xPad.Primitive
                    PadSquare = New ExpeditionPadSquare(Format, ReadUnits, StoreUnits, ExtractUnits)
                    PadSquare.Width = Square.Size
                    Temp.PadShape = PadSquare
                Case XCAMPrimitiveType.Rectangle
                    Dim Rectangle As XCAMRectangle = xPad.Primitive
                    ' Round corners whose length is half the Width give fully rounded ends and map
                    ' to an oblong. For example, Width 20 with CornerLength 10 gives an oblong,
                    ' while CornerLength 4 gives a rounded rectangle with Radius 4. In every
                    ' rectangle branch the source Length becomes the pad Width and the source
                    ' Width its Height.
                    If (Rectangle.CornerStyle = XCAMCornerStyle.Round) And (Rectangle.CornerLength = Rectangle.Width / 2) Then
                        Dim PadOblong As ExpeditionPadOblong = New ExpeditionPadOblong(Format, ReadUnits, StoreUnits, ExtractUnits)
                        PadOblong.Width = Rectangle.Length
                        PadOblong.Height = Rectangle.Width
                        Temp.PadShape = PadOblong
                    ElseIf Rectangle.CornerStyle = XCAMCornerStyle.Round Then
                        Dim PadRectangleR As ExpeditionPadRoundedRectangle = New ExpeditionPadRoundedRectangle(Format, ReadUnits, StoreUnits, ExtractUnits)
                        PadRectangleR.Height = Rectangle.Width
                        PadRectangleR.Width = Rectangle.Length
                        PadRectangleR.Radius = Rectangle.CornerLength
                        Temp.PadShape = PadRectangleR
                    Else
                        ' Straight corners, and also Mixed corners (this method has no finger
                        ' mapping), produce a plain rectangle.
                        PadRectangle = New ExpeditionPadRectangle(Format, ReadUnits, StoreUnits, ExtractUnits)
                        PadRectangle.Width = Rectangle.Length
                        PadRectangle.Height = Rectangle.Width
                        Temp.PadShape = PadRectangle
                    End If
            End Select
        End If

        ' The generated name is the pooling key: FindPad looks it up in Pads, and a match replaces
        ' Temp, so every technology referring to an equal-named pad shares one object and the new
        ' one is dropped.
        Temp.GenerateName()

        ExistingPad = FindPad(Pads, Temp.Name)
        If ExistingPad Is Nothing Then
            ' Pads may arrive as Nothing; the list is created only when something must be added.
            If Pads Is Nothing Then
                Pads = New List(Of ExpeditionPad)
            End If
            Pads.Add(Temp)
        Else
            Temp = ExistingPad
        End If

        Technology.InternalPad = Temp

        If xPad.Thermal IsNot Nothing Then
            Dim xTherm As XCAMThermal
            Dim Therm As ExpeditionPad

            Therm = New ExpeditionPad(Format, ReadUnits, StoreUnits, ExtractUnits)
            Therm.Offset = New Coord(0, 0, Format, ReadUnits, StoreUnits, ExtractUnits)
            xTherm = xPad.Thermal
            PadThermal = New ExpeditionPadFourWebRoundThermal45(Format, ReadUnits, StoreUnits, ExtractUnits)
            PadThermal.Diameter = xTherm.OuterDiameter
            PadThermal.TieLegWidth = xTherm.SpokeWidth
            ' Radial width of the ring. For example, OuterDiameter 60 and InnerDiameter 40 give
            ' ThermalClearance 10.
            PadThermal.ThermalClearance = (xTherm.OuterDiameter - xTherm.InnerDiameter) / 2
            Therm.PadShape = PadThermal
            Therm.GenerateName()

            ExistingPad = FindPad(Pads, Therm.Name)
            If ExistingPad Is Nothing Then
                If Pads Is Nothing Then
                    Pads = New List(Of ExpeditionPad)
                End If
                Pads.Add(Therm)
            Else
                Therm = ExistingPad
            End If

            Technology.ThermalPad = Therm
        End If

        If xPad.Antipad IsNot Nothing Then
            Dim Antipad As ExpeditionPad
            Dim xAntipad As XCAMAntipad

            Antipad = New ExpeditionPad(Format, ReadUnits, StoreUnits, ExtractUnits)
            Antipad.Offset = New Coord(0, 0, Format, ReadUnits, StoreUnits, ExtractUnits)
            xAntipad = xPad.Antipad
            PadAntipad = New ExpeditionPadRound(Format, ReadUnits, StoreUnits, ExtractUnits)
            ' The antipad is round with a diameter equal to the source antipad's Size, and it
            ' fills the clearance slot.
            PadAntipad.Diameter = xAntipad.Size
            Antipad.PadShape = PadAntipad
            Antipad.GenerateName()

            ExistingPad = FindPad(Pads, Antipad.Name)
            If ExistingPad Is Nothing Then
                If Pads Is Nothing Then
                    Pads = New List(Of ExpeditionPad)
                End If
                Pads.Add(Antipad)
            Else
                Antipad = ExistingPad
            End If

            Technology.ClearancePad = Antipad
        End If
    End Sub
    ''' <summary>
    ''' Converts one source pad to an Expedition pad with the same primitive-to-shape mapping as
    ''' ImportInternalPad, plus finger detection for Mixed corners. The pad is pooled in Pads by
    ''' generated name, and the pooled instance is returned, which may be an earlier pad rather than
    ''' the one built here.
    ''' </summary>
    Public Function ImportPad(ByRef Pads As List(Of ExpeditionPad), ByVal xPad As XCAMPad) As ExpeditionPad
        Dim Pad As ExpeditionPad = New ExpeditionPad(Format, ReadUnits, StoreUnits, ExtractUnits)
        Dim Temp, ExistingPad As ExpeditionPad
        Dim PadRound As ExpeditionPadRound
        Dim PadRectangle As ExpeditionPadRectangle
        Dim PadSquare As ExpeditionPadSquare
        Dim PadFinger As ExpeditionPadFinger
        Dim Str As String

        Pad.Offset = New Coord(xPad.X, xPad.Y, Format, ReadUnits, StoreUnits, ExtractUnits)

        If xPad.Primitive IsNot Nothing Then
            Select Case xPad.Primitive.Type
                Case XCAMPrimitiveType.Circle
                    Dim Circle As XCAMCircle = xPad.Primitive
                    PadRound = New ExpeditionPadRound(Format, ReadUnits, StoreUnits, ExtractUnits)
                    PadRound.Diameter = Circle.Diameter
                    Pad.PadShape = PadRound
                Case XCAMPrimitiveType.Square
                    Dim Square As XCAMSquare = xPad.Primitive
                    PadSquare = New ExpeditionPadSquare(Format, ReadUnits, StoreUnits, ExtractUnits)
                    PadSquare.Width = Square.Size
                    Pad.PadShape = PadSquare
                Case XCAMPrimitiveType.Rectangle
                    Dim Rectangle As XCAMRectangle = xPad.Primitive
                    If (Rectangle.CornerStyle = XCAMCornerStyle.Round) And (Rectangle.CornerLength = Rectangle.Width / 2) Then
                        Dim PadOblong As ExpeditionPadOblong = New ExpeditionPadOblong(Format, ReadUnits, StoreUnits, ExtractUnits)
                        PadOblong.Width = Rectangle.Length
                        PadOblong.Height = Rectangle.Width
                        Pad.PadShape = PadOblong
                    ElseIf Rectangle.CornerStyle = XCAMCornerStyle.Round Then
                        Dim PadRectangleR As ExpeditionPadRoundedRectangle = New ExpeditionPadRoundedRectangle(Format, ReadUnits, StoreUnits, ExtractUnits)
                        PadRectangleR.Height = Rectangle.Width
                        PadRectangleR.Width = Rectangle.Length
                        PadRectangleR.Radius = Rectangle.CornerLength
                        Pad.PadShape = PadRectangleR
                    ElseIf (Rectangle.CornerStyle = XCAMCornerStyle.Mixed) AndAlso (Rectangle.CornerStyles IsNot Nothing) Then
                        ' Encodes the corner styles in list order as S for straight and R for
                        ' round. Any other style adds nothing, so the pattern can be shorter than
                        ' the corner count.
                        Str = ""
                        For Each CS As XCAMCornerStyle In Rectangle.CornerStyles
                            Select Case CS
                                Case XCAMCornerStyle.Straight
                                    Str = Str & "S"
                                Case XCAMCornerStyle.Round
                                    Str = Str & "R"
                            End Select
                        Next
                        ' A finger needs exactly four corner lengths, the pattern SRSR, and
                        ' corners 1 and 3 (zero-based) both equal to half the Width. For example,
                        ' Width 30 with lengths (0, 15, 0, 15) gives a finger 30 high and Length
                        ' wide. This Count check guards the indexing below, because And evaluates
                        ' every operand.
                        If Rectangle.CornerLengths.Count = 4 Then
                            If Str = "SRSR" And
                               Rectangle.CornerLengths(1) = Rectangle.Width / 2 And
                               Rectangle.CornerLengths(3) = Rectangle.CornerLengths(1) Then
                                PadFinger = New ExpeditionPadFinger(Format, ReadUnits, StoreUnits, ExtractUnits)
                                PadFinger.Height = Rectangle.Width
                                PadFinger.Width = Rectangle.Length
                                Pad.PadShape = PadFinger
                            Else
                                PadRectangle = New ExpeditionPadRectangle(Format, ReadUnits, StoreUnits, ExtractUnits)
                                PadRectangle.Width = Rectangle.Length
                                PadRectangle.Height = Rectangle.Width
                                Pad.PadShape = PadRectangle
                            End If
                        Else
                            ' A corner-length count other than four gives a plain rectangle.
                            PadRectangle = New ExpeditionPadRectangle(Format, ReadUnits, StoreUnits, ExtractUnits)
                            PadRectangle.Width = Rectangle.Length
                            PadRectangle.Height = Rectangle.Width
                            Pad.PadShape = PadRectangle
                        End If
                    Else
                        ' Straight corners, or Mixed corners with no CornerStyles list, give a
                        ' plain rectangle.
                        PadRectangle = New ExpeditionPadRectangle(Format, ReadUnits, StoreUnits, ExtractUnits)
                        PadRectangle.Width = Rectangle.Length
                        PadRectangle.Height = Rectangle.Width
                        Pad.PadShape = PadRectangle
                    End If
            End Select
        End If

        Pad.GenerateName()

        ' Same pooling as in ImportInternalPad: return the existing pad with this name if there is
        ' one, otherwise add the new pad and return it.
        Temp = Pad
        ExistingPad = FindPad(Pads, Temp.Name)
        If ExistingPad Is Nothing Then
            If Pads Is Nothing Then
                Pads = New List(Of ExpeditionPad)
            End If
            Pads.Add(Temp)
        Else
            Temp = ExistingPad
        End If

        Return Temp
    End Function
    ''' <summary>
    ''' Fills Name, Type and a fresh "(Default)" technology from the source padstack, importing pads
    ''' into the shared Pads list. The new technology replaces any previous one only at the end. A
    ''' source with no Pads list ends up with an empty technology.
    ''' </summary>
    Public Sub Import(ByVal Padstack As XCAMPadstack, ByRef Pads As List(Of ExpeditionPad))
        Dim CurrentSide As ExpeditionSideType
        Dim Technology As ExpeditionTechnology

        Name = Padstack.Username
        Type = DetermineType(Padstack)

        CurrentSide = DetermineSide(Padstack)

        Technology = New ExpeditionTechnology(Format, ReadUnits, StoreUnits, ExtractUnits)
        Technology.Name = "(Default)"
        Technology.Options = ExpeditionTechnologyOptionsType.None

        If Padstack.Pads IsNot Nothing Then
            ' Single-sided padstacks import only the detected side's copper, mask and paste pads,
            ' and assign the same pooled pad to both the top and bottom slots, so Write lists
            ' identical names on both sides.
            If Type = ExpeditionPadstackType.SurfaceMount Or Type = ExpeditionPadstackType.Fiducial Then
                If CurrentSide = ExpeditionSideType.Top Then
                    Dim SourcePad As XCAMPad

                    ' DetermineSide reported Top only because this same lookup succeeded, so
                    ' SourcePad is set here.
                    SourcePad = Padstack.FindPad("TOP")
                    Technology.TopPad = ImportPad(Pads, SourcePad)
                    Technology.BottomPad = Technology.TopPad
                ElseIf CurrentSide = ExpeditionSideType.Bottom Then
                    Dim SourcePad As XCAMPad

                    SourcePad = Padstack.FindPad("BOTTOM")
                    Technology.BottomPad = ImportPad(Pads, SourcePad)
                    Technology.TopPad = Technology.BottomPad
                End If

                If CurrentSide = ExpeditionSideType.Top Then
                    Dim SourcePad As XCAMPad

                    SourcePad = Padstack.FindPad("SOLDERMASK TOP")
                    If SourcePad IsNot Nothing Then
                        Technology.TopSoldermaskPad = ImportPad(Pads, SourcePad)
                        Technology.BottomSoldermaskPad = Technology.TopSoldermaskPad
                    End If

                    SourcePad = Padstack.FindPad("PASTEMASK TOP")
                    If SourcePad IsNot Nothing Then
                        Technology.TopSolderpastePad = ImportPad(Pads, SourcePad)
                        Technology.BottomSolderpastePad = Technology.TopSolderpastePad
                    End If
                Else
                    ' Reached for Bottom and also for None, so a padstack with neither copper side
                    ' still looks for BOTTOM mask and paste pads.
                    Dim SourcePad As XCAMPad

                    SourcePad = Padstack.FindPad("SOLDERMASK BOTTOM")
                    If SourcePad IsNot Nothing Then
                        Technology.BottomSoldermaskPad = ImportPad(Pads, SourcePad)
                        Technology.TopSoldermaskPad = Technology.BottomSoldermaskPad
                    End If
                    SourcePad = Padstack.FindPad("PASTEMASK BOTTOM")
                    If SourcePad IsNot Nothing Then
                        Technology.BottomSolderpastePad = ImportPad(Pads, SourcePad)
                        Technology.TopSolderpastePad = Technology.BottomSolderpastePad
                    End If
                End If
            Else
                ' Through-hole padstacks import each layer independently when present. The INNER
                ' LAYERS pad goes through ImportInternalPad, which also sets the thermal and
                ' clearance pads. Import assigns neither Hole nor HoleOffset.
                Dim SourcePad As XCAMPad

                SourcePad = Padstack.FindPad("TOP")
                If SourcePad IsNot Nothing Then
                    Technology.TopPad = ImportPad(Pads, SourcePad)
                End If

                SourcePad = Padstack.FindPad("INNER LAYERS")
                If SourcePad IsNot Nothing Then
                    ImportInternalPad(Pads, SourcePad, Technology)
                End If

                SourcePad = Padstack.FindPad("BOTTOM")
                If SourcePad IsNot Nothing Then
                    Technology.BottomPad = ImportPad(Pads, SourcePad)
                End If

                SourcePad = Padstack.FindPad("SOLDERMASK TOP")
                If SourcePad IsNot Nothing Then
                    Technology.TopSoldermaskPad = ImportPad(Pads, SourcePad)
                End If
                SourcePad = Padstack.FindPad("SOLDERMASK BOTTOM")
                If SourcePad IsNot Nothing Then
                    Technology.BottomSoldermaskPad = ImportPad(Pads, SourcePad)
                End If

                SourcePad = Padstack.FindPad("PASTEMASK TOP")
                If SourcePad IsNot Nothing Then
                    Technology.TopSolderpastePad = ImportPad(Pads, SourcePad)
                End If
                SourcePad = Padstack.FindPad("PASTEMASK BOTTOM")
                If SourcePad IsNot Nothing Then
                    Technology.BottomSolderpastePad = ImportPad(Pads, SourcePad)
                End If
            End If
        End If

        ' Me is needed because the local Technology variable hides the property.
        Me.Technology = Technology
    End Sub
    ''' <summary>
    ''' Writes the .PADSTACK header, then a ..PADSTACK_TYPE line unless Type is None: ThroughHole
    ''' gives PIN_THROUGH, Fiducial gives FIDUCIAL, and any other value gives PIN_SMD. The
    ''' technology follows one level deeper, then a blank line separates padstacks; Indent comes
    ''' back unchanged.
    ''' </summary>
    Public Sub Write(ByVal PadstackFile As StreamWriter, ByRef Indent As Int32)
        ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
        PadstackFile.WriteLine(".PADSTACK """ & Name & """")
        Indent = Indent + 1

        If Type <> ExpeditionPadstackType.None Then
            ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
            PadstackFile.Write("..PADSTACK_TYPE ")
            If Type = ExpeditionPadstackType.ThroughHole Then
                PadstackFile.WriteLine("PIN_THROUGH")
            ElseIf Type = ExpeditionPadstackType.Fiducial Then
                PadstackFile.WriteLine("FIDUCIAL")
            Else
                PadstackFile.WriteLine("PIN_SMD")
            End If
        End If

        If Technology IsNot Nothing Then
            Technology.Write(PadstackFile, Indent)
        End If

        Indent = Indent - 1
        PadstackFile.WriteLine()
    End Sub
    ''' <summary>
    ''' Copies Type and builds a new technology carrying the original's technology Name and all nine
    ''' pad references, so the clone shares pad objects with the source. The padstack Name and the
    ''' technology's Options, Hole and HoleOffset are not copied.
    ''' </summary>
    Public Function Clone() As ExpeditionPadstack
        Dim Temp As ExpeditionPadstack
        Dim Tech As ExpeditionTechnology

        Temp = New ExpeditionPadstack(Format, ReadUnits, StoreUnits, ExtractUnits)

        Temp.Type = Type

        Tech = Nothing
        Temp.Technology = Nothing

        If Technology IsNot Nothing Then
            Tech = New ExpeditionTechnology(Format, ReadUnits, StoreUnits, ExtractUnits)
            Tech.Name = Technology.Name
            Tech.TopPad = Technology.TopPad
            Tech.BottomPad = Technology.BottomPad
            Tech.InternalPad = Technology.InternalPad
            Tech.ThermalPad = Technology.ThermalPad
            Tech.ClearancePad = Technology.ClearancePad
            Tech.TopSoldermaskPad = Technology.TopSoldermaskPad
            Tech.BottomSoldermaskPad = Technology.BottomSoldermaskPad
            Tech.TopSolderpastePad = Technology.TopSolderpastePad
            Tech.BottomSolderpastePad = Technology.BottomSolderpastePad
            Temp.Technology = Tech
        End If

        Return Temp
    End Function
    ''' <summary>
    ''' Padstack equality ignores Name. Two Nothing values are equal and a single Nothing is not;
    ''' then Type must match, and both technologies must be Nothing or equal under
    ''' ExpeditionTechnology's operator. The Technology Nothing checks run before the technologies
    ''' are compared, since that operator does not test for Nothing.
    ''' </summary>
    Public Shared Operator =(ByVal FirstPadstack As ExpeditionPadstack, ByVal SecondPadstack As ExpeditionPadstack) As Boolean
        If (FirstPadstack Is Nothing) And (SecondPadstack Is Nothing) Then
            Return True
        ElseIf (FirstPadstack Is Nothing) Or (SecondPadstack Is Nothing) Then
            Return False
        End If

        If FirstPadstack.Type <> SecondPadstack.Type Then
            Return False
        End If

        If (FirstPadstack.Technology Is Nothing) And (SecondPadstack.Technology Is Nothing) Then
            Return True
        ElseIf (FirstPadstack.Technology Is Nothing) Or (SecondPadstack.Technology Is Nothing) Then
            Return False
        End If

        If FirstPadstack.Technology <> SecondPadstack.Technology Then
            Return False
        End If

        Return True
    End Operator
    Public Shared Operator <>(ByVal FirstPadstack As ExpeditionPadstack, ByVal SecondPadstack As ExpeditionPadstack) As Boolean
        Return Not (FirstPadstack = SecondPadstack)
    End Operator
#End Region

#Region " Constructors"
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
#End Region
End Class
