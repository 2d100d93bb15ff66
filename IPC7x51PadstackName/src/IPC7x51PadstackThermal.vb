' Holds a thermal's inner and outer diameter, spoke width and spoke count. The values are read
' from the thermal groups of a padstack name match and written back in the same t-prefixed form.
Imports System.Text.RegularExpressions

Public Class IPC7x51PadstackThermal
    Private _InnerDiameter As Double
    Private _OuterDiameter As Double
    Private _SpokeWidth As Double
    Private _NumSpokes As Integer

    ''' <summary>
    ''' Group index where the thermal pattern begins: the top pad's start index of 2, plus the top
    ''' pad and hole group counts.
    ''' </summary>
    Public Shared ThermalStart As Integer = 2 + IPC7x51PadstackTopPad.TopPadLength + IPC7x51PadstackHole.HoleLength
    ''' <summary>
    ''' The outer group, the t letter and four number groups.
    ''' </summary>
    Public Shared ThermalLength As Integer = 6

    Property InnerDiameter() As Double
        Get
            Return Me._InnerDiameter
        End Get
        Set(ByVal value As Double)
            Me._InnerDiameter = value
        End Set
    End Property

    Property OuterDiameter() As Double
        Get
            Return Me._OuterDiameter
        End Get
        Set(ByVal value As Double)
            Me._OuterDiameter = value
        End Set
    End Property

    Property SpokeWidth() As Double
        Get
            Return Me._SpokeWidth
        End Get
        Set(ByVal value As Double)
            Me._SpokeWidth = value
        End Set
    End Property

    Property NumSpokes() As Integer
        Get
            Return Me._NumSpokes
        End Get
        Set(ByVal value As Integer)
            Me._NumSpokes = value
        End Set
    End Property

    ''' <summary>
    ''' Offsets follow the thermal pattern: +1 is the letter and +2 to +5 are the numbers. Sizes are
    ''' stored as the written integer divided by 100, so t120_180_20_4 gives 1.2, 1.8, 0.2 and 4
    ''' spokes.
    ''' </summary>
    Sub Import(ByVal m As Match, ByVal ThermalStart As Integer)
        If m.Groups(ThermalStart + 1).Success Then
            Dim d As String = m.Groups(ThermalStart + 1).Captures(0).ToString
            If d <> "t" Then
                Throw New System.Exception
            End If
        End If
        If m.Groups(ThermalStart + 2).Success Then
            Me.InnerDiameter = CDbl(m.Groups(ThermalStart + 2).Captures(0).ToString) / 100
        End If
        If m.Groups(ThermalStart + 3).Success Then
            Me.OuterDiameter = CDbl(m.Groups(ThermalStart + 3).Captures(0).ToString) / 100
        End If
        If m.Groups(ThermalStart + 4).Success Then
            Me.SpokeWidth = CDbl(m.Groups(ThermalStart + 4).Captures(0).ToString) / 100
        End If
        If m.Groups(ThermalStart + 5).Success Then
            Me.NumSpokes = CInt(m.Groups(ThermalStart + 5).Captures(0).ToString)
        End If
    End Sub

    ''' <summary>
    ''' Reverses Import by multiplying by 100 and rounding to a whole number, so a stored 1.2 is
    ''' written as 120 even if the product is slightly off. Any precision finer than 0.01 is lost.
    ''' </summary>
    Overrides Function ToString() As String
        Return "t" & CStr(Math.Round(Me.InnerDiameter * 100, 0)) & "_" & CStr(Math.Round(Me.OuterDiameter * 100, 0)) & "_" & _
               CStr(Math.Round(Me.SpokeWidth * 100, 0)) & "_" & CStr(Math.Round(CDec(Me.NumSpokes), 0))
    End Function

    Sub New()

    End Sub

End Class
