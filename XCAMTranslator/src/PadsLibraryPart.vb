' Converts one PADS library part, made of a part type and a part decal, to and from the neutral
' XCAM land pattern model and to and from PartData records, and reads the part lazily from PADS
' library files. Import(XCAMLandPattern) builds a new decal and type from pins, padstacks,
' artworks and attributes, while Export() walks the decal and type to build a land pattern,
' sharing equal primitives through FindPrimitive. PartDecal and PartType are the shared state that
' every other method reads, so one of the Import or Read paths must fill them first. Option
' Compare Text makes every = and <> string comparison here case-insensitive, but it does not
' affect StartsWith or Regex.
Option Compare Text
Option Explicit On

Imports PrilaRo
Imports XCAMDLL
Imports ConfigDLL

<System.Serializable()> Public Class PadsLibraryPart
    Inherits PCBAtom
    ''' <summary>
    ''' Backing fields for the PartDecal and PartType properties. Both Import methods and Read work
    ''' on the objects held here.
    ''' </summary>
    Private mPartDecal As PadsPartDecal
    Private mPartType As PadsPartType
    ''' <summary>
    ''' Decal name of the part. Import(XCAMLandPattern) copies the land pattern name into it,
    ''' Import(PartData) reads it from int_decalname, and both Export methods write it back out.
    ''' </summary>
    Public Property Name As String
    ''' <summary>
    ''' Set only by the second constructor. Import(XCAMLandPattern) takes its user names from the
    ''' land pattern argument, not from these two properties.
    ''' </summary>
    Public Property UserLandPatternName As String
    Public Property UserDeviceName As String
    ''' <summary>
    ''' Both Import methods assign a new decal here, so any reference taken before the call still
    ''' points to the old decal.
    ''' </summary>
    Public Property PartDecal As PadsPartDecal
        Get
            Return mPartDecal
        End Get
        Set(ByVal value As PadsPartDecal)
            mPartDecal = value
        End Set
    End Property
    Public Property PartType As PadsPartType
        Get
            Return mPartType
        End Get
        Set(ByVal value As PadsPartType)
            mPartType = value
        End Set
    End Property
    ''' <summary>
    ''' The constructors fill these versions. Import(XCAMLandPattern) copies them onto
    ''' PartType.Version and PartDecal.Version, and PartDecalVersion is also the version used when
    ''' pin artworks are imported.
    ''' </summary>
    Public Property PartTypeVersion As PadsVersion
    Public Property PartDecalVersion As PadsVersion
    ''' <summary>
    ''' The library version chosen by the second constructor. With binary output it is the V2007, V9
    ''' or V4 library value; with ASCII output it is the version passed in.
    ''' </summary>
    Public Property Version As PadsVersion
    Public Overloads Sub SetVersion(ByVal Version As PadsVersion)
        ' Only PowerPCB_LibraryV4 changes formats, setting both the part type and the decal
        ' to PCBFormat.Pads. Both PartType and PartDecal must be set for that call.
        If Version = PadsVersion.PowerPCB_LibraryV4 Then
            Me.PartType.SetFormat(PCBFormat.Pads)
            Me.PartDecal.SetFormat(PCBFormat.Pads)
        End If
    End Sub
    ''' <summary>
    ''' Returns the export name for the pin at zero-based position Count. The name defaults to the
    ''' one-based number, so Count 2 gives "3". When PartType.AlphaPins has an entry at that index,
    ''' the alpha name replaces the number. For example, with AlphaPins {"A1","B1","C1"}, Count 2
    ''' gives "C1"; with only two entries it gives "3".
    ''' </summary>
    Private Function Get_AlphaPin(ByVal Count As Integer) As String
        Get_AlphaPin = CStr(Count + 1)
        If Not (Me.PartType Is Nothing) Then
            If Not (Me.PartType.AlphaPins Is Nothing) Then
                If Count < Me.PartType.AlphaPins.Count Then
                    Get_AlphaPin = PartType.AlphaPins.Item(Count)
                End If
            End If
        End If

    End Function
    ''' <summary>
    ''' Classifies one pin from its padstack plating and drill size, and uses the alpha name only to
    ''' detect fiducials. Unplated with a drill gives MECHANICAL. Unplated with no drill gives
    ''' FIDUCIAL when the alpha name starts with "FID", and ELECTRICAL when there is no alpha name
    ''' at all. Plated or unknown plating gives ELECTRICAL.
    ''' </summary>
    Private Sub Determine_PinType(ByRef Pin As PadsPin, ByVal Padstack As PadsPadstack, ByVal AlphaName As String)

        ' A padstack with no plating flag counts as plated, so the pin is ELECTRICAL.
        If Not Padstack.Plated Is Nothing Then
            ' Because of Option Compare Text this also matches a lower-case "n", while
            ' StartsWith("FID") below stays case-sensitive.
            If Padstack.Plated = "N" Then ' if not plated
                If Padstack.DrillSize <> 0.0# Then
                    Pin.Type = "MECHANICAL"
                Else
                    ' In the branch where a name is present but does not start with "FID",
                    ' Pin.Type is not assigned and keeps whatever value it already had.
                    If Not AlphaName Is Nothing Then
                        If AlphaName.Length >= 3 Then
                            If AlphaName.StartsWith("FID") Then
                                Pin.Type = "FIDUCIAL"
                            End If
                        End If
                    Else
                        Pin.Type = "ELECTRICAL"
                    End If
                End If
            Else
                Pin.Type = "ELECTRICAL"
            End If
        Else
            Pin.Type = "ELECTRICAL"
        End If

    End Sub
    ''' <summary>
    ''' Assigns a type to each decal pin after a PartData import. Each pin's padstack is looked up
    ''' by its one-based position in the list, and the alpha name is passed along only when the
    ''' alpha list and the pin list are the same length. Pins whose padstack lookup returns Nothing
    ''' keep their current type.
    ''' </summary>
    Public Sub Determine_PinTypes(ByRef Pins As List(Of PadsPin), ByRef Padstacks As List(Of PadsPadstack), ByVal AlphaPins As List(Of String))

        Dim Index As Integer
        Dim AlphaName As String = Nothing
        If Not Pins Is Nothing Then
            Index = 1

            For Each Pin As PadsPin In Pins
                ' Index is the one-based position of the pin in Pins, so the first pin looks up
                ' Find_Padstack(1). This method reads PartDecal directly, so PartDecal must be set
                ' before the call.
                Dim Padstack As PadsPadstack = PartDecal.Find_Padstack(Index)
                If Not Padstack Is Nothing Then

                    If Not AlphaPins Is Nothing Then
                        ' The alpha list is trusted only on an exact length match. For example, 4
                        ' pins with 3 alpha names leaves AlphaName as Nothing for every pin.
                        If AlphaPins.Count = Pins.Count Then
                            AlphaName = AlphaPins.Item(Index - 1)
                        End If
                    End If
                    Determine_PinType(Pin, Padstack, AlphaName)
                End If
                ' The index advances for every pin, including pins without a padstack, so
                ' positions stay aligned with the pin list.
                Index = Index + 1
            Next
        End If

    End Sub

    ''' <summary>
    ''' Both methods hand the work to the decal and do nothing when no decal has been created yet.
    ''' </summary>
    Public Sub HandleInvalidPads(ByVal MaxLength As Double, ByVal MaxWidth As Double, ByVal pVersion As PadsVersion)
        If Not Me.PartDecal Is Nothing Then
            Me.PartDecal.HandleInvalidPads(MaxLength, MaxWidth, pVersion)
        End If
    End Sub
    Public Sub RemoveOversizedPads()
        If Not Me.PartDecal Is Nothing Then
            Me.PartDecal.RemoveOversizedPads()
        End If
    End Sub
    ''' <summary>
    ''' Builds a new decal and part type from a land pattern. The most-used padstack becomes the
    ''' default padstack with pin number 0, and each pin that uses a different padstack gets its own
    ''' padstack tagged with that pin's number. Pins, their artworks, land pattern artworks and
    ''' attributes follow. The land pattern passed in is changed as well: finger cutout artworks are
    ''' added to its pins, and pin artwork coordinates are shifted by the pin position.
    ''' </summary>
    Public Sub Import(ByVal xLandPattern As XCAMLandPattern, ByVal Version As PadsVersion, ByVal ExportAscii As Boolean, ByVal ExtendedLayers As Boolean, ByVal AlphaLoc As AlphaLocType)
        Dim AlphaPin As Boolean
        Dim xPadstack As XCAMPadstack
        Dim PadstackID As String

        SetGlobalPADSVersion9(Version, ExportAscii)

        ' Any decal or part type held before this call is discarded, so Import always starts from
        ' an empty part.
        Me.PartDecal = New PadsPartDecal(Me.Format, ReadUnits, StoreUnits, ExtractUnits)
        Me.PartType = New PadsPartType(Me.Format, ReadUnits, StoreUnits, ExtractUnits)
        ' Names, versions, units, ECO flags and family are set only when the land pattern has a
        ' name. A nameless land pattern still gets pins and artworks, but these settings are left
        ' at their defaults.
        If Not xLandPattern.Name Is Nothing Then
            Me.Name = xLandPattern.Name
            Me.PartType.Name = xLandPattern.Name
            ' The part type name comes from the device name if one is given, otherwise from the
            ' land pattern name. The decal name and the part type's DecalName both come from the
            ' user land pattern name if one is given, otherwise from the land pattern name.
            If Not xLandPattern.UserDeviceName Is Nothing Then
                Me.PartType.Name = xLandPattern.UserDeviceName
            End If

            Me.PartType.DecalName = xLandPattern.Name
            If Not xLandPattern.UserLandPatternName Is Nothing Then
                Me.PartType.DecalName = xLandPattern.UserLandPatternName
            End If
            Me.PartType.Version = Me.PartTypeVersion
            Me.PartType.ECO = True
            Me.PartDecal.Name = xLandPattern.Name
            If Not xLandPattern.UserLandPatternName Is Nothing Then
                Me.PartDecal.Name = xLandPattern.UserLandPatternName
            End If
            Me.PartDecal.Version = Me.PartDecalVersion
            Me.PartType.Units = Me.StoreUnits
            Me.PartDecal.Units = Me.StoreUnits
            ' Carries the extended-layer choice onto the decal. Export() reads it back and records
            ' it as "ExtendedLayers" user data.
            If ExtendedLayers = True Then
                Me.PartDecal.ExtendedLayers = True
            Else
                Me.PartDecal.ExtendedLayers = False
            End If
            Me.PartType.FamilyType = xLandPattern.Family
            Me.PartType.ECORegisteredPart = True
        End If


        If Not xLandPattern.Pins Is Nothing Then
            If Not xLandPattern.Pins.Pins Is Nothing Then
                AlphaPin = False
                If xLandPattern.Pins.IsAlpha() Then
                    AlphaPin = True

                End If

                ' The pin count is taken from all pins, including pins whose padstack is Nothing,
                ' which are skipped when padstacks are built.
                Me.PartType.PinCount = xLandPattern.Pins.Pins.Count
                ' The most-used padstack is imported once as the shared default, which keeps the
                ' decal from holding one padstack per pin.
                PadstackID = xLandPattern.Pins.MostUsedPadstack()
                xPadstack = xLandPattern.FindPadstack(PadstackID)
                Dim Padstack As New PadsPadstack(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                Padstack.Import(xPadstack, Version)
                ' Pin number 0 marks the default padstack. Export() gives its hole to every pin
                ' that has no padstack of its own.
                Padstack.PinNumber = 0
                'Build Finger Cutouts for pads 
                If Padstack.StackLines.Item(0).Shape = PadsShapeType.DRectFinger Then
                    Dim BasePoint As System.Drawing.PointF
                    For Each Pin As XCAMPin In xLandPattern.Pins.Pins
                        If Not Pin.Padstack Is Nothing Then
                            For I As Integer = 0 To Padstack.StackLines.Count - 1
                                ' Only pins that use the default padstack get cutouts in this
                                ' loop; pins with other padstacks get theirs in the second loop. A
                                ' stackline with a negative FingerOrientation gets no cutout.
                                If Pin.PadstackID = PadstackID Then
                                    If Not Padstack.StackLines.Item(I).FingerOrientation < 0.0# Then
                                        Dim Layer As String = MapStacklineLayer(Padstack.StackLines(I).Layer, ExtendedLayers)
                                        Dim Poly As XCAMPoly = CreateDShapePoly(xLandPattern, Padstack.StackLines.Item(I))
                                        ' The cutout is anchored at (-FingerLength/2, Size/2) and
                                        ' then rotated. For Size 0.4, FingerLength 1.0 and
                                        ' orientation 90, (-0.5, 0.2) becomes (-0.2, -0.5). This
                                        ' point is relative to the pin, and it becomes
                                        ' decal-relative when the pin offset is added further
                                        ' down.
                                        BasePoint.Y = CSng(Padstack.StackLines.Item(I).Size / 2.0#)
                                        BasePoint.X = CSng(-Padstack.StackLines(I).FingerLength / 2.0#)
                                        RotatePoint(BasePoint, CInt(Padstack.StackLines.Item(I).FingerOrientation))
                                        Dim PolyArtwork As XCAMPolyArtwork = CreatePolyArtwork(xLandPattern, BasePoint.X, BasePoint.Y, Layer, 0.01, True, 0.0#, Poly)
                                        ' The artwork list is created on demand. One cutout is
                                        ' appended for each qualifying stackline, so a pad with
                                        ' three such stacklines gets three cutouts.
                                        If Pin.Artworks Is Nothing Then
                                            Pin.Artworks = New List(Of XCAMArtwork)
                                        End If
                                        Pin.Artworks.Add(PolyArtwork)
                                    End If
                                End If
                            Next
                        End If
                    Next
                    ' After the cutouts are built, every stackline becomes round with no finger
                    ' length, so the D shape survives only as artwork.
                    For I As Integer = 0 To Padstack.StackLines.Count - 1
                        Padstack.StackLines.Item(I).Shape = PadsShapeType.Round
                        Padstack.StackLines.Item(I).FingerLength = 0.0#
                    Next
                    ' Keeps the first three stacklines and removes the rest. For example, 5
                    ' stacklines gives RemoveRange(3, 2), while 3 stacklines gives RemoveRange(3,
                    ' 0), which removes nothing.
                    Dim Count As Integer = Padstack.StackLines.Count
                    If Count > 2 Then
                        Count = Count - 3
                        Padstack.StackLines.RemoveRange(3, Count)
                    End If
                End If
                Me.PartDecal.Add(Padstack)
                ' I1 is the one-based pin position. It advances for every pin, so a padstack's
                ' PinNumber always matches the pin's place in the list, even when earlier pins
                ' were skipped.
                Dim I1 As Integer = 1
                For Each xNormalPin As XCAMPin In xLandPattern.Pins.Pins
                    If Not xNormalPin.Padstack Is Nothing Then
                        ' Any pin whose padstack differs from the default gets its own imported
                        ' padstack, with the same finger cutout handling as above.
                        If xNormalPin.PadstackID <> PadstackID Then
                            Dim NormalPadstack As New PadsPadstack(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                            NormalPadstack.Import(xNormalPin.Padstack, Version)
                            NormalPadstack.PinNumber = I1
                            'Build Finger Cutouts for pads 
                            If NormalPadstack.StackLines.Item(0).Shape = PadsShapeType.DRectFinger Then
                                Dim BasePoint As System.Drawing.PointF
                                For I As Integer = 0 To NormalPadstack.StackLines.Count - 1
                                    If Not NormalPadstack.StackLines.Item(I).FingerOrientation < 0.0# Then
                                        Dim Layer As String = MapStacklineLayer(NormalPadstack.StackLines(I).Layer, ExtendedLayers)
                                        Dim Poly As XCAMPoly = CreateDShapePoly(xLandPattern, NormalPadstack.StackLines.Item(I))
                                        BasePoint.Y = CSng(NormalPadstack.StackLines.Item(I).Size / 2.0#)
                                        BasePoint.X = CSng(-NormalPadstack.StackLines(I).FingerLength / 2.0#)
                                        RotatePoint(BasePoint, CInt(NormalPadstack.StackLines.Item(I).FingerOrientation))
                                        Dim PolyArtwork As XCAMPolyArtwork = CreatePolyArtwork(xLandPattern, BasePoint.X, BasePoint.Y, Layer, 0.01, True, 0.0#, Poly)
                                        If xNormalPin.Artworks Is Nothing Then
                                            xNormalPin.Artworks = New List(Of XCAMArtwork)
                                        End If
                                        xNormalPin.Artworks.Add(PolyArtwork)
                                    End If
                                Next
                                For I As Integer = 0 To NormalPadstack.StackLines.Count - 1
                                    NormalPadstack.StackLines.Item(I).Shape = PadsShapeType.Round
                                    NormalPadstack.StackLines.Item(I).FingerLength = 0.0#
                                Next
                                Dim Count As Integer = NormalPadstack.StackLines.Count
                                If Count > 2 Then
                                    Count = Count - 3
                                    NormalPadstack.StackLines.RemoveRange(3, Count)
                                End If
                            End If
                            Me.PartDecal.Add(NormalPadstack)
                        End If
                    End If
                    I1 = I1 + 1
                Next

                ' I2 is the zero-based pin position. I2 + 1 serves as both the numeric pin name
                ' and the pin number passed to ImportArtwork.
                Dim I2 As Integer = 0
                For Each xPin As XCAMPin In xLandPattern.Pins.Pins
                    Dim Pin As New PadsPin(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                    Pin.X = xPin.X
                    Pin.Y = xPin.Y
                    Pin.tX = xPin.PinNumberX
                    Pin.tY = xPin.PinNumberY
                    ' Alpha pin names go onto the decal pins only when the pins are alpha and
                    ' AlphaLoc is PartDecal. In every other case the decal uses numbers 1, 2, 3
                    ' and so on.
                    If AlphaPin = True And AlphaLoc = AlphaLocType.PartDecal Then
                        Pin.PinNum = xPin.Name
                    Else
                        Pin.PinNum = CStr(I2 + 1)
                    End If
                    ' Only the three known pin types are mapped. Any other XCAMPinType value
                    ' leaves Pin.Type at the value the new PadsPin starts with.
                    If xPin.PinType = XCAMPinType.Electrical Then
                        Pin.Type = "ELECTRICAL"
                    ElseIf xPin.PinType = XCAMPinType.Mechanical Then
                        Pin.Type = "MECHANICAL"
                    ElseIf xPin.PinType = XCAMPinType.Fiducial Then
                        Pin.Type = "FIDUCIAL"
                    End If
                    ' Pin artworks are stored relative to the pin, so the pin position is added in
                    ' place before import. For example, a cutout at (-0.5, 0.2) on a pin at (5, 2)
                    ' is imported at (4.5, 2.2).
                    If Not xPin.Artworks Is Nothing Then
                        For Each xArtwork As XCAMArtwork In xPin.Artworks
                            xArtwork.X = xArtwork.X + xPin.X
                            xArtwork.Y = xArtwork.Y + xPin.Y
                            Me.PartDecal.ImportArtwork(xArtwork, Me.PartDecalVersion, ExportAscii, ExtendedLayers, I2 + 1)
                        Next
                    End If

                    Me.PartDecal.Add(Pin)
                    ' When AlphaLoc is PartType, the alpha names are listed on the part type in
                    ' pin order, which is the list Get_AlphaPin and Determine_PinTypes read by
                    ' index.
                    If AlphaPin = True And AlphaLoc = AlphaLocType.PartType Then
                        Me.PartType.Add(xPin.Name)
                    End If

                    I2 = I2 + 1
                Next
            End If
        End If

        ' Artworks that belong to no pin are imported with the Version argument rather than
        ' PartDecalVersion, and with pin number -1.
        If Not xLandPattern.Artworks Is Nothing Then
            If Not xLandPattern.Artworks.Artworks Is Nothing Then
                For Each xArtwork As XCAMArtwork In xLandPattern.Artworks.Artworks

                    Me.PartDecal.ImportArtwork(xArtwork, Version, ExportAscii, ExtendedLayers, -1)
                Next
            End If
        End If

        ' The height is stored as text with a unit suffix that matches StoreUnits. For example,
        ' 1.5 in millimeters becomes "1.5mm". Other units get no suffix, and a height of zero or
        ' less is not written.
        If xLandPattern.Height > 0.0# Then
            Dim G As PadsAttribute = New PadsAttribute(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
            G.Name = "Geometry.Height"
            G.Value = CStr(xLandPattern.Height)
            If Me.StoreUnits = Units.Millimeters Then
                G.Value = G.Value & "mm"
            ElseIf Me.StoreUnits = Units.Inches Then
                G.Value = G.Value & "inch"
            End If
            Me.PartType.Add(G)
            ' The same attribute object is added to both the part type and the decal. Export()
            ' reads the height only from the part type attributes.
            Me.PartDecal.Add(G)
        End If
        ' The description goes only onto the part type. Export() turns it back into the land
        ' pattern Description.
        If Not xLandPattern.Description Is Nothing Then
            Dim D As PadsAttribute = New PadsAttribute(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
            D.Name = "Description"
            D.Value = xLandPattern.Description
            Me.PartType.Add(D)
        End If

        ' Every user data entry becomes a part type attribute. Export() returns any attribute
        ' other than height and description as user data.
        If Not xLandPattern.UserDefinedData Is Nothing Then
            If Not xLandPattern.UserDefinedData.UserDatas Is Nothing Then
                For Each xUserData As XCAMUserData In xLandPattern.UserDefinedData.UserDatas
                    Dim A As New PadsAttribute(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                    A.Name = xUserData.Name
                    A.Value = xUserData.Value
                    Me.PartType.Add(A)

                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds the outline of a D-shaped finger pad, with every point rotated by the finger
    ''' orientation. The segments run as follows: a line to (FingerLength - r, 0), an arc from a
    ''' circle of diameter Size, a line to the mirrored point, and a line to (0, Size), where r is
    ''' Size/2.
    ''' </summary>
    Public Function CreateDShapePoly(ByVal xLandPattern As XCAMLandPattern, ByVal Stackline As PadsStackLine) As XCAMPoly
        Dim Point As System.Drawing.PointF
        Dim Poly As New XCAMPoly(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits, True)
        Dim V1 As New System.Drawing.PointF
        ' V1.Y is the end radius and V1.X is the straight length before the rounded end. For
        ' example, Size 0.4 and FingerLength 1.0 give r = 0.2 and V1.X = 0.8.
        V1.Y = CSng(Stackline.Size / 2.0#)
        V1.X = CSng(Stackline.FingerLength - V1.Y)
        Point.X = V1.X
        Point.Y = 0.0#
        ' RotatePoint takes whole degrees, so CInt rounds the orientation first, using banker's
        ' rounding: 45.6 becomes 46 and 44.5 becomes 44.
        RotatePoint(Point, CInt(Stackline.FingerOrientation))

        Dim Line As New XCAMLine(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
        Line.EndPointX = Point.X
        Line.EndPointY = Point.Y
        Poly.Add(Line)
        ' The circle gets the stackline size, a start angle 90 degrees past the finger orientation
        ' and a sweep of -180. These values trace the half circle between the two straight edges.
        Dim Arc As New XCAMCircle(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits, Stackline.Size, Stackline.FingerOrientation + 90.0#, -180.0#)
        Poly.Add(Arc)
        Point.X = -V1.X
        Point.Y = 0.0#
        RotatePoint(Point, CInt(Stackline.FingerOrientation))

        Line = New XCAMLine(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
        Line.EndPointX = Point.X
        Line.EndPointY = Point.Y
        Poly.Add(Line)
        ' The final point is (0, Size) before rotation. With orientation 0 and Size 0.4 it is (0,
        ' 0.4).
        Point.X = 0.0#
        Point.Y = CSng(Stackline.Size)
        RotatePoint(Point, CInt(Stackline.FingerOrientation))

        Line = New XCAMLine(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
        Line.EndPointX = Point.X
        Line.EndPointY = Point.Y
        Poly.Add(Line)
        Return Poly
    End Function
    ''' <summary>
    ''' Creates a polygon artwork at (X, Y) on Layer. If the land pattern already holds an equal
    ''' primitive, the artwork points to that one; otherwise the new polygon is added and used.
    ''' Identical cutouts on many pins therefore share one primitive.
    ''' </summary>
    Public Function CreatePolyArtwork(ByVal xLandPattern As XCAMLandPattern, ByVal X As Double, ByVal Y As Double, ByVal Layer As String, ByVal LineWidth As Double, ByVal Filled As Boolean, ByVal Rotation As Double, ByVal xPoly As XCAMPoly) As XCAMPolyArtwork
        CreatePolyArtwork = New XCAMPolyArtwork(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits, X, Y, Layer, LineWidth, Filled, Rotation)

        ' Because of this lookup, xPoly is added to the land pattern only when no equal primitive
        ' is found there.
        Dim prim As XCAMPrimitive = xLandPattern.FindPrimitive(xPoly)
        If prim Is Nothing Then
            'Add the new Found Primitive to the Symbol
            xLandPattern.Add(xPoly)
            'Point Artwork to Primitive 
            CreatePolyArtwork.Primitive = xPoly
        Else
            'Assign reference of found primitive to artwork.Primitive
            CreatePolyArtwork.Primitive = prim

        End If

    End Function
    ''' <summary>
    ''' Rotates a point about the origin by Angle degrees, counter-clockwise for a positive Angle.
    ''' The point is converted to polar form, the angle is added, and it is converted back. For
    ''' example, (1, 0) rotated by 90 gives (0, 1).
    ''' </summary>
    Public Sub RotatePoint(ByRef Point As System.Drawing.PointF, ByVal Angle As Integer)
        Dim Theta As Double = Angle + ATan2(Point.Y, Point.X)
        Dim Hypotinuse As Double = Math.Sqrt(Math.Pow(Point.X, 2) + Math.Pow(Point.Y, 2))
        ' Rounding to 8 decimals removes floating-point residue. Cosine of 90 degrees is about
        ' 6E-17, and rounding turns it into an exact 0.
        Point.X = CSng(Math.Round(Hypotinuse * Cosin(Theta), 8))
        Point.Y = CSng(Math.Round(Hypotinuse * Sin(Theta), 8))
    End Sub
    ''' <summary>
    ''' Returns the angle of (Adjacent, Opposite) in degrees, from -180 to 180. The constant
    ''' converts radians to degrees, so atan2(1, 0) gives 90.
    ''' </summary>
    Public Function ATan2(ByVal Opposite As Double, ByVal Adjacent As Double) As Double
        Try
            ATan2 = Math.Atan2(Opposite, Adjacent) * 57.29577951308232
        Catch Ex As Exception
            ReportExceptionCatched(Ex)
        End Try
    End Function
    Public Function Cosin(ByVal Angle As Double) As Double

        Try
            Cosin = Math.Cos(D2R(Angle))
        Catch Ex As Exception
            ReportExceptionCatched(Ex)
        End Try
    End Function
    Public Function Sin(ByVal Angle As Double) As Double

        Try
            Sin = Math.Sin(D2R(Angle))
        Catch Ex As Exception
            ReportExceptionCatched(Ex)
        End Try
    End Function
    ''' <summary>
    ''' Converts degrees to radians. For example, 180 gives π.
    ''' </summary>
    Public Function D2R(ByVal Angle As Double) As Double

        Try
            D2R = Angle * Math.PI / 180
        Catch Ex As Exception
            ReportExceptionCatched(Ex)
        End Try
    End Function
    ''' <summary>
    ''' Loads the part from a PartData record. The decal is imported before the part type, and pin
    ''' types are then derived from the decal padstacks and the part type's alpha pins, which is why
    ''' both objects must exist before that step.
    ''' </summary>
    Public Sub Import(ByVal Data As PartData)
        Dim xUnits As Units = ConvertStringToUnits(Data.int_units)
        Name = Data.int_decalname

        ' One unit value parsed from int_units is used for reading, storing and extracting, so no
        ' unit conversion happens during this import.
        PartDecal = New PadsPartDecal(Format, xUnits, xUnits, xUnits)
        PartDecal.Import(Data)
        PartType = New PadsPartType(Format, xUnits, xUnits, xUnits)
        PartType.Import(Data)
        ' Pin typing runs only when the decal has both pins and padstacks. Otherwise pin types
        ' stay as the decal import left them.
        If PartDecal.Pins IsNot Nothing And PartDecal.Padstacks IsNot Nothing Then
            Determine_PinTypes(PartDecal.Pins, PartDecal.Padstacks, PartType.AlphaPins)
        End If
    End Sub
    ''' <summary>
    ''' The caller's Data is replaced by a new PartData, so any record passed in is discarded rather
    ''' than added to.
    ''' </summary>
    Public Sub Export(ByRef Data As PartData)
        Data = New PartData
        Data.int_decalname = Name
        Data.Units = StoreUnits
        If Not PartDecal Is Nothing Then
            PartDecal.Export(Data)
            ' int_units is written only when a decal exists and reflects the decal's units.
            ' Without a decal, only Units (from StoreUnits) and the name are set.
            Data.int_units = ConvertPadsUnitsToString(PartDecal.Units)
        End If
        If Not PartType Is Nothing Then
            PartType.Export(Data)
        End If
    End Sub
    ''' <summary>
    ''' Builds the padstack user name from its IPC name plus a paste-mask suffix. The suffix is "p",
    ''' then the count of paste-mask artworks, then a shape code taken from the first circle,
    ''' rectangle or square found on paste mask. For example, two straight 1.5 by 0.5 paste
    ''' rectangles append "p2r150_50".
    ''' </summary>
    Public Sub BuildUserNames(ByVal xPin As XCAMPin)
        Dim PadCount As Integer = 0
        Dim AntiPadSizes As Double = 0.0
        Dim PadSuffix As String = Nothing

        If Not xPin.Padstack Is Nothing Then
            ' Each call starts again from IPCName, so calling it again for the same padstack
            ' replaces the suffix instead of stacking a second one.
            xPin.Padstack.Username = xPin.Padstack.IPCName
        End If

        PadCount = 0

        ' Without both artworks and a padstack, the username stays equal to the IPC name, or is
        ' left unchanged when there is no padstack.
        If Not xPin.Artworks Is Nothing Then
            If Not xPin.Padstack Is Nothing Then

                For Each xArtwork As XCAMArtwork In xPin.Artworks
                    Select Case xArtwork.Type
                        Case XCAMArtworkType.Circle
                            Dim xlcircleartwork As XCAMCircleArtwork = xArtwork
                            Dim Diameter As XCAMCircle = xlcircleartwork.Primitive
                            ' Layer names are compared case-insensitively under Option Compare
                            ' Text. Artworks on any other layer are ignored entirely.
                            If xlcircleartwork.Layer = "PASTEMASK TOP" Or xlcircleartwork.Layer = "PASTEMASK BOTTOM" Then
                                If PadSuffix Is Nothing Then
                                    ' Only the first sized paste shape sets the suffix. Later
                                    ' shapes, and all lines and polygons, only raise the count.
                                    ' Sizes are multiplied by 100, so a diameter of 0.5 gives
                                    ' "c50".
                                    PadSuffix = "c" & Diameter.Diameter * 100.0#
                                End If
                                PadCount = PadCount + 1
                            End If
                        Case XCAMArtworkType.Line
                            Dim xllineartwork As XCAMLineArtwork = xArtwork
                            If xllineartwork.Layer = "PASTEMASK TOP" Or xllineartwork.Layer = "PASTEMASK BOTTOM" Then
                                PadCount = PadCount + 1
                            End If

                        Case XCAMArtworkType.Poly
                            Dim xlpolyartwork As XCAMPolyArtwork = xArtwork
                            If xlpolyartwork.Layer = "PASTEMASK TOP" Or xlpolyartwork.Layer = "PASTEMASK BOTTOM" Then
                                PadCount = PadCount + 1
                            End If
                        Case XCAMArtworkType.Rectangle
                            Dim xlrectangleartwork As XCAMRectangleArtwork = xArtwork
                            Dim Rectangle As XCAMRectangle = xlrectangleartwork.Primitive
                            If xlrectangleartwork.Layer = "PASTEMASK TOP" Or xlrectangleartwork.Layer = "PASTEMASK BOTTOM" Then
                                If PadSuffix Is Nothing Then
                                    If Rectangle.CornerStyle() = XCAMCornerStyle.Chamfer Then
                                        ' A chamfered rectangle gets the letter "b" and any other
                                        ' rectangle gets "r". Both add length and width times 100,
                                        ' joined by an underscore.
                                        PadSuffix = "b" & Rectangle.Length * 100.0# & "_" & Rectangle.Width * 100.0#
                                    Else
                                        PadSuffix = "r" & Rectangle.Length * 100.0# & "_" & Rectangle.Width * 100.0#
                                    End If
                                End If
                                PadCount = PadCount + 1
                            End If
                        Case XCAMArtworkType.Square
                            Dim xlsquareartwork As XCAMSquareArtwork = xArtwork
                            Dim Square As XCAMSquare = xlsquareartwork.Primitive
                            If xlsquareartwork.Layer = "PASTEMASK TOP" Or xlsquareartwork.Layer = "PASTEMASK BOTTOM" Then
                                If PadSuffix Is Nothing Then
                                    PadSuffix = "s" & Square.Size * 100.0#
                                End If
                                PadCount = PadCount + 1
                            End If
                    End Select
                Next
                If Not PadSuffix Is Nothing And Not xPin.Padstack.IPCName Is Nothing Then
                    ' The suffix is appended only when a paste shape was found and the padstack
                    ' has an IPC name. A count of paste lines or polygons alone adds nothing.
                    xPin.Padstack.Username = xPin.Padstack.Username & "p" & PadCount & PadSuffix
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds an XCAM land pattern from the decal and part type. Pins are built first, then
    ''' padstacks whose holes and pads attach to those pins, then labels, pieces and texts, then
    ''' attributes, and finally IPC names and user names. Equal circles, rectangles, thermals,
    ''' antipads and label texts are shared through FindPrimitive.
    ''' </summary>
    Public Function Export() As XCAMLandPattern
        Dim Count As Integer
        Dim xLandPattern As New XCAMLandPattern(Me.PartDecal.Format, Me.PartDecal.ReadUnits, Me.PartDecal.StoreUnits, Me.PartDecal.ExtractUnits)
        Dim xPins As XCAMPins = Nothing
        Dim xPadStacks As XCAMPadstacks = Nothing
        Dim xPad As XCAMPad = Nothing
        Dim ExtendedLayers As Boolean = False

        ' Count is the zero-based pin index handed to Get_AlphaPin, so pin names follow decal pin
        ' order.
        xLandPattern.Name = Me.Name
        Count = 0
        If Not Me.PartDecal Is Nothing Then

            xPadStacks = New XCAMPadstacks(Me.PartDecal.Format, Me.PartDecal.ReadUnits, Me.PartDecal.StoreUnits, Me.PartDecal.ExtractUnits)
            xPins = New XCAMPins(Me.PartDecal.Format, Me.PartDecal.ReadUnits, Me.PartDecal.StoreUnits, Me.PartDecal.ExtractUnits)
            ExtendedLayers = Me.PartDecal.ExtendedLayers
            ' The extended-layer flag is written out as user data so that the setting survives in
            ' the land pattern.
            If ExtendedLayers = True Then
                Dim Temp As New XCAMUserData(Me.PartDecal.Format, Me.PartDecal.ReadUnits, Me.PartDecal.StoreUnits, Me.PartDecal.ExtractUnits)
                Temp.Name = "ExtendedLayers"
                Temp.Value = "True"
                xLandPattern.Add(Temp)
            End If

            'Build Pins
            If Not Me.PartDecal.Pins Is Nothing Then
                ' Any decal pin type other than MECHANICAL or FIDUCIAL, including an empty one,
                ' becomes Electrical.
                For Each Pin As PadsPin In Me.PartDecal.Pins
                    Dim xPin As New XCAMPin(Pin.Format, Pin.ReadUnits, Pin.StoreUnits, Pin.ExtractUnits)
                    xPin.X = Pin.X
                    xPin.Y = Pin.Y
                    xPin.PinNumberX = Pin.tX
                    xPin.PinNumberY = Pin.tY
                    If Pin.Type = "MECHANICAL" Then
                        xPin.PinType = XCAMPinType.Mechanical
                    ElseIf Pin.Type = "FIDUCIAL" Then
                        xPin.PinType = XCAMPinType.Fiducial
                    Else
                        xPin.PinType = XCAMPinType.Electrical
                    End If
                    xPin.Name = Me.Get_AlphaPin(Count)
                    xPins.Add(xPin)
                    Count = Count + 1

                Next
            End If
            'Build Padstacks
            If Not Me.PartDecal.Padstacks Is Nothing Then
                ' Pins are already built at this point, so each padstack can attach its hole to
                ' pins by their one-based position in xPins.
                For Each Padstack As PadsPadstack In Me.PartDecal.Padstacks

                    Dim xPadstack As New XCAMPadstack(Padstack.Format, Padstack.ReadUnits, Padstack.StoreUnits, Padstack.ExtractUnits)
                    ' Drill sizes of 0 and -1 both mean the padstack has no hole, so no hole is
                    ' created for them.
                    If Padstack.DrillSize <> 0.0# And Padstack.DrillSize <> -1.0# Then
                        Dim xHole As New XCAMHole(Me.PartDecal.Format, Me.PartDecal.ReadUnits, Me.PartDecal.StoreUnits, Me.PartDecal.ExtractUnits)
                        ' A slot length of zero gives a round hole with the drill size as its
                        ' diameter. Any other value gives a slot.
                        If Padstack.SlotLength = 0.0# Then
                            Dim Circle As XCAMCircle = New XCAMCircle(Me.PartDecal.Format, Me.PartDecal.ReadUnits, Me.PartDecal.StoreUnits, Me.PartDecal.ExtractUnits)
                            Circle.Diameter = Padstack.DrillSize
                            Dim xPrimitive As XCAMPrimitive = xLandPattern.FindPrimitive(Circle)
                            If xPrimitive Is Nothing Then
                                'Add the new Found Primitive (Circle) to the Symbol
                                xLandPattern.Add(Circle)
                                'Point Artwork to Primitive 
                                xHole.Primitive = Circle
                            Else
                                'Assign reference of found primitive to artwork.Primitive
                                xHole.Primitive = xPrimitive

                            End If
                        Else
                            ' The slot is a rectangle of SlotLength by DrillSize whose corners are
                            ' chamfered by half the drill size. For example, a 2.0 slot with a 0.8
                            ' drill gives a 2.0 by 0.8 rectangle with 0.4 corners.
                            Dim Rectangle As XCAMRectangle = New XCAMRectangle(Padstack.Format, Padstack.ReadUnits, Padstack.StoreUnits, Padstack.ExtractUnits)
                            Rectangle.Length = Padstack.SlotLength
                            Rectangle.Width = Padstack.DrillSize
                            Rectangle.CornerStyle(XCAMCornerStyle.Chamfer)
                            Rectangle.CornerLength(Padstack.DrillSize / 2.0#)
                            Dim xPrimitive As XCAMPrimitive = xLandPattern.FindPrimitive(Rectangle)
                            If xPrimitive Is Nothing Then
                                'Add the new Found Primitive to the Symbol
                                xLandPattern.Add(Rectangle)
                                'Point Artwork to Primitive 
                                xHole.Primitive = Rectangle
                            Else
                                'Assign reference of found primitive to artwork.Primitive
                                xHole.Primitive = xPrimitive

                            End If
                            ' The slot offset moves the hole along X only, and SlotOrientation
                            ' then rotates it.
                            If Padstack.SlotOffset <> 0.0# Then
                                xHole.X = xHole.X + Padstack.SlotOffset
                            End If
                            xHole.Rotation = Padstack.SlotOrientation
                        End If

                        ' "P" means plated and "N" means unplated. Any other non-empty flag leaves
                        ' xHole.Plated unchanged, and a missing flag sets it to plated.
                        If Not Padstack.Plated Is Nothing Then
                            If Padstack.Plated = "P" Then
                                xHole.Plated = True
                            ElseIf Padstack.Plated = "N" Then
                                xHole.Plated = False
                            End If
                        Else
                            xHole.Plated = True 'at the very least define the hole as PLATED
                        End If
                        ' The default padstack, with pin number 0, gives its hole to every pin
                        ' that has no padstack of its own. For example, with 4 pins and one other
                        ' padstack for pin 3, pins 1, 2 and 4 get this hole.
                        If Padstack.PinNumber = 0 Then
                            Dim tcount As Integer = 1
                            If Not xPins.Pins Is Nothing Then
                                For Each xPin As XCAMPin In xPins.Pins
                                    If PartDecal.Find_PadstackPinNumber(tcount) = False Then
                                        xPin.Add(xHole)
                                    End If
                                    tcount = tcount + 1
                                Next
                            End If
                        Else
                            ' A padstack with its own pin number attaches its hole to that single
                            ' pin. The pin number must be between 1 and the pin count.
                            Dim xPin As XCAMPin = xPins.Pins.Item(Padstack.PinNumber - 1)
                            xPin.Add(xHole)
                        End If

                    End If
                    ' Stacklines with size zero produce nothing. Thermal and antipad stacklines
                    ' attach to the pad already made for the same mapped layer, so they only take
                    ' effect after that layer's pad stackline.
                    If Not Padstack.StackLines Is Nothing Then
                        For Each Stackline As PadsStackLine In Padstack.StackLines
                            If Stackline.Size <> 0.0# Then
                                Select Case Stackline.Shape
                                    ' A round stackline becomes a filled pad on a circle of the
                                    ' stackline size, sharing an equal circle if the land pattern
                                    ' already has one.
                                    Case PadsShapeType.Round
                                        Dim Circle As XCAMCircle = New XCAMCircle(Stackline.Format, Stackline.ReadUnits, Stackline.StoreUnits, Stackline.ExtractUnits)
                                        Circle.Diameter = Stackline.Size
                                        xPad = New XCAMPad(Stackline.Format, Stackline.ReadUnits, Stackline.StoreUnits, Stackline.ExtractUnits)
                                        xPad.Filled = True

                                        xPad.Layer = MapStacklineLayer(Stackline.Layer, ExtendedLayers)
                                        Dim xPrimitive As XCAMPrimitive = xLandPattern.FindPrimitive(Circle)
                                        If xPrimitive Is Nothing Then
                                            'Add the new Found Primitive (Circle) to the Symbol
                                            xLandPattern.Add(Circle)
                                            'Point Artwork to Primitive 
                                            xPad.Primitive = Circle
                                        Else
                                            'Assign reference of found primitive to artwork.Primitive
                                            xPad.Primitive = xPrimitive

                                        End If
                                        xPadstack.Add(xPad)

                                    ' A square stackline becomes a filled pad on a square of the
                                    ' stackline size.
                                    Case PadsShapeType.Square
                                        Dim Square As XCAMSquare = New XCAMSquare(Stackline.Format, Stackline.ReadUnits, Stackline.StoreUnits, Stackline.ExtractUnits)

                                        Square.Size = Stackline.Size
                                        xLandPattern.Add(Square)
                                        xPad = New XCAMPad(Stackline.Format, Stackline.ReadUnits, Stackline.StoreUnits, Stackline.ExtractUnits)
                                        xPad.Filled = True

                                        xPad.Layer = MapStacklineLayer(Stackline.Layer, ExtendedLayers)
                                        Dim xPrimitive As XCAMPrimitive = xLandPattern.FindPrimitive(Square)
                                        If xPrimitive Is Nothing Then
                                            'Add the new Found Primitive to the Symbol
                                            xLandPattern.Add(Square)
                                            'Point Artwork to Primitive 
                                            xPad.Primitive = Square
                                        Else
                                            'Assign reference of found primitive to artwork.Primitive
                                            xPad.Primitive = xPrimitive

                                        End If
                                        xPadstack.Add(xPad)
                                    ' A rectangular finger becomes a straight-cornered rectangle
                                    ' of FingerLength by Size. The pad is shifted along X by the
                                    ' finger offset and rotated by the finger orientation.
                                    Case PadsShapeType.RectFinger
                                        Dim Rectangle As XCAMRectangle = New XCAMRectangle(Stackline.Format, Stackline.ReadUnits, Stackline.StoreUnits, Stackline.ExtractUnits)
                                        Rectangle.Length = Stackline.FingerLength
                                        Rectangle.Width = Stackline.Size
                                        Rectangle.CornerStyle(XCAMCornerStyle.Straight)
                                        xLandPattern.Add(Rectangle)
                                        xPad = New XCAMPad(Stackline.Format, Stackline.ReadUnits, Stackline.StoreUnits, Stackline.ExtractUnits)
                                        If Stackline.FingerOffset <> 0.0# Then
                                            xPad.X = Stackline.FingerOffset
                                        End If
                                        xPad.Filled = True

                                        xPad.Layer = MapStacklineLayer(Stackline.Layer, ExtendedLayers)
                                        xPad.Rotation = Stackline.FingerOrientation
                                        Dim xPrimitive As XCAMPrimitive = xLandPattern.FindPrimitive(Rectangle)
                                        If xPrimitive Is Nothing Then
                                            'Add the new Found Primitive to the Symbol
                                            xLandPattern.Add(Rectangle)
                                            'Point Artwork to Primitive 
                                            xPad.Primitive = Rectangle
                                        Else
                                            'Assign reference of found primitive to artwork.Primitive
                                            xPad.Primitive = xPrimitive

                                        End If
                                        xPadstack.Add(xPad)
                                    ' An oval finger is a rectangle chamfered by half its width,
                                    ' which gives fully rounded ends. For example, Size 0.6 gives
                                    ' 0.3 corners.
                                    Case PadsShapeType.OvalFinger
                                        Dim Rectangle As XCAMRectangle = New XCAMRectangle(Stackline.Format, Stackline.ReadUnits, Stackline.StoreUnits, Stackline.ExtractUnits)
                                        Rectangle.Length = Stackline.FingerLength
                                        Rectangle.Width = Stackline.Size
                                        Rectangle.CornerStyle(XCAMCornerStyle.Chamfer)
                                        Rectangle.CornerLength(Stackline.Size / 2.0#)
                                        xLandPattern.Add(Rectangle)

                                        xPad = New XCAMPad(Stackline.Format, Stackline.ReadUnits, Stackline.StoreUnits, Stackline.ExtractUnits)
                                        If Stackline.FingerOffset <> 0.0# Then
                                            xPad.X = Stackline.FingerOffset
                                        End If
                                        xPad.Filled = True

                                        xPad.Layer = MapStacklineLayer(Stackline.Layer, ExtendedLayers)
                                        xPad.Rotation = Stackline.FingerOrientation
                                        Dim xPrimitive As XCAMPrimitive = xLandPattern.FindPrimitive(Rectangle)
                                        If xPrimitive Is Nothing Then
                                            'Add the new Found Primitive to the Symbol
                                            xLandPattern.Add(Rectangle)
                                            'Point Artwork to Primitive 
                                            xPad.Primitive = Rectangle
                                        Else
                                            'Assign reference of found primitive to artwork.Primitive
                                            xPad.Primitive = xPrimitive

                                        End If
                                        xPadstack.Add(xPad)
                                    ' The thermal's sizes and spokes are copied from the
                                    ' stackline. If no pad exists on the stackline's layer, the
                                    ' thermal is dropped.
                                    Case PadsShapeType.RoundThermal
                                        Dim Thermal As New XCAMThermal(Stackline.Format, Stackline.ReadUnits, Stackline.StoreUnits, Stackline.ExtractUnits)
                                        Thermal.InnerDiameter = Stackline.Size
                                        Thermal.OuterDiameter = Stackline.OuterDiameter
                                        Thermal.Spokes = Stackline.NumSpokes
                                        Thermal.SpokeAngle = Stackline.SpokeAngle
                                        Thermal.SpokeWidth = Stackline.SpokeWidth
                                        Dim Pad As XCAMPad = xPadstack.FindPad(MapStacklineLayer(Stackline.Layer, ExtendedLayers))
                                        If Not Pad Is Nothing Then
                                            Dim xPrimitive As XCAMPrimitive = xLandPattern.FindPrimitive(Thermal)
                                            If xPrimitive Is Nothing Then
                                                'Add the new Found Primitive to the Symbol
                                                xLandPattern.Add(Thermal)
                                                'Point Artwork to Primitive 
                                                Pad.Thermal = Thermal
                                            Else
                                                'Assign reference of found primitive to artwork.Primitive
                                                Pad.Thermal = xPrimitive
                                            End If
                                        End If
                                    Case PadsShapeType.SquareThermal
                                        Dim Thermal As New XCAMThermal(Stackline.Format, Stackline.ReadUnits, Stackline.StoreUnits, Stackline.ExtractUnits)
                                        Thermal.InnerDiameter = Stackline.Size
                                        Thermal.OuterDiameter = Stackline.OuterDiameter
                                        Thermal.Spokes = Stackline.NumSpokes
                                        Thermal.SpokeAngle = Stackline.SpokeAngle
                                        Thermal.SpokeWidth = Stackline.SpokeWidth
                                        Dim Pad As XCAMPad = xPadstack.FindPad(MapStacklineLayer(Stackline.Layer, ExtendedLayers))
                                        If Not Pad Is Nothing Then
                                            Dim xPrimitive As XCAMPrimitive = xLandPattern.FindPrimitive(Thermal)
                                            If xPrimitive Is Nothing Then
                                                'Add the new Found Primitive to the Symbol
                                                xLandPattern.Add(Thermal)
                                                'Point Artwork to Primitive 
                                                Pad.Thermal = Thermal
                                            Else
                                                'Assign reference of found primitive to artwork.Primitive
                                                Pad.Thermal = xPrimitive
                                            End If
                                        End If
                                    ' The antipad takes the stackline size and attaches to the pad
                                    ' on the same layer. If no such pad exists, nothing is added.
                                    Case PadsShapeType.RoundAntipad
                                        Dim Antipad As New XCAMAntipad(Stackline.Format, Stackline.ReadUnits, Stackline.StoreUnits, Stackline.ExtractUnits)
                                        Antipad.Size = Stackline.Size
                                        Dim Pad As XCAMPad = xPadstack.FindPad(MapStacklineLayer(Stackline.Layer, ExtendedLayers))
                                        If Not Pad Is Nothing Then
                                            Dim xPrimitive As XCAMPrimitive = xLandPattern.FindPrimitive(Antipad)
                                            If xPrimitive Is Nothing Then
                                                'Add the new Found Primitive to the Symbol
                                                xLandPattern.Add(Antipad)
                                                'Point Artwork to Primitive 
                                                Pad.Antipad = Antipad
                                            Else
                                                'Assign reference of found primitive to artwork.Primitive
                                                Pad.Antipad = xPrimitive
                                            End If
                                        End If
                                    Case PadsShapeType.SquareAntipad
                                        Dim Antipad As New XCAMAntipad(Stackline.Format, Stackline.ReadUnits, Stackline.StoreUnits, Stackline.ExtractUnits)
                                        Antipad.Size = Stackline.Size
                                        Dim Pad As XCAMPad = xPadstack.FindPad(MapStacklineLayer(Stackline.Layer, ExtendedLayers))
                                        If Not Pad Is Nothing Then
                                            Dim xPrimitive As XCAMPrimitive = xLandPattern.FindPrimitive(Antipad)
                                            If xPrimitive Is Nothing Then
                                                'Add the new Found Primitive to the Symbol
                                                xLandPattern.Add(Antipad)
                                                'Point Artwork to Primitive 
                                                Pad.Antipad = Antipad
                                            Else
                                                'Assign reference of found primitive to artwork.Primitive
                                                Pad.Antipad = xPrimitive
                                            End If
                                        End If
                                End Select
                            End If
                        Next

                    End If


                    ' The IPC name is generated before any hole is linked, and it is regenerated
                    ' later for pins that have a hole.
                    xPadstack.IPCName = xPadstack.Generate_IPCName(Nothing)
                    ' Equal padstacks are merged. A match only records this padstack's pin number,
                    ' so one XCAM padstack can list several pins.
                    Dim xFoundPadstack As XCAMPadstack = xPadStacks.FindPadstack(xPadstack)
                    If xFoundPadstack Is Nothing Then
                        xPadstack.Add(Padstack.PinNumber)
                        xPadStacks.Add(xPadstack, True)


                    Else
                        xFoundPadstack.Add(Padstack.PinNumber)
                    End If

                Next
                ' Land pattern padstacks are replaced only when the decal has a padstack list.
                ' Otherwise they stay as the constructor made them.
                xLandPattern.Padstacks = xPadStacks
            End If

            ' The land pattern units are taken from the decal's store units, not from the part
            ' type.
            xLandPattern.LandPatternUnits = Me.PartDecal.StoreUnits

            '??????????????????LABELS??????????????????
            If Not Me.PartDecal.Labels Is Nothing Then
                ' Only REF-DES and PART-TYPE labels are exported, and the match ignores case. They
                ' become text artworks whose text source is the reference designator or the part
                ' type, and all other labels are dropped.
                For Each Label As PadsLabel In Me.PartDecal.Labels
                    If Label.Text = "REF-DES" Or Label.Text = "PART-TYPE" Then
                        Dim xText As New XCAMText(Label.Format, Label.ReadUnits, Label.StoreUnits, Label.ExtractUnits)
                        Dim xTextArtwork As New XCAMTextArtwork(Label.Format, Label.ReadUnits, Label.StoreUnits, Label.ExtractUnits)
                        If Label.Text = "REF-DES" Then
                            xText.Source = XCAMTextSource.RefDes
                        Else
                            xText.Source = XCAMTextSource.Parttype
                        End If

                        xTextArtwork.X = Label.X
                        xTextArtwork.Y = Label.Y
                        xTextArtwork.Rotation = Label.Rotation
                        xTextArtwork.Mirror = Label.Mirror
                        xTextArtwork.Height = Label.Height
                        xTextArtwork.Width = Label.Width
                        xTextArtwork.Layer = MapPieceLayer(Label.Layer, ExtendedLayers)
                        Dim xPrimitive As XCAMPrimitive = xLandPattern.FindPrimitive(xText)
                        If xPrimitive Is Nothing Then
                            xLandPattern.Add(xText)
                            xTextArtwork.Primitive = xText
                        Else
                            'Assign reference of found primitive to artwork.Primitive
                            xTextArtwork.Primitive = xPrimitive
                        End If
                        xLandPattern.Add(xTextArtwork)

                    End If
                Next
            End If

            '??????????????????PIECES??????????????????
            If Not Me.PartDecal.Pieces Is Nothing Then
                ' Each piece writes its own artworks and primitives straight into the land pattern
                ' collections. The pins are passed along as well.
                For Each Piece As PadsPiece In Me.PartDecal.Pieces
                    Piece.Export(xLandPattern.Artworks, xLandPattern.Primitives, xPins, ExtendedLayers)
                Next
            End If

            '??????????????TEXTS (PHOTOPLOTTING TEXTS)????????????????
            If Not Me.PartDecal.Texts Is Nothing Then
                ' Each free text gets a new text primitive holding its value without a
                ' FindPrimitive lookup, so equal texts are not shared. Its artwork height comes
                ' from Size and its width from LineWidth.
                For Each Text As PadsText In Me.PartDecal.Texts
                    Dim xText As New XCAMText(Me.PartDecal.Format, Me.PartDecal.ReadUnits, Me.PartDecal.StoreUnits, Me.PartDecal.ExtractUnits)
                    xText.Source = XCAMTextSource.Value
                    xText.Value = Text.Text
                    xLandPattern.Add(xText)

                    Dim xTextArtwork As New XCAMTextArtwork(Me.PartDecal.Format, Me.PartDecal.ReadUnits, Me.PartDecal.StoreUnits, Me.PartDecal.ExtractUnits)
                    xTextArtwork.X = Text.X
                    xTextArtwork.Y = Text.Y

                    xTextArtwork.Height = Text.Size
                    xTextArtwork.Width = Text.LineWidth
                    xTextArtwork.Rotation = Text.Rotation
                    xTextArtwork.Layer = MapPieceLayer(Text.Layer, ExtendedLayers)
                    xTextArtwork.Primitive = xText
                    xLandPattern.Add(xTextArtwork)
                Next
            End If

            ' The pins are assigned, and LinkPinNumbers is called, only after the padstacks have
            ' attached holes to pins and recorded their pin numbers.
            xLandPattern.Pins = xPins
            xLandPattern.LinkPinNumbers()

        End If
        ' The family and attributes come from the part type. Height and Description get their own
        ' fields, and every other attribute becomes user data.
        If Not Me.PartType Is Nothing Then
            xLandPattern.Family = Me.PartType.FamilyType
            If Not Me.PartType.Attributes Is Nothing Then
                For Each Attribute As PadsAttribute In Me.PartType.Attributes
                    If Attribute.Name = "Geometry.Height" Then
                        ' Only a lower-case mm, mil or inch suffix is stripped, since the regex is
                        ' case-sensitive. The number is kept without unit conversion, so
                        ' "1.5mm" gives 1.5 and "2mil" gives 2. Any other value goes to
                        ' Double.Parse as is and must be a bare number.
                        Dim regex As New System.Text.RegularExpressions.Regex("^(.*?)(mm|mil|inch)$")
                        Dim match As System.Text.RegularExpressions.Match = regex.Match(Attribute.Value)
                        If match.Success Then
                            Dim ggroup As System.Text.RegularExpressions.Group = match.Groups.Item(1)
                            Dim capture As System.Text.RegularExpressions.Capture
                            Dim captureCollection As System.Text.RegularExpressions.CaptureCollection = ggroup.Captures
                            capture = captureCollection.Item(0)

                            If Not xLandPattern Is Nothing Then
                                xLandPattern.Height = CDbl(capture.ToString)
                            End If
                        Else
                            ' A Geometry.Height value that is neither a bare number nor one of the
                            ' three suffixes makes Double.Parse throw a FormatException out of
                            ' Export.
                            xLandPattern.Height = Double.Parse(Attribute.Value)
                        End If
                    ElseIf Attribute.Name = "Description" Then
                        xLandPattern.Description = Attribute.Value
                    Else
                        Dim xUserData As New XCAMUserData(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                        xUserData.Name = Attribute.Name
                        xUserData.Value = Attribute.Value
                        xLandPattern.Add(xUserData)
                    End If
                Next
            End If

        End If
        '???????????????IPC 7351 Naming???????????????????????
        If Not xLandPattern.Pins Is Nothing Then
            If Not xLandPattern.Pins.Pins Is Nothing Then
                ' For each pin with a hole and a padstack, the hole is linked to the padstack and
                ' the IPC name is rebuilt to include it. The user name is built for every pin,
                ' whether or not it has a hole.
                For Each Pin As XCAMPin In xLandPattern.Pins.Pins


                    Dim xHole As XCAMHole = Pin.FindFirstHole()
                    If Not xHole Is Nothing AndAlso Not Pin.Padstack Is Nothing Then
                        Pin.Padstack.Hole = xHole
                        Pin.Padstack.IPCName = Pin.Padstack.Generate_IPCName(xHole)
                    End If
                    BuildUserNames(Pin)
                Next

            End If
        End If

        Export = xLandPattern
    End Function

    ''' <summary>
    ''' Padstacks are unrolled only when the decal reports that this is needed, and nothing happens
    ''' without a decal.
    ''' </summary>
    Public Sub UnrollPadstacks()
        If Not Me.PartDecal Is Nothing Then
            If Me.PartDecal.CheckIfUnrollNecessary = True Then
                Me.PartDecal.UnrollPadstacks()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reads both records with new parsers that are disposed afterwards.
    ''' </summary>
    Public Sub Read()
        Read(Nothing, Nothing, True)
    End Sub
    ''' <summary>
    ''' Loads the part type and decal from their files if they are not already in memory. Each
    ''' record is read from its StartPosition. A supplied parser is reused only when it is at that
    ''' position in the same file; otherwise it is disposed and replaced. The parameters are ByRef,
    ''' so the caller receives the parser that was actually used.
    ''' </summary>
    Public Sub Read(ByRef PartTypeParser As PCBParser, ByRef PartDecalParser As PCBParser, ByVal Dispose As Boolean)
        Dim Line As String = ""


        If Not PartType Is Nothing AndAlso PartType.InMemory = False Then
            If PartTypeParser Is Nothing Then
                ' Tokens are split on runs of spaces or tabs, or at end of line.
                PartTypeParser = New PCBParser(PartType.Filename, "([ \t]+|$)")
                PartTypeParser.Position = PartType.StartPosition
            Else
                ' The file name comparison ignores case under Option Compare Text, so paths that
                ' differ only in case count as the same file.
                If PartTypeParser.Position <> PartType.StartPosition Or PartTypeParser.Filename <> PartType.Filename Then
                    PartTypeParser.Dispose()
                    PartTypeParser = New PCBParser(PartType.Filename, "([ \t]+|$)")
                    PartTypeParser.Position = PartType.StartPosition
                End If
            End If
            Try
                Line = PartTypeParser.ReadLine()
                PartTypeParser.Eat_White_Space(Line)
                PartType.Read(Line, PartTypeParser)
                ' InMemory is set after a successful read, so a later Read skips this record. If
                ' reading fails, the flag stays False.
                PartType.InMemory = True
            Finally
                ' With Dispose set, the part type parser is released even if reading throws. With
                ' Dispose cleared, the caller keeps ownership and must dispose it.
                If Dispose = True Then
                    PartTypeParser.Dispose()
                End If
            End Try
        End If
        If Not PartDecal Is Nothing AndAlso PartDecal.InMemory = False Then
            If PartDecalParser Is Nothing Then
                PartDecalParser = New PCBParser(PartDecal.Filename, "([ \t]+|$)")
                PartDecalParser.Position = PartDecal.StartPosition
            Else
                If PartDecalParser.Position <> PartDecal.StartPosition Or PartDecalParser.Filename <> PartDecal.Filename Then
                    PartDecalParser.Dispose()
                    PartDecalParser = New PCBParser(PartDecal.Filename, "([ \t]+|$)")
                    PartDecalParser.Position = PartDecal.StartPosition
                End If
            End If
            ' The decal is read the same way as the part type, but without a Try block around it.
            ' When Dispose is True, the parser is disposed after a successful read.
            Line = PartDecalParser.ReadLine()
            PartDecalParser.Eat_White_Space(Line)
            PartDecal.Read(Line, PartDecalParser)
            PartDecal.InMemory = True
            If Dispose = True Then
                PartDecalParser.Dispose()
            End If
        End If


    End Sub
    ''' <summary>
    ''' The Pads format is fixed, and all three unit settings default to millimeters.
    ''' </summary>
    Public Sub New(ByVal pPartDecalVersion As PadsVersion, ByVal pPartTypeVersion As PadsVersion, Optional ByVal rUnits As Units = Units.Millimeters, Optional ByVal sUnits As Units = Units.Millimeters, Optional ByVal eUnits As Units = Units.Millimeters)
        MyBase.New(PCBFormat.Pads, rUnits, sUnits, eUnits)

        If IsLibrary(Me.Version) Then
            Me.Version = PadsVersion.PowerPCB_LibraryV4
        End If
        ' These versions are stored for Import(XCAMLandPattern), which stamps them onto the new
        ' part type and decal.
        PartDecalVersion = pPartDecalVersion
        PartTypeVersion = pPartTypeVersion

    End Sub
    ''' <summary>
    ''' The version and the ASCII flag decide which library formats the part type and decal use. For
    ''' ASCII output, Version stays as passed in, and PartTypeVersion and PartDecalVersion are left
    ''' unset.
    ''' </summary>
    Public Sub New(ByVal pVersion As PadsVersion, ByVal pIsAscii As Boolean, Optional ByVal tUserLandPatternName As String = Nothing, Optional ByVal tUserDeviceName As String = Nothing, Optional ByVal rUnits As Units = Units.Millimeters, Optional ByVal sUnits As Units = Units.Millimeters, Optional ByVal eUnits As Units = Units.Millimeters)
        MyBase.New(PCBFormat.Pads, rUnits, sUnits, eUnits)

        UserLandPatternName = tUserLandPatternName
        UserDeviceName = tUserDeviceName

        Version = pVersion
        ' For binary output, the design version is mapped to a matching library family, which sets
        ' all three versions together.
        If pIsAscii = False Then

            Select Case pVersion
                Case PadsVersion.PowerPCB_V2007_0
                    PartTypeVersion = PadsVersion.PowerPCB_LibraryPartTypesV2007
                    PartDecalVersion = PadsVersion.PowerPCB_LibraryPartDecalsV2007
                    Version = PadsVersion.PowerPCB_LibraryV2007
                ' Every 9.x design version from 9.0 to 9.4 shares the V9 library part type and
                ' decal formats.
                Case PadsVersion.PowerPCB_V9_0, PadsVersion.PowerPCB_V9_1, PadsVersion.PowerPCB_V9_2, PadsVersion.PowerPCB_V9_3, PadsVersion.PowerPCB_V9_4
                    PartTypeVersion = PadsVersion.PowerPCB_LibraryPartTypesV9
                    PartDecalVersion = PadsVersion.PowerPCB_LibraryPartDecalsV9
                    Version = PadsVersion.PowerPCB_LibraryV9
                ' Any other design version falls back to the V4 library formats, which is also the
                ' one version for which SetVersion switches the type and decal to PCBFormat.Pads.
                Case Else
                    PartTypeVersion = PadsVersion.PowerPCB_LibraryPartTypesV4
                    PartDecalVersion = PadsVersion.PowerPCB_LibraryPartDecalsV4
                    Version = PadsVersion.PowerPCB_LibraryV4

            End Select
        End If

    End Sub
End Class
