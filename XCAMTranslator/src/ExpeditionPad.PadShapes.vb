' Defines the pad shape classes and the pad that holds one of them. The shapes keep their
' dimensions, build a name from them, write themselves as indented blocks of dotted keywords into
' a padstack text stream, and compare by value. Each dimension is converted from ReadUnits into
' StoreUnits when set, and into ExtractUnits when read, using the unit settings passed to the
' PCBAtom base constructor. ExpeditionPad writes its .PAD header and then delegates to its shape's
' Write, passing Indent by reference so nested lines go one level deeper and the level is restored
' afterwards. Pad equality goes through ExpeditionPadShape, which checks the type and units and
' then hands off to the concrete class's own operator.
Option Compare Text

Imports PrilaRo
Imports System.IO
Imports System.Drawing

''' <summary>
''' Pad shape described by a width and a height. Its constructor tags it with the DRectangle shape
''' type, while Write emits a ROUND_FINGER block.
''' </summary>
Public Class ExpeditionPadFinger
    Inherits ExpeditionPadShape

    ''' <summary>
    ''' Width is held in StoreUnits. The property converts from ReadUnits on set and into
    ''' ExtractUnits on get, so a value read back differs from the value set whenever those unit
    ''' settings differ.
    ''' </summary>
    Private _Width As Double
    Public Property Width() As Double
        Get
            Return ConvertUnits(_Width, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal value As Double)
            _Width = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property

    ''' <summary>
    ''' Height follows the same pattern as Width: ReadUnits in, StoreUnits held, ExtractUnits out.
    ''' </summary>
    Private _Height As Double
    Public Property Height() As Double
        Get
            Return ConvertUnits(_Height, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal value As Double)
            _Height = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property

    ''' <summary>
    ''' Builds "RndFinger W x H". The format string keeps at least two and at most six decimals, so
    ''' a width of 1.5 and a height of 0.25 give "RndFinger 1.50 x 0.25" for values that RoundValue
    ''' leaves as they are.
    ''' </summary>
    Public Overrides Function GenerateName() As String
        Return "RndFinger " & ExpeditionFunctions.RoundValue(Width, StoreUnits).ToString("####0.00####") & " x " & ExpeditionFunctions.RoundValue(Height, StoreUnits).ToString("####0.00####")
    End Function

    ''' <summary>
    ''' Writes the header at the caller's Indent and the two dimension lines one level deeper.
    ''' Indent is passed ByRef and is decremented again before returning, so the caller's later
    ''' lines keep their own level.
    ''' </summary>
    Public Overrides Sub Write(ByVal PadstackFile As System.IO.StreamWriter, ByRef Indent As Integer)
        ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
        PadstackFile.WriteLine("..ROUND_FINGER")
        Indent += 1
        ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
        PadstackFile.WriteLine("...WIDTH " & ExpeditionFunctions.RoundValue(Width, StoreUnits))
        ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
        PadstackFile.WriteLine("...HEIGHT " & ExpeditionFunctions.RoundValue(Height, StoreUnits))
        Indent -= 1
    End Sub

    ''' <summary>
    ''' Units go straight to the base constructor. Type is fixed here because ExpeditionPadShape
    ''' equality decides how to compare two shapes by this tag.
    ''' </summary>
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        Type = ExpeditionFunctions.ExpeditionPadShapeType.DRectangle
    End Sub
End Class

''' <summary>
''' Round pad shape defined by a diameter and a thermal clearance.
''' </summary>
Public Class ExpeditionPadDonut
    Inherits ExpeditionPadShape

    Private _Diameter As Double
    Public Property Diameter() As Double
        Get
            Return ConvertUnits(_Diameter, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal value As Double)
            _Diameter = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property

    ''' <summary>
    ''' The clearance uses the same unit conversion on set and get as Diameter.
    ''' </summary>
    Private _ThermalClearance As Double
    Public Property ThermalClearance() As Double
        Get
            Return ConvertUnits(_ThermalClearance, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal value As Double)
            _ThermalClearance = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property

    ''' <summary>
    ''' Builds "Donut D TH C" with the same two-to-six decimal formatting, so a diameter of 2 and a
    ''' clearance of 0.5 give "Donut 2.00 TH 0.50".
    ''' </summary>
    Public Overrides Function GenerateName() As String
        Return "Donut " & ExpeditionFunctions.RoundValue(Diameter, StoreUnits).ToString("####0.00####") & " TH " & ExpeditionFunctions.RoundValue(ThermalClearance, StoreUnits).ToString("####0.00####")
    End Function

    Public Overrides Sub Write(ByVal PadstackFile As System.IO.StreamWriter, ByRef Indent As Integer)
        ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
        PadstackFile.WriteLine("..ROUND_DONUT")
        Indent += 1
        ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
        PadstackFile.WriteLine("...DIAMETER " & ExpeditionFunctions.RoundValue(Diameter, StoreUnits))
        ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
        PadstackFile.WriteLine("...THERMAL_CLEARANCE " & ExpeditionFunctions.RoundValue(ThermalClearance, StoreUnits))
        Indent -= 1
    End Sub

    ''' <summary>
    ''' Two Nothing values are equal and a single Nothing is unequal. Otherwise both dimensions must
    ''' match exactly as read through the getters, that is, in ExtractUnits. Unit settings are not
    ''' checked here; the base-class operator checks them before casting down to this one.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal FirstDonut As ExpeditionPadDonut, ByVal SecondDonut As ExpeditionPadDonut) As Boolean
        If (FirstDonut Is Nothing And SecondDonut Is Nothing) = True Then Return True
        If (FirstDonut Is Nothing Or SecondDonut Is Nothing) = True Then Return False
        If FirstDonut.Diameter <> SecondDonut.Diameter Then Return False
        If FirstDonut.ThermalClearance <> SecondDonut.ThermalClearance Then Return False
        Return True
    End Operator

    ''' <summary>
    ''' Defined as the negation of =, so the two operators always agree.
    ''' </summary>
    Public Overloads Shared Operator <>(ByVal FirstDonut As ExpeditionPadDonut, ByVal SecondDonut As ExpeditionPadDonut) As Boolean
        If FirstDonut = SecondDonut Then
            Return False
        Else
            Return True
        End If
    End Operator

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        Type = ExpeditionFunctions.ExpeditionPadShapeType.Donut
    End Sub
End Class

''' <summary>
''' Round thermal with four tie legs, described by diameter, tie-leg width and clearance.
''' </summary>
Public Class ExpeditionPadFourWebRoundThermal45
    Inherits ExpeditionPadShape

    Private _Diameter As Double
    Public Property Diameter() As Double
        Get
            Return ConvertUnits(_Diameter, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal value As Double)
            _Diameter = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property

    ''' <summary>
    ''' Tie-leg width uses the same conversion pattern as the other dimensions.
    ''' </summary>
    Private _TieLegWidth As Double
    Public Property TieLegWidth() As Double
        Get
            Return ConvertUnits(_TieLegWidth, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal value As Double)
            _TieLegWidth = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property

    Private _ThermalClearance As Double
    Public Property ThermalClearance() As Double
        Get
            Return ConvertUnits(_ThermalClearance, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal value As Double)
            _ThermalClearance = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property

    ''' <summary>
    ''' A zero clearance is replaced with 0.01 before the name is built. The assignment goes through
    ''' the setter, so 0.01 is treated as ReadUnits and stored. It then also appears in later Write
    ''' output and equality checks. Calling GenerateName before Write therefore changes what is
    ''' written. The values here are appended without the decimal format string used in the donut
    ''' and finger names.
    ''' </summary>
    Public Overrides Function GenerateName() As String
        If ThermalClearance = 0 Then ThermalClearance = 0.01
        Return "Therm Rnd 4X " & ExpeditionFunctions.RoundValue(Diameter, StoreUnits) & " Width " & ExpeditionFunctions.RoundValue(TieLegWidth, StoreUnits) & " WebClear " & ExpeditionFunctions.RoundValue(ThermalClearance, StoreUnits)
    End Function

    ''' <summary>
    ''' Emits the header and then three dimension lines one level deeper, in the fixed order
    ''' diameter, tie-leg width, clearance. Indent is restored on exit.
    ''' </summary>
    Public Overrides Sub Write(ByVal PadstackFile As System.IO.StreamWriter, ByRef Indent As Integer)
        ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
        PadstackFile.WriteLine("..4_WEB_ROUND_THERMAL_45")
        Indent += 1
        ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
        PadstackFile.WriteLine("...DIAMETER " & ExpeditionFunctions.RoundValue(Diameter, StoreUnits))
        ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
        PadstackFile.WriteLine("...TIE_LEG_WIDTH " & ExpeditionFunctions.RoundValue(TieLegWidth, StoreUnits))
        ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
        PadstackFile.WriteLine("...THERMAL_CLEARANCE " & ExpeditionFunctions.RoundValue(ThermalClearance, StoreUnits))
        Indent -= 1
    End Sub

    ''' <summary>
    ''' Handles Nothing the same way the donut operator does. All three dimensions must then match
    ''' exactly.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal FirstThermal As ExpeditionPadFourWebRoundThermal45, ByVal SecondThermal As ExpeditionPadFourWebRoundThermal45) As Boolean
        If (FirstThermal Is Nothing And SecondThermal Is Nothing) = True Then Return True
        If (FirstThermal Is Nothing Or SecondThermal Is Nothing) = True Then Return False
        If FirstThermal.Diameter <> SecondThermal.Diameter Then Return False
        If FirstThermal.TieLegWidth <> SecondThermal.TieLegWidth Then Return False
        If FirstThermal.ThermalClearance <> SecondThermal.ThermalClearance Then Return False
        Return True
    End Operator

    Public Overloads Shared Operator <>(ByVal FirstThermal As ExpeditionPadFourWebRoundThermal45, ByVal SecondThermal As ExpeditionPadFourWebRoundThermal45) As Boolean
        If FirstThermal = SecondThermal Then
            Return False
        Else
            Return True
        End If
    End Operator

    ''' <summary>
    ''' Tags the instance so that base equality casts it to this class.
    ''' </summary>
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        Type = ExpeditionFunctions.ExpeditionPadShapeType.FourWebRoundThermal45
    End Sub
End Class

''' <summary>
''' Square version of the round thermal. It uses a width where the round thermal uses a diameter.
''' </summary>
Public Class ExpeditionPadFourWebSquareThermal45
    Inherits ExpeditionPadShape

    Private _Width As Double
    Public Property Width() As Double
        Get
            Return ConvertUnits(_Width, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal value As Double)
            _Width = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property

    Private _TieLegWidth As Double
    Public Property TieLegWidth() As Double
        Get
            Return ConvertUnits(_TieLegWidth, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal value As Double)
            _TieLegWidth = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property

    Private _ThermalClearance As Double
    Public Property ThermalClearance() As Double
        Get
            Return ConvertUnits(_ThermalClearance, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal value As Double)
            _ThermalClearance = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property

    ''' <summary>
    ''' Applies the same zero-clearance substitution as the round thermal, including the change to
    ''' the stored value, and uses the "Therm Sqr 4X" prefix.
    ''' </summary>
    Public Overrides Function GenerateName() As String
        If ThermalClearance = 0 Then ThermalClearance = 0.01
        Return "Therm Sqr 4X " & ExpeditionFunctions.RoundValue(Width, StoreUnits) & " Width " & ExpeditionFunctions.RoundValue(TieLegWidth, StoreUnits) & " WebClear " & ExpeditionFunctions.RoundValue(ThermalClearance, StoreUnits)
    End Function

    ''' <summary>
    ''' Same layout as the round thermal block, with WIDTH in place of DIAMETER.
    ''' </summary>
    Public Overrides Sub Write(ByVal PadstackFile As System.IO.StreamWriter, ByRef Indent As Integer)
        ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
        PadstackFile.WriteLine("..4_WEB_SQUARE_THERMAL_45")
        Indent += 1
        ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
        PadstackFile.WriteLine("...WIDTH " & ExpeditionFunctions.RoundValue(Width, StoreUnits))
        ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
        PadstackFile.WriteLine("...TIE_LEG_WIDTH " & ExpeditionFunctions.RoundValue(TieLegWidth, StoreUnits))
        ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
        PadstackFile.WriteLine("...THERMAL_CLEARANCE " & ExpeditionFunctions.RoundValue(ThermalClearance, StoreUnits))
        Indent -= 1
    End Sub

    ''' <summary>
    ''' Compares width, tie-leg width and clearance exactly, after the usual Nothing checks.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal FirstThermal As ExpeditionPadFourWebSquareThermal45, ByVal SecondThermal As ExpeditionPadFourWebSquareThermal45) As Boolean
        If (FirstThermal Is Nothing And SecondThermal Is Nothing) = True Then Return True
        If (FirstThermal Is Nothing Or SecondThermal Is Nothing) = True Then Return False
        If FirstThermal.Width <> SecondThermal.Width Then Return False
        If FirstThermal.TieLegWidth <> SecondThermal.TieLegWidth Then Return False
        If FirstThermal.ThermalClearance <> SecondThermal.ThermalClearance Then Return False
        Return True
    End Operator

    Public Overloads Shared Operator <>(ByVal FirstThermal As ExpeditionPadFourWebSquareThermal45, ByVal SecondThermal As ExpeditionPadFourWebSquareThermal45) As Boolean
        If FirstThermal = SecondThermal Then
            Return False
        Else
            Return True
        End If
    End Operator

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        Type = ExpeditionFunctions.ExpeditionPadShapeType.FourWebSquareThermal45
    End Sub
End Class

''' <summary>
''' Free-form pad made of a list of ExpeditionPath outlines, with a bounding rectangle that grows as
''' paths are added.
''' </summary>
Public Class ExpeditionPadCustom
    Inherits ExpeditionPadShape

    ''' <summary>
    ''' Stays Nothing until the first Add. Assigning the list directly does not update Extents.
    ''' </summary>
    Private _Shapes As List(Of ExpeditionPath)
    Public Property Shapes() As List(Of ExpeditionPath)
        Get
            Return _Shapes
        End Get
        Set(ByVal value As List(Of ExpeditionPath))
            _Shapes = value
        End Set
    End Property

    ''' <summary>
    ''' Bounding box of the added paths. Unlike the dimension properties, it is not unit-converted,
    ''' and it starts as an empty RectangleF.
    ''' </summary>
    Private _Extents As RectangleF
    Public Property Extents() As RectangleF
        Get
            Return _Extents
        End Get
        Set(ByVal value As RectangleF)
            _Extents = value
        End Set
    End Property

    ''' <summary>
    ''' The steps run in this order: the list is created on first use, the path is appended, and its
    ''' own extents are recomputed before they are merged into this pad's Extents. That way the
    ''' merge sees the path's current bounds.
    ''' </summary>
    Public Sub Add(ByVal Shape As ExpeditionPath)
        If Shapes Is Nothing Then Shapes = New List(Of ExpeditionPath)

        Shapes.Add(Shape)
        Shape.UpdateExtents()
        XCAMDLL.XCAM.ExpandExtents(Extents, Shape.Extents)
    End Sub

    ''' <summary>
    ''' Builds "COMPLEX H x W A&lt;area&gt; S&lt;count&gt;" from the raw extents, with height before
    ''' width. For extents 2 wide and 3 high holding one path, this gives "COMPLEX 3.00 x 2.00 A6.00
    ''' S1" plus the vertex suffix. With no list, Name stays Nothing.
    ''' </summary>
    Public Overrides Function GenerateName() As String
        Dim Name As String = Nothing
        If Not Shapes Is Nothing Then
            Name = "COMPLEX " & ExpeditionFunctions.RoundValue(_Extents.Height, StoreUnits).ToString("####0.00####") & " x " & _
                                ExpeditionFunctions.RoundValue(_Extents.Width, StoreUnits).ToString("####0.00####") & " A" & _
                                ExpeditionFunctions.RoundValue(_Extents.Width * _Extents.Height, StoreUnits).ToString("####0.00####") & " S" & _
                                Shapes.Count
            ' Only a single-path pad gets the V<vertex count> suffix, which tells apart
            ' one-outline pads that have the same size and area.
            If _Shapes.Count = 1 Then
                Name &= " V" & _Shapes(0).NumVertexes
            End If
        End If
        Return Name
    End Function

    ''' <summary>
    ''' Writes the header and lets each path write itself one level deeper, in list order. A missing
    ''' or empty list produces a bare header.
    ''' </summary>
    Public Overrides Sub Write(ByVal PadstackFile As System.IO.StreamWriter, ByRef Indent As Integer)
        ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
        PadstackFile.WriteLine("..CUSTOM")
        Indent += 1
        If Not Shapes Is Nothing Then
            For Each Shape As ExpeditionPath In Shapes
                Shape.Write(PadstackFile, Indent)
            Next
        End If
        Indent -= 1
    End Sub

    ''' <summary>
    ''' Checks Nothing on the pads and then on their lists. It then requires the same number of
    ''' paths and equality of each pair by position, so the same paths in a different order compare
    ''' unequal. Extents are not compared.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal FirstCustom As ExpeditionPadCustom, ByVal SecondCustom As ExpeditionPadCustom) As Boolean
        If (FirstCustom Is Nothing And SecondCustom Is Nothing) = True Then Return True
        If (FirstCustom Is Nothing Or SecondCustom Is Nothing) = True Then Return False
        If (FirstCustom.Shapes Is Nothing And SecondCustom.Shapes Is Nothing) = True Then Return True
        If (FirstCustom.Shapes Is Nothing Or SecondCustom.Shapes Is Nothing) = True Then Return False
        If FirstCustom.Shapes.Count <> SecondCustom.Shapes.Count Then Return False
        If FirstCustom.Shapes.Count = SecondCustom.Shapes.Count Then
            Dim index As Integer = 0
            Dim LoopOK As Boolean = True
            ' LoopOK ends the scan at the first pair that differs.
            While index < FirstCustom.Shapes.Count And LoopOK = True
                Dim FirstShape As ExpeditionPath = FirstCustom.Shapes(index)
                Dim SecondShape As ExpeditionPath = SecondCustom.Shapes(index)
                If FirstShape <> SecondShape Then LoopOK = False
                index += 1
            End While
            Return LoopOK
        End If
        Return True
    End Operator

    Public Overloads Shared Operator <>(ByVal FirstCustom As ExpeditionPadCustom, ByVal SecondCustom As ExpeditionPadCustom) As Boolean
        If FirstCustom = SecondCustom Then
            Return False
        Else
            Return True
        End If
    End Operator

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        Type = ExpeditionFunctions.ExpeditionPadShapeType.Custom
    End Sub
End Class

''' <summary>
''' Abstract base for every pad shape. It holds the type tag that equality uses to choose the
''' comparison, and it requires each shape to supply a name and a written block.
''' </summary>
Public MustInherit Class ExpeditionPadShape
    Inherits PCBAtom

    ''' <summary>
    ''' Set by each concrete constructor. The equality operator casts according to this value, so it
    ''' has to match the object's actual class.
    ''' </summary>
    Private _Type As ExpeditionFunctions.ExpeditionPadShapeType
    Public Property Type() As ExpeditionFunctions.ExpeditionPadShapeType
        Get
            Return _Type
        End Get
        Set(ByVal value As ExpeditionFunctions.ExpeditionPadShapeType)
            _Type = value
        End Set
    End Property

    ''' <summary>
    ''' Each subclass returns the text that ExpeditionPad.GenerateName copies into the pad's name.
    ''' </summary>
    Public MustOverride Function GenerateName() As String

    ''' <summary>
    ''' Each subclass writes its block starting at Indent and must leave Indent as it found it,
    ''' because the caller goes on writing at that level.
    ''' </summary>
    Public MustOverride Sub Write(ByVal PadstackFile As System.IO.StreamWriter, ByRef Indent As Integer)

    ''' <summary>
    ''' Two shapes are equal only if their Type matches, ReadUnits, StoreUnits and ExtractUnits all
    ''' match, and the concrete operator chosen by Type agrees. The casts to the concrete class
    ''' depend on Type matching the class. Any type that has no case here leaves result False.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal FirstShape As ExpeditionPadShape, ByVal SecondShape As ExpeditionPadShape) As Boolean
        Dim result As Boolean = False
        If FirstShape.Type = SecondShape.Type Then
            If FirstShape.ReadUnits = SecondShape.ReadUnits Then
                If FirstShape.StoreUnits = SecondShape.StoreUnits Then
                    If FirstShape.ExtractUnits = SecondShape.ExtractUnits Then
                        ' Dispatches on Type to the concrete class's = operator. Both sides share
                        ' that Type at this point.
                        Select Case SecondShape.Type
                            Case ExpeditionFunctions.ExpeditionPadShapeType.Donut
                                Dim Donut As ExpeditionPadDonut = CType(SecondShape, ExpeditionPadDonut)
                                If Donut = CType(FirstShape, ExpeditionPadDonut) Then result = True
                            Case ExpeditionFunctions.ExpeditionPadShapeType.FourWebRoundThermal45
                                Dim Round45 As ExpeditionPadFourWebRoundThermal45 = CType(SecondShape, ExpeditionPadFourWebRoundThermal45)
                                If Round45 = CType(FirstShape, ExpeditionPadFourWebRoundThermal45) Then result = True
                            Case ExpeditionFunctions.ExpeditionPadShapeType.FourWebSquareThermal45
                                Dim Square45 As ExpeditionPadFourWebSquareThermal45 = CType(SecondShape, ExpeditionPadFourWebSquareThermal45)
                                If Square45 = CType(FirstShape, ExpeditionPadFourWebSquareThermal45) Then result = True
                            Case ExpeditionFunctions.ExpeditionPadShapeType.Oblong
                                Dim Oblong As ExpeditionPadOblong = CType(SecondShape, ExpeditionPadOblong)
                                If Oblong = CType(FirstShape, ExpeditionPadOblong) Then result = True
                            Case ExpeditionFunctions.ExpeditionPadShapeType.Rectangle
                                Dim Rectangle As ExpeditionPadRectangle = CType(SecondShape, ExpeditionPadRectangle)
                                If Rectangle = CType(FirstShape, ExpeditionPadRectangle) Then result = True
                            Case ExpeditionFunctions.ExpeditionPadShapeType.Round
                                Dim Round As ExpeditionPadRound = CType(SecondShape, ExpeditionPadRound)
                                If Round = CType(FirstShape, ExpeditionPadRound) Then result = True
                            Case ExpeditionFunctions.ExpeditionPadShapeType.RoundedRectangle
                                Dim RoundedRectangle As ExpeditionPadRoundedRectangle = CType(SecondShape, ExpeditionPadRoundedRectangle)
                                If RoundedRectangle = CType(FirstShape, ExpeditionPadRoundedRectangle) Then result = True
                            Case ExpeditionFunctions.ExpeditionPadShapeType.Square
                                Dim Square As ExpeditionPadSquare = CType(SecondShape, ExpeditionPadSquare)
                                If Square = CType(FirstShape, ExpeditionPadSquare) Then result = True
                            Case ExpeditionFunctions.ExpeditionPadShapeType.Custom
                                Dim Custom As ExpeditionPadCustom = CType(SecondShape, ExpeditionPadCustom)
                                If Custom = CType(FirstShape, ExpeditionPadCustom) Then result = True
                        End Select
                    End If
                End If
            End If
        End If
        Return result
    End Operator

    ''' <summary>
    ''' Defined as the negation of =.
    ''' </summary>
    Public Overloads Shared Operator <>(ByVal FirstShape As ExpeditionPadShape, ByVal SecondShape As ExpeditionPadShape) As Boolean
        If FirstShape = SecondShape Then
            Return False
        Else
            Return True
        End If
    End Operator


    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class

''' <summary>
''' One named pad in a padstack: a shape plus an optional offset.
''' </summary>
Public Class ExpeditionPad
    Inherits PCBAtom

    Private _Name As String
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

    ''' <summary>
    ''' May be Nothing. Write then emits only the header and the offset, and equality treats the pad
    ''' as having no shape.
    ''' </summary>
    Private _PadShape As ExpeditionPadShape
    Public Property PadShape() As ExpeditionPadShape
        Get
            Return _PadShape
        End Get
        Set(ByVal value As ExpeditionPadShape)
            _PadShape = value
        End Set
    End Property

    ''' <summary>
    ''' Offset is a reference and may be Nothing. When it is, Write leaves out the OFFSET line.
    ''' </summary>
    Private _Offset As Coord
    Public Property Offset() As Coord
        Get
            Return _Offset
        End Get
        Set(ByVal value As Coord)
            _Offset = value
        End Set
    End Property

    ''' <summary>
    ''' Name changes only when a shape is set; otherwise any earlier name is kept. This call can
    ''' also change shape data, because the thermal shapes replace a zero clearance while naming.
    ''' </summary>
    Public Sub GenerateName()
        If Not PadShape Is Nothing Then Name = PadShape.GenerateName
    End Sub

    ''' <summary>
    ''' Writes the quoted .PAD header, then the shape block and the offset one level deeper, then a
    ''' blank line between pads. Indent is back to its starting value before the unindented blank
    ''' line.
    ''' </summary>
    Public Sub Write(ByVal PadstackFile As System.IO.StreamWriter, ByRef Indent As Integer)
        ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
        PadstackFile.WriteLine(".PAD """ & Name & """")
        Indent += 1
        If Not PadShape Is Nothing Then
            PadShape.Write(PadstackFile, Indent)
        End If
        If Not Offset Is Nothing Then
            ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
            ' Writes the offset as "(X, Y)" from the coordinate values, each passed through
            ' RoundValue with StoreUnits.
            PadstackFile.WriteLine("..OFFSET (" & ExpeditionFunctions.RoundValue(Offset.X, StoreUnits) & ", " & ExpeditionFunctions.RoundValue(Offset.Y, StoreUnits) & ")")
        End If
        Indent -= 1
        PadstackFile.WriteLine()
    End Sub

    ''' <summary>
    ''' Pads are compared only by shape; Name and Offset play no part, so two pads with equal shapes
    ''' at different offsets are equal. A pad with no shape equals only another pad with no shape.
    ''' Shapes that are present go through the base operator, which also compares units.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal FirstPad As ExpeditionPad, ByVal SecondPad As ExpeditionPad) As Boolean
        If (FirstPad Is Nothing And SecondPad Is Nothing) = True Then Return True
        If (FirstPad Is Nothing Or SecondPad Is Nothing) = True Then Return False
        If (FirstPad.PadShape Is Nothing And SecondPad.PadShape Is Nothing) = True Then Return True
        If (FirstPad.PadShape Is Nothing Or SecondPad.PadShape Is Nothing) = True Then Return False
        If FirstPad.PadShape <> SecondPad.PadShape Then Return False
        Return True
    End Operator

    ''' <summary>
    ''' Defined as the negation of =.
    ''' </summary>
    Public Overloads Shared Operator <>(ByVal FirstPad As ExpeditionPad, ByVal SecondPad As ExpeditionPad) As Boolean
        If FirstPad = SecondPad Then
            Return False
        Else
            Return True
        End If
    End Operator


    ''' <summary>
    ''' Passes the format and the three unit settings to PCBAtom. Name, PadShape and Offset start as
    ''' Nothing.
    ''' </summary>
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class
