' Models pad codes: the shape of a pad, its drill hole and per-layer shape overrides, each able to
' write itself as a bracketed record. Each shape is a subclass of an abstract pad that stores Type
' and Size. The constructor of each subclass fixes Type, and its Write emits a keyword, the scaled
' Size and any extra lengths, then an ORIENT record only when Angle is not zero. A reassignment
' pairs a layer with one pad and writes that pad nested inside its own record. Every Write takes
' Indent by reference and returns it to its starting value.
#Region "Padcode"
''' <summary>
''' Base for all pad shapes. Its Write writes nothing, so a shape must override it for anything to
''' appear in the output.
''' </summary>
Public MustInherit Class CADSTARPadCodePad
    Inherits PrilaRo.PCBAtom

#Region "Attributes"
    ''' <summary>
    ''' Set by each subclass constructor to match the concrete class. Overwriting it through the
    ''' property changes no output, because each Write depends only on the class.
    ''' </summary>
    Private _Type As CADSTARPadCodeType
    Private _Size As Double
#End Region

#Region "Propetries"
    Public Property Type() As CADSTARPadCodeType
        Get
            Return _Type
        End Get
        Set(ByVal value As CADSTARPadCodeType)
            _Type = value
        End Set
    End Property
    Public Property Size() As Double
        Get
            Return _Size
        End Get
        Set(ByVal value As Double)
            _Size = value
        End Set
    End Property
#End Region

#Region "Write Functions"
    Public Overridable Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)

    End Sub
#End Region

#Region "Constructor"
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
#End Region

End Class

Public Class CADSTARPadCodePadCircle
    Inherits CADSTARPadCodePad

#Region "Write Functions"
    Public Overrides Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)

        ' Circle has no angle, so the record is always one line: if Size times CADSTAR_Multiplier
        ' is 1500, the record is (ROUND 1500).
        CADSTARFile.Write("(ROUND " & CInt(Size * CADSTAR_Multiplier))
        CADSTARFile.WriteLine(")")
    End Sub
#End Region

#Region "Constructor"
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)

        Type = CADSTARPadCodeType.Circle
    End Sub
#End Region
End Class

Public Class CADSTARPadCodePadSquare
    Inherits CADSTARPadCodePad

#Region "Attributes"
    Private _Angle As Double
#End Region

#Region "Propetries"
    Public Property Angle() As Double
        Get
            Return _Angle
        End Get
        Set(ByVal value As Double)
            _Angle = value
        End Set
    End Property
#End Region

#Region "Write Functions"
    Public Overrides Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)

        CADSTARFile.Write("(SQUARE " & CInt(Size * CADSTAR_Multiplier))
        ' A zero angle adds nothing, which gives (SQUARE n). Any other angle adds an ORIENT record
        ' while Indent is raised by one, then lowers Indent and writes indentation before the
        ' closing bracket.
        If Angle <> 0 Then
            Indent += 1
            CADSTARFunctions.IndentAscii(CADSTARFile, Indent)

            ' Angle is scaled by 1000 and rounded by CInt, so 45 writes 45000 and 12.3456 writes
            ' 12346.
            CADSTARFile.WriteLine("(ORIENT " & CInt(Angle * 1000) & ")")
            Indent -= 1
            CADSTARFunctions.IndentAscii(CADSTARFile, Indent)

        End If
        CADSTARFile.WriteLine(")")
    End Sub
#End Region

#Region "Constructor"
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)

        Type = CADSTARPadCodeType.Square
    End Sub
#End Region

End Class

Public Class CADSTARPadCodePadRectangle
    Inherits CADSTARPadCodePad

#Region "Attributes"
    Private _Angle As Double
    Private _LeftLength As Double
    Private _RightLength As Double
#End Region

#Region "Propetries"
    Public Property Angle() As Double
        Get
            Return _Angle
        End Get
        Set(ByVal value As Double)
            _Angle = value
        End Set
    End Property
    Public Property LeftLength() As Double
        Get
            Return _LeftLength
        End Get
        Set(ByVal value As Double)
            _LeftLength = value
        End Set
    End Property
    Public Property RightLength() As Double
        Get
            Return _RightLength
        End Get
        Set(ByVal value As Double)
            _RightLength = value
        End Set
    End Property
#End Region

#Region "Write Functions"
    Public Overrides Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)

        ' Three lengths are written in a fixed order, Size, LeftLength and RightLength, each
        ' scaled by CADSTAR_Multiplier. A negative value keeps its sign.
        CADSTARFile.Write("(RECTANGLE " & CInt(Size * CADSTAR_Multiplier) & " " & CInt(LeftLength * CADSTAR_Multiplier) & " " & CInt(RightLength * CADSTAR_Multiplier))
        ' Same rule as the square: the ORIENT record appears only for a non-zero angle, and Indent
        ' is back at its starting value before the closing bracket.
        If Angle <> 0 Then
            Indent += 1
            CADSTARFunctions.IndentAscii(CADSTARFile, Indent)

            CADSTARFile.WriteLine("(ORIENT " & CInt(Angle * 1000) & ")")
            Indent -= 1
            CADSTARFunctions.IndentAscii(CADSTARFile, Indent)

        End If
        CADSTARFile.WriteLine(")")
    End Sub
#End Region

#Region "Constructor"
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)

        Type = CADSTARPadCodeType.Rectangle
    End Sub
#End Region

End Class

''' <summary>
''' Adds InternalFeature to the rectangle fields and writes it as a fourth scaled value.
''' </summary>
Public Class CADSTARPadCodePadRoundedRectangle
    Inherits CADSTARPadCodePad

#Region "Attributes"
    Private _Angle As Double
    Private _LeftLength As Double
    Private _RightLength As Double
    Private _InternalFeature As Double
#End Region

#Region "Propetries"
    Public Property Angle() As Double
        Get
            Return _Angle
        End Get
        Set(ByVal value As Double)
            _Angle = value
        End Set
    End Property
    Public Property LeftLength() As Double
        Get
            Return _LeftLength
        End Get
        Set(ByVal value As Double)
            _LeftLength = value
        End Set
    End Property
    Public Property RightLength() As Double
        Get
            Return _RightLength
        End Get
        Set(ByVal value As Double)
            _RightLength = value
        End Set
    End Property
    Public Property InternalFeature() As Double
        Get
            Return _InternalFeature
        End Get
        Set(ByVal value As Double)
            _InternalFeature = value
        End Set
    End Property
#End Region

#Region "Write Functions"
    Public Overrides Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)

        ' The order is Size, LeftLength, RightLength, InternalFeature. All four values pass
        ' through CInt, so a scaled value outside the Integer range throws OverflowException
        ' before this text is written, although the indentation is already out.
        CADSTARFile.Write("(ROUNDED " & CInt(Size * CADSTAR_Multiplier) & " " & CInt(LeftLength * CADSTAR_Multiplier) & " " & CInt(RightLength * CADSTAR_Multiplier) & " " & CInt(InternalFeature * CADSTAR_Multiplier))
        If Angle <> 0 Then
            Indent += 1
            CADSTARFunctions.IndentAscii(CADSTARFile, Indent)

            CADSTARFile.WriteLine("(ORIENT " & CInt(Angle * 1000) & ")")
            Indent -= 1
            CADSTARFunctions.IndentAscii(CADSTARFile, Indent)

        End If
        CADSTARFile.WriteLine(")")
    End Sub
#End Region

#Region "Constructor"
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)

        Type = CADSTARPadCodeType.RoundedRectangle
    End Sub
#End Region
End Class

Public Class CADSTARPadCodePadBullet
    Inherits CADSTARPadCodePad

#Region "Attributes"
    Private _Angle As Double
    Private _LeftLength As Double
    Private _RightLength As Double
#End Region

#Region "Propetries"
    Public Property Angle() As Double
        Get
            Return _Angle
        End Get
        Set(ByVal value As Double)
            _Angle = value
        End Set
    End Property
    Public Property LeftLength() As Double
        Get
            Return _LeftLength
        End Get
        Set(ByVal value As Double)
            _LeftLength = value
        End Set
    End Property
    Public Property RightLength() As Double
        Get
            Return _RightLength
        End Get
        Set(ByVal value As Double)
            _RightLength = value
        End Set
    End Property
#End Region

#Region "Write Functions"
    Public Overrides Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)

        ' WriteLine ends the header line here, so the closing bracket always sits on a line of its
        ' own, even when no ORIENT follows.
        CADSTARFile.WriteLine("(BULLET " & CInt(Size * CADSTAR_Multiplier) & " " & CInt(LeftLength * CADSTAR_Multiplier) & " " & CInt(RightLength * CADSTAR_Multiplier))
        If Angle <> 0 Then
            Indent += 1
            CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
            CADSTARFile.WriteLine("(ORIENT " & CInt(Angle * 1000) & ")")
            Indent -= 1
            CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        End If
        CADSTARFile.WriteLine(")")
    End Sub
#End Region

#Region "Constructor"
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)

        Type = CADSTARPadCodeType.Bullet
    End Sub
#End Region
End Class

Public Class CADSTARPadCodePadDiamond
    Inherits CADSTARPadCodePad

#Region "Attributes"
    Private _Angle As Double
#End Region

#Region "Propetries"
    Public Property Angle() As Double
        Get
            Return _Angle
        End Get
        Set(ByVal value As Double)
            _Angle = value
        End Set
    End Property
#End Region

#Region "Write Functions"
    Public Overrides Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        ' As with the bullet, the header ends its own line. With a zero angle the output is two
        ' lines: the header, then the bracket.
        CADSTARFile.WriteLine("(DIAMOND " & CInt(Size * CADSTAR_Multiplier))
        If Angle <> 0 Then
            Indent += 1
            CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
            CADSTARFile.WriteLine("(ORIENT " & CInt(Angle * 1000) & ")")
            Indent -= 1
            CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        End If
        CADSTARFile.WriteLine(")")
    End Sub
#End Region

#Region "Constructor"
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)

        Type = CADSTARPadCodeType.Diamond
    End Sub
#End Region
End Class

Public Class CADSTARPadCodePadFinger
    Inherits CADSTARPadCodePad

#Region "Attributes"
    Private _Angle As Double
    Private _LeftLength As Double
    Private _RightLength As Double
#End Region

#Region "Propetries"
    Public Property Angle() As Double
        Get
            Return _Angle
        End Get
        Set(ByVal value As Double)
            _Angle = value
        End Set
    End Property
    Public Property LeftLength() As Double
        Get
            Return _LeftLength
        End Get
        Set(ByVal value As Double)
            _LeftLength = value
        End Set
    End Property
    Public Property RightLength() As Double
        Get
            Return _RightLength
        End Get
        Set(ByVal value As Double)
            _RightLength = value
        End Set
    End Property
#End Region

#Region "Write Functions"
    Public Overrides Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)

        ' The header is left open with Write, so a zero angle produces the single line (FINGER s l
        ' r).
        CADSTARFile.Write("(FINGER " & CInt(Size * CADSTAR_Multiplier) & " " & CInt(LeftLength * CADSTAR_Multiplier) & " " & CInt(RightLength * CADSTAR_Multiplier))
        If Angle <> 0 Then
            ' Ends the header line before the nested ORIENT record, so that record starts on its
            ' own indented line.
            CADSTARFile.WriteLine()
            Indent += 1
            CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
            CADSTARFile.WriteLine("(ORIENT " & CInt(Angle * 1000) & ")")
            Indent -= 1
            CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        End If
        CADSTARFile.WriteLine(")")
    End Sub
#End Region

#Region "Constructor"
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)

        Type = CADSTARPadCodeType.Finger
    End Sub
#End Region
End Class

Public Class CADSTARPadCodePadOctagon
    Inherits CADSTARPadCodePad

#Region "Attributes"
    Private _Angle As Double
#End Region

#Region "Propetries"
    Public Property Angle() As Double
        Get
            Return _Angle
        End Get
        Set(ByVal value As Double)
            _Angle = value
        End Set
    End Property
#End Region

#Region "Write Functions"
    Public Overrides Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)

        ' The header ends its line as for the bullet and diamond. Only a non-zero Angle adds the
        ' ORIENT line.
        CADSTARFile.WriteLine("(OCTAGON " & CInt(Size * CADSTAR_Multiplier))
        If Angle <> 0 Then
            Indent += 1
            CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
            CADSTARFile.WriteLine("(ORIENT " & CInt(Angle * 1000) & ")")
            Indent -= 1
            CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        End If
        CADSTARFile.WriteLine(")")
    End Sub
#End Region

#Region "Constructor"
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)

        Type = CADSTARPadCodeType.Octagon
    End Sub
#End Region
End Class
#End Region

#Region "Padcode"
''' <summary>
''' Describes the drill hole of a pad code, a diameter and a plating state, written as a DRILL
''' record.
''' </summary>
Public Class CADSTARPadCodeDrill
    Inherits PrilaRo.PCBAtom

#Region "Attributes"
    Private _DrillDiameter As Double
    Private _Plated As CADSTARPlatedType
#End Region

#Region "Properties"
    Public Property DrillDiameter() As Double
        Get
            Return _DrillDiameter
        End Get
        Set(ByVal value As Double)
            _DrillDiameter = value
        End Set
    End Property
    Public Property Plated() As CADSTARPlatedType
        Get
            Return _Plated
        End Get
        Set(ByVal value As CADSTARPlatedType)
            _Plated = value
        End Set
    End Property
#End Region

#Region "Write Functions"
    Public Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.Write("(DRILL " & CInt(DrillDiameter * CADSTAR_Multiplier))
        ' None writes (DRILL n) on one line. Any other state ends that line, nests a plating
        ' record one level deeper, and then writes the closing bracket back at the original level.
        If Plated <> CADSTARPlatedType.None Then
            CADSTARFile.WriteLine()
            Indent += 1
            CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
            ' Only NonPlated and Plated write a keyword. Any other value besides None writes none.
            Select Case Plated
                Case CADSTARPlatedType.NonPlated
                    CADSTARFile.WriteLine("(NONPLATED)")
                Case CADSTARPlatedType.Plated
                    CADSTARFile.WriteLine("(PLATED)")
            End Select
            Indent -= 1
            CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        End If
        CADSTARFile.WriteLine(")")
    End Sub
#End Region

#Region "Constructor"
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)

    End Sub

#End Region
End Class
#End Region

#Region "Padcode"
''' <summary>
''' Overrides the pad shape on one layer. Write emits PADREASSIGN followed by LAY and the layer
''' number, then the pad two levels deeper, then the closing bracket at the starting level.
''' </summary>
Public Class CADSTARPadCodeReAssign
    Inherits PrilaRo.PCBAtom

#Region "Attributes"
    Private _Layer As CADSTARLayer
    Private _LayerNumber As Integer
    ''' <summary>
    ''' May be Nothing, in which case the record holds only the layer line and the bracket.
    ''' </summary>
    Private _Pad As CADSTARPadCodePad
#End Region

#Region "Properties"
    Public Property Layer() As CADSTARLayer
        Get
            Return _Layer
        End Get
        Set(ByVal value As CADSTARLayer)
            _Layer = value
        End Set
    End Property
    ''' <summary>
    ''' Exposed as a String over an Integer field. The getter prefers the linked Layer's number and
    ''' falls back to the stored one, so once Layer is set, the stored value is ignored on reads.
    ''' </summary>
    Public Property LayerNumber() As String
        Get
            If Layer IsNot Nothing Then
                ' Assigning to the property name inside its own getter sets the return value. It
                ' does not call the setter.
                LayerNumber = Layer.LayerNumber
            Else
                LayerNumber = _LayerNumber
            End If
        End Get
        Set(ByVal value As String)
            ' CInt on the String throws InvalidCastException for text that is not numeric, such as
            ' "L3". The text "3" stores 3.
            _LayerNumber = CInt(value)
            If Layer IsNot Nothing Then
                ' Keeps a linked layer in step, so the new number can be read both here and
                ' through the layer.
                Layer.LayerNumber = CInt(value)
            End If
        End Set
    End Property
    Public Property Pad() As CADSTARPadCodePad
        Get
            Return _Pad
        End Get
        Set(ByVal value As CADSTARPadCodePad)
            _Pad = value
        End Set
    End Property
#End Region

#Region "Write Functions"
    Public Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)

        CADSTARFile.WriteLine("(PADREASSIGN LAY" & LayerNumber)
        ' Raised by two rather than one, and lowered by the same amount afterwards, so the
        ' caller's Indent is unchanged.
        Indent += 2
        If Pad IsNot Nothing Then Pad.Write(CADSTARFile, Indent)
        Indent -= 2

        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)

        CADSTARFile.WriteLine(")")
    End Sub
#End Region

#Region "Constructor"
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

#End Region
End Class
#End Region
