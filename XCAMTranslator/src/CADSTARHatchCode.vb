''' <summary>
''' Models a hatch code: a numbered, named definition that owns an ordered list of hatch entries,
''' each holding a step, an angle and a line width. Add creates the list on first use.
''' CADSTARHatchCode.Write emits the HATCHCODE header, asks each hatch to write itself one indent
''' level deeper, then closes the bracket at the original level. Both Write methods take Indent by
''' reference and undo every increment before returning, so the caller's level is the same
''' afterwards.
''' </summary>
Public Class CADSTARHatch
    Inherits PrilaRo.PCBAtom

#Region "Attributes"
    Private _HatchStep As Double
    Private _Angle As Double
    Private _LineWidth As Double
#End Region

#Region "Properties"
    Public Property HatchStep() As Double
        Get
            Return _HatchStep
        End Get
        Set(ByVal value As Double)
            _HatchStep = value
        End Set
    End Property
    Public Property Angle() As Double
        Get
            Return _Angle
        End Get
        Set(ByVal value As Double)
            _Angle = value
        End Set
    End Property
    Public Property LineWidth() As Double
        Get
            Return _LineWidth
        End Get
        Set(ByVal value As Double)
            _LineWidth = value
        End Set
    End Property
#End Region

#Region "Write Functions"
    Public Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)

        ' Step is scaled by CADSTAR_Multiplier and rounded with CInt, which rounds halves to even
        ' and throws OverflowException when the scaled value lies outside the Integer range.
        CADSTARFile.WriteLine("(HATCH " & CInt(HatchStep * CADSTAR_Multiplier))
        Indent += 1

        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)

        ' Angle is scaled by 1000, so 22.5 writes 22500. The scaled line width follows the closing
        ' bracket of ORIENT on the same line.
        CADSTARFile.WriteLine("(ORIENT " & CInt(Angle * 1000) & ") " & CInt(LineWidth * CADSTAR_Multiplier))
        Indent -= 1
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


Public Class CADSTARHatchCode
    Inherits CADSTARCodeDefinition

#Region "Attributes"
    Private _HatchCodeNumber As Integer
    Private _HatchCodeName As String
    ''' <summary>
    ''' Stays Nothing until the first Add or an explicit assignment, and Write accepts Nothing.
    ''' </summary>
    Private _Hatches As List(Of CADSTARHatch)
#End Region

#Region "Properties"
    Public Property HatchCodeNumber() As Integer
        Get
            Return _HatchCodeNumber
        End Get
        Set(ByVal value As Integer)
            _HatchCodeNumber = value
        End Set
    End Property
    Public Property HatchCodeName() As String
        Get
            Return _HatchCodeName
        End Get
        Set(ByVal value As String)
            _HatchCodeName = value
        End Set
    End Property
    Public Property Hatches() As List(Of CADSTARHatch)
        Get
            Return _Hatches
        End Get
        Set(ByVal value As List(Of CADSTARHatch))
            _Hatches = value
        End Set
    End Property
#End Region


#Region "Add Functions"
    Public Sub Add(ByVal Hatch As CADSTARHatch)
        ' Creates the list lazily, so a new code needs no setup. Duplicates are kept and are
        ' written in insertion order.
        If Hatches Is Nothing Then Hatches = New List(Of CADSTARHatch)
        Hatches.Add(Hatch)
    End Sub
#End Region

#Region "Write Functions"
    Public Overrides Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)

        CADSTARFile.WriteLine("(HATCHCODE" & " HC" & HatchCodeNumber & " " & Chr(34) & HatchCodeName & Chr(34))
        Indent += 1
        ' With no hatches, only the header and the closing bracket are written.
        If Hatches IsNot Nothing Then
            For Each Hatch As CADSTARHatch In Hatches
                Hatch.Write(CADSTARFile, Indent)
            Next
        End If
        Indent -= 1

        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine(")")
    End Sub
#End Region

#Region "Constructor"
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)

        Type = CADSTARCodeDefinitionType.Hatch
    End Sub
#End Region

End Class
