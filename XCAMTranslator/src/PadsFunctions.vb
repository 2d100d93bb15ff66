' Shared helpers for PADS data: they map layer names to layer numbers and back, normalise unit
' strings and the ref-des and part-type labels by PADS version, and classify versions. With Option
' Compare Text every string test and Select Case here ignores case, so "top" matches "TOP". Two
' module-level fields hold the chosen PADS version and the ASCII flag. SetGlobalPADSVersion9
' writes them, and IsPADSVersion9 and IsASCIIOutputFileType read them, so the setter must run
' first for any choice other than V9.0 with ASCII output.
Option Compare Text
Option Explicit On

Imports System.Text.RegularExpressions

Imports PrilaRo


Module PadsFunctions

    Private globalPADSVersion As PadsVersion = PadsVersion.PowerPCB_V9_0
    Private globalPADSAsciiOutputFileType As Boolean = True

    ''' <summary>
    ''' Pad stack line layers: -2 top, -1 the inner layers, 0 bottom (see MapStacklineLayer).
    ''' </summary>
    Public Enum PadLayer
        Top = -2
        InnerLayer = -1
        Bottom = 0
    End Enum

    ''' <summary>
    ''' Piece layers 0 to 2; codes above 2 are the numbered layers (see MapPieceLayer).
    ''' </summary>
    Public Enum PieceLayer
        AllLayers = 0
        ComponentSide = 1
        SolderSide = 2
    End Enum

    ''' <summary>
    ''' The lazy group keeps everything before the first mm or inch, in any case: "12.5mm" gives
    ''' "12.5", "0.5 inch" gives "0.5 " and "1mm2mm" gives "1". A string with neither unit comes
    ''' back unchanged.
    ''' </summary>
    Public Function FilterUnits(ByVal UnitString As String) As String

        Dim AppendString As String
        Dim Match As Match

        AppendString = "^(.*?)(?:mm|inch)"
        FilterUnits = UnitString
        Match = Regex.Match(UnitString, AppendString, _
                            RegexOptions.IgnoreCase)

        If Match.Success Then
            FilterUnits = Match.Groups.Item(1).Captures.Item(0).ToString
        End If

    End Function

    ''' <summary>
    ''' Text is not used; the result depends only on the flags. ASCII export always gives
    ''' "Ref.Des."; otherwise the listed PowerPCB versions get "REF-DES" and every other version
    ''' gets "Ref.Des.".
    ''' </summary>
    Public Function FormatRefDes(ByVal Text As String, ByVal Version As PadsVersion, ByVal ExportAscii As Boolean) As String

        If ExportAscii Then
            Return "Ref.Des."
        End If

        Select Case Version
            Case PadsVersion.PowerPCB_V2007_0, PadsVersion.PowerPCB_V2004_0, PadsVersion.PowerPCB_V5_0, _
                PadsVersion.PowerPCB_V9_4, PadsVersion.PowerPCB_V9_3, PadsVersion.PowerPCB_V9_2, _
                PadsVersion.PowerPCB_V9_1, PadsVersion.PowerPCB_V9_0, PadsVersion.PowerPCB_V3_5, _
                PadsVersion.PowerPCB_V4_0, PadsVersion.PowerPCB_V3_0, PadsVersion.PowerPCB_V2005_0
                Return "REF-DES"
            Case Else
                Return "Ref.Des."
        End Select

    End Function

    ''' <summary>
    ''' Follows the same scheme as FormatRefDes, but versions not in the list get "Part.Type.",
    ''' which differs from the ASCII label "Part Type".
    ''' </summary>
    Public Function FormatPartType(ByVal Text As String, ByVal Version As PadsVersion, ByVal ExportAscii As Boolean) As String

        If ExportAscii Then
            Return "Part Type"
        End If

        Select Case Version
            Case PadsVersion.PowerPCB_V2007_0, PadsVersion.PowerPCB_V2004_0, PadsVersion.PowerPCB_V5_0, _
                PadsVersion.PowerPCB_V9_4, PadsVersion.PowerPCB_V9_3, PadsVersion.PowerPCB_V9_2, _
                PadsVersion.PowerPCB_V9_1, PadsVersion.PowerPCB_V9_0, PadsVersion.PowerPCB_V3_5, _
                PadsVersion.PowerPCB_V4_0, PadsVersion.PowerPCB_V3_0, PadsVersion.PowerPCB_V2005_0
                Return "PART-TYPE"
            Case Else
                Return "Part.Type."
        End Select

    End Function

    ''' <summary>
    ''' Recognises three spellings of each label in any case, such as "ref des" or "Part-Type", and
    ''' rewrites them through FormatRefDes or FormatPartType; any other text passes through
    ''' unchanged.
    ''' </summary>
    Public Function FormatTextString(ByVal Text As String, ByVal Version As PadsVersion, ByVal ExportAscii As Boolean) As String

        If (Text = "REF.DES.") Or (Text = "REF-DES") Or (Text = "REF DES") Then
            Return FormatRefDes(Text, Version, ExportAscii)
        ElseIf (Text = "PART.TYPE.") Or (Text = "PART-TYPE") Or (Text = "PART TYPE") Then
            Return FormatPartType(Text, Version, ExportAscii)
        End If

        Return Text

    End Function

    ''' <summary>
    ''' Turns a pad stack layer name into the number that MapStacklineLayer reads back. The copper
    ''' layers use the fixed values -2, -1 and 0, and the rest use the PCBVariables user layer
    ''' numbers. A name not in the list falls through and returns 0, the same value as BOTTOM. No
    ''' 100 offset is added here.
    ''' </summary>
    Public Function MapPadLayer(ByVal LayerName As String) As Integer

        Select Case LayerName
            Case "TOP" : Return PadLayer.Top
            Case "INNER LAYERS" : Return PadLayer.InnerLayer
            Case "BOTTOM" : Return PadLayer.Bottom
            Case "COURTYARD" : Return PCBVariables.usrPadsLayerCY
            Case "SILKSCREEN TOP" : Return PCBVariables.usrPadsLayerSilk
            Case "SILKSCREEN BOTTOM" : Return PCBVariables.usrPadsLayerSilkb
            Case "PASTEMASK TOP" : Return PCBVariables.usrPadsLayerPmask
            Case "PASTEMASK BOTTOM" : Return PCBVariables.usrPadsLayerPmaskb
            Case "SOLDERMASK TOP" : Return PCBVariables.usrPadsLayerSmask
            Case "SOLDERMASK BOTTOM" : Return PCBVariables.usrPadsLayerSmaskb
            Case "ASSEMBLY TOP" : Return PCBVariables.usrPadsLayerAssy
            Case "ASSEMBLY BOTTOM" : Return PCBVariables.usrPadsLayerAssyb
            Case "DOCUMENTATION" : Return PCBVariables.usrPadsLayer3D
        End Select

    End Function

    ''' <summary>
    ''' Reverses MapPadLayer. With ExtendedLayers, 100 is subtracted from positive layers before
    ''' matching, so layer 100 + usrPadsLayerSilk gives "SILKSCREEN TOP"; without it the layer must
    ''' equal usrPadsLayerSilk. Layers below -2, and positive layers with no match, return Nothing.
    ''' </summary>
    Public Function MapStacklineLayer(ByVal Layer As Integer, ByVal ExtendedLayers As Boolean) As String

        Dim Offset As Integer = 0

        If ExtendedLayers Then
            Offset = 100
        End If

        Select Case Layer
            Case -2 : Return "TOP"
            Case -1 : Return "INNER LAYERS"
            Case 0 : Return "BOTTOM"
            Case Is > 0
                Select Case Layer - Offset
                    Case PCBVariables.usrPadsLayerCY : Return "COURTYARD"
                    Case PCBVariables.usrPadsLayerSilk : Return "SILKSCREEN TOP"
                    Case PCBVariables.usrPadsLayerSilkb : Return "SILKSCREEN BOTTOM"
                    Case PCBVariables.usrPadsLayerPmask : Return "PASTEMASK TOP"
                    Case PCBVariables.usrPadsLayerPmaskb : Return "PASTEMASK BOTTOM"
                    Case PCBVariables.usrPadsLayerSmask : Return "SOLDERMASK TOP"
                    Case PCBVariables.usrPadsLayerSmaskb : Return "SOLDERMASK BOTTOM"
                    Case PCBVariables.usrPadsLayerAssy : Return "ASSEMBLY TOP"
                    Case PCBVariables.usrPadsLayerAssyb : Return "ASSEMBLY BOTTOM"
                    Case PCBVariables.usrPadsLayer3D : Return "DOCUMENTATION"
                End Select
        End Select

    End Function

    ''' <summary>
    ''' ExtendedLayers is not used in this overload, so user layers come back without the 100
    ''' offset. The keepout names map to the same numbers MapKeepoutLayer reads: top side 1,
    ''' opposite side -1, all layers 0, inner layers -2. An unknown name returns 0, the ALL LAYERS
    ''' value.
    ''' </summary>
    Public Function MapPieceLayer(ByVal LayerName As String, ByVal ExtendedLayers As Boolean) As Integer

        Select Case LayerName
            Case "ALL LAYERS" : Return PieceLayer.AllLayers
            Case "TOP" : Return PieceLayer.ComponentSide
            Case "BOTTOM" : Return PieceLayer.SolderSide
            Case "COURTYARD" : Return PCBVariables.usrPadsLayerCY
            Case "SILKSCREEN TOP" : Return PCBVariables.usrPadsLayerSilk
            Case "SILKSCREEN BOTTOM" : Return PCBVariables.usrPadsLayerSilkb
            Case "SILKSCREEN NAME" : Return PCBVariables.usrPadsLayerSilkName
            Case "SILKSCREEN TYPE" : Return PCBVariables.usrPadsLayerSilkType
            Case "PASTEMASK TOP" : Return PCBVariables.usrPadsLayerPmask
            Case "PASTEMASK BOTTOM" : Return PCBVariables.usrPadsLayerPmaskb
            Case "SOLDERMASK TOP" : Return PCBVariables.usrPadsLayerSmask
            Case "SOLDERMASK BOTTOM" : Return PCBVariables.usrPadsLayerSmaskb
            Case "ASSEMBLY TOP" : Return PCBVariables.usrPadsLayerAssy
            Case "ASSEMBLY BOTTOM" : Return PCBVariables.usrPadsLayerAssyb
            Case "DOCUMENTATION" : Return PCBVariables.usrPadsLayer3D
            Case "KEEPOUT TOP SIDE" : Return PieceLayer.ComponentSide
            Case "KEEPOUT OPP SIDE" : Return -1
            Case "KEEPOUT ALL LAYERS" : Return PieceLayer.AllLayers
            Case "KEEPOUT INNER LAYERS" : Return -2

        End Select
    End Function

    ''' <summary>
    ''' Values 0 to 2 are named directly, and negative values return Nothing. Only layers above 2
    ''' reach the user layer table, after 100 is subtracted when ExtendedLayers is set, so with
    ''' extended layers 124 is matched as 24. The PCBVariables layers are checked before the fixed
    ''' 24, and a value with no match returns Nothing.
    ''' </summary>
    Public Function MapPieceLayer(ByVal Layer As Integer, ByVal ExtendedLayers As Boolean) As String

        Dim Offset As Integer = 0

        If ExtendedLayers Then
            Offset = 100
        End If

        Select Case Layer
            Case PieceLayer.AllLayers : Return "ALL LAYERS"
            Case PieceLayer.ComponentSide : Return "TOP"
            Case PieceLayer.SolderSide : Return "BOTTOM"
            Case Is > 2
                Select Case Layer - Offset
                    Case PCBVariables.usrPadsLayerCY : Return "COURTYARD"
                    Case PCBVariables.usrPadsLayer3D : Return "DOCUMENTATION"
                    Case PCBVariables.usrPadsLayerSilk : Return "SILKSCREEN TOP"
                    Case PCBVariables.usrPadsLayerSilkb : Return "SILKSCREEN BOTTOM"
                    Case PCBVariables.usrPadsLayerSilkName : Return "SILKSCREEN NAME"
                    Case PCBVariables.usrPadsLayerSilkType : Return "SILKSCREEN TYPE"
                    Case PCBVariables.usrPadsLayerPmask : Return "PASTEMASK TOP"
                    Case PCBVariables.usrPadsLayerPmaskb : Return "PASTEMASK BOTTOM"
                    Case PCBVariables.usrPadsLayerSmask : Return "SOLDERMASK TOP"
                    Case PCBVariables.usrPadsLayerSmaskb : Return "SOLDERMASK BOTTOM"
                    Case PCBVariables.usrPadsLayerAssy : Return "ASSEMBLY TOP"
                    Case PCBVariables.usrPadsLayerAssyb : Return "ASSEMBLY BOTTOM"
                    Case 24 : Return "DRILL DRAWING"
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Reverses the keepout cases of MapPieceLayer(String); any layer outside -2 to 1 gives
    ''' Nothing.
    ''' </summary>
    Public Function MapKeepoutLayer(ByVal Layer As Integer) As String
        Select Case Layer
            Case -2 : Return "KEEPOUT INNER LAYERS"
            Case -1 : Return "KEEPOUT OPP SIDE"
            Case 0 : Return "KEEPOUT ALL LAYERS"
            Case 1 : Return "KEEPOUT TOP SIDE"
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Only "M" and "I" are recognised, in either case; any other string, including "INCH", reads
    ''' as millimetres.
    ''' </summary>
    Public Function ConvertStringToUnits(ByVal PadsUnits As String) As Units

        ConvertStringToUnits = Units.Millimeters
        If PadsUnits = "M" Then
            ConvertStringToUnits = Units.Millimeters
        ElseIf PadsUnits = "I" Then
            ConvertStringToUnits = Units.Inches
        End If

    End Function

    ''' <summary>
    ''' Mils produce "INCH", and every unit other than inches or mils produces "M".
    ''' </summary>
    Public Function ConvertPadsUnitsToString(ByVal Units As Units) As String

        ConvertPadsUnitsToString = "M"
        If Units = PrilaRo.Units.Inches Then
            ConvertPadsUnitsToString = "I"
        ElseIf Units = PrilaRo.Units.Mils Then
            ConvertPadsUnitsToString = "INCH"
        End If

    End Function

    ''' <summary>
    ''' Only the PowerPCB_Library* variants (library, part types and part decals for V4, V2007 and
    ''' V9) count as library formats here.
    ''' </summary>
    Public Function IsLibrary(ByVal Version As PadsVersion) As Boolean

        If Version = PadsVersion.PowerPCB_LibraryPartTypesV9 Or Version = PadsVersion.PowerPCB_LibraryV9 Or _
            Version = PadsVersion.PowerPCB_LibraryPartDecalsV2007 Or Version = PadsVersion.PowerPCB_LibraryV2007 Or _
            Version = PadsVersion.PowerPCB_LibraryPartTypesV2007 Or Version = PadsVersion.PowerPCB_LibraryPartDecalsV4 Or _
            Version = PadsVersion.PowerPCB_LibraryPartTypesV4 Or Version = PadsVersion.PowerPCB_LibraryV4 Or _
            Version = PadsVersion.PowerPCB_LibraryPartDecalsV9 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns True for every version that IsLibrary rejects, so each non-library version counts as
    ''' ASCII.
    ''' </summary>
    Public Function IsAscii(ByVal Version As PadsVersion) As Boolean

        If Not IsLibrary(Version) Then
            Return True
        End If

        Return False

    End Function

    Public ReadOnly Property IsASCIIOutputFileType() As Boolean
        Get
            Return globalPADSAsciiOutputFileType
        End Get
    End Property

    ''' <summary>
    ''' Stores any version, V9 or not, together with the ASCII flag, and always returns True;
    ''' IsPADSVersion9 later checks the stored version.
    ''' </summary>
    Public Function SetGlobalPADSVersion9(ByVal Version As PadsVersion, ByVal AsciiExport As Boolean) As Boolean

        globalPADSVersion = Version
        SetGlobalPADSVersion9 = True
        globalPADSAsciiOutputFileType = AsciiExport

    End Function

    ''' <summary>
    ''' True only for the five PowerPCB V9.x values. It reads the version stored by
    ''' SetGlobalPADSVersion9, which is V9.0 until the setter has run.
    ''' </summary>
    Public Function IsPADSVersion9() As Boolean

        Select Case globalPADSVersion
            Case PadsVersion.PowerPCB_V9_4, PadsVersion.PowerPCB_V9_3, _
                 PadsVersion.PowerPCB_V9_2, PadsVersion.PowerPCB_V9_1, _
                 PadsVersion.PowerPCB_V9_0
                Return True
            Case Else
                Return False
        End Select

    End Function

End Module
