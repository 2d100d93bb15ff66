Option Compare Text

Imports System.Xml
Imports PrilaRo

''' <summary>
''' XCAM Land Pattern class
''' </summary>
Public Class XCAMLandPattern

    Inherits XCAMShape

#Region "Public Properties"

    Private _UserLandPatternName As String
    ''' <summary>
    ''' Gets or Sets the User Land Pattern Name
    ''' </summary>
    ''' <value>The User Land Pattern Name</value>
    ''' <returns>The User Land Pattern Name</returns>
    Public Property UserLandPatternName() As String
        Get
            Return _UserLandPatternName
        End Get
        Set(ByVal Value As String)
            _UserLandPatternName = Value
        End Set
    End Property

    Private _UserDeviceName As String
    ''' <summary>
    ''' Gets or Sets the User Device Name
    ''' </summary>
    ''' <value>The User Device Name</value>
    ''' <returns>The User Device Name</returns>
    Public Property UserDeviceName() As String
        Get
            Return _UserDeviceName
        End Get
        Set(ByVal Value As String)
            _UserDeviceName = Value
        End Set
    End Property

    Private _Location As XCAMPoint
    ''' <summary>
    ''' Gets or Sets the Location of the Land Pattern
    ''' </summary>
    ''' <value> The Location of the Land Pattern</value>
    ''' <returns>The Location of the Land Pattern</returns>
    Public Property Location() As XCAMPoint
        Get
            Return _Location
        End Get
        Set(ByVal Value As XCAMPoint)
            _Location = Value
        End Set
    End Property

    Private _LandPatternUnits As Units
    ''' <summary>
    ''' Gets or Sets the units of the LandPattern
    ''' </summary>
    ''' <value>The units of the Land Pattern. Use the Units Enumeration for input.</value>
    ''' <returns>The units of the land pattern.</returns>
    ''' <remarks>This is the units already defined in the XCAM Database.</remarks>
    Public Property LandPatternUnits() As Units
        Get
            Return _LandPatternUnits
        End Get
        Set(ByVal Value As Units)
            _LandPatternUnits = Value
        End Set
    End Property

    Private _Family As String
    ''' <summary>
    ''' Gets or Sets the Land Pattern Family
    ''' </summary>
    ''' <value>The Family that the land pattern belongs to</value>
    ''' <returns>The Family that the land pattern belongs to</returns>
    Public Property Family() As String
        Get
            Return _Family
        End Get
        Set(ByVal Value As String)
            _Family = Value
        End Set
    End Property

    Private _Height As Double
    ''' <summary>
    ''' Gets or Sets the Height of the Land Pattern
    ''' </summary>
    ''' <value>The Land Pattern Height</value>
    ''' <returns>The Land Pattern Height</returns>
    Public Property Height() As Double
        Get
            ' _Height is held in StoreUnits. The setter converts from ReadUnits and the getter
            ' converts to ExtractUnits.
            Return ConvertUnits(_Height, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            _Height = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property

    Private _Clearance As Double
    ''' <summary>
    ''' Gets or Sets the Clearance of the Land Pattern
    ''' </summary>
    ''' <value>The Land Pattern Clearance</value>
    ''' <returns>The Land Pattern Clearance</returns>
    Public Property Clearance() As Double
        Get
            ' Clearance is stored and returned as given, with no unit conversion.
            Return _Clearance
        End Get
        Set(ByVal Value As Double)
            _Clearance = Value
        End Set
    End Property

    Private _Description As String
    ''' <summary>
    ''' Gets or Sets the Description
    ''' </summary>
    ''' <value>The Land Pattern Decription</value>
    ''' <returns>The Land Pattern Description</returns>
    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal Value As String)
            ' Double quotes become " inch", so 0.5" pitch is stored as 0.5 inch pitch. Value must
            ' not be Nothing, since Replace is called on it.
            _Description = Value.Replace("""", " inch")
        End Set
    End Property

    Private _UserDefinedData As XCAMUserDefinedData
    ''' <summary>
    ''' Gets or Sets the User Defined Data Collection
    ''' </summary>
    ''' <value>The User Defined Data Collectin object</value>
    ''' <returns>The User Defined Data Collectin object</returns>
    Public Property UserDefinedData() As XCAMUserDefinedData
        Get
            Return _UserDefinedData
        End Get
        Set(ByVal Value As XCAMUserDefinedData)
            _UserDefinedData = Value
        End Set
    End Property

    Private _Padstacks As XCAMPadstacks
    ''' <summary>
    ''' Gets or Sets the Padstacks used in the LandPattern
    ''' </summary>
    ''' <value>The XCAMPadstacks object</value>
    ''' <returns>The XCAMPadstacks object</returns>
    Public Property Padstacks() As XCAMPadstacks
        Get
            Return _Padstacks
        End Get
        Set(ByVal Value As XCAMPadstacks)
            _Padstacks = Value
        End Set
    End Property

    Private _Pins As XCAMPins
    ''' <summary>
    ''' Gets or Sets the Pins of the Land Pattern
    ''' </summary>
    ''' <value>The XCAMPins object</value>
    ''' <returns>The XCAMPins object</returns>
    Public Property Pins() As XCAMPins
        Get
            Return _Pins
        End Get
        Set(ByVal Value As XCAMPins)
            _Pins = Value
        End Set
    End Property

#End Region

#Region "Add Methods"

    ''' <summary>
    ''' Adds a Padstack
    ''' </summary>
    ''' <param name="xPadstack">The Padstack to be added</param>
    Public Overloads Sub Add(ByVal xPadstack As XCAMPadstack)

        ' Each collection is created on first use with this land pattern's current format and
        ' units.
        If Padstacks Is Nothing Then
            Padstacks = New XCAMPadstacks(Format, ReadUnits, StoreUnits, ExtractUnits)
        End If

        Padstacks.Add(xPadstack, True)

    End Sub

    ''' <summary>
    ''' Returns the number of Padstacks
    ''' </summary>
    ''' <returns>Returns the number of Padstacks</returns>
    Public Function NumPadstacks() As Integer

        NumPadstacks = 0

        If Padstacks IsNot Nothing Then
            NumPadstacks = Padstacks.NumPadstacks
        End If

    End Function

    ''' <summary>
    ''' Adds an XCAMPin object
    ''' </summary>
    ''' <param name="xPin">The Pin to add</param>
    ''' <remarks>See the XCAMPin Class for more information</remarks>
    Public Overloads Sub Add(ByVal xPin As XCAMPin)

        If Pins Is Nothing Then
            Pins = New XCAMPins(Format, ReadUnits, StoreUnits, ExtractUnits)
        End If

        Pins.Add(xPin)
    End Sub

    ''' <summary>
    ''' Adds an XCAMUserData to the UserDefinedData Collection
    ''' </summary>
    ''' <param name="xUserData">The user-defined data</param>
    Public Overloads Sub Add(ByVal xUserData As XCAMUserData)

        If UserDefinedData Is Nothing Then
            UserDefinedData = New XCAMUserDefinedData(Format, ReadUnits, StoreUnits, ExtractUnits)
        End If

        UserDefinedData.Add(xUserData)

    End Sub

#End Region

#Region "Linker Methods"

    ''' <summary>
    ''' Links the default padstack
    ''' </summary>
    ''' <param name="Padstacks">The XCAMPadstacks</param>
    ''' <param name="tPadstacks">The temporary (external) XCAMPadstacks</param>
    Public Sub LinkDefaultPadstack(ByVal Padstacks As XCAMPadstacks, ByVal tPadstacks As XCAMPadstacks)

        If Not Pins Is Nothing Then

            Pins.DefaultPadstack = Pins.Determine_DefaultPadstack(Padstacks, tPadstacks)

        End If

    End Sub

    ''' <summary>
    ''' Links Primitives to the Pins and LandPattern Padstacks
    ''' </summary>
    ''' <param name="tPrimitives">Temporary Primitives object. Used when links Primitives to Pads within Padstacks used for Pins</param>
    ''' <remarks>Primitives to Padstacks used for Drill Holes and Pins</remarks>
    Public Sub LinkPadstacks(Optional ByVal tPrimitives As XCAMPrimitives = Nothing)

        If Not Padstacks Is Nothing And (Not Primitives Is Nothing Or Not tPrimitives Is Nothing) Then

            If Not Padstacks.Padstacks Is Nothing Then

                Dim xLastPrimitive, xCurrentPrimitive As XCAMPrimitive
                For Each xPadstack As XCAMPadstack In Padstacks.Padstacks

                    If Not xPadstack.Pads Is Nothing Then

                        xLastPrimitive = Nothing
                        xCurrentPrimitive = Nothing
                        For Each Pad As XCAMPad In xPadstack.Pads

                            ' The land pattern's own Primitives take precedence. tPrimitives is
                            ' searched only when there are none, not when an ID is missing from
                            ' them.
                            If Not Primitives Is Nothing Then
                                ' CType requires the found primitive to be an XCAMThermal or
                                ' Nothing. Any other primitive type throws InvalidCastException.
                                Pad.Thermal = CType(Primitives.FindID(Pad.ThermalID), XCAMThermal)
                            ElseIf Not tPrimitives Is Nothing Then
                                Pad.Thermal = CType(tPrimitives.FindID(Pad.ThermalID), XCAMThermal)
                            End If
                            If Not Primitives Is Nothing Then
                                Pad.Antipad = CType(Primitives.FindID(Pad.AntipadID), XCAMAntipad)
                            ElseIf Not tPrimitives Is Nothing Then
                                Pad.Antipad = CType(tPrimitives.FindID(Pad.AntipadID), XCAMAntipad)
                            End If

                            ' Pads in a row that share a PrimitiveID reuse the last lookup. A
                            ' failed lookup leaves xLastPrimitive Nothing, so the next pad
                            ' searches again.
                            If xLastPrimitive Is Nothing Then
                                If Not Primitives Is Nothing Then
                                    xCurrentPrimitive = Primitives.FindID(Pad.PrimitiveID)
                                ElseIf Not tPrimitives Is Nothing Then
                                    xCurrentPrimitive = tPrimitives.FindID(Pad.PrimitiveID)
                                End If
                                xLastPrimitive = xCurrentPrimitive
                            ElseIf xLastPrimitive.ID <> Pad.PrimitiveID Then
                                If Not Primitives Is Nothing Then
                                    xCurrentPrimitive = Primitives.FindID(Pad.PrimitiveID)
                                ElseIf Not tPrimitives Is Nothing Then
                                    xCurrentPrimitive = tPrimitives.FindID(Pad.PrimitiveID)
                                End If

                                xLastPrimitive = xCurrentPrimitive
                            Else
                                xCurrentPrimitive = xLastPrimitive
                            End If

                            If Not xCurrentPrimitive Is Nothing Then
                                'Link the Primitive
                                Pad.Primitive = xCurrentPrimitive
                            Else
                                ' Shown once for each pad whose primitive cannot be found. Such a
                                ' pad keeps whatever Primitive it already had.
                                MsgBox(My.Resources.LinkerErrorPadPrimitiveCalledOutThatDoesnTHaveAPrimitiveInTheDatabase)
                            End If

                        Next

                    End If

                Next

            End If

        End If

    End Sub

    ''' <summary>
    ''' Relinks Primitives in the Pads of the LandPattern Padstacks
    ''' </summary>
    ''' <param name="OldPrimitive">Old XCAMPrimitive</param>
    ''' <param name="NewPrimitive">New XCAMPrimitive</param>
    Public Sub LinkPadstacks(ByVal OldPrimitive As XCAMPrimitive, ByVal NewPrimitive As XCAMPrimitive)

        If Not Padstacks Is Nothing Then

            If Not Padstacks.Padstacks Is Nothing Then

                For Each xPadstack As XCAMPadstack In Padstacks.Padstacks

                    If Not xPadstack.Pads Is Nothing Then

                        For Each xPad As XCAMPad In xPadstack.Pads

                            If Not xPad.Primitive Is Nothing Then
                                ' Matching is by ID, so OldPrimitive must not be Nothing. A
                                ' matching Thermal or Antipad is replaced too, and NewPrimitive
                                ' must then be of that type for the CType to succeed.
                                If xPad.Primitive.ID = OldPrimitive.ID Then
                                    xPad.Primitive = NewPrimitive
                                End If
                            End If
                            If Not xPad.Thermal Is Nothing Then
                                If xPad.Thermal.ID = OldPrimitive.ID Then
                                    xPad.Thermal = CType(NewPrimitive, XCAMThermal)
                                End If
                            End If
                            If Not xPad.Antipad Is Nothing Then
                                If xPad.Antipad.ID = OldPrimitive.ID Then
                                    xPad.Antipad = CType(NewPrimitive, XCAMAntipad)
                                End If
                            End If

                        Next

                    End If

                Next

            End If

        End If

    End Sub

    ''' <summary>
    ''' Links the Pin numbers to the Padstack
    ''' </summary>
    Public Sub LinkPinNumbers()

        If Not Padstacks Is Nothing Then

            If Not Padstacks.Padstacks Is Nothing Then

                For Each xPadstack As XCAMPadstack In Padstacks.Padstacks
                    If Not xPadstack.PinNumbers Is Nothing Then
                        For Each PinNumber As Integer In xPadstack.PinNumbers
                            ' Pins must be set whenever any padstack lists pin numbers.
                            Pins.SetPadstack(PinNumber, xPadstack)
                        Next
                    End If
                Next

            End If

        End If

    End Sub

    ''' <summary>
    ''' Links Padstacks to the Pins
    ''' </summary>
    ''' <param name="tPadstacks">Temporary Padstacks object. Used when linking Pins to temporary (padstacks defined in the file, but not used by the LandPattern)
    ''' padstacks that are not part of the landpattern. This allows the linker to create padstacks as needed so not to have to add all of the padstacks used in the LandPattern file.</param>
    Public Sub LinkPins(Optional ByVal tPadstacks As XCAMPadstacks = Nothing)

        If Not Pins Is Nothing Then

            Dim LastPadstack As XCAMPadstack = Nothing
            If Not Pins.Pins Is Nothing Then
                For Each Pin As XCAMPin In Pins.Pins

                    If Not Pin.PadstackID Is Nothing Then

                        ' Consecutive pins naming the same PadstackID reuse the previous lookup.
                        If LastPadstack Is Nothing OrElse LastPadstack.ID <> Pin.PadstackID Then

                            If Not Pin.PadstackID Is Nothing Then
                                If Not Padstacks Is Nothing Then
                                    ' When the land pattern has its own Padstacks, each PadstackID
                                    ' is looked up here first. tPadstacks is searched only while
                                    ' Pin.Padstack is still Nothing.
                                    Pin.Padstack = Padstacks.FindPadstack(Pin.PadstackID)
                                    ' PinType is written onto the padstack, which several pins may
                                    ' share, so the last pin linked to a padstack decides its
                                    ' PinType.
                                    If Not Pin.Padstack Is Nothing Then Pin.Padstack.PinType = Pin.PinType
                                End If

                                If Not tPadstacks Is Nothing And Pin.Padstack Is Nothing Then
                                    Pin.Padstack = tPadstacks.FindPadstack(Pin.PadstackID)
                                    Pin.Padstack.PinType = Pin.PinType
                                End If
                            ElseIf Not Pins.DefaultPadstackID Is Nothing Then
                                Pin.Padstack = Pins.DefaultPadstack
                                Pin.Padstack.PinType = Pin.PinType
                            End If
                            LastPadstack = Pin.Padstack
                        Else
                            Pin.Padstack = LastPadstack
                            Pin.Padstack.PinType = Pin.PinType
                        End If

                    Else
                        ' A pin with no PadstackID takes the default padstack, which must already
                        ' be linked. Read links it before calling LinkPins.
                        Pin.Padstack = Pins.DefaultPadstack
                        Pin.Padstack.PinType = Pin.PinType
                        LastPadstack = Pin.Padstack
                    End If

                Next

            End If

        End If

    End Sub

    ''' <summary>
    ''' Links Pins to Padstacks
    ''' </summary>
    Public Sub LinkPins(ByVal OldPadstack As XCAMPadstack, ByVal NewPadstack As XCAMPadstack)

        If Not Pins Is Nothing Then

            If Not Pins.Pins Is Nothing Then

                If Not Pins.DefaultPadstack Is Nothing Then
                    ' Compares with XCAMPadstack's = operator rather than Is.
                    If Pins.DefaultPadstack = OldPadstack Then
                        Pins.DefaultPadstack = NewPadstack
                    End If
                End If

                For Each xPin As XCAMPin In Pins.Pins
                    If Not xPin.Padstack Is Nothing Then
                        If xPin.Padstack = OldPadstack Then
                            xPin.Padstack = NewPadstack
                        End If
                    End If
                Next

            End If

        End If

    End Sub

    Public Sub LinkHolesToPadstacks()

        If Not Pins Is Nothing Then

            If Not Pins.Pins Is Nothing Then

                For Each Pin As XCAMPin In Pins.Pins

                    ' Pins that share a padstack each overwrite its Hole, so the first hole of the
                    ' last such pin wins.
                    Dim xHole As XCAMHole = Pin.FindFirstHole
                    If Not xHole Is Nothing Then
                        If Not Pin.Padstack Is Nothing Then
                            Pin.Padstack.Hole = xHole
                            xHole.Padstack = Pin.Padstack
                        End If
                    End If

                Next

            End If

        End If

    End Sub

    Protected Overrides Sub LinkArtworksToPrimitives(Optional ByVal tPrimitives As XCAMPrimitives = Nothing)
        MyBase.LinkArtworksToPrimitives(tPrimitives)

        'The code below is to take care of the holes and Pin artwork
        If Not Primitives Is Nothing Or Not tPrimitives Is Nothing Then

            If Not Pins Is Nothing Then

                Dim xPrimitive As XCAMPrimitive
                If Not Pins.Pins Is Nothing Then

                    For Each Pin As XCAMPin In Pins.Pins

                        If Not Pin.Artworks Is Nothing Then
                            For Each Artwork As XCAMArtwork In Pin.Artworks
                                xPrimitive = Nothing
                                'Find the Primitive in the Database
                                If Not Primitives Is Nothing Then
                                    xPrimitive = Primitives.FindID(Artwork.PrimitiveID)
                                    If Not xPrimitive Is Nothing Then
                                        Artwork.Primitive = xPrimitive
                                    End If
                                ElseIf Not tPrimitives Is Nothing Then
                                    xPrimitive = tPrimitives.FindID(Artwork.PrimitiveID)
                                    If Not xPrimitive Is Nothing Then
                                        Artwork.Primitive = xPrimitive
                                    End If
                                End If

                                ' Checks the link rather than the lookup. An artwork linked
                                ' earlier therefore keeps its link and shows no message when its
                                ' ID is not found now.
                                If Artwork.Primitive Is Nothing Then
                                    MsgBox(My.Resources.LinkerErrorArtworkPrimitiveInPinDoesnTHaveAPrimitiveInTheDatabase)
                                End If

                            Next
                        End If

                    Next

                End If

            End If

        End If

    End Sub

    Public Overloads Sub LinkArtworksToPrimitives(ByVal OldPrimitive As XCAMPrimitive, ByVal NewPrimitive As XCAMPrimitive)
        MyBase.LinkArtworksToPrimitives(OldPrimitive, NewPrimitive)

        ' Nothing is relinked when the land pattern has no Primitives of its own. Matching uses
        ' the stored PrimitiveID, not the linked object.
        If Not Pins Is Nothing And Not Primitives Is Nothing Then

            If Not Pins.Pins Is Nothing Then

                For Each Pin As XCAMPin In Pins.Pins

                    If Not Pin.Artworks Is Nothing Then
                        For Each Artwork As XCAMArtwork In Pin.Artworks
                            If Artwork.PrimitiveID = OldPrimitive.ID Then
                                Artwork.Primitive = NewPrimitive
                            End If
                        Next
                    End If

                Next

            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns the rotation shared by all pads. It returns 0 when there are no pads or any two pads
    ''' differ: 45, 45 gives 45, while 45, 90 gives 0. Scanning stops at the first differing pad.
    ''' </summary>
    Private Function DetermineRotation(ByVal xPadstack As XCAMPadstack) As Double

        Dim BaseRotation As Double
        Dim FirstPadComplete As Boolean = False
        DetermineRotation = 0.0#

        If Not xPadstack.Pads Is Nothing Then
            Dim nPad As Integer = 0
            Dim DifferentRotations As Boolean = False
            While nPad < xPadstack.Pads.Count And Not DifferentRotations

                Dim xPad As XCAMPad = xPadstack.Pads(nPad)

                If Not FirstPadComplete Then
                    BaseRotation = xPad.Rotation
                    FirstPadComplete = True
                ElseIf BaseRotation <> xPad.Rotation Then
                    DifferentRotations = True
                End If

                nPad = nPad + 1

            End While

            If Not DifferentRotations Then
                DetermineRotation = BaseRotation
            End If

        End If

    End Function

    ''' <summary>
    ''' Gives every pad the same rotation. ReducePadstackRotations calls it with 0 to build the
    ''' unrotated copy.
    ''' </summary>
    Private Sub AdjustRotation(ByRef xPadstack As XCAMPadstack, ByVal Rotation As Double)

        If Not xPadstack Is Nothing Then
            If Not xPadstack.Pads Is Nothing Then

                For Each xPad As XCAMPad In xPadstack.Pads

                    xPad.Rotation = Rotation

                Next

            End If

        End If

    End Sub

    ''' <summary>
    ''' Adds Rotation to every pin whose padstack matches xPadstack under XCAMPadstack's = operator.
    ''' </summary>
    Private Sub AdjustPinRotation(ByRef xPins As XCAMPins, ByVal xPadstack As XCAMPadstack, ByVal Rotation As Double)

        If Not xPins Is Nothing Then
            If Not xPins.Pins Is Nothing Then

                For Each xPin As XCAMPin In xPins.Pins

                    If xPin.Padstack = xPadstack Then

                        xPin.Rotation += Rotation

                        ' Brings a sum outside 0 to 360 back by whole turns: 300 + 90 = 390,
                        ' Floor(390 / 360) = 1, and 390 - 360 = 30; -450 gives 270.
                        If CInt(Math.Floor(xPin.Rotation / 360)) <> 0 Then
                            'Rotate to the correct angle
                            If xPin.Rotation <> 360 Then
                                xPin.Rotation -= (360 * CInt(Math.Floor(xPin.Rotation / 360)))
                            End If
                        End If

                    End If

                Next

            End If
        End If

    End Sub

    ''' <summary>
    ''' Replaces each padstack whose pads all share one nonzero rotation with an unrotated copy. An
    ''' equal padstack already in the list is reused when FindPadstack finds one. The rotation is
    ''' added to every pin that used the original. Example: a padstack with all pads at 90 becomes
    ''' one at 0, and its pins at 0 end up at 90.
    ''' </summary>
    Public Sub ReducePadstackRotations()

        If Not Padstacks Is Nothing Then
            If Not Padstacks.Padstacks Is Nothing Then

                Dim cntPadstacks As Integer = 0
                Dim Rotation As Double
                Dim xFoundPadstack As XCAMPadstack
                While cntPadstacks < Padstacks.Padstacks.Count

                    Dim xPadstack As XCAMPadstack = Padstacks.Padstacks(cntPadstacks)
                    Rotation = DetermineRotation(xPadstack)
                    If Rotation <> 0.0# Then

                        ' The index does not advance after a removal, because the next padstack
                        ' has shifted into this slot. Replacements carry rotation 0, so they are
                        ' passed over when reached and the loop ends.
                        Padstacks.Remove(xPadstack)
                        ' The clone is zeroed, not the original, so xPadstack still identifies the
                        ' pins that must be moved.
                        Dim tPadstack As XCAMPadstack = xPadstack.Clone
                        AdjustRotation(tPadstack, 0.0#)

                        'Look for an identical padstack with a rotation of 0
                        xFoundPadstack = FindPadstack(tPadstack)

                        If Not xFoundPadstack Is Nothing Then
                            'Switch the pins to the found padstack
                            AdjustPinRotation(Pins, xPadstack, Rotation)
                            LinkPins(xPadstack, xFoundPadstack)
                        Else
                            Add(tPadstack)
                            'Switch the pins to the new padstack
                            AdjustPinRotation(Pins, xPadstack, Rotation)
                            LinkPins(xPadstack, tPadstack)
                        End If

                    Else
                        cntPadstacks += 1
                    End If

                End While

            End If
        End If

    End Sub

    Public Sub Collapse()

        If Not _Pins Is Nothing Then
            _Pins.Collapse()
        End If

    End Sub

    Public Function CharInvalid(ByVal CharRow As Char) As Boolean

        CharInvalid = False

        ' Option Compare Text makes these comparisons case-insensitive, so lower-case i, o, q, s,
        ' x and z are invalid too.
        If CharRow = "I" Or CharRow = "O" Or CharRow = "Q" Or CharRow = "S" Or CharRow = "X" Or CharRow = "Z" Then
            CharInvalid = True
        End If

    End Function

#End Region

#Region "Check Methods"

    ''' <summary>
    ''' True when any pin has more than one hole, or a hole whose linked primitive is not a circle.
    ''' Holes without a linked primitive count only toward the hole total, so artworks should be
    ''' linked first.
    ''' </summary>
    Public Function CheckIfSlotted() As Boolean

        CheckIfSlotted = False

        If Not Pins Is Nothing Then
            If Not Pins.Pins Is Nothing Then

                Dim Count As Integer
                Dim Count2 As Integer
                For Each Pin As XCAMPin In Pins.Pins
                    If Not Pin.Artworks Is Nothing Then
                        Count2 = 0
                        Count = 0
                        ' Scanning a pin stops after its second hole or once a slot is found. The
                        ' result is never reset to False.
                        While Count < Pin.Artworks.Count And Count2 < 2 And CheckIfSlotted = False
                            Dim Artwork As XCAMArtwork = Pin.Artworks(Count)
                            If Artwork.Type = XCAMArtworkType.Hole Then
                                Dim Hole As XCAMHole = CType(Artwork, XCAMHole)
                                If Not Hole.Primitive Is Nothing Then
                                    If Hole.Primitive.Type <> XCAMPrimitiveType.Circle Then
                                        CheckIfSlotted = True
                                    End If
                                End If
                                Count2 += 1
                            End If
                            Count += 1
                        End While
                        If Count2 > 1 Then
                            CheckIfSlotted = True
                        End If
                    End If
                Next

            End If
        End If

    End Function

#End Region

#Region "UserDefinedData Functions"

    Public Function FindUserData(ByVal Name As String) As XCAMUserData

        FindUserData = Nothing

        If Not UserDefinedData Is Nothing Then
            FindUserData = UserDefinedData.FindUserData(Name)
        End If

    End Function

#End Region

#Region "Find Methods"

    Public Function FindPadstack(ByVal xPadstack As XCAMPadstack) As XCAMPadstack

        FindPadstack = Nothing

        If Not Padstacks Is Nothing Then
            FindPadstack = Padstacks.FindPadstack(xPadstack)
        End If

    End Function

    Function FindPadstackByName(ByVal PadstackName As String) As XCAMPadstack

        Dim cntPadstacks As Integer = 0
        Dim FoundPadstack As Boolean = False
        FindPadstackByName = Nothing

        If Not Padstacks Is Nothing AndAlso Not Padstacks.Padstacks Is Nothing Then
            While cntPadstacks < Padstacks.Padstacks.Count And Not FoundPadstack

                Dim xPadstack As XCAMPadstack = Padstacks.Padstacks(cntPadstacks)

                ' Option Compare Text makes the name match case-insensitive. The first match is
                ' returned.
                If xPadstack.Username = PadstackName Then
                    FindPadstackByName = xPadstack
                    FoundPadstack = True
                End If

                cntPadstacks = cntPadstacks + 1

            End While
        End If

    End Function

    Public Function FindPadstack(ByVal ID As String) As XCAMPadstack

        'Find the padstack at the specified ID
        FindPadstack = Nothing

        If Not Padstacks Is Nothing Then

            FindPadstack = Padstacks.FindPadstack(ID)

        End If

    End Function

    Public Function FindPadstack(ByVal index As Integer) As XCAMPadstack

        FindPadstack = Nothing

        If Not Padstacks Is Nothing Then
            If Not Padstacks.Padstacks Is Nothing Then
                FindPadstack = Padstacks.Padstacks(index)
            End If
        End If

    End Function

    Public Function FindPin(ByVal Name As String) As XCAMPin

        FindPin = Nothing

        If Not Pins Is Nothing Then
            FindPin = Pins.Find(Name)
        End If

    End Function

    ''' <summary>
    ''' Looks first for a pin named by the number, then falls back to position. FindPin(3) tries the
    ''' pin named "3", else the third pin at index 2.
    ''' </summary>
    Public Function FindPin(ByVal Number As Integer) As XCAMPin

        FindPin = Nothing

        If Not Pins Is Nothing Then
            FindPin = FindPin(Number.ToString)
            If FindPin Is Nothing AndAlso Number <= Pins.Pins.Count Then
                FindPin = Pins.Pins(Number - 1)
            End If
        End If

    End Function

#End Region

#Region "Common Methods"

    ''' <summary>
    ''' Changes the Units specified in the XCAM class
    ''' </summary>
    ''' <param name="uType">See the UnitType Enumeration</param>
    ''' <param name="xUnits">See the Units Enumeration</param>
    ''' <param name="Recurse">See the RecursionType Enumeration</param>
    Public Overrides Sub ChangeUnits(ByVal uType As UnitType, ByVal xUnits As Units, ByVal Recurse As RecursionType)

        ' LandPatternUnits follows every call, whatever uType is.
        LandPatternUnits = xUnits
        Select Case uType
            Case UnitType.Extract
                ExtractUnits = xUnits
            Case UnitType.Read
                ReadUnits = xUnits
            Case UnitType.Store
                StoreUnits = xUnits
        End Select

        'This allows recursion for a super-extender class type
        If Recurse = RecursionType.Recurse Then
            If Not UserDefinedData Is Nothing Then
                UserDefinedData.ChangeUnits(uType, xUnits, Recurse)
            End If

            If Not Padstacks Is Nothing Then
                Padstacks.ChangeUnits(uType, xUnits, Recurse)
            End If

            If Not Pins Is Nothing Then
                Pins.ChangeUnits(uType, xUnits, Recurse)
            End If

            ' Primitives and Artworks come from XCAMShape and are recursed into here as well.
            If Not Primitives Is Nothing Then
                Primitives.ChangeUnits(uType, xUnits, Recurse)
            End If

            If Not Artworks Is Nothing Then
                Artworks.ChangeUnits(uType, xUnits, Recurse)
            End If
        End If

    End Sub

#End Region

#Region "Read/Generate/Write Methods"

    ''' <summary>
    ''' Reads a landpattern node
    ''' </summary>
    ''' <param name="Node">The XmlNode to be read</param>
    ''' <param name="tPrimitives">Temporary Primitives used in the linking section</param>
    ''' <param name="tPadstacks">Temporary Padstacks used in the linking section</param>
    Public Overrides Function Read(ByVal Node As XmlNode, Optional ByVal tPrimitives As XCAMPrimitives = Nothing, Optional ByVal tPadstacks As XCAMPadstacks = Nothing) As Boolean

        If Node.Name = ElementName Then

            Dim Attribute As XmlAttribute
            For Each Attribute In Node.Attributes
                ' Option Compare Text makes attribute names, child names and the element name
                ' match case-insensitively.
                Select Case Attribute.Name
                    Case "ID"
                        ID = Attribute.Value
                    Case "Name"
                        Name = Attribute.Value
                    Case "UserLandPatternName"
                        UserLandPatternName = Attribute.Value
                    Case "UserDeviceName"
                        UserDeviceName = Attribute.Value
                    ' All three unit settings take the file's units, so the child collections
                    ' created below read, store and extract in them. Height is converted with
                    ' whatever units are set when its attribute is reached, so a Height attribute
                    ' that comes before Units uses the earlier units.
                    Case "Units"
                        LandPatternUnits = PCBFunctions.ConvertStringToUnits(Attribute.Value)
                        ReadUnits = LandPatternUnits
                        StoreUnits = LandPatternUnits
                        ExtractUnits = LandPatternUnits
                    Case "Family"
                        Family = Attribute.Value
                    Case "Height"
                        ' CDbl parses with the current culture's number format, as ToString does
                        ' when writing.
                        Height = CDbl(Attribute.Value)
                    Case "Clearance"
                        Clearance = CDbl(Attribute.Value)
                    Case "Description"
                        Description = Attribute.Value
                End Select
            Next

            'Insert Data into the XCAMLandPattern Landpattern Object
            Dim SubNode As XmlNode
            For Each SubNode In Node.ChildNodes
                Select Case SubNode.Name
                    Case "UserDefinedData"
                        Dim xUserDefinedData As New XCAMUserDefinedData(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xUserDefinedData.Read(SubNode)
                        UserDefinedData = xUserDefinedData
                    Case "Primitives"
                        Dim xPrimitives As New XCAMPrimitives(Format, ReadUnits, StoreUnits, ExtractUnits, False)
                        xPrimitives.Read(SubNode)
                        Primitives = xPrimitives
                    Case "Artworks"
                        Dim xArtworks As New XCAMArtworks(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xArtworks.Read(SubNode)
                        Artworks = xArtworks
                    Case "Padstacks"
                        Dim xPadstacks As New XCAMPadstacks(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xPadstacks.Read(SubNode)
                        Padstacks = xPadstacks
                    Case "Pins"
                        Dim xPins As New XCAMPins(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xPins.Read(SubNode)
                        Pins = xPins
                End Select
            Next

            'Link the data together
            LinkPadstacks(tPrimitives)
            ' A node without a Pins child leaves Pins Nothing, and no default padstack is linked.
            ' The default padstack is looked up in the own Padstacks first, then in tPadstacks,
            ' and is otherwise determined from the pins.
            If Not Pins Is Nothing AndAlso Not Pins.DefaultPadstackID Is Nothing AndAlso Pins.DefaultPadstack Is Nothing Then
                'The padstack is temporary, so set it to the external padstack level
                If Not Padstacks Is Nothing Then
                    Pins.DefaultPadstack = Padstacks.FindPadstack(Pins.DefaultPadstackID)
                End If
                If Not tPadstacks Is Nothing Then
                    If Pins.DefaultPadstack Is Nothing Then
                        Pins.DefaultPadstack = tPadstacks.FindPadstack(Pins.DefaultPadstackID)
                    End If
                End If
                If Pins.DefaultPadstack Is Nothing Then
                    LinkDefaultPadstack(Padstacks, tPadstacks)
                End If
            Else
                LinkDefaultPadstack(Padstacks, tPadstacks)
            End If
            ' The default padstack must be resolved before LinkPins, which gives it to pins with
            ' no PadstackID. LinkHolesToPadstacks uses each Pin.Padstack, so it runs after
            ' LinkPins.
            LinkPins(tPadstacks)
            LinkArtworksToPrimitives(tPrimitives)
            LinkHolesToPadstacks()

            Return True

        Else

            ' A node of another name is rejected with a message, and nothing is read.
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))

            Return False

        End If

    End Function

    ''' <summary>
    ''' Generates an xml node with the needed properties
    ''' </summary>
    ''' <param name="XMLDoc">The XmlDocument object used to generate the node</param>
    ''' <returns>Returns an XmlNode for addition to the entire XML library.</returns>
    Public Overrides Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode

        'Link the Default Padstack
        LinkDefaultPadstack(Nothing, Nothing)

        Dim Node As XmlElement = XMLDoc.CreateElement(ElementName)

        Dim Attribute As XmlAttribute
        If Not ID Is Nothing Then
            Attribute = XMLDoc.CreateAttribute("ID")
            Attribute.Value = ID
            Node.SetAttributeNode(Attribute)
        End If

        If Not Name Is Nothing Then
            Attribute = XMLDoc.CreateAttribute("Name")
            Attribute.Value = Name
            Node.SetAttributeNode(Attribute)
        End If

        If Not UserLandPatternName Is Nothing Then
            Attribute = XMLDoc.CreateAttribute("UserLandPatternName")
            Attribute.Value = UserLandPatternName
            Node.SetAttributeNode(Attribute)
        End If

        If Not UserDeviceName Is Nothing Then
            Attribute = XMLDoc.CreateAttribute("UserDeviceName")
            Attribute.Value = UserDeviceName
            Node.SetAttributeNode(Attribute)
        End If

        ' Written only when StoreUnits is known, but the value written is LandPatternUnits.
        If StoreUnits <> Units.None Then
            Attribute = XMLDoc.CreateAttribute("Units")
            Attribute.Value = PCBFunctions.ConvertUnitsToString(LandPatternUnits)
            Node.SetAttributeNode(Attribute)
        End If

        If Not Family Is Nothing Then
            Attribute = XMLDoc.CreateAttribute("Family")
            Attribute.Value = Family
            Node.SetAttributeNode(Attribute)
        End If

        ' A stored -1 means unset. Height is read through its getter, so it is already in
        ' ExtractUnits, and it is rounded for those units.
        If _Height <> -1 Then
            Attribute = XMLDoc.CreateAttribute("Height")
            Attribute.Value = XCAMFunctions.RoundValue(Height, ExtractUnits).ToString
            Node.SetAttributeNode(Attribute)
        End If

        ' Clearance is written as stored, with no conversion, and is rounded for ExtractUnits.
        If Clearance <> -1 Then
            Attribute = XMLDoc.CreateAttribute("Clearance")
            Attribute.Value = XCAMFunctions.RoundValue(Clearance, ExtractUnits).ToString
            Node.SetAttributeNode(Attribute)
        End If

        If Not Description Is Nothing Then
            Attribute = XMLDoc.CreateAttribute("Description")
            Attribute.Value = Description
            Node.SetAttributeNode(Attribute)
        End If

        If Not UserDefinedData Is Nothing Then

            Dim UserDataNode As XmlNode = UserDefinedData.GenerateNode(XMLDoc)
            Node.AppendChild(UserDataNode)

        End If

        If Not Primitives Is Nothing Then

            Dim PrimitivesNode As XmlNode = Primitives.GenerateNode(XMLDoc)
            Node.AppendChild(PrimitivesNode)

        End If

        If Not Artworks Is Nothing Then

            Dim ArtworksNode As XmlNode = Artworks.GenerateNode(XMLDoc)
            Node.AppendChild(ArtworksNode)

        End If

        If Not Padstacks Is Nothing Then

            Dim PadstacksNode As XmlNode = Padstacks.GenerateNode(XMLDoc)
            Node.AppendChild(PadstacksNode)

        End If

        If Not Pins Is Nothing Then

            Dim PinsNode As XmlNode = Pins.GenerateNode(XMLDoc)
            Node.AppendChild(PinsNode)

        End If

        Return Node

    End Function

    ''' <summary>
    ''' Writes the land pattern information to the xml file
    ''' </summary>
    ''' <param name="XMLFilename">The xml file to write the information to</param>
    ''' <remarks>Use Generate Node if not wanting to write to an xml file.</remarks>
    Public Overrides Sub Write(ByVal XMLFilename As String)

        'Create the document
        Dim XMLDoc As New XmlDocument
        ' XmlDocument.Save overwrites any existing file of that name.
        Dim node As XmlNode = GenerateNode(XMLDoc)
        XMLDoc.AppendChild(node)

        'Write the File
        XMLDoc.Save(XMLFilename)

    End Sub

#End Region

#Region "Operators"

    ''' <summary>
    ''' ID, Name, UserLandPatternName, UserDeviceName, Primitives and Artworks take no part in
    ''' equality. Under Option Compare Text, Family and Description compare case-insensitively, and
    ''' Nothing equals an empty string.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal FirstLandPattern As XCAMLandPattern, ByVal SecondLandPattern As XCAMLandPattern) As Boolean

        'Equal if both are null
        If FirstLandPattern Is Nothing And SecondLandPattern Is Nothing Then Return True

        'Not equal if only one is null
        If FirstLandPattern Is Nothing And Not SecondLandPattern Is Nothing Or Not FirstLandPattern Is Nothing And SecondLandPattern Is Nothing Then Return False

        If Not (FirstLandPattern.Location <> SecondLandPattern.Location) Then
            If FirstLandPattern.LandPatternUnits = SecondLandPattern.LandPatternUnits Then
                If FirstLandPattern.Family <> SecondLandPattern.Family Then Return False
                ' Heights are compared in each object's ExtractUnits as exact Double values.
                If FirstLandPattern.Height <> SecondLandPattern.Height Then Return False
                If FirstLandPattern.Clearance <> SecondLandPattern.Clearance Then Return False
                If FirstLandPattern.Description <> SecondLandPattern.Description Then Return False
                If FirstLandPattern.UserDefinedData <> SecondLandPattern.UserDefinedData Then Return False
                If FirstLandPattern.Padstacks <> SecondLandPattern.Padstacks Then Return False
                If Not (FirstLandPattern.Pins <> SecondLandPattern.Pins) Then
                    Return True
                End If
            End If
        End If

        'If it gets this far, they aren't equal
        Return False

    End Operator

    Public Overloads Shared Operator <>(ByVal FirstLandPattern As XCAMLandPattern, ByVal SecondLandPattern As XCAMLandPattern) As Boolean

        'If they are equal, then they are not unequal
        If FirstLandPattern = SecondLandPattern Then Return False

        'Otherwise they are not equal
        Return True

    End Operator

#End Region

#Region "Inits"

    Public Sub New(Optional ByVal Format As PCBFormat = PCBFormat.XCAM, Optional ByVal rUnits As Units = Units.Millimeters, Optional ByVal sUnits As Units = Units.Millimeters, Optional ByVal eUnits As Units = Units.Millimeters)

        MyBase.New(Format, rUnits, sUnits, eUnits)
        ' -1 marks Height and Clearance as unset for GenerateNode. Height is stored directly, so
        ' the -1 is not unit-converted.
        _Height = -1
        Clearance = -1
        ' Read accepts only a node with this name.
        ElementName = "LandPattern"
    End Sub

#End Region

End Class
