' Converts an XCAM pin into an Expedition cell pin and writes it as a ..PIN block. Import copies
' the name and coordinates, takes rotation from the source padstack, and links the pin to an
' already imported ExpeditionPadstack by the source padstack's Username, the same value
' ExpeditionPadstack.Import stores as Name. Padstacks are therefore imported before pins. Write
' emits the pin fields one indent level deeper and restores Indent before returning.
Option Compare Text

Imports System.IO
Imports PrilaRo
Imports XCAMDLL

Public Class ExpeditionPin
    Inherits PCBAtom

#Region " Component variables"
    Private _Name As String
    Private _XY As ExpeditionCoord
    Private _Padstack As ExpeditionPadstack
    Private _Rotation As Double
    Private _PinOptions As ExpeditionPinOptionsType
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
    Public Property XY() As ExpeditionCoord
        Get
            Return _XY
        End Get
        Set(ByVal value As ExpeditionCoord)
            _XY = value
        End Set
    End Property
    Public Property Padstack() As ExpeditionPadstack
        Get
            Return _Padstack
        End Get
        Set(ByVal value As ExpeditionPadstack)
            _Padstack = value
        End Set
    End Property
    Public Property Rotation() As Double
        Get
            Return _Rotation
        End Get
        Set(ByVal value As Double)
            _Rotation = value
        End Set
    End Property
    Public Property PinOptions() As ExpeditionPinOptionsType
        Get
            Return _PinOptions
        End Get
        Set(ByVal value As ExpeditionPinOptionsType)
            _PinOptions = value
        End Set
    End Property
#End Region

#Region " Public instance methods"
    ''' <summary>
    ''' A Nothing xPin leaves the pin untouched; a pin without a source padstack keeps its previous
    ''' Rotation and Padstack.
    ''' </summary>
    Public Sub Import(ByVal xPin As XCAMPin, ByVal ePadstacks As List(Of ExpeditionPadstack))
        If xPin IsNot Nothing Then
            Name = xPin.Name
            XY = New ExpeditionCoord(Format, ReadUnits, StoreUnits, ExtractUnits)
            XY.X = xPin.X
            XY.Y = xPin.Y
            PinOptions = ExpeditionPinOptionsType.None
            If xPin.Padstack IsNot Nothing Then
                Rotation = xPin.Padstack.DetermineRotation

                Padstack = FindPadstack(ePadstacks, xPin.Padstack.Username)
            End If
        End If
    End Sub
    Public Sub Write(ByVal CellFile As StreamWriter, ByRef Indent As Int32)
        ExpeditionFunctions.IndentAscii(CellFile, Indent)
        CellFile.WriteLine("..PIN """ & Name & """")
        Indent = Indent + 1

        If XY IsNot Nothing Then
            ExpeditionFunctions.IndentAscii(CellFile, Indent)
            ' Coordinates are rounded in StoreUnits and formatted with at least one and at most
            ' five decimals. For example, 3 prints as 3.0 and 1.234567 as 1.23457.
            CellFile.WriteLine("...XY (" & RoundValue(XY.X, StoreUnits).ToString("####0.0####") & ", " & RoundValue(XY.Y, StoreUnits).ToString("####0.0####") & ")")
        End If

        If Padstack IsNot Nothing Then
            ExpeditionFunctions.IndentAscii(CellFile, Indent)
            CellFile.WriteLine("...PADSTACK """ & Padstack.Name & """")
        End If

        ExpeditionFunctions.IndentAscii(CellFile, Indent)
        ' Always written, using Double's default string conversion, so an unset rotation prints as
        ' 0.
        CellFile.WriteLine("...ROTATION " & Rotation)

        ExpeditionFunctions.IndentAscii(CellFile, Indent)
        CellFile.Write("...PIN_OPTIONS ")
        ' Only None has a keyword; any other option leaves the PIN_OPTIONS line with nothing after
        ' the label.
        Select Case PinOptions
            Case ExpeditionPinOptionsType.None
                CellFile.WriteLine("NONE")
            Case Else
                CellFile.WriteLine()
        End Select

        Indent = Indent - 1
    End Sub
#End Region

#Region " Constructors"
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
#End Region
End Class
