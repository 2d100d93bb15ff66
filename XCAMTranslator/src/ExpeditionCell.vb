' Converts one XCAM land pattern into an Expedition package cell and writes that cell out as text.
' Import drives the work: it sets the name, mount type and description, and then ImportPins builds
' holes, pads and per-pin padstacks in lists shared with the caller and adds pin and fiducial
' children. After that, ImportArtworks turns layer artwork into texts and outlines, and
' ImportAttributes copies user data. Pads and padstacks are matched by name, and name clashes are
' resolved by the numeric-suffix helpers. Write should run after Import and emits the header
' lines, then attributes, pins, fiducials, texts and outlines in that order. Option Compare Text
' makes every string = and Select Case here case-insensitive, including layer and pad names.
Option Compare Text
Option Explicit On
Option Strict On

Imports PrilaRo
Imports XCAMDLL
Imports GEOMETRY
Imports System.Text.RegularExpressions
Imports XCAMTranslator.ExpeditionFunctions

''' <summary>
''' A package cell built from one land pattern. Every child object is constructed with the Format,
''' ReadUnits, StoreUnits and ExtractUnits that the constructor hands to the PCBAtom base, so the
''' whole cell shares one set of format and unit settings.
''' </summary>
Public Class ExpeditionCell

    Inherits PCBAtom

    Private _Name As String
    ''' <summary>
    ''' Stored for callers only; Write emits StoreUnits, not this value.
    ''' </summary>
    Private _CellUnits As PrilaRo.Units
    Private _MountType As ExpeditionPackageMountType
    Private _NumberLayers As Integer
    Private _PackageGroup As ExpeditionPackageGroupType
    Private _Description As String
    ''' <summary>
    ''' Each child list stays Nothing until the matching Add overload creates it, and Write skips
    ''' any list that is still Nothing, so a cell with no children writes only its header lines.
    ''' </summary>
    Private _Pins As List(Of ExpeditionPin)
    Private _Fiducials As List(Of ExpeditionFiducial)
    Private _Texts As List(Of ExpeditionText)
    Private _Outlines As List(Of ExpeditionOutline)
    Private _Attributes As List(Of ExpeditionAttribute)

    Public Property Name() As String
        Set(ByVal value As String)
            _Name = value
        End Set
        Get
            Return _Name
        End Get
    End Property

    Public Property CellUnits() As Units
        Set(ByVal value As Units)
            _CellUnits = value
        End Set
        Get
            Return _CellUnits
        End Get
    End Property

    Public Property MountType() As ExpeditionPackageMountType
        Set(ByVal value As ExpeditionPackageMountType)
            _MountType = value
        End Set
        Get
            Return _MountType
        End Get
    End Property

    Public Property NumberLayers() As Integer
        Set(ByVal value As Integer)
            _NumberLayers = value
        End Set
        Get
            Return _NumberLayers
        End Get
    End Property

    Public Property PackageGroup() As ExpeditionPackageGroupType
        Set(ByVal value As ExpeditionPackageGroupType)
            _PackageGroup = value
        End Set
        Get
            Return _PackageGroup
        End Get
    End Property

    Public Property Description() As String
        Set(ByVal value As String)
            _Description = value
        End Set
        Get
            Return _Description
        End Get
    End Property

    Public Property Pins() As List(Of ExpeditionPin)
        Set(ByVal value As List(Of ExpeditionPin))
            _Pins = value
        End Set
        Get
            Return _Pins
        End Get
    End Property

    Public Property Fiducials() As List(Of ExpeditionFiducial)
        Set(ByVal value As List(Of ExpeditionFiducial))
            _Fiducials = value
        End Set
        Get
            Return _Fiducials
        End Get
    End Property

    Public Property Texts() As List(Of ExpeditionText)
        Set(ByVal value As List(Of ExpeditionText))
            _Texts = value
        End Set
        Get
            Return _Texts
        End Get
    End Property

    Public Property Outlines() As List(Of ExpeditionOutline)
        Set(ByVal value As List(Of ExpeditionOutline))
            _Outlines = value
        End Set
        Get
            Return _Outlines
        End Get
    End Property

    Public Property Attributes() As List(Of ExpeditionAttribute)
        Set(ByVal value As List(Of ExpeditionAttribute))
            _Attributes = value
        End Set
        Get
            Return _Attributes
        End Get
    End Property

    ''' <summary>
    ''' All five Add overloads follow the same pattern: create the list on first use, then append
    ''' without any duplicate check. The overload is chosen from the argument's static type, so an
    ''' outline subtype must reach the Outlines list through the ExpeditionOutline overload.
    ''' </summary>
    Public Overloads Sub Add(ByVal Pin As ExpeditionPin)

        If Pins Is Nothing Then
            Pins = New List(Of ExpeditionPin)
        End If
        Pins.Add(Pin)
    End Sub

    Public Overloads Sub Add(ByVal Fiducial As ExpeditionFiducial)

        If Fiducials Is Nothing Then
            Fiducials = New List(Of ExpeditionFiducial)
        End If
        Fiducials.Add(Fiducial)
    End Sub

    Public Overloads Sub Add(ByVal Text As ExpeditionText)

        If Texts Is Nothing Then
            Texts = New List(Of ExpeditionText)
        End If
        Texts.Add(Text)
    End Sub

    Public Overloads Sub Add(ByVal Attribute As ExpeditionAttribute)

        If Attributes Is Nothing Then
            Attributes = New List(Of ExpeditionAttribute)
        End If
        Attributes.Add(Attribute)
    End Sub

    Public Overloads Sub Add(ByVal Outline As ExpeditionOutline)

        If Outlines Is Nothing Then
            Outlines = New List(Of ExpeditionOutline)
        End If
        Outlines.Add(Outline)
    End Sub

    ''' <summary>
    ''' Classifies the pattern by counting pins in three buckets and returns None when the pin list
    ''' is missing or every bucket is empty. For example, 8 pads without holes give SurfaceMount, 2
    ''' holed pins give ThroughHole, and 8 pads plus 1 fiducial give Mixed.
    ''' </summary>
    Public Function DetermineMountType(ByVal Pins As XCAMPins) As ExpeditionPackageMountType

        Dim eMountType As ExpeditionPackageMountType

        ' Counters are Double but only ever hold whole counts; each is compared to zero below.
        Dim SMTPins As Double = 0
        Dim THPins As Double = 0
        Dim VirtualPins As Double = 0

        eMountType = ExpeditionPackageMountType.None
        If (Pins IsNot Nothing) Then
            If (Pins.Pins IsNot Nothing) Then
                ' A hole outranks the pin type, so a fiducial padstack that has a hole counts as
                ' through-hole, not virtual.
                For Each Pin As XCAMPin In Pins.Pins
                    ' A pin without a padstack is skipped, as ImportPins skips it.
                    If Pin.Padstack Is Nothing Then Continue For
                    If Pin.Padstack.Hole IsNot Nothing Then
                        THPins += 1
                    ElseIf Pin.Padstack.PinType = XCAMPinType.Fiducial Then
                        VirtualPins += 1
                    Else
                        SMTPins += 1
                    End If
                Next Pin

                ' Not binds tighter than And, so this reads (SMT > 0) And (TH = 0) And (Virtual =
                ' 0). The third branch catches any mix of SMT and through-hole pins, and any
                ' virtual pin at all, so a lone fiducial with no other pins also yields Mixed.
                If Not (SMTPins = 0) And (THPins = 0) And (VirtualPins = 0) Then
                    eMountType = ExpeditionPackageMountType.SurfaceMount
                ElseIf (SMTPins = 0) And Not (THPins = 0) And (VirtualPins = 0) Then
                    eMountType = ExpeditionPackageMountType.ThroughHole
                ElseIf (Not (SMTPins = 0) And Not (THPins = 0)) Or Not (VirtualPins = 0) Then
                    eMountType = ExpeditionPackageMountType.Mixed
                End If
            End If
        End If

        DetermineMountType = eMountType
    End Function

    ''' <summary>
    ''' Maps a text's layer name to an Expedition text layer. Only the two top layers are
    ''' recognised; every other name, including the bottom layers, returns None.
    ''' </summary>
    Private Function MapXCAMTextLayer(ByVal Layer As String) As ExpeditionLayerType

        Dim eLayer As ExpeditionLayerType = ExpeditionLayerType.None

        Select Case Layer

            Case "ASSEMBLY TOP"
                eLayer = ExpeditionLayerType.Assembly
            Case "SILKSCREEN TOP"
                eLayer = ExpeditionLayerType.Silkscreen_MNT_Side

        End Select

        MapXCAMTextLayer = eLayer
    End Function

    ''' <summary>
    ''' Returns Bottom only for the three listed bottom layers, compared case-insensitively. Any
    ''' other name, including copper or courtyard, falls back to Top.
    ''' </summary>
    Private Function DetermineSide(ByVal Layer As String) As ExpeditionSideType

        Dim eSide As ExpeditionSideType = ExpeditionSideType.Top

        Select Case Layer
            Case "ASSEMBLY TOP"
                eSide = ExpeditionSideType.Top
            Case "SILKSCREEN TOP"
                eSide = ExpeditionSideType.Top
            Case "PASTEMASK TOP"
                eSide = ExpeditionSideType.Top
            Case "ASSEMBLY BOTTOM"
                eSide = ExpeditionSideType.Bottom
            Case "SILKSCREEN BOTTOM"
                eSide = ExpeditionSideType.Bottom
            Case "PASTEMASK BOTTOM"
                eSide = ExpeditionSideType.Bottom
            Case Else
                eSide = ExpeditionSideType.Top
        End Select

        DetermineSide = eSide
    End Function

    ''' <summary>
    ''' Gathers every rectangle, square and poly artwork on the given layer into one custom pad
    ''' shape, with each one added as a path converted by ImportArtwork under the pad's rotation.
    ''' Line, circle and text artworks are not included here. The result is Nothing when nothing
    ''' matches the layer, and HandleArtworks relies on that to tell that the pin has no pad on that
    ''' layer.
    ''' </summary>
    Private Function StripArtworks(ByVal xArtworks As List(Of XCAMDLL.XCAMArtwork), ByVal Layer As String, ByVal xPin As XCAMDLL.XCAMPin, ByVal Rotation As Double) As ExpeditionPadCustom

        Dim ePad As ExpeditionPadCustom = Nothing
        Dim rArtwork As XCAMDLL.XCAMRectangleArtwork
        Dim sqArtwork As XCAMDLL.XCAMSquareArtwork
        Dim pArtwork As XCAMDLL.XCAMPolyArtwork

        If (xArtworks IsNot Nothing) Then
            For Each xArtwork As XCAMDLL.XCAMArtwork In xArtworks
                If (xArtwork.Type = XCAMArtworkType.Rectangle) Then
                    rArtwork = CType(xArtwork, XCAMRectangleArtwork)

                    If (rArtwork.Layer = Layer) Then

                        ' The pad is created lazily, so it stays Nothing until the first matching
                        ' artwork appears.
                        If (ePad Is Nothing) Then
                            ePad = New ExpeditionPadCustom(Format, ReadUnits, StoreUnits, ExtractUnits)
                        End If
                        ePad.Add(ImportArtwork(rArtwork, Rotation))
                    End If
                ElseIf (xArtwork.Type = XCAMArtworkType.Square) Then
                    sqArtwork = CType(xArtwork, XCAMSquareArtwork)

                    If (sqArtwork.Layer = Layer) Then

                        If (ePad Is Nothing) Then
                            ePad = New ExpeditionPadCustom(Format, ReadUnits, StoreUnits, ExtractUnits)
                        End If
                        ePad.Add(ImportArtwork(sqArtwork, Rotation))
                    End If
                ElseIf (xArtwork.Type = XCAMArtworkType.Poly) Then
                    pArtwork = CType(xArtwork, XCAMPolyArtwork)

                    If (pArtwork.Layer = Layer) Then

                        If (ePad Is Nothing) Then
                            ePad = New ExpeditionPadCustom(Format, ReadUnits, StoreUnits, ExtractUnits)
                        End If
                        ePad.Add(ImportArtwork(pArtwork, Rotation))
                    End If
                End If
            Next xArtwork

        End If

        StripArtworks = ePad
    End Function

    ''' <summary>
    ''' Linear search returning the first pad whose name matches case-insensitively, or Nothing when
    ''' the list is Nothing or has no match.
    ''' </summary>
    Private Function FindPad(ByVal ePads As List(Of ExpeditionPad), ByVal Name As String) As ExpeditionPad

        Dim ePad As ExpeditionPad = Nothing
        Dim li As Integer

        If Not (ePads Is Nothing) Then
            li = 0
            ' The loop stops as soon as a pad is found, so a later pad with the same name is never
            ' returned.
            While (ePad Is Nothing) And (li < ePads.Count)

                If ePads(li).Name = Name Then
                    ePad = ePads(li)
                End If

                li = li + 1
            End While
        End If

        FindPad = ePad
    End Function

    ''' <summary>
    ''' Builds a pad for one layer of a pin and registers it in the shared pad list, which is ByRef
    ''' so that a list created here reaches the caller. It returns Nothing (the function's default)
    ''' when the pin has no usable artwork on that layer, and callers treat that as "no pad on this
    ''' layer".
    ''' </summary>
    Private Function HandleArtworks(ByRef ePads As List(Of ExpeditionPad), ByVal xArtworks As List(Of XCAMDLL.XCAMArtwork), ByVal Layer As String, ByVal xPin As XCAMDLL.XCAMPin, ByVal Rotation As Double) As ExpeditionPad

        Dim ePadCustom As ExpeditionPadCustom = Nothing
        Dim tePad As ExpeditionPad = Nothing
        Dim ePad As ExpeditionPad = Nothing

        ePadCustom = StripArtworks(xArtworks, Layer, xPin, Rotation)
        If Not (ePadCustom Is Nothing) Then

            tePad = New ExpeditionPad(Format, ReadUnits, StoreUnits, ExtractUnits)
            tePad.PadShape = ePadCustom
            ' The name is produced by GenerateName after the custom shape is assigned, so the
            ' shape must be set first.
            tePad.GenerateName()

            ePad = FindPad(ePads, tePad.Name)
            If (ePad Is Nothing) Then

                If (ePads Is Nothing) Then
                    ePads = New List(Of ExpeditionPad)
                End If
                ePads.Add(tePad)
            Else

                ' tePad was constructed just above, so it is never the same object as a pad
                ' already in the list. A name clash therefore always renames the new pad to a free
                ' suffixed name such as "P-1" or "P-2".
                If Not (tePad Is ePad) Then
                    tePad.Name = GenerateSafePadName(ePads, tePad, tePad.Name)
                End If

                ' GenerateSafePadName only returns a name that is free in ePads, so this check
                ' normally passes and the renamed pad is appended as a separate entry.
                If (FindPad(ePads, tePad.Name) Is Nothing) Then
                    If (ePads Is Nothing) Then
                        ePads = New List(Of ExpeditionPad)
                    End If
                    ePads.Add(tePad)
                End If
            End If

            ' The caller receives the new pad object, under its final name, whether it was added
            ' directly or after renaming.
            HandleArtworks = tePad
        End If

    End Function

    ''' <summary>
    ''' Makes a pad name that does not clash with ePads by bumping a trailing "-number" suffix. For
    ''' example, "SMD-3" gives base "SMD" and number 3, and the first try is "SMD-4"; if "SMD-4" is
    ''' taken, "SMD-5" is tried next. A name without a suffix, such as "SMD", starts at "SMD-1".
    ''' </summary>
    Private Function GenerateSafePadName(ByVal ePads As List(Of ExpeditionPad), ByVal xPad As ExpeditionPad, ByVal Name As String) As String

        Dim retVal As String

        ' The first group is greedy, so "A-1-2" splits into base "A-1" and number 2. "A-" does not
        ' match, because at least one digit is required after the dash.
        Dim rgPadstack As New Regex("^(.*)-(\d+)$")
        Dim BaseName As String = Nothing
        Dim PadNumber As Integer
        Dim MatchGroup As Group
        Dim MatchCaptures As CaptureCollection
        Dim NumberCapture As Capture
        Dim BaseNameCapture As Capture

        BaseName = Name
        Dim m As Match = rgPadstack.Match(Name)
        If m.Success Then

            'Handles the Pad Number
            MatchGroup = m.Groups(2)
            MatchCaptures = MatchGroup.Captures
            NumberCapture = MatchCaptures(0)
            ' The digits are converted with CType, so a suffix too long for Integer raises an
            ' OverflowException here.
            PadNumber = CType(NumberCapture.ToString, Integer)

            'Handles the base padstack name
            MatchGroup = m.Groups(1)
            MatchCaptures = MatchGroup.Captures
            BaseNameCapture = MatchCaptures(0)
            BaseName = BaseNameCapture.ToString

        End If

        ' When the regex fails, PadNumber is still at its default of 0, so the first candidate
        ' suffix is 1.
        PadNumber += 1

        retVal = Nothing
        If Not BaseName Is Nothing Then

            Dim IsValidName As Boolean = False
            While Not IsValidName
                Dim TestName As String = BaseName & "-" & CType(PadNumber, String)

                Dim FoundPad As ExpeditionPad = FindPad(ePads, TestName)
                ' A name held by xPad itself counts as free, so re-running on a pad that is
                ' already registered can return its existing name.
                If (FoundPad Is Nothing) OrElse (FoundPad Is xPad) Then
                    retVal = TestName
                    IsValidName = True
                Else
                    PadNumber += 1
                End If
            End While
        End If

        GenerateSafePadName = retVal
    End Function

    ''' <summary>
    ''' Same suffix scheme as GenerateSafePadName but checked against the padstack list through
    ''' FindPadstack. For example, "PS12" becomes "PS12-1", and "PS12-1" becomes "PS12-2" unless
    ''' that name is taken.
    ''' </summary>
    Private Function GenerateSafeName(ByVal ePadstacks As List(Of ExpeditionPadstack), ByVal xPadstack As ExpeditionPadstack, ByVal Name As String) As String

        Dim retVal As String

        Dim rgPadstack As New Regex("^(.*)-(\d+)$")
        Dim BaseName As String = Nothing
        Dim PadNumber As Integer
        Dim MatchGroup As Group
        Dim MatchCaptures As CaptureCollection
        Dim NumberCapture As Capture
        Dim BaseNameCapture As Capture

        BaseName = Name
        Dim m As Match = rgPadstack.Match(Name)
        If m.Success Then

            'Handles the Pad Number
            MatchGroup = m.Groups(2)
            MatchCaptures = MatchGroup.Captures
            NumberCapture = MatchCaptures(0)
            PadNumber = CType(NumberCapture.ToString, Integer)

            'Handles the base padstack name
            MatchGroup = m.Groups(1)
            MatchCaptures = MatchGroup.Captures
            BaseNameCapture = MatchCaptures(0)
            BaseName = BaseNameCapture.ToString

        End If

        PadNumber += 1

        retVal = Nothing
        If Not BaseName Is Nothing Then

            Dim IsValidName As Boolean = False
            While Not IsValidName
                Dim TestName As String = BaseName & "-" & CType(PadNumber, String)

                Dim FoundPadstack As ExpeditionPadstack = FindPadstack(ePadstacks, TestName)
                If (FoundPadstack Is Nothing) OrElse (FoundPadstack Is xPadstack) Then
                    retVal = TestName
                    IsValidName = True
                Else
                    PadNumber += 1
                End If
            End While
        End If

        GenerateSafeName = retVal
    End Function

    ''' <summary>
    ''' Uses the rotation of the padstack's pad on the named layer when that pad exists. Otherwise
    ''' it falls back to the padstack-wide DetermineRotation, and it returns 0 when the pin or its
    ''' padstack is Nothing. ImportArtwork then undoes this angle so that pad geometry is stored
    ''' relative to the pad's own orientation.
    ''' </summary>
    Private Function DeterminePadRotation(ByVal xPin As XCAMPin, ByVal Layer As String) As Double

        Dim Rotation As Double = 0.0

        If Not (xPin Is Nothing) Then
            If Not (xPin.Padstack Is Nothing) Then

                Dim xPad As XCAMPad = xPin.Padstack.FindPad(Layer)
                If Not (xPad Is Nothing) Then
                    Rotation = xPad.Rotation
                Else
                    Rotation = xPin.Padstack.DetermineRotation()
                End If
            End If
        End If

        DeterminePadRotation = Rotation
    End Function

    ''' <summary>
    ''' For each eligible pin, builds its drill hole, updates the padstack named by the pin's
    ''' Username, and when needed clones that padstack into a pin-specific one with pads taken from
    ''' the pin's own artworks. It then creates the ExpeditionPin or ExpeditionFiducial child. The
    ''' three lists are ByRef because new holes, pads and padstacks must reach the caller, and a
    ''' list that was Nothing may be created here.
    ''' </summary>
    Public Sub ImportPins(ByVal xPins As XCAMDLL.XCAMPins, ByRef ePadstacks As List(Of ExpeditionPadstack), ByRef ePads As List(Of ExpeditionPad), ByRef eHoles As List(Of ExpeditionHole))

        Dim xMHole As XCAMHole
        Dim eMHole As ExpeditionHole = Nothing
        Dim ePadstack As ExpeditionPadstack

        Dim MPin As ExpeditionPin
        Dim MVirtualPin As ExpeditionFiducial

        Dim eHRound As ExpeditionHoleRound
        Dim xCircle As XCAMCircle
        Dim eHSlot As ExpeditionHoleSlot
        Dim xSquare As XCAMSquare
        Dim xRectangle As XCAMRectangle

        If Not (xPins Is Nothing) Then
            If Not (xPins.Pins Is Nothing) Then

                For Each xMPin As XCAMPin In xPins.Pins

                    ' Skips pins with no padstack, with pin type None, with no Username, or with
                    ' Username or IPCName "c0" (compared case-insensitively). Skipped pins add
                    ' nothing to the cell or to the shared lists.
                    If Not (xMPin.Padstack Is Nothing) AndAlso (xMPin.Padstack.PinType <> XCAMPinType.None) AndAlso _
                            Not (xMPin.Padstack.Username Is Nothing) AndAlso _
                            Not (xMPin.Padstack.Username = "c0") AndAlso _
                            Not (xMPin.Padstack.IPCName = "c0") Then

                        'Create Holes as needed

                        If Not (xMPin.Artworks Is Nothing) Then
                            ' Only the first hole of a pin is used. eMHole and ePadstack are reset
                            ' for every pin so that values from the previous pin cannot leak into
                            ' this one.
                            xMHole = xMPin.FindFirstHole()
                            ePadstack = Nothing
                            eMHole = Nothing
                            If Not (xMHole Is Nothing) AndAlso Not (xMHole.Primitive Is Nothing) Then

                                'Hole Information
                                eMHole = New ExpeditionHole(Format, ReadUnits, StoreUnits, ExtractUnits)
                                eMHole.Plated = xMHole.Plated
                                ' Plated holes get symmetric tolerances of 0.08 and unplated holes
                                ' get 0.05, in whatever units the hole object uses.
                                If eMHole.Plated Then
                                    eMHole.NegativeTolerance = 0.08
                                    eMHole.PositiveTolerance = 0.08
                                Else
                                    eMHole.NegativeTolerance = 0.05
                                    eMHole.PositiveTolerance = 0.05
                                End If
                                eMHole.Drilled = True

                                eMHole.UserGeneratedName = True

                                'Determine Hole Form

                                Select Case xMHole.Primitive.Type
                                    ' A circle becomes a round hole with the same diameter. A
                                    ' square becomes a slot whose width and height are both the
                                    ' side length, and a rectangle becomes a slot with width from
                                    ' Width and height from Length. Any other primitive type
                                    ' leaves Shape unset before the name is generated.
                                    Case XCAMPrimitiveType.Circle
                                        xCircle = CType(xMHole.Primitive, XCAMCircle)
                                        eHRound = New ExpeditionHoleRound(Format, ReadUnits, StoreUnits, ExtractUnits)
                                        eHRound.Diameter = xCircle.Diameter
                                        eMHole.Shape = eHRound
                                    Case XCAMPrimitiveType.Square
                                        xSquare = CType(xMHole.Primitive, XCAMSquare)
                                        eHSlot = New ExpeditionHoleSlot(Format, ReadUnits, StoreUnits, ExtractUnits)
                                        eHSlot.Width = xSquare.Size
                                        eHSlot.Height = xSquare.Size
                                        eMHole.Shape = eHSlot
                                    Case XCAMPrimitiveType.Rectangle
                                        xRectangle = CType(xMHole.Primitive, XCAMRectangle)
                                        eHSlot = New ExpeditionHoleSlot(Format, ReadUnits, StoreUnits, ExtractUnits)
                                        eHSlot.Width = xRectangle.Width
                                        eHSlot.Height = xRectangle.Length
                                        eMHole.Shape = eHSlot
                                End Select

                                eMHole.GenerateName()
                                ' Holes are deduplicated by generated name. If a hole with this
                                ' name is already listed, the new object is not added, but the
                                ' padstacks below still reference this new object, not the listed
                                ' one.
                                If (FindHole(eHoles, eMHole.Name) Is Nothing) Then

                                    If (eHoles Is Nothing) Then
                                        eHoles = New List(Of ExpeditionHole)
                                    End If
                                    eHoles.Add(eMHole)
                                End If

                                'Raid the Padstack
                                ePadstack = FindPadstack(ePadstacks, xMPin.Padstack.Username)
                                ' This changes the shared padstack found by Username, so every pin
                                ' using that padstack name sees the hole and offset of the pin
                                ' processed last.
                                If Not (ePadstack Is Nothing) Then
                                    If Not (ePadstack.Technology Is Nothing) Then
                                        ePadstack.Technology.Hole = eMHole

                                        'Processing the hole
                                        ePadstack.Technology.HoleOffset = New ExpeditionCoord(Format, ReadUnits, StoreUnits, ExtractUnits)
                                        ePadstack.Technology.HoleOffset.X = xMHole.X
                                        ePadstack.Technology.HoleOffset.Y = xMHole.Y
                                    End If
                                End If
                            End If

                            ' Comparison binds tighter than Not, so this reads (Artworks.Count <>
                            ' 1) Or (no hole). A pin whose only artwork is its hole keeps the
                            ' shared padstack, while a pin with pad artwork, or with no hole, gets
                            ' its own copy.
                            If Not xMPin.Artworks.Count = 1 Or eMHole Is Nothing Then

                                If (ePadstack Is Nothing) Then
                                    ePadstack = FindPadstack(ePadstacks, xMPin.Padstack.Username)
                                End If

                                ' The padstack named by Username must already be in ePadstacks
                                ' with a non-null Technology. Without that, the Clone call here or
                                ' the pad assignments below fail on Nothing.
                                Dim nePadstack As ExpeditionPadstack = ePadstack.Clone

                                Dim nePad As ExpeditionPad = Nothing
                                Dim TopBottom As ExpeditionPad = Nothing
                                Dim pRotation As Double = 0.0

                                'Import Top Pad

                                pRotation = DeterminePadRotation(xMPin, "TOP")

                                ' Each layer follows the same order: take the rotation for that
                                ' layer, build and register the pad, then attach it only when one
                                ' was produced, so a layer with no artwork keeps whatever the
                                ' cloned padstack already had.
                                nePad = HandleArtworks(ePads, xMPin.Artworks, "TOP", xMPin, pRotation)
                                If Not (nePad Is Nothing) Then
                                    nePadstack.Technology.TopPad = nePad
                                End If

                                'Bottom Pad

                                pRotation = DeterminePadRotation(xMPin, "BOTTOM")


                                ' When the pin has no BOTTOM artwork but did get a TOP pad, the
                                ' bottom side reuses the very same top pad object, which gives
                                ' single-sided artwork a matching pad on both sides.
                                TopBottom = HandleArtworks(ePads, xMPin.Artworks, "BOTTOM", xMPin, pRotation)
                                If Not (TopBottom Is Nothing) Then
                                    nePadstack.Technology.BottomPad = TopBottom
                                Else
                                    If Not (nePad Is Nothing) Then
                                        nePadstack.Technology.BottomPad = nePadstack.Technology.TopPad
                                    End If
                                End If


                                'Solderpaste Top


                                pRotation = DeterminePadRotation(xMPin, "PASTEMASK TOP")


                                ' nePad is reused here and now holds the paste-top result, which
                                ' the bottom-paste fallback below checks.
                                nePad = HandleArtworks(ePads, xMPin.Artworks, "PASTEMASK TOP", xMPin, pRotation)
                                If Not (nePad Is Nothing) Then
                                    nePadstack.Technology.TopSolderpastePad = nePad
                                End If



                                pRotation = DeterminePadRotation(xMPin, "PASTEMASK BOTTOM")

                                'Solder Paste Bottom
                                TopBottom = HandleArtworks(ePads, xMPin.Artworks, "PASTEMASK BOTTOM", xMPin, pRotation)
                                ' The fallback copies the top paste pad only when a top paste pad
                                ' was just built. When neither side has paste artwork, both fields
                                ' keep their cloned values.
                                If Not (TopBottom Is Nothing) Then
                                    nePadstack.Technology.BottomSolderpastePad = TopBottom
                                Else
                                    If Not (nePad Is Nothing) Then
                                        nePadstack.Technology.BottomSolderpastePad = nePadstack.Technology.TopSolderpastePad
                                    End If
                                End If

                                'Soldermask Top


                                pRotation = DeterminePadRotation(xMPin, "SOLDERMASK TOP")


                                ' Soldermask follows the same top-then-bottom pattern, and the
                                ' bottom side again falls back to the top pad just built.
                                nePad = HandleArtworks(ePads, xMPin.Artworks, "SOLDERMASK TOP", xMPin, pRotation)
                                If Not (nePad Is Nothing) Then
                                    nePadstack.Technology.TopSoldermaskPad = nePad
                                End If


                                pRotation = DeterminePadRotation(xMPin, "SOLDERMASK BOTTOM")

                                'Soldermask Bottom
                                TopBottom = HandleArtworks(ePads, xMPin.Artworks, "SOLDERMASK BOTTOM", xMPin, pRotation)
                                If Not (TopBottom Is Nothing) Then
                                    nePadstack.Technology.BottomSoldermaskPad = TopBottom
                                Else
                                    If Not (nePad Is Nothing) Then
                                        nePadstack.Technology.BottomSoldermaskPad = nePadstack.Technology.TopSoldermaskPad
                                    End If
                                End If

                                'Add in the Hole
                                If Not (eMHole Is Nothing) AndAlso Not (nePadstack Is Nothing) AndAlso Not (nePadstack.Technology Is Nothing) Then
                                    ' The hole and its offset are also set on the clone, so the
                                    ' per-pin padstack carries this pin's hole. xMHole is non-null
                                    ' whenever eMHole is, because both are set together above.
                                    nePadstack.Technology.Hole = eMHole

                                    'Processing the hole
                                    nePadstack.Technology.HoleOffset = New ExpeditionCoord(Format, ReadUnits, StoreUnits, ExtractUnits)
                                    nePadstack.Technology.HoleOffset.X = xMHole.X
                                    nePadstack.Technology.HoleOffset.Y = xMHole.Y

                                End If


                                If Not (nePadstack Is ePadstack) Then

                                    ' The new name is derived from the original padstack's name,
                                    ' so "SQ60" gives "SQ60-1", and further pins that need their
                                    ' own copy get "SQ60-2", "SQ60-3" and so on.
                                    nePadstack.Name = GenerateSafeName(ePadstacks, nePadstack, ePadstack.Name)

                                    ' The pin is pointed at its new padstack before MPin.Import
                                    ' runs below; that import looks padstacks up by this name, so
                                    ' swapping the order would tie the pin to the shared padstack
                                    ' instead.
                                    xMPin.Padstack.Username = nePadstack.Name

                                    ' Because GenerateSafeName returned a name that is free in
                                    ' ePadstacks, the clone is normally appended here.
                                    If (FindPadstack(ePadstacks, xMPin.Padstack.Username) Is Nothing) Then

                                        If (ePadstacks Is Nothing) Then
                                            ePadstacks = New List(Of ExpeditionPadstack)
                                        End If

                                        ePadstacks.Add(nePadstack)
                                    End If
                                End If

                            End If

                        End If

                        ' Electrical pins become ExpeditionPin children and fiducials become
                        ' ExpeditionFiducial children. Any other pin type passes the filter and
                        ' may still add holes, pads or padstacks, but it produces no child in the
                        ' cell.
                        If (xMPin.Padstack.PinType = XCAMPinType.Electrical) Or (xMPin.Padstack.PinType = XCAMPinType.Electrical) Then

                            'Pins
                            MPin = New ExpeditionPin(Format, ReadUnits, StoreUnits, ExtractUnits)

                            MPin.Import(xMPin, ePadstacks)

                            Add(MPin)
                        ElseIf xMPin.Padstack.PinType = XCAMPinType.Fiducial Then
                            MVirtualPin = New ExpeditionFiducial(Format, ReadUnits, StoreUnits, ExtractUnits)
                            MVirtualPin.Import(xMPin, ePadstacks)
                            Add(MVirtualPin)
                        End If
                    End If
                Next xMPin
            End If
        End If

    End Sub

    ''' <summary>
    ''' Converts one line, rectangle, square or poly artwork into an Expedition path. Copper,
    ''' courtyard, documentation, paste and mask layers give a closed shape (a width-carrying path
    ''' for lines), while assembly and silkscreen layers give an outline path with the artwork's
    ''' line width. Other layers and other artwork types return Nothing. Rotation is the pad's
    ''' angle, or 0 for cell outlines.
    ''' </summary>
    Private Function ImportArtwork(ByVal xArtwork As XCAMArtwork, ByVal Rotation As Double) As ExpeditionPath

        Dim ePath As ExpeditionPath = Nothing
        Dim eLineP As ExpeditionPolyArcPath
        Dim eRectS As ExpeditionPolyArcShape
        Dim eRectP As ExpeditionPolyArcPath
        Dim eSquareS As ExpeditionPolyArcShape
        Dim eSquareP As ExpeditionPolyArcPath
        Dim ePolyP As ExpeditionPolyArcPath
        Dim ePolyS As ExpeditionPolyArcShape
        Dim vGen As XCAMVertexGenerator
        Dim Point As Geometry.Point
        Dim xLineP As XCAMLine
        Dim xRect As XCAMRectangle
        Dim xSquare As XCAMSquare
        Dim xPoly As XCAMPoly

        If (xArtwork.Type = XCAMArtworkType.Line) Then
            Dim xLineA As XCAMLineArtwork = CType(xArtwork, XCAMLineArtwork)
            xLineP = CType(xLineA.Primitive, XCAMLine)

            ' The artwork origin is rotated by the negative pad angle so that the point is
            ' expressed in the pad's frame. With Rotation 0 the point is unchanged.
            Point = New Geometry.Point(xLineA.X, xLineA.Y)
            Point.Rotate(-Rotation)

            vGen = New XCAMVertexGenerator
            ' The line's end point and angle pass through as given; only the start point is
            ' rotated by the pad angle.
            Dim xVerts As List(Of XCAMVertex) = vGen.GenerateVertexes_Line(New XCAMDLL.XCAMPoint(Point.X, Point.Y), New XCAMDLL.XCAMPoint(xLineP.EndPointX, xLineP.EndPointY), xLineA.Rotation)

            ' Lines on both layer groups become an ExpeditionPolyArcPath with the artwork's line
            ' width; the groups differ only in which variable holds the path.
            If (xLineA.Layer = "TOP") Or (xLineA.Layer = "BOTTOM") Or (xLineA.Layer = "COURTYARD") Or (xLineA.Layer = "DOCUMENTATION") Or (xLineA.Layer = "PASTEMASK TOP") Or (xLineA.Layer = "PASTEMASK BOTTOM") Or (xLineA.Layer = "SOLDERMASK TOP") Or (xLineA.Layer = "SOLDERMASK BOTTOM") Then
                eLineP = New ExpeditionPolyArcPath(Format, ReadUnits, StoreUnits, ExtractUnits)
                eLineP.Width = xLineA.LineWidth
                GenerateVertexes(xVerts, eLineP.Coords, eLineP.Format, eLineP.ReadUnits, eLineP.StoreUnits, eLineP.ExtractUnits)
                ePath = eLineP

            ElseIf (xLineA.Layer = "ASSEMBLY TOP") Or (xLineA.Layer = "ASSEMBLY BOTTOM") Or (xLineA.Layer = "SILKSCREEN TOP") Or (xLineA.Layer = "SILKSCREEN BOTTOM") Then

                eRectP = New ExpeditionPolyArcPath(Format, ReadUnits, StoreUnits, ExtractUnits)
                eRectP.Width = xLineA.LineWidth
                GenerateVertexes(xVerts, eRectP.Coords, eRectP.Format, eRectP.ReadUnits, eRectP.StoreUnits, eRectP.ExtractUnits)
                ePath = eRectP
            End If

        ElseIf xArtwork.Type = XCAMArtworkType.Rectangle Then
            Dim xRectA As XCAMRectangleArtwork = CType(xArtwork, XCAMRectangleArtwork)
            xRect = CType(xRectA.Primitive, XCAMRectangle)

            Point = New Geometry.Point(xRectA.X, xRectA.Y)
            Point.Rotate(-Rotation)

            vGen = New XCAMVertexGenerator
            ' The shape's own rotation is reduced by the pad rotation. For example, a rectangle at
            ' 90 degrees on a pad rotated 90 degrees is generated at 0, so it lines up with the
            ' pad's frame.
            Dim xVerts As List(Of XCAMVertex) = vGen.GenerateVertexes_4SidedShape(New XCAMDLL.XCAMPoint(Point.X, Point.Y), xRectA.Rotation - Rotation, xRect.Length, xRect.Width, xRect.CornerStyle, xRect.CornerLength, xRect.CornerSwitch)

            If (xRectA.Layer = "TOP") Or (xRectA.Layer = "BOTTOM") Or (xRectA.Layer = "COURTYARD") Or (xRectA.Layer = "DOCUMENTATION") Or (xRectA.Layer = "PASTEMASK TOP") Or (xRectA.Layer = "PASTEMASK BOTTOM") Or (xRectA.Layer = "SOLDERMASK TOP") Or (xRectA.Layer = "SOLDERMASK BOTTOM") Then
                eRectS = New ExpeditionPolyArcShape(Format, ReadUnits, StoreUnits, ExtractUnits)
                ' Shapes default to NotFilled and become Filled only when the artwork is flagged
                ' filled.
                eRectS.ShapeOptions = ExpeditionShapeOptionsType.NotFilled
                If xRectA.Filled Then eRectS.ShapeOptions = ExpeditionShapeOptionsType.Filled
                GenerateVertexes(xVerts, eRectS.Coords, eRectS.Format, eRectS.ReadUnits, eRectS.StoreUnits, eRectS.ExtractUnits)
                ePath = eRectS
            ElseIf (xRectA.Layer = "ASSEMBLY TOP") Or (xRectA.Layer = "ASSEMBLY BOTTOM") Or (xRectA.Layer = "SILKSCREEN TOP") Or (xRectA.Layer = "SILKSCREEN BOTTOM") Then
                ' Assembly and silkscreen rectangles are written as a stroked path, so the Filled
                ' flag has no effect for them.
                eRectP = New ExpeditionPolyArcPath(Format, ReadUnits, StoreUnits, ExtractUnits)
                eRectP.Width = xRectA.LineWidth
                GenerateVertexes(xVerts, eRectP.Coords, eRectP.Format, eRectP.ReadUnits, eRectP.StoreUnits, eRectP.ExtractUnits)
                ePath = eRectP
            End If

        ElseIf (xArtwork.Type = XCAMArtworkType.Square) Then

            Dim xSquareA As XCAMSquareArtwork = CType(xArtwork, XCAMSquareArtwork)
            xSquare = CType(xSquareA.Primitive, XCAMSquare)

            Point = New Geometry.Point(xSquareA.X, xSquareA.Y)
            Point.Rotate(-Rotation)

            vGen = New XCAMVertexGenerator
            ' Squares reuse the four-sided generator with Size as both length and width.
            Dim xVerts As List(Of XCAMVertex) = vGen.GenerateVertexes_4SidedShape(New XCAMDLL.XCAMPoint(Point.X, Point.Y), xSquareA.Rotation - Rotation, xSquare.Size, xSquare.Size, xSquare.CornerStyle, xSquare.CornerLength, xSquare.CornerSwitch)

            If (xSquareA.Layer = "TOP") Or (xSquareA.Layer = "BOTTOM") Or (xSquareA.Layer = "COURTYARD") Or (xSquareA.Layer = "DOCUMENTATION") Or (xSquareA.Layer = "PASTEMASK TOP") Or (xSquareA.Layer = "PASTEMASK BOTTOM") Or (xSquareA.Layer = "SOLDERMASK TOP") Or (xSquareA.Layer = "SOLDERMASK BOTTOM") Then
                eSquareS = New ExpeditionPolyArcShape(Format, ReadUnits, StoreUnits, ExtractUnits)
                eSquareS.ShapeOptions = ExpeditionShapeOptionsType.NotFilled
                If xSquareA.Filled Then eSquareS.ShapeOptions = ExpeditionShapeOptionsType.Filled
                GenerateVertexes(xVerts, eSquareS.Coords, eSquareS.Format, eSquareS.ReadUnits, eSquareS.StoreUnits, eSquareS.ExtractUnits)
                ePath = eSquareS
            ElseIf (xSquareA.Layer = "ASSEMBLY TOP") Or (xSquareA.Layer = "ASSEMBLY BOTTOM") Or (xSquareA.Layer = "SILKSCREEN TOP") Or (xSquareA.Layer = "SILKSCREEN BOTTOM") Then
                eSquareP = New ExpeditionPolyArcPath(Format, ReadUnits, StoreUnits, ExtractUnits)
                eSquareP.Width = xSquareA.LineWidth
                GenerateVertexes(xVerts, eSquareP.Coords, eSquareP.Format, eSquareP.ReadUnits, eSquareP.StoreUnits, eSquareP.ExtractUnits)
                ePath = eSquareP
            End If


        ElseIf xArtwork.Type = XCAMArtworkType.Poly Then
            Dim xPolyA As XCAMPolyArtwork = CType(xArtwork, XCAMPolyArtwork)
            xPoly = CType(xPolyA.Primitive, XCAMPoly)

            Point = New Geometry.Point(xPolyA.X, xPolyA.Y)
            Point.Rotate(-Rotation)

            vGen = New XCAMVertexGenerator
            ' For polys, the line width and fill flag also go into vertex generation, as well as
            ' into the shape or path chosen below.
            Dim xVerts As List(Of XCAMVertex) = vGen.GenerateVertexes_Poly(New XCAMDLL.XCAMPoint(Point.X, Point.Y), xPolyA.Rotation - Rotation, xPoly, xPolyA.LineWidth, xPolyA.Filled)

            If (xPolyA.Layer = "TOP") Or (xPolyA.Layer = "BOTTOM") Or (xPolyA.Layer = "COURTYARD") Or (xPolyA.Layer = "DOCUMENTATION") Or (xPolyA.Layer = "PASTEMASK TOP") Or (xPolyA.Layer = "PASTEMASK BOTTOM") Or (xPolyA.Layer = "SOLDERMASK TOP") Or (xPolyA.Layer = "SOLDERMASK BOTTOM") Then

                ePolyS = New ExpeditionPolyArcShape(Format, ReadUnits, StoreUnits, ExtractUnits)
                ePolyS.ShapeOptions = ExpeditionShapeOptionsType.NotFilled
                If xPolyA.Filled Then ePolyS.ShapeOptions = ExpeditionShapeOptionsType.Filled
                GenerateVertexes(xVerts, ePolyS.Coords, ePolyS.Format, ePolyS.ReadUnits, ePolyS.StoreUnits, ePolyS.ExtractUnits)
                ePath = ePolyS

            ElseIf (xPolyA.Layer = "ASSEMBLY TOP") Or (xPolyA.Layer = "ASSEMBLY BOTTOM") Or (xPolyA.Layer = "SILKSCREEN TOP") Or (xPolyA.Layer = "SILKSCREEN BOTTOM") Then
                ePolyP = New ExpeditionPolyArcPath(Format, ReadUnits, StoreUnits, ExtractUnits)
                ePolyP.Width = xPolyA.LineWidth
                GenerateVertexes(xVerts, ePolyP.Coords, ePolyP.Format, ePolyP.ReadUnits, ePolyP.StoreUnits, ePolyP.ExtractUnits)
                ePath = ePolyP
            End If

        End If

        ImportArtwork = ePath
    End Function

    ''' <summary>
    ''' Turns the pattern's non-pin artwork into cell texts and outlines. Texts are placed as given.
    ''' Circles give silkscreen or assembly circle outlines. Lines, rectangles, squares and polys
    ''' become placement, assembly or silkscreen outlines depending on their layer. Height is the
    ''' package height used for documentation outlines. Artwork on any other layer is ignored here.
    ''' </summary>
    Public Sub ImportArtworks(ByVal xArtworks As XCAMArtworks, ByVal Height As Double)

        Dim eDisplayAttributes As ExpeditionDisplayAttributes
        Dim eAText As ExpeditionText
        Dim eMPOut As ExpeditionPlacementOutline
        Dim eMAP As ExpeditionCirclePath
        Dim eMAO As ExpeditionAssemblyOutline
        Dim eMSP As ExpeditionCirclePath
        Dim eMSO As ExpeditionSilkscreenOutline

        If Not (xArtworks Is Nothing) Then
            If Not (xArtworks.Artworks Is Nothing) Then
                For Each xArtwork As XCAMArtwork In xArtworks.Artworks
                    If xArtwork.Type = XCAMArtworkType.Text Then
                        Dim xTextA As XCAMTextArtwork = CType(xArtwork, XCAMTextArtwork)
                        Dim xText As XCAMText = CType(xArtwork.Primitive, XCAMText)

                        eDisplayAttributes = New ExpeditionDisplayAttributes(Format, ReadUnits, StoreUnits, ExtractUnits)
                        eDisplayAttributes.XY = New ExpeditionCoord(Format, ReadUnits, StoreUnits, ExtractUnits)
                        eDisplayAttributes.XY.X = xTextA.X
                        eDisplayAttributes.XY.Y = xTextA.Y

                        'Justifcation locked to center
                        eDisplayAttributes.HorzJust = ExpeditionJustificationType.Center
                        ' Both justifications are fixed to Center, whatever justification the
                        ' source text carried.
                        eDisplayAttributes.VertJust = ExpeditionJustificationType.Center

                        eDisplayAttributes.Height = xTextA.Height

                        ' Character width is derived from height: a height of 50 gives a width of
                        ' 32.5. The source width is used as the stroke width instead.
                        eDisplayAttributes.Width = xTextA.Height * 0.65

                        eDisplayAttributes.StrokeWidth = xTextA.Width
                        eDisplayAttributes.Rotation = xTextA.Rotation
                        'Set font information
                        eDisplayAttributes.Font = "VeriBest Gerber 0"

                        eAText = New ExpeditionText(Format, ReadUnits, StoreUnits, ExtractUnits)

                        'Generate Name and Type: If Ref Des on LAYER, If Part Number on LAYER, If Value on LAYER
                        If (xText.Source = XCAMTextSource.RefDes) Then
                            ' Reference designators get a fixed name and their layer mapped from
                            ' the source. A source layer outside the two recognised top layers
                            ' maps to None.
                            eAText.Name = "Ref Des"
                            eAText.TextType = ExpeditionTextType.RefDes

                            eDisplayAttributes.TextLayer = MapXCAMTextLayer(xTextA.Layer)
                        ElseIf (xText.Source = XCAMTextSource.PartType) Then
                            eAText.Name = ""
                            eAText.TextType = ExpeditionTextType.PartNumber

                            ' Part-number text is always placed on the Assembly layer, whatever
                            ' its source layer.
                            eDisplayAttributes.TextLayer = ExpeditionLayerType.Assembly
                        Else
                            ' Any other text is named by its own value.
                            eAText.Name = xText.Value
                            eDisplayAttributes.TextLayer = MapXCAMTextLayer(xTextA.Layer)
                        End If

                        'Show these fields

                        eAText.DisplayAttributes = eDisplayAttributes
                        ' Texts with an empty name are not added. Under VB string comparison a
                        ' Nothing value also equals "", so a valueless text is dropped too.
                        If Not (eAText.Name = "") Then
                            Add(eAText)
                        End If


                    ElseIf xArtwork.Type = XCAMArtworkType.Circle Then

                        Dim xCircleA As XCAMCircleArtwork = CType(xArtwork, XCAMCircleArtwork)
                        Dim xCircle As XCAMCircle = CType(xArtwork.Primitive, XCAMCircle)

                        Dim eSOutline As ExpeditionSilkscreenOutline

                        ' Only circles on the top silkscreen and top assembly layers become
                        ' outlines; circles on other layers are ignored.
                        If (xCircleA.Layer = "SILKSCREEN TOP") Then
                            eSOutline = New ExpeditionSilkscreenOutline(Format, ReadUnits, StoreUnits, ExtractUnits)
                            eSOutline.Side = DetermineSide(xCircleA.Layer)
                            eMSP = New ExpeditionCirclePath(Format, ReadUnits, StoreUnits, ExtractUnits)
                            eMSP.Width = xCircleA.LineWidth
                            ' The center coordinate is built with the Expedition format and mils
                            ' for all three unit slots, not the cell's Format and unit fields.
                            eMSP.XY = New Coord(xCircleA.X, xCircleA.Y, PrilaRo.PCBFormat.Expedition, PrilaRo.Units.Mils, PrilaRo.Units.Mils, PrilaRo.Units.Mils)
                            ' Radius is half the diameter: a diameter of 40 gives a radius of 20.
                            ' Start and sweep angles are copied unchanged.
                            eMSP.Radius = xCircle.Diameter / 2.0
                            eMSP.StartAngle = xCircle.StartAngle
                            eMSP.SweepAngle = xCircle.SweepAngle
                            eSOutline.Path = eMSP
                            Add(CType(eSOutline, ExpeditionOutline))
                        ElseIf (xCircleA.Layer = "ASSEMBLY TOP") Then
                            eMAO = New ExpeditionAssemblyOutline(Format, ReadUnits, StoreUnits, ExtractUnits)
                            eMAP = New ExpeditionCirclePath(Format, ReadUnits, StoreUnits, ExtractUnits)
                            eMAP.Width = xCircleA.LineWidth
                            eMAP.XY = New Coord(xCircleA.X, xCircleA.Y, PrilaRo.PCBFormat.Expedition, PrilaRo.Units.Mils, PrilaRo.Units.Mils, PrilaRo.Units.Mils)
                            eMAP.Radius = xCircle.Diameter / 2.0
                            eMAP.StartAngle = xCircle.StartAngle
                            eMAP.SweepAngle = xCircle.SweepAngle
                            eMAO.Path = eMAP
                            Add(CType(eMAO, ExpeditionOutline))
                        End If


                    ElseIf xArtwork.Type = XCAMArtworkType.Line Then
                        'Check the line artwork
                        Dim xLineA As XCAMLineArtwork = CType(xArtwork, XCAMLineArtwork)
                        Dim xLine As XCAMLine = CType(xArtwork.Primitive, XCAMLine)

                        ' COURTYARD and DOCUMENTATION lines become placement outlines with height
                        ' 0 for courtyard and the package height for documentation. Assembly-top
                        ' and silkscreen-top lines become outlines of those kinds. Each path is
                        ' built with rotation 0, so coordinates stay in the cell frame.
                        If (xLineA.Layer = "COURTYARD") Or (xLineA.Layer = "DOCUMENTATION") Then

                            eMPOut = New ExpeditionPlacementOutline(Format, ReadUnits, StoreUnits, ExtractUnits)
                            ' If xline is courtyard then height is zero, else it is the package height
                            If xLineA.Layer = "COURTYARD" Then
                                eMPOut.Height = 0
                            Else
                                eMPOut.Height = Height
                            End If
                            ' Underside space is always 0 for these outlines.
                            eMPOut.UndersideSpace = 0 'Not handling underside space yet.

                            'Create Polygon Path

                            eMPOut.Path = ImportArtwork(xLineA, 0)
                            Add(CType(eMPOut, ExpeditionOutline))

                        ElseIf (xLineA.Layer = "ASSEMBLY TOP") Then

                            eMAO = New ExpeditionAssemblyOutline(Format, ReadUnits, StoreUnits, ExtractUnits)

                            eMAO.Path = ImportArtwork(xLineA, 0)
                            Add(CType(eMAO, ExpeditionOutline))

                        ElseIf (xLineA.Layer = "SILKSCREEN TOP") Then
                            eMSO = New ExpeditionSilkscreenOutline(Format, ReadUnits, StoreUnits, ExtractUnits)
                            eMSO.Side = ExpeditionSideType.Top

                            eMSO.Path = ImportArtwork(xLineA, 0)
                            Add(CType(eMSO, ExpeditionOutline))
                        End If

                    ElseIf xArtwork.Type = XCAMArtworkType.Rectangle Then
                        ' Rectangles follow the same layer rules as lines; whether the path comes
                        ' out filled or stroked depends on ImportArtwork's layer groups.
                        Dim xRectangleA As XCAMRectangleArtwork = CType(xArtwork, XCAMRectangleArtwork)
                        Dim xRectangle As XCAMRectangle = CType(xArtwork.Primitive, XCAMRectangle)

                        If (xRectangleA.Layer = "COURTYARD") Or _
                            (xRectangleA.Layer = "DOCUMENTATION") Then
                            eMPOut = New ExpeditionPlacementOutline(Format, ReadUnits, StoreUnits, ExtractUnits)
                            If xRectangleA.Layer = "COURTYARD" Then
                                eMPOut.Height = 0
                            Else
                                eMPOut.Height = Height
                            End If

                            eMPOut.UndersideSpace = 0 'Not handling underside space yet.

                            eMPOut.Path = ImportArtwork(xRectangleA, 0)
                            Add(CType(eMPOut, ExpeditionOutline))
                        ElseIf (xRectangleA.Layer = "ASSEMBLY TOP") Then
                            eMAO = New ExpeditionAssemblyOutline(Format, ReadUnits, StoreUnits, ExtractUnits)

                            eMAO.Path = ImportArtwork(xRectangleA, 0)
                            Add(CType(eMAO, ExpeditionOutline))
                        ElseIf (xRectangleA.Layer = "SILKSCREEN TOP") Then
                            eMSO = New ExpeditionSilkscreenOutline(Format, ReadUnits, StoreUnits, ExtractUnits)
                            eMSO.Side = ExpeditionSideType.Top

                            eMSO.Path = ImportArtwork(xRectangleA, 0)
                            Add(CType(eMSO, ExpeditionOutline))
                        End If


                    ElseIf xArtwork.Type = XCAMArtworkType.Square Then
                        ' Squares follow the same layer rules as lines and rectangles.
                        Dim xSquareA As XCAMSquareArtwork = CType(xArtwork, XCAMSquareArtwork)
                        Dim xSquare As XCAMSquare = CType(xArtwork.Primitive, XCAMSquare)

                        If (xSquareA.Layer = "COURTYARD") Or (xSquareA.Layer = "DOCUMENTATION") Then


                            eMPOut = New ExpeditionPlacementOutline(Format, ReadUnits, StoreUnits, ExtractUnits)
                            If xSquareA.Layer = "COURTYARD" Then
                                eMPOut.Height = 0
                            Else
                                eMPOut.Height = Height
                            End If

                            eMPOut.UndersideSpace = 0 'Not handling underside space yet.

                            eMPOut.Path = ImportArtwork(xSquareA, 0)
                            Add(CType(eMPOut, ExpeditionOutline))

                        ElseIf (xSquareA.Layer = "ASSEMBLY TOP") Then
                            eMAO = New ExpeditionAssemblyOutline(Format, ReadUnits, StoreUnits, ExtractUnits)

                            eMAO.Path = ImportArtwork(xSquareA, 0)
                            Add(CType(eMAO, ExpeditionOutline))

                        ElseIf (xSquareA.Layer = "SILKSCREEN TOP") Then
                            eMSO = New ExpeditionSilkscreenOutline(Format, ReadUnits, StoreUnits, ExtractUnits)
                            eMSO.Side = ExpeditionSideType.Top

                            eMSO.Path = ImportArtwork(xSquareA, 0)
                            Add(CType(eMSO, ExpeditionOutline))
                        End If

                    ElseIf xArtwork.Type = XCAMArtworkType.Poly Then
                        ' Polys follow the same layer rules; for them, ImportArtwork also passes
                        ' the line width and fill flag into vertex generation.
                        Dim xPolyA As XCAMPolyArtwork = CType(xArtwork, XCAMPolyArtwork)
                        Dim xPoly As XCAMPoly = CType(xArtwork.Primitive, XCAMPoly)

                        If (xPolyA.Layer = "COURTYARD") Or (xPolyA.Layer = "DOCUMENTATION") Then

                            eMPOut = New ExpeditionPlacementOutline(Format, ReadUnits, StoreUnits, ExtractUnits)
                            If xPolyA.Layer = "COURTYARD" Then
                                eMPOut.Height = 0
                            Else
                                eMPOut.Height = Height
                            End If
                            eMPOut.UndersideSpace = 0 'Not handling underside space yet.

                            'Create  Path

                            eMPOut.Path = ImportArtwork(xPolyA, 0)
                            Add(CType(eMPOut, ExpeditionOutline))

                        ElseIf (xPolyA.Layer = "ASSEMBLY TOP") Then

                            eMAO = New ExpeditionAssemblyOutline(Format, ReadUnits, StoreUnits, ExtractUnits)

                            eMAO.Path = ImportArtwork(xPolyA, 0)
                            Add(CType(eMAO, ExpeditionOutline))
                        ElseIf (xPolyA.Layer = "SILKSCREEN TOP") Then
                            eMSO = New ExpeditionSilkscreenOutline(Format, ReadUnits, StoreUnits, ExtractUnits)
                            eMSO.Side = ExpeditionSideType.Top

                            eMSO.Path = ImportArtwork(xPolyA, 0)
                            Add(CType(eMSO, ExpeditionOutline))
                        End If


                    End If
                Next xArtwork
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies each user data entry into an attribute, one for one, in source order. Names are not
    ''' checked for duplicates, so repeated names give repeated attributes, and a missing container
    ''' or list adds nothing.
    ''' </summary>
    Public Sub ImportAttributes(ByVal xUserDefinedData As XCAMUserDefinedData)

        Dim eAttribute As ExpeditionAttribute

        If Not (xUserDefinedData Is Nothing) Then
            If Not (xUserDefinedData.UserDatas Is Nothing) Then
                For Each xUserData As XCAMUserData In xUserDefinedData.UserDatas
                    eAttribute = New ExpeditionAttribute(Format, ReadUnits, StoreUnits, ExtractUnits)
                    eAttribute.Name = xUserData.Name
                    eAttribute.Value = xUserData.Value
                    Add(eAttribute)
                Next xUserData
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills the cell from one land pattern. The pins must be processed before the artworks and
    ''' attributes only in the sense that their children are added in this order. ePadstacks is
    ''' ByVal here, so padstacks added to an existing list reach the caller, but a list newly
    ''' created inside ImportPins would not.
    ''' </summary>
    Public Overloads Sub Import(ByVal xLandPattern As XCAMLandPattern, ByVal ePadstacks As List(Of ExpeditionPadstack), ByRef ePads As List(Of ExpeditionPad), ByRef eHoles As List(Of ExpeditionHole))

        'Shape Cell Basic Information
        Name = xLandPattern.Name
        ' The mount type is computed from the raw pins before ImportPins runs, so the
        ' classification sees every pin, including those ImportPins later skips, except pins with
        ' no padstack.
        MountType = DetermineMountType(xLandPattern.Pins)
        ' Layer count and package group are fixed; every cell is written with 2 layers and the
        ' GENERAL group.
        NumberLayers = 2
        PackageGroup = ExpeditionFunctions.ExpeditionPackageGroupType.General
        Description = xLandPattern.Description

        'Process the Pins
        ImportPins(xLandPattern.Pins, ePadstacks, ePads, eHoles)

        'Process the Layer Related Artworks
        ImportArtworks(xLandPattern.Artworks, xLandPattern.Height)

        'Process the User Data into Attributes
        ImportAttributes(xLandPattern.UserDefinedData)
    End Sub

    ''' <summary>
    ''' Writes the cell as indented text. Indent is ByRef and rises by one for the cell body, and it
    ''' is restored at the end as long as the child writers return it unchanged.
    ''' </summary>
    Public Overloads Sub Write(ByVal CellFile As System.IO.StreamWriter, ByRef Indent As Integer)

        ' The units line goes first, taken from StoreUnits.
        Call ExpeditionFunctions.WriteUnits(CellFile, StoreUnits)


        Call ExpeditionFunctions.IndentAscii(CellFile, Indent)
        CellFile.WriteLine(".PACKAGE_CELL """ & Name & """")
        Indent += 1

        ' No MOUNT_TYPE line is written for None, for example when the cell had no classifiable
        ' pins.
        If (Not MountType = ExpeditionPackageMountType.None) Then
            Call ExpeditionFunctions.IndentAscii(CellFile, Indent)
            CellFile.Write("..MOUNT_TYPE ")
            If (MountType = ExpeditionPackageMountType.ThroughHole) Then
                CellFile.WriteLine("THROUGH")
            ElseIf (MountType = ExpeditionPackageMountType.SurfaceMount) Then
                CellFile.WriteLine("SURFACE")
            ElseIf (MountType = ExpeditionPackageMountType.Mixed) Then
                CellFile.WriteLine("MIXED")
            End If
        End If

        Call ExpeditionFunctions.IndentAscii(CellFile, Indent)
        ' NUMBER_LAYERS is always written, even when it is 0.
        CellFile.WriteLine("..NUMBER_LAYERS " & CType(NumberLayers, String))

        If Not (PackageGroup = ExpeditionPackageGroupType.None) Then
            Call ExpeditionFunctions.IndentAscii(CellFile, Indent)
            CellFile.Write("..PACKAGE_GROUP ")
            If PackageGroup = ExpeditionPackageGroupType.General Then
                CellFile.WriteLine("GENERAL")
            End If
        End If

        ' A Nothing description omits the line. An empty string still writes an empty quoted
        ' value.
        If Not (Description Is Nothing) Then
            Call ExpeditionFunctions.IndentAscii(CellFile, Indent)
            CellFile.WriteLine("..DESCRIPTION """ & Description & """")
        End If

        'Write Attributes
        CellFile.WriteLine()
        ' Attributes are written first, then pins, fiducials, texts and outlines, each child
        ' followed by a blank line; each section is skipped when its list is Nothing.
        If Not (Attributes Is Nothing) Then
            For Each ExpeditionAttribute As ExpeditionAttribute In Attributes
                ExpeditionAttribute.Write(CellFile, Indent)
                CellFile.WriteLine()
            Next ExpeditionAttribute
        End If

        'Write Pins
        If Not (Pins Is Nothing) Then
            For Each ExpeditionPin As ExpeditionPin In Pins
                ExpeditionPin.Write(CellFile, Indent)
                CellFile.WriteLine()
            Next ExpeditionPin
        End If

        If Not (Fiducials Is Nothing) Then
            For Each ExpeditionFiducial As ExpeditionFiducial In Fiducials
                ExpeditionFiducial.Write(CellFile, Indent)
                CellFile.WriteLine()
            Next ExpeditionFiducial
        End If


        'Write Texts
        If Not (Texts Is Nothing) Then
            For Each eText As ExpeditionText In Texts
                eText.Write(CellFile, Indent)
                CellFile.WriteLine()
            Next eText
        End If

        'Write Outlines
        If Not (Outlines Is Nothing) Then
            For Each eOutline As ExpeditionOutline In Outlines
                eOutline.Write(CellFile, Indent)
                CellFile.WriteLine()
            Next eOutline
        End If
        CellFile.WriteLine()

        ' The indent is undone so the caller's next block starts at the same level as this cell's
        ' header.
        Indent -= 1
    End Sub

    ''' <summary>
    ''' Only passes the format and units to PCBAtom. All child lists start as Nothing, and the
    ''' scalar fields start at their defaults (None mount type and package group) until Import sets
    ''' them.
    ''' </summary>
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class
