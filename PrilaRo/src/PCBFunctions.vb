' Holds stateless helpers used across the translator: trimming file paths, converting lengths
' between unit systems, turning enums to and from their display or file tokens, reporting
' translation errors and computing distances and heights. Option Compare Text makes every string
' Select Case below match without regard to case, so "allegro" and "ALLEGRO" both map to the same
' format, and "INCH" counts as "inch" in GetHeight. The converters come in matched pairs whose
' string sets are each other's inverse, so text written by one reads back through the other. They
' differ on unknown input: the format and version readers fall back to a default member, the unit,
' direction and mirror converters throw, and the ToString side mostly returns Nothing.
' ConvertUnits handles many unit pairs by calling itself through Meters or Inches and rounding
' each result to 8 decimals.
Option Compare Text

Imports System.Text.RegularExpressions

Public Module PCBFunctions
    ''' <summary>
    ''' Underlying Integer values follow declaration order, None = 0 through LowerRight = 4, so
    ''' stored numbers depend on the order of these members.
    ''' </summary>
    Enum CornerSwitchType As Integer
        None
        UpperLeft
        UpperRight
        LowerLeft
        LowerRight
    End Enum

    ''' <summary>
    ''' Returns the part of a path after its last backslash, or the whole string when there is none;
    ''' forward slashes are not treated as separators.
    ''' </summary>
    Public Function ClipPath(ByVal LibDirectory As String) As String
        ' The leading .* is greedy, so it runs to the last backslash; "C:\lib\parts.pt" yields
        ' "parts.pt". A trailing backslash yields an empty string.
        Dim RegularExpression As New Regex("^.*\\(.*)$")
        Dim tempMatch As Match = RegularExpression.Match(LibDirectory)
        Dim ReturnString As String = LibDirectory
        If (tempMatch.Success) Then
            ' Group 1 always captures once when the match succeeds, even if empty, so Captures(0)
            ' exists here.
            Dim tempCapture As Capture = tempMatch.Groups(1).Captures(0)
            ReturnString = tempCapture.ToString
        End If
        Return ReturnString
    End Function

    ''' <summary>
    ''' Returns everything before the last dot, or the input unchanged when there is no dot.
    ''' </summary>
    Public Function ClipExtension(ByVal LibDirectory As String) As String
        ' Greedy .* makes this the last dot anywhere in the string: "parts.v2.pt" gives
        ' "parts.v2". A dot in a folder name also counts, so "C:\a.b\file" gives "C:\a".
        Dim RegularExpression As New Regex("^(.*)\..*$")
        Dim tempMatch As Match = RegularExpression.Match(LibDirectory)
        Dim ReturnString As String = LibDirectory
        If (tempMatch.Success) Then
            Dim tempCapture As Capture = tempMatch.Groups(1).Captures(0)
            ReturnString = tempCapture.ToString
        End If
        Return ReturnString
    End Function

    ''' <summary>
    ''' Converts a length between Units members. Many pairs are derived by calling this function
    ''' again through Meters or Inches instead of holding a direct factor, so changing one base
    ''' case, such as Basic to Meters, changes every path that goes through it.
    ''' </summary>
    Public Function ConvertUnits(ByVal Value As Double, ByVal InputUnits As Units, ByVal OutputUnits As Units) As Double
        Dim ReturnValue As Double = Value
        Dim Factor As Double

        'These conversions convert the value through a series of c multiplications.
        If (InputUnits = Units.Metric) Then
            ' Metric is treated as millimeters on both sides, so Metric to Millimeters counts as
            ' equal units and comes back unchanged.
            InputUnits = Units.Millimeters
        End If

        If (OutputUnits = Units.Metric) Then
            OutputUnits = Units.Millimeters
        End If

        ' When units match or Value is 0, neither the conversion nor the rounding runs, and the
        ' input is returned exactly as given.
        If (OutputUnits <> InputUnits) And (Value <> 0) Then
            ' An input or output unit with no case here, such as Feet, Parent or Micrometers,
            ' leaves Value as given. It is only rounded to 8 decimals at the end.
            Select Case InputUnits
                Case Units.Basic
                    Select Case OutputUnits
                        Case Units.Meters
                            ' One Basic unit is (600 / 900) × 10^-9 m, about 6.667e-10 m. So
                            ' 1,500,000 Basic is 1.5e6 × 6.667e-10 = 0.001 m.
                            Factor = 600 / 900
                            Factor *= 10 ^ -9
                            Value *= Factor
                        Case Units.Decimeters
                            ' Each nested call rounds its own result to 8 decimals before the
                            ' scaling here, so chained conversions carry that rounding forward.
                            Value = ConvertUnits(Value, Units.Basic, Units.Meters)
                            Value *= 10
                        Case Units.Centimeters
                            Value = ConvertUnits(Value, Units.Basic, Units.Meters)
                            Value *= 100
                        Case Units.Millimeters
                            Value = ConvertUnits(Value, Units.Basic, Units.Meters)
                            Value *= 1000
                        Case Units.Inches
                            Value = ConvertUnits(Value, Units.Basic, Units.Meters)
                            ' Basic to Inches goes through Meters, and Mils below goes through
                            ' Inches, so Basic to Mils is three nested conversions.
                            Value = ConvertUnits(Value, Units.Meters, Units.Inches)
                        Case Units.Mils
                            Value = ConvertUnits(Value, Units.Basic, Units.Inches)
                            Value = ConvertUnits(Value, Units.Inches, Units.Mils)
                        Case Units.Microns
                            Value = ConvertUnits(Value, Units.Basic, Units.Meters)
                            Value *= 1000000
                        Case Units.Micrometers
                    End Select
                Case Units.Mils
                    Select Case OutputUnits
                        Case Units.Meters
                            Value = ConvertUnits(Value, Units.Mils, Units.Inches)
                            Value = ConvertUnits(Value, Units.Inches, Units.Meters)
                        Case Units.Decimeters
                            Value = ConvertUnits(Value, Units.Mils, Units.Meters)
                            Value *= 10
                        Case Units.Centimeters
                            Value = ConvertUnits(Value, Units.Mils, Units.Meters)
                            Value *= 100
                        Case Units.Millimeters
                            Value = ConvertUnits(Value, Units.Mils, Units.Meters)
                            Value *= 1000
                        Case Units.Inches
                            ' 1000 mils make an inch: 2500 mils become 2.5 inches.
                            Value = Value / 1000
                        Case Units.Basic
                            Value = ConvertUnits(Value, Units.Mils, Units.Meters)
                            Value = ConvertUnits(Value, Units.Meters, Units.Basic)
                        Case Units.Microns
                            Value = ConvertUnits(Value, Units.Mils, Units.Meters)
                            Value *= 1000000
                        Case Units.Micrometers, Units.Mils, Units.Feet
                    End Select
                Case Units.Inches
                    Select Case OutputUnits
                        Case Units.Meters
                            ' 0.0254 m per inch is the base that the other Inches cases reuse
                            ' through Meters.
                            Value *= 0.0254
                        Case Units.Decimeters
                            Value = ConvertUnits(Value, Units.Inches, Units.Meters)
                            Value *= 10
                        Case Units.Centimeters
                            Value = ConvertUnits(Value, Units.Inches, Units.Meters)
                            Value *= 100
                        Case Units.Millimeters
                            Value = ConvertUnits(Value, Units.Inches, Units.Meters)
                            Value *= 1000
                        Case Units.Mils
                            Value *= 1000
                        Case Units.Basic
                            Value = ConvertUnits(Value, Units.Inches, Units.Meters)
                            Value = ConvertUnits(Value, Units.Meters, Units.Basic)
                        Case Units.Microns
                            Value = ConvertUnits(Value, Units.Inches, Units.Meters)
                            Value *= 1000000
                        Case Units.Micrometers, Units.Inches, Units.Feet
                    End Select
                Case Units.Millimeters
                    Select Case OutputUnits
                        Case Units.Meters
                            Value /= 1000
                        Case Units.Decimeters
                            Value /= 100
                        Case Units.Centimeters
                            Value /= 10
                        Case Units.Mils
                            ' 25.4 mm is one inch, which is 1000 mils: (25.4 × 1000) / 25.4 =
                            ' 1000.
                            Value = (Value * 1000) / 25.4
                        Case Units.Inches
                            Value /= 25.4
                        Case Units.Basic
                            ' Brought to meters first so that the Meters to Basic case supplies
                            ' the one Basic factor.
                            Value /= 1000
                            Value = ConvertUnits(Value, Units.Meters, Units.Basic)
                        Case Units.Microns
                            Value *= 1000
                        Case Units.Micrometers, Units.Feet
                    End Select
                Case Units.Centimeters
                    Select Case OutputUnits
                        Case Units.Meters
                            Value /= 100
                        Case Units.Decimeters
                            Value /= 10
                        Case Units.Millimeters
                            Value *= 10
                        Case Units.Mils
                            ' The factor is 1000 / 2.54, the number of mils in a centimeter. So
                            ' 2.54 cm becomes 1000 mils.
                            Value *= 393.7007874015748
                        Case Units.Inches
                            Value /= 2.54
                        Case Units.Basic
                            Value /= 100
                            Value = ConvertUnits(Value, Units.Meters, Units.Basic)
                        Case Units.Microns
                            Value *= 10000
                        Case Units.Centimeters, Units.Micrometers, Units.Feet
                    End Select
                Case Units.Decimeters
                    Select Case OutputUnits
                        Case Units.Meters
                            Value /= 10
                        Case Units.Centimeters
                            Value *= 10
                        Case Units.Millimeters
                            Value *= 100
                        Case Units.Mils
                            Value *= 3937.007874015748
                        Case Units.Inches
                            ' 0.254 dm is one inch: 1 dm / 0.254 = 3.937 in.
                            Value /= 0.254
                        Case Units.Basic
                            Value /= 10
                            Value = ConvertUnits(Value, Units.Meters, Units.Basic)
                        Case Units.Microns
                            Value *= 100000
                        Case Units.Decimeters, Units.Micrometers, Units.Feet
                    End Select
                Case Units.Meters
                    Select Case OutputUnits
                        Case Units.Decimeters
                            Value *= 10
                        Case Units.Centimeters
                            Value *= 100
                        Case Units.Millimeters
                            Value *= 1000
                        Case Units.Mils
                            Value *= 39370.078740157485
                        Case Units.Inches
                            Value /= 0.0254
                        Case Units.Basic
                            ' This is the inverse of the Basic to Meters factor. 0.001 m /
                            ' 6.667e-10 gives 1,500,000 Basic, matching the example above.
                            Factor = 600 / 900
                            Factor *= 10 ^ -9
                            Value /= Factor
                        Case Units.Microns
                            Value *= 1000000
                        Case Units.Micrometers, Units.Meters, Units.Feet
                    End Select
                Case Units.Microns
                    Select Case OutputUnits
                        Case Units.Meters
                            Value /= 1000000
                        Case Units.Decimeters
                            Value /= 100000
                        Case Units.Centimeters
                            Value /= 10000
                        Case Units.Millimeters
                            Value /= 1000
                        Case Units.Mils
                            ' Goes through Meters. 25.4 microns becomes 2.54e-5 m, then ×
                            ' 39370.0787 = 1 mil.
                            Value /= 1000000
                            Value = ConvertUnits(Value, Units.Meters, Units.Mils)
                        Case Units.Inches
                            ' 25,400 microns make one inch.
                            Value /= 25400
                        Case Units.Basic
                            Value /= 1000000
                            Value = ConvertUnits(Value, Units.Meters, Units.Basic)
                    End Select
            End Select

            ' Fixes every converted result to 8 decimal places. 1 mm to mils is 39.3700787401…,
            ' returned as 39.37007874.
            Value = System.Math.Round(Value, 8)

            ReturnValue = Value
        End If

        Return ReturnValue
    End Function

    ''' <summary>
    ''' Returns the display name stored for each format. A member with no case, PCBFormat.None for
    ''' instance, yields Nothing.
    ''' </summary>
    Public Function ConvertFormatToString(ByVal Format As PCBFormat) As String
        Dim FormatText As String = Nothing
        Select Case Format
            Case PCBFormat.Allegro
                FormatText = "Allegro"
            Case PCBFormat.Altium
                FormatText = "Altium"
            Case PCBFormat.Boardstation
                FormatText = "Board Station"
            Case PCBFormat.CADSTAR
                FormatText = "CADSTAR"
            Case PCBFormat.CR5000
                FormatText = "CR-5000"
            Case PCBFormat.Eagle
                FormatText = "Eagle"
            Case PCBFormat.Expedition
                FormatText = "Expedition"
            Case PCBFormat.McCad
                FormatText = "McCAD"
            Case PCBFormat.OrCADPCBEditor
                FormatText = "OrCAD PCB Editor"
            Case PCBFormat.OrCAD
                FormatText = "OrCAD Layout"
            Case PCBFormat.Pads
                FormatText = "PADS"
            Case PCBFormat.Pantheon
                FormatText = "Pantheon"
            Case PCBFormat.Pcad
                FormatText = "P-CAD"
            Case PCBFormat.Protel
                FormatText = "Protel"
            Case PCBFormat.Pulsonix
                FormatText = "Pulsonix"
            Case PCBFormat.Ultiboard
                FormatText = "Ultiboard"
            Case PCBFormat.XCAM
                FormatText = "XCAM"
        End Select
        Return FormatText
    End Function
    ''' <summary>
    ''' Inverse of ConvertFormatToString. Matching ignores case because of Option Compare Text, and
    ''' any unknown text, including Nothing, returns PCBFormat.None.
    ''' </summary>
    Public Function ConvertStringToFormat(ByVal FormatText As String) As PCBFormat
        Dim Format As PCBFormat = PCBFormat.None
        Select Case FormatText
            Case "Allegro"
                Format = PCBFormat.Allegro
            Case "Altium"
                Format = PCBFormat.Altium
            Case "Board Station"
                Format = PCBFormat.Boardstation
            Case "CADSTAR"
                Format = PCBFormat.CADSTAR
            Case "CR-5000"
                Format = PCBFormat.CR5000
            Case "Eagle"
                Format = PCBFormat.Eagle
            Case "Expedition"
                Format = PCBFormat.Expedition
            Case "McCAD"
                Format = PCBFormat.McCad
            Case "OrCAD PCB Editor"
                Format = PCBFormat.OrCADPCBEditor
            Case "OrCAD Layout"
                Format = PCBFormat.OrCAD
            Case "PADS"
                Format = PCBFormat.Pads
            Case "Pantheon"
                Format = PCBFormat.Pantheon
            Case "P-CAD"
                Format = PCBFormat.Pcad
            Case "Protel"
                Format = PCBFormat.Protel
            Case "Pulsonix"
                Format = PCBFormat.Pulsonix
            Case "Ultiboard"
                Format = PCBFormat.Ultiboard
            Case "XCAM"
                Format = PCBFormat.XCAM
        End Select
        Return Format
    End Function
    ''' <summary>
    ''' Maps each PADS version to its display text, and a version with no case here to Nothing.
    ''' These strings must stay identical to those in ConvertStringToPadsVersion for a round trip.
    ''' </summary>
    Public Function ConvertPadsVersionToString(ByVal Version As PadsVersion) As String
        Dim VersionText As String = Nothing
        Select Case Version
            Case PadsVersion.PowerPCB_LibraryV4
                VersionText = "PADS Library Ver 4"
            Case PadsVersion.PowerPCB_LibraryV9
                VersionText = "PADS Library Ver 9"
            Case PadsVersion.PowerPCB_LibraryV2007
                VersionText = "PADS Library Ver 2007"
            Case PadsVersion.PowerPCB_V3_0
                VersionText = "PADS 3.0"
            Case PadsVersion.PowerPCB_V3_5
                VersionText = "PADS 3.5"
            Case PadsVersion.PowerPCB_V4_0
                VersionText = "PADS 4.0"
            Case PadsVersion.PowerPCB_V5_0
                VersionText = "PADS 5.0"
            Case PadsVersion.PowerPCB_V2004_0
                VersionText = "PADS 2004"
            Case PadsVersion.PowerPCB_V2005_0
                VersionText = "PADS 2005 SP1"
            Case PadsVersion.PowerPCB_V2005_2
                VersionText = "PADS 2005 SP2"
            Case PadsVersion.PowerPCB_V2007_0
                VersionText = "PADS 2007"
            Case PadsVersion.PowerPCB_V9_0
                VersionText = "PADS 9.0"
            Case PadsVersion.PowerPCB_V9_1
                VersionText = "PADS 9.1"
            Case PadsVersion.PowerPCB_V9_2
                VersionText = "PADS 9.2"
            Case PadsVersion.PowerPCB_V9_3
                VersionText = "PADS 9.3"
            Case PadsVersion.PowerPCB_V9_4
                VersionText = "PADS 9.4"
            Case PadsVersion.PowerPCB_V9_5
                VersionText = "PADS 9.5"
            Case PadsVersion.PowerPCB_V9_5_3
                VersionText = "PADS 9.5.3"
            Case PadsVersion.PowerPCB_V2005_8_4
                VersionText = "PADS 2005 8.4"
            Case PadsVersion.PowerPCB_VX_0
                VersionText = "PADS VX.0"
            Case PadsVersion.PowerPCB_VX_1
                VersionText = "PADS VX.1"
            Case PadsVersion.PowerPCB_VX_2
                VersionText = "PADS VX.2"
        End Select
        Return VersionText
    End Function
    Public Function ConvertStringToPadsVersion(ByVal Version As String) As PadsVersion
        ' Unrecognised text falls back to PowerPCB_LibraryV4, so a bad string cannot be told apart
        ' from a real "PADS Library Ver 4" by the result alone.
        Dim VersionEnum As PadsVersion = PadsVersion.PowerPCB_LibraryV4
        Select Case Version
            Case "PADS Library Ver 4"
                VersionEnum = PadsVersion.PowerPCB_LibraryV4
            Case "PADS Library Ver 9"
                VersionEnum = PadsVersion.PowerPCB_LibraryV9
            Case "PADS Library Ver 2007"
                VersionEnum = PadsVersion.PowerPCB_LibraryV2007
            Case "PADS 3.0"
                VersionEnum = PadsVersion.PowerPCB_V3_0
            Case "PADS 3.5"
                VersionEnum = PadsVersion.PowerPCB_V3_5
            Case "PADS 4.0"
                VersionEnum = PadsVersion.PowerPCB_V4_0
            Case "PADS 5.0"
                VersionEnum = PadsVersion.PowerPCB_V5_0
            Case "PADS 2004"
                VersionEnum = PadsVersion.PowerPCB_V2004_0
            Case "PADS 2005 SP1"
                VersionEnum = PadsVersion.PowerPCB_V2005_0
            Case "PADS 2005 SP2"
                VersionEnum = PadsVersion.PowerPCB_V2005_2
            Case "PADS 2007"
                VersionEnum = PadsVersion.PowerPCB_V2007_0
            Case "PADS 9.0"
                VersionEnum = PadsVersion.PowerPCB_V9_0
            Case "PADS 9.1"
                VersionEnum = PadsVersion.PowerPCB_V9_1
            Case "PADS 9.2"
                VersionEnum = PadsVersion.PowerPCB_V9_2
            Case "PADS 9.3"
                VersionEnum = PadsVersion.PowerPCB_V9_3
            Case "PADS 9.4"
                VersionEnum = PadsVersion.PowerPCB_V9_4
            Case "PADS 9.5"
                VersionEnum = PadsVersion.PowerPCB_V9_5
            Case "PADS 9.5.3"
                VersionEnum = PadsVersion.PowerPCB_V9_5_3
            Case "PADS 2005 8.4"
                VersionEnum = PadsVersion.PowerPCB_V2005_8_4
            Case "PADS VX.0"
                VersionEnum = PadsVersion.PowerPCB_VX_0
            Case "PADS VX.1"
                VersionEnum = PadsVersion.PowerPCB_VX_1
            Case "PADS VX.2"
                VersionEnum = PadsVersion.PowerPCB_VX_2
        End Select
        Return VersionEnum
    End Function
    ''' <summary>
    ''' Maps each P-CAD version to the bare text form that ConvertStringToPcadVersion reads back; a
    ''' version with no case yields Nothing.
    ''' </summary>
    Public Function ConvertPcadVersionToString(ByVal Version As PcadVersion) As String
        Dim VersionText As String = Nothing
        Select Case Version
            Case PcadVersion.Pcad2002
                VersionText = "2002"
            Case PcadVersion.Pcad2004
                VersionText = "2004"
            Case PcadVersion.Pcad2006
                VersionText = "2006"
            Case PcadVersion.PcadLight
                VersionText = "Light"
            Case PcadVersion.PcadLight2005
                VersionText = "Light 2005"
            Case PcadVersion.Pcad452
                VersionText = "4.5.2"
        End Select
        Return VersionText
    End Function
    Public Function ConvertStringToPcadVersion(ByVal Version As String) As PcadVersion
        ' Unrecognised text returns Pcad2002, not an error.
        Dim VersionEnum As PcadVersion = PcadVersion.Pcad2002
        Select Case Version
            Case "2002"
                VersionEnum = PcadVersion.Pcad2002
            Case "2004"
                VersionEnum = PcadVersion.Pcad2004
            Case "2006"
                VersionEnum = PcadVersion.Pcad2006
            Case "Light"
                VersionEnum = PcadVersion.PcadLight
            Case "Light 2005"
                VersionEnum = PcadVersion.PcadLight2005
            Case "4.5.2"
                VersionEnum = PcadVersion.Pcad452
        End Select
        Return VersionEnum
    End Function

    ''' <summary>
    ''' Allegro16_01 is written as "16.1", and ConvertStringToAllegroVersion maps "16.1" back to it,
    ''' so the pair stays consistent.
    ''' </summary>
    Public Function ConvertAllegroVersionToString(ByVal Version As AllegroVersion) As String
        Dim VersionText As String = Nothing
        Select Case Version
            Case AllegroVersion.Allegro13_6
                VersionText = "13.6"
            Case AllegroVersion.Allegro14_0
                VersionText = "14.0"
            Case AllegroVersion.Allegro14_1
                VersionText = "14.1"
            Case AllegroVersion.Allegro14_2
                VersionText = "14.2"
            Case AllegroVersion.Allegro15_0
                VersionText = "15.0"
            Case AllegroVersion.Allegro15_1
                VersionText = "15.1"
            Case AllegroVersion.Allegro15_2
                VersionText = "15.2"
            Case AllegroVersion.Allegro15_5
                VersionText = "15.5"
            Case AllegroVersion.Allegro15_51
                VersionText = "15.51"
            Case AllegroVersion.Allegro15_7
                VersionText = "15.7"
            Case AllegroVersion.Allegro16_0
                VersionText = "16.0"
            Case AllegroVersion.Allegro16_01
                VersionText = "16.1"
            Case AllegroVersion.Allegro16_2
                VersionText = "16.2"
            Case AllegroVersion.Allegro16_3
                VersionText = "16.3"
            Case AllegroVersion.Allegro16_5
                VersionText = "16.5"
        End Select
        Return VersionText
    End Function
    Public Function ConvertStringToAllegroVersion(ByVal Version As String) As AllegroVersion
        ' Unrecognised text, including Nothing, returns Allegro13_6.
        Dim VersionEnum As AllegroVersion = AllegroVersion.Allegro13_6
        Select Case Version
            Case "13.6"
                VersionEnum = AllegroVersion.Allegro13_6
            Case "14.0"
                VersionEnum = AllegroVersion.Allegro14_0
            Case "14.1"
                VersionEnum = AllegroVersion.Allegro14_1
            Case "14.2"
                VersionEnum = AllegroVersion.Allegro14_2
            Case "15.0"
                VersionEnum = AllegroVersion.Allegro15_0
            Case "15.1"
                VersionEnum = AllegroVersion.Allegro15_1
            Case "15.2"
                VersionEnum = AllegroVersion.Allegro15_2
            Case "15.5"
                VersionEnum = AllegroVersion.Allegro15_5
            Case "15.51"
                VersionEnum = AllegroVersion.Allegro15_51
            Case "15.7"
                VersionEnum = AllegroVersion.Allegro15_7
            Case "16.0"
                VersionEnum = AllegroVersion.Allegro16_0
            Case "16.1"
                VersionEnum = AllegroVersion.Allegro16_01
            Case "16.2"
                VersionEnum = AllegroVersion.Allegro16_2
            Case "16.3"
                VersionEnum = AllegroVersion.Allegro16_3
            Case "16.5"
                VersionEnum = AllegroVersion.Allegro16_5
        End Select
        Return VersionEnum
    End Function

    ''' <summary>
    ''' Reads the unit names written by ConvertUnitsToString, ignoring case. Metric and Parent come
    ''' back as their own members and are not normalised here; ConvertUnits maps Metric to
    ''' millimeters itself.
    ''' </summary>
    Public Function ConvertStringToUnits(ByVal TempUnits As String) As Units
        Dim Units As Units
        Select Case TempUnits
            Case "Millimeters"
                Units = Units.Millimeters
            Case "Centimeters"
                Units = Units.Centimeters
            Case "Decimeters"
                Units = Units.Decimeters
            Case "Micrometers"
                Units = Units.Micrometers
            Case "Meters"
                Units = Units.Meters
            Case "Microns"
                Units = Units.Microns
            Case "Mils"
                Units = Units.Mils
            Case "Inches"
                Units = Units.Inches
            Case "Feet"
                Units = Units.Feet
            Case "Basic"
                Units = Units.Basic
            Case "Metric"
                Units = Units.Metric
            Case "Parent"
                Units = Units.Parent
            Case Else
                ' Any other text throws a plain Exception with no message, unlike the format and
                ' version readers, which return a default.
                Throw New Exception
        End Select
        Return Units

    End Function

    ''' <summary>
    ''' Writes exactly the names that ConvertStringToUnits accepts, so every listed member survives
    ''' a round trip. An unlisted value throws.
    ''' </summary>
    Public Function ConvertUnitsToString(ByVal Units As Units) As String
        Dim UnitsString As String
        Select Case Units
            Case Units.Millimeters
                UnitsString = "Millimeters"
            Case Units.Centimeters
                UnitsString = "Centimeters"
            Case Units.Decimeters
                UnitsString = "Decimeters"
            Case Units.Micrometers
                UnitsString = "Micrometers"
            Case Units.Meters
                UnitsString = "Meters"
            Case Units.Microns
                UnitsString = "Microns"
            Case Units.Mils
                UnitsString = "Mils"
            Case Units.Inches
                UnitsString = "Inches"
            Case Units.Feet
                UnitsString = "Feet"
            Case Units.Basic
                UnitsString = "Basic"
            Case Units.Metric
                UnitsString = "Metric"
            Case Units.Parent
                UnitsString = "Parent"
            Case Else
                Throw New Exception
        End Select

        Return UnitsString
    End Function

    ''' <summary>
    ''' Accepts only the tokens "CLKW" and "CCLKW", in any case; anything else throws.
    ''' </summary>
    Public Function StringToDirection(ByVal TempDirection As String) As Direction
        Dim Direction As Direction
        Select Case TempDirection
            Case "CLKW"
                Direction = Direction.Clockwise
            Case "CCLKW"
                Direction = Direction.Counterclockwise
            Case Else
                Throw New Exception
        End Select
        Return Direction
    End Function

    ''' <summary>
    ''' Writes the same two tokens that StringToDirection reads; any other Direction value throws.
    ''' </summary>
    Public Function DirectionToString(ByVal Direction As Direction) As String
        Dim DirectionString As String
        Select Case Direction
            Case Direction.Clockwise
                DirectionString = "CLKW"
            Case Direction.Counterclockwise
                DirectionString = "CCLKW"
            Case Else
                Throw New Exception
        End Select
        Return DirectionString
    End Function

    ''' <summary>
    ''' Accepts only "MIRROR" and "NOMIRROR", in any case, and throws on anything else;
    ''' MirrorTypeToString writes these same tokens.
    ''' </summary>
    Public Function StringToMirrorType(ByVal Temp_MirrorType As String) As MirrorType
        Dim MirrorType As MirrorType
        Select Case Temp_MirrorType
            Case "MIRROR"
                MirrorType = MirrorType.Mirrored
            Case "NOMIRROR"
                MirrorType = MirrorType.NotMirrored
            Case Else
                Throw New Exception
        End Select
        Return MirrorType
    End Function

    Public Function MirrorTypeToString(ByVal Temp_MirrorType As MirrorType) As String
        Dim MirrorTypeString As String
        Select Case Temp_MirrorType
            Case MirrorType.Mirrored
                MirrorTypeString = "MIRROR"
            Case MirrorType.NotMirrored
                MirrorTypeString = "NOMIRROR"
            Case Else
                Throw New Exception
        End Select
        Return MirrorTypeString
    End Function

    ''' <summary>
    ''' Builds an error text from the format name, a fixed header, a line chosen by ErrorCode and
    ''' the caller's detail, then shows it in a modal critical message box that blocks until the
    ''' user closes it.
    ''' </summary>
    Public Sub ProcessErrorCode(ByVal ErrorCode As ErrorCodes, ByVal Format As String, ByVal ExtraText As String)
        ' Format is joined straight onto "Xlate Error" with no separator, so "PADS" gives
        ' "PADSXlate Error".
        Dim ErrorText As String = Format
        ErrorText &= "Xlate Error" & vbCrLf
        Select Case ErrorCode
            Case ErrorCodes.PartTypeOpenError
                ErrorText = ErrorText & "Unable to open source part file:" & vbCrLf & ExtraText
            Case ErrorCodes.PartTypeReadError
                ErrorText = ErrorText & "Unable to read source part file:" & vbCrLf & ExtraText
            Case ErrorCodes.PartDecalOpenError
                ErrorText = ErrorText & "Unable to open source decal file:" & vbCrLf & ExtraText
            Case ErrorCodes.PartDecalReadError
                ErrorText = ErrorText & "Unable to read source decal file:" & vbCrLf & ExtraText
            Case ErrorCodes.AsciiOpenError
                ErrorText = ErrorText & "Unable to open source ascii file:" & vbCrLf & ExtraText
            Case ErrorCodes.AsciiReadError
                ErrorText = ErrorText & "Unable to read source ascii file:" & vbCrLf & ExtraText
            Case ErrorCodes.HeaderReadError
                ' The section read errors all share this generic wording; ExtraText is the only
                ' thing that tells them apart in the message.
                ErrorText = ErrorText & "Unable to read:" & vbCrLf & ExtraText
            Case ErrorCodes.ReuseReadError
                ErrorText = ErrorText & "Unable to read:" & vbCrLf & ExtraText
            Case ErrorCodes.TextReadError
                ErrorText = ErrorText & "Unable to read:" & vbCrLf & ExtraText
            Case ErrorCodes.LinesReadError
                ErrorText = ErrorText & "Unable to read:" & vbCrLf & ExtraText
            Case ErrorCodes.ClusterReadError
                ErrorText = ErrorText & "Unable to read:" & vbCrLf & ExtraText
            Case ErrorCodes.ViaReadError
                ErrorText = ErrorText & "Unable to read:" & vbCrLf & ExtraText
            Case ErrorCodes.JumperReadError
                ErrorText = ErrorText & "Unable to read:" & vbCrLf & ExtraText
            Case ErrorCodes.PartReadError
                ErrorText = ErrorText & "Unable to read:" & vbCrLf & ExtraText
            Case ErrorCodes.ConnectionReadError
                ErrorText = ErrorText & "Unable to read:" & vbCrLf & ExtraText
            Case ErrorCodes.RouteReadError
                ErrorText = ErrorText & "Unable to read:" & vbCrLf & ExtraText
            Case ErrorCodes.PourReadError
                ErrorText = ErrorText & "Unable to read:" & vbCrLf & ExtraText
            Case ErrorCodes.TestpointReadError
                ErrorText = ErrorText & "Unable to read:" & vbCrLf & ExtraText
            Case ErrorCodes.MiscReadError
                ErrorText = ErrorText & "Unable to read:" & vbCrLf & ExtraText
            Case ErrorCodes.GeneralError
                ' GeneralError ignores ExtraText. A code with no case shows only the header line.
                ErrorText &= "General error extracting part or decal data."
        End Select
        MsgBox(ErrorText, MsgBoxStyle.Critical)
    End Sub

    ''' <summary>
    ''' Permanently deletes every file named PCBL-*.tmp under Directory and all of its subfolders.
    ''' </summary>
    Public Sub CleanupTempFiles(ByVal Directory As String)
        Dim FileObject As String
        For Each FileObject In My.Computer.FileSystem.GetFiles(Directory, FileIO.SearchOption.SearchAllSubDirectories, "PCBL-*.tmp")
            ' DeletePermanently bypasses the Recycle Bin. OnlyErrorDialogs shows a dialog only
            ' when a deletion fails.
            My.Computer.FileSystem.DeleteFile(FileObject, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
        Next
    End Sub

    ''' <summary>
    ''' Straight-line distance between two points, rounded to 5 decimals.
    ''' </summary>
    Public Function Distance(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        Dim distance_returned As Double
        ' Points on the same vertical or horizontal line skip the square root: (1,1) to (1,-2.5)
        ' gives 3.5 directly.
        If x1 = x2 Then
            distance_returned = System.Math.Abs(y2 - y1)
        Else
            If y1 = y2 Then
                distance_returned = System.Math.Abs(x2 - x1)
            Else
                ' General case: (0,0) to (3,4) gives √(9 + 16) = 5.
                distance_returned = System.Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2)
            End If
        End If
        ' Rounding to 5 decimals means distances closer than 0.000005 come out as 0.
        distance_returned = System.Math.Round(distance_returned, 5)
        Return distance_returned
    End Function

    ''' <summary>
    ''' Returns the status label shown during translation; an unlisted status gives an empty string,
    ''' not Nothing.
    ''' </summary>
    Public Function ConvertTranslationStatusToString(ByVal Status As TranslationStatus) As String
        Dim StatusString As String = ""
        Select Case Status
            Case TranslationStatus.ReadingInput
                StatusString = "READING INPUT"
            Case TranslationStatus.StructuringInput
                StatusString = "STRUCTURING INPUT"
            Case TranslationStatus.TranslatingData
                StatusString = "TRANSLATING DATA"
            Case TranslationStatus.WritingOutput
                StatusString = "WRITING OUTPUT"
        End Select
        Return StatusString
    End Function

    ''' <summary>
    ''' Parses a height written as a number with an optional letter suffix. Values tagged "inch" are
    ''' multiplied by 25.4 to give millimeters; any other suffix, or none, returns the number as
    ''' written.
    ''' </summary>
    Public Function GetHeight(ByVal Height As String) As Double
        Dim ReturnValue As Double
        ' Only digits and dots may come before the suffix, so negative numbers, spaces or an empty
        ' string fail to match and reach the throw below.
        Dim RegExpString As String = "^([0-9\.]+)([a-zA-Z]*)$"
        Dim RegularExpression As Match = Regex.Match(Height, RegExpString, RegexOptions.IgnoreCase)
        If RegularExpression.Success Then
            Dim FirstCapture As Capture
            FirstCapture = RegularExpression.Groups(1).Captures(0)
            ' The pattern lets through strings like "1.2.3", which CDbl cannot parse, so such
            ' input throws here instead.
            ReturnValue = CDbl(FirstCapture.ToString)
            ' Group 2 uses * and so always records one capture, possibly empty, which makes
            ' Captures(0) safe.
            FirstCapture = RegularExpression.Groups(2).Captures(0)
            ' The suffix must be the whole word "inch", in any case: "2inch" gives 50.8, while
            ' "2in" or "2mm" give 2.
            Select Case FirstCapture.ToString
                Case "inch"
                    ReturnValue = ReturnValue * 25.4
            End Select
        Else
            ' A plain Exception with no message, so callers cannot tell from the exception which
            ' input failed.
            Throw New Exception
        End If
        Return ReturnValue
    End Function
End Module
