' Holds a PCB clearance rule as 38 numeric values, keyed in the text format by names such as
' TRACK_TO_TRACK, MIN_TRACK_WIDTH and SAME_NET_PAD_TO_CRN. Read parses them from a braced
' keyword/value block, and Write prints the same block back out. Each value lives in a private
' field in StoreUnits. The properties convert incoming numbers from ReadUnits and outgoing ones to
' ExtractUnits, using ConvertUnits and the unit settings inherited from PCBAtom. Read therefore
' puts every parsed number through a setter, and Write takes every number through a getter. The
' caller must already have consumed the CLEARANCE_RULE header line before calling Read, which
' expects the next line to open the block.
Option Compare Text
Option Explicit On
Option Strict On

Imports System.IO

Imports PrilaRo
Imports Geometry

''' <summary>
''' A new instance holds 0 in every field, the Double default. Read changes only the keys it meets,
''' so any key missing from the input stays at 0, or at whatever an earlier Read or setter left
''' there.
''' </summary>
Public Class PadsClearanceRule
    Inherits PCBAtom

    ''' <summary>
    ''' All 36 fields from here to pcr_DrillToDrill, plus the two below, hold values already
    ''' converted to StoreUnits. In this file they are touched only through their properties, so
    ''' every value entering or leaving the object is converted.
    ''' </summary>
    Private pcr_TrackToTrack As Double
    Private pcr_ViaToTrack As Double
    Private pcr_ViaToVia As Double
    Private pcr_PadToTrack As Double
    Private pcr_PadToVia As Double
    Private pcr_PadToPad As Double
    Private pcr_SMDToTrack As Double
    Private pcr_SMDToVia As Double
    Private pcr_SMDToPad As Double
    Private pcr_SMDToSMD As Double
    Private pcr_CopperToTrack As Double
    Private pcr_CopperToVia As Double
    Private pcr_CopperToPad As Double
    Private pcr_CopperToSMD As Double
    Private pcr_TextToTrack As Double
    Private pcr_TextToVia As Double
    Private pcr_TextToPad As Double
    Private pcr_TextToSMD As Double
    Private pcr_OutlineToTrack As Double
    Private pcr_OutlineToVia As Double
    Private pcr_OutlineToPad As Double
    Private pcr_OutlineToSMD As Double
    Private pcr_OutlineToCopper As Double
    Private pcr_DrillToTrack As Double
    Private pcr_DrillToVia As Double
    Private pcr_DrillToPad As Double
    Private pcr_DrillToSMD As Double
    Private pcr_DrillToCopper As Double
    Private pcr_SameNetSMDToVia As Double
    Private pcr_SameNetSMDToCRN As Double
    Private pcr_SameNetViaToVia As Double
    Private pcr_SameNetPadToCRN As Double
    ''' <summary>
    ''' The three width fields use the same conversion as the clearances, and nothing in this class
    ''' checks that min, rec and max are in ascending order.
    ''' </summary>
    Private pcr_MinTrackWidth As Double
    Private pcr_RecTrackWidth As Double
    Private pcr_MaxTrackWidth As Double
    Private pcr_DrillToDrill As Double

    ''' <summary>
    ''' These two values follow the same store, convert and parse pattern as the block above, and
    ''' both Read and Write handle them last.
    ''' </summary>
    Private pcr_BodyToBody As Double
    Private pcr_SameNetTrackToCRN As Double

    ''' <summary>
    ''' Every property below uses this pattern. Get converts from StoreUnits to ExtractUnits and Set
    ''' converts from ReadUnits to StoreUnits. Setting a value and reading it straight back
    ''' therefore returns it in ExtractUnits, which matches the input only when those units agree.
    ''' </summary>
    Public Property TrackToTrack() As Double
        Get
            ' Write uses this getter. Read also runs it when the property is passed by reference
            ' to the parser, because VB first reads the current value through Get.
            Return ConvertUnits(pcr_TrackToTrack, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            ' This setter is the only path by which a parsed or assigned number reaches the field,
            ' so nothing else needs to convert units.
            pcr_TrackToTrack = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property ViaToTrack() As Double
        Get
            Return ConvertUnits(pcr_ViaToTrack, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_ViaToTrack = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property ViaToVia() As Double
        Get
            Return ConvertUnits(pcr_ViaToVia, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_ViaToVia = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property PadToTrack() As Double
        Get
            Return ConvertUnits(pcr_PadToTrack, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_PadToTrack = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property PadToVia() As Double
        Get
            Return ConvertUnits(pcr_PadToVia, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_PadToVia = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property PadToPad() As Double
        Get
            Return ConvertUnits(pcr_PadToPad, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_PadToPad = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property SMDToTrack() As Double
        Get
            Return ConvertUnits(pcr_SMDToTrack, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_SMDToTrack = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property SMDToVia() As Double
        Get
            Return ConvertUnits(pcr_SMDToVia, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_SMDToVia = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property SMDToPad() As Double
        Get
            Return ConvertUnits(pcr_SMDToPad, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_SMDToPad = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property SMDToSMD() As Double
        Get
            Return ConvertUnits(pcr_SMDToSMD, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_SMDToSMD = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property CopperToTrack() As Double
        Get
            Return ConvertUnits(pcr_CopperToTrack, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_CopperToTrack = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property CopperToVia() As Double
        Get
            Return ConvertUnits(pcr_CopperToVia, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_CopperToVia = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property CopperToPad() As Double
        Get
            Return ConvertUnits(pcr_CopperToPad, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_CopperToPad = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property CopperToSMD() As Double
        Get
            Return ConvertUnits(pcr_CopperToSMD, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_CopperToSMD = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property TextToTrack() As Double
        Get
            Return ConvertUnits(pcr_TextToTrack, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_TextToTrack = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property TextToVia() As Double
        Get
            Return ConvertUnits(pcr_TextToVia, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_TextToVia = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property TextToPad() As Double
        Get
            Return ConvertUnits(pcr_TextToPad, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_TextToPad = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property TextToSMD() As Double
        Get
            Return ConvertUnits(pcr_TextToSMD, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_TextToSMD = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property OutlineToTrack() As Double
        Get
            Return ConvertUnits(pcr_OutlineToTrack, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_OutlineToTrack = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property OutlineToVia() As Double
        Get
            Return ConvertUnits(pcr_OutlineToVia, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_OutlineToVia = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property OutlineToPad() As Double
        Get
            Return ConvertUnits(pcr_OutlineToPad, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_OutlineToPad = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property OutlineToSMD() As Double
        Get
            Return ConvertUnits(pcr_OutlineToSMD, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_OutlineToSMD = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property OutlineToCopper() As Double
        Get
            Return ConvertUnits(pcr_OutlineToCopper, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_OutlineToCopper = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property DrillToTrack() As Double
        Get
            Return ConvertUnits(pcr_DrillToTrack, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_DrillToTrack = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property DrillToVia() As Double
        Get
            Return ConvertUnits(pcr_DrillToVia, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_DrillToVia = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property DrillToPad() As Double
        Get
            Return ConvertUnits(pcr_DrillToPad, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_DrillToPad = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property DrillToSMD() As Double
        Get
            Return ConvertUnits(pcr_DrillToSMD, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_DrillToSMD = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property DrillToCopper() As Double
        Get
            Return ConvertUnits(pcr_DrillToCopper, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_DrillToCopper = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property SameNetSMDToVia() As Double
        Get
            Return ConvertUnits(pcr_SameNetSMDToVia, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_SameNetSMDToVia = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property SameNetSMDToCRN() As Double
        Get
            Return ConvertUnits(pcr_SameNetSMDToCRN, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_SameNetSMDToCRN = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property SameNetViaToVia() As Double
        Get
            Return ConvertUnits(pcr_SameNetViaToVia, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_SameNetViaToVia = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property SameNetPadToCRN() As Double
        Get
            Return ConvertUnits(pcr_SameNetPadToCRN, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_SameNetPadToCRN = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' This is a width rather than a clearance, but it is converted and parsed in exactly the same
    ''' way.
    ''' </summary>
    Public Property MinTrackWidth() As Double
        Get
            Return ConvertUnits(pcr_MinTrackWidth, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_MinTrackWidth = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property RecTrackWidth() As Double
        Get
            Return ConvertUnits(pcr_RecTrackWidth, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_RecTrackWidth = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property MaxTrackWidth() As Double
        Get
            Return ConvertUnits(pcr_MaxTrackWidth, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_MaxTrackWidth = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' In the class this property follows the track widths, and Read and Write keep the same
    ''' position for it.
    ''' </summary>
    Public Property DrillToDrill() As Double
        Get
            Return ConvertUnits(pcr_DrillToDrill, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_DrillToDrill = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property


    Public Property BodyToBody() As Double
        Get
            Return ConvertUnits(pcr_BodyToBody, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_BodyToBody = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property

    Public Property SameNetTrackToCRN() As Double
        Get
            Return ConvertUnits(pcr_SameNetTrackToCRN, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pcr_SameNetTrackToCRN = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property

    ''' <summary>
    ''' Parses one clearance block and returns True, or throws on any unexpected line. On entry, the
    ''' line after the one in MyLine must be "{". On return, MyLine holds the first line after the
    ''' closing "}", ready for the caller to dispatch. Lines are consumed through Parser.ReadLine,
    ''' so the parser's position advances as a side effect.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        ' The name is bracketed because Optional is a VB keyword. It only receives the keyword
        ' token of each line, is reused on every iteration and is never read afterwards.
        Dim [Optional] As String = ""

        ' The value passed in through MyLine is discarded here. The caller is expected to have
        ' handled the header line, and this fetches the line that should open the block.
        MyLine = Parser.ReadLine

        ' The test is a plain String.StartsWith on whatever ReadLine returned. A line beginning
        ' with "{" is accepted even if more text follows, but any other first character, including
        ' a leading space, sends control to the throw below.
        If MyLine.StartsWith("{") Then
            MyLine = Parser.ReadLine

            ' The loop stops at the first line starting with "}", and that line is then consumed
            ' after the loop. Every line inside the block must match one of the branches, or the
            ' Else branch throws.
            While Not (MyLine.StartsWith("}"))
                ' Branches match by prefix and are tested in order, so the first matching keyword
                ' wins. No keyword here is a prefix of another. A new keyword that is a prefix of
                ' an existing one would need to be tested after the longer one, or it would
                ' capture those lines.
                If MyLine.StartsWith("TRACK_TO_TRACK") Then
                    ' Every branch uses the same two calls. The first parses the leading keyword
                    ' token into [Optional], leaving the number for the second. For example, the
                    ' line "TRACK_TO_TRACK 8" puts "TRACK_TO_TRACK" in [Optional] and 8 into
                    ' TrackToTrack.
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' Passing the property to a ByRef parameter makes VB copy the current value
                    ' out through Get and, after the call, write the result back through Set. The
                    ' parsed 8 is therefore stored as ConvertUnits(8, ReadUnits, StoreUnits).
                    Parser.Parse_Double(MyLine, TrackToTrack, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("VIA_TO_TRACK") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, ViaToTrack, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("VIA_TO_VIA") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' This does not collide with SAME_NET_VIA_TO_VIA, because StartsWith anchors
                    ' at the start of the line and that key begins with SAME_NET_.
                    Parser.Parse_Double(MyLine, ViaToVia, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("PAD_TO_TRACK") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, PadToTrack, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("PAD_TO_VIA") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, PadToVia, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("PAD_TO_PAD") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, PadToPad, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("SMD_TO_TRACK") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' The SMD keys begin with SMD_ and the same-net SMD keys begin with SAME_NET_,
                    ' so the prefix tests keep them apart.
                    Parser.Parse_Double(MyLine, SMDToTrack, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("SMD_TO_VIA") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, SMDToVia, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("SMD_TO_PAD") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, SMDToPad, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("SMD_TO_SMD") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, SMDToSMD, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("COPPER_TO_TRACK") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' The COPPER_TO_ keys are told apart only by their suffix, and none of the
                    ' suffixes is a prefix of another.
                    Parser.Parse_Double(MyLine, CopperToTrack, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("COPPER_TO_VIA") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, CopperToVia, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("COPPER_TO_PAD") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, CopperToPad, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("COPPER_TO_SMD") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, CopperToSMD, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("TEXT_TO_TRACK") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, TextToTrack, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("TEXT_TO_VIA") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, TextToVia, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("TEXT_TO_PAD") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, TextToPad, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("TEXT_TO_SMD") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, TextToSMD, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("OUTLINE_TO_TRACK") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' OUTLINE_TO_COPPER has its own branch below, and no COPPER_TO_ key can match
                    ' here because the test is anchored at the line start.
                    Parser.Parse_Double(MyLine, OutlineToTrack, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("OUTLINE_TO_VIA") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, OutlineToVia, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("OUTLINE_TO_PAD") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, OutlineToPad, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("OUTLINE_TO_SMD") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, OutlineToSMD, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("OUTLINE_TO_COPPER") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, OutlineToCopper, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("DRILL_TO_TRACK") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' DRILL_TO_DRILL is handled further down, which is harmless because
                    ' DRILL_TO_TRACK is not a prefix of it.
                    Parser.Parse_Double(MyLine, DrillToTrack, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("DRILL_TO_VIA") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, DrillToVia, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("DRILL_TO_PAD") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, DrillToPad, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("DRILL_TO_SMD") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, DrillToSMD, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("DRILL_TO_COPPER") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, DrillToCopper, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("SAME_NET_SMD_TO_VIA") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' Each same-net value uses the same parse-then-convert path as the other
                    ' clearances, with no separate handling for the same-net case.
                    Parser.Parse_Double(MyLine, SameNetSMDToVia, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("SAME_NET_SMD_TO_CRN") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, SameNetSMDToCRN, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("SAME_NET_VIA_TO_VIA") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, SameNetViaToVia, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("SAME_NET_PAD_TO_CRN") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, SameNetPadToCRN, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("MIN_TRACK_WIDTH") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' The three width keys are parsed independently. Their order in the input does
                    ' not matter, and no relation between them is checked.
                    Parser.Parse_Double(MyLine, MinTrackWidth, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("REC_TRACK_WIDTH") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, RecTrackWidth, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("MAX_TRACK_WIDTH") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, MaxTrackWidth, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("DRILL_TO_DRILL") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' DRILL_TO_DRILL sits after the widths here and in Write, but Read itself
                    ' accepts keys in any order.
                    Parser.Parse_Double(MyLine, DrillToDrill, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("BODY_TO_BODY") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, BodyToBody, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("SAME_NET_TRACK_TO_CRN") Then
                    Parser.Parse_String(MyLine, [Optional], StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' If a key appears twice, the later line overwrites the earlier one, because
                    ' each match simply assigns the property again.
                    Parser.Parse_Double(MyLine, SameNetTrackToCRN, OptionalType.NotOptionalProp)

                Else
                    ' Any unmatched line reaches this throw, including a blank line or one that
                    ' differs only in letter case. String.StartsWith compares case-sensitively
                    ' here, whatever Option Compare says. The exception carries no message, so the
                    ' caller cannot tell which line failed. Fields already set by earlier lines of
                    ' the block keep their new values.
                    Throw New System.Exception
                End If
                ' The loop advances one line per key. Each key therefore has to sit on its own
                ' line, with its number on that same line.
                MyLine = Parser.ReadLine
            End While

        Else
            ' A missing opening brace throws before any field is touched, so a failed Read of this
            ' kind leaves the object unchanged.
            Throw New System.Exception
        End If

        ' Consumes the line after the "}". This leaves MyLine positioned for the caller, which
        ' matches the contract that Read returns with the next unhandled line in hand.
        MyLine = Parser.ReadLine

        '*** If control gets to here it has been successful ***
        Return True

    End Function

    ''' <summary>
    ''' Writes the rule in the layout Read accepts: a header, "{", one "KEY value" line per property
    ''' in the same order as Read's branches, and "}". Values come from the getters, so they are in
    ''' ExtractUnits. Reading the output back needs ReadUnits to describe those same units.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As StreamWriter)
        ' Read does not consume this header itself. Whatever parses a file produced here must
        ' recognise the header and then call Read.
        StreamWrite.WriteLine("CLEARANCE_RULE :")
        ' The braces go on lines of their own, matching the StartsWith tests in Read.
        StreamWrite.WriteLine("{")

        ' Each key is written with a trailing space so the number follows it on the same line.
        ' That is the shape the Parse_String and then Parse_Double pair in Read expects.
        StreamWrite.Write("TRACK_TO_TRACK ")
        ' Convert.ToString on a Double formats the value with the current culture. For example, a
        ' getter result of 0.2 gives the line "TRACK_TO_TRACK 0.2" where "." is the decimal
        ' separator.
        StreamWrite.WriteLine(Convert.ToString(Me.TrackToTrack))

        StreamWrite.Write("VIA_TO_TRACK ")
        StreamWrite.WriteLine(Convert.ToString(Me.ViaToTrack))

        StreamWrite.Write("VIA_TO_VIA ")
        StreamWrite.WriteLine(Convert.ToString(Me.ViaToVia))

        StreamWrite.Write("PAD_TO_TRACK ")
        StreamWrite.WriteLine(Convert.ToString(Me.PadToTrack))

        StreamWrite.Write("PAD_TO_VIA ")
        StreamWrite.WriteLine(Convert.ToString(Me.PadToVia))

        StreamWrite.Write("PAD_TO_PAD ")
        StreamWrite.WriteLine(Convert.ToString(Me.PadToPad))

        StreamWrite.Write("SMD_TO_TRACK ")
        StreamWrite.WriteLine(Convert.ToString(Me.SMDToTrack))

        StreamWrite.Write("SMD_TO_VIA ")
        StreamWrite.WriteLine(Convert.ToString(Me.SMDToVia))

        StreamWrite.Write("SMD_TO_PAD ")
        StreamWrite.WriteLine(Convert.ToString(Me.SMDToPad))

        ' The SMD group is written in the same order as Read tests it, although Read would accept
        ' any order.
        StreamWrite.Write("SMD_TO_SMD ")
        StreamWrite.WriteLine(Convert.ToString(Me.SMDToSMD))

        StreamWrite.Write("COPPER_TO_TRACK ")
        StreamWrite.WriteLine(Convert.ToString(Me.CopperToTrack))

        StreamWrite.Write("COPPER_TO_VIA ")
        StreamWrite.WriteLine(Convert.ToString(Me.CopperToVia))

        StreamWrite.Write("COPPER_TO_PAD ")
        StreamWrite.WriteLine(Convert.ToString(Me.CopperToPad))

        StreamWrite.Write("COPPER_TO_SMD ")
        StreamWrite.WriteLine(Convert.ToString(Me.CopperToSMD))

        StreamWrite.Write("TEXT_TO_TRACK ")
        StreamWrite.WriteLine(Convert.ToString(Me.TextToTrack))

        StreamWrite.Write("TEXT_TO_VIA ")
        StreamWrite.WriteLine(Convert.ToString(Me.TextToVia))

        StreamWrite.Write("TEXT_TO_PAD ")
        StreamWrite.WriteLine(Convert.ToString(Me.TextToPad))

        StreamWrite.Write("TEXT_TO_SMD ")
        StreamWrite.WriteLine(Convert.ToString(Me.TextToSMD))

        StreamWrite.Write("OUTLINE_TO_TRACK ")
        StreamWrite.WriteLine(Convert.ToString(Me.OutlineToTrack))

        StreamWrite.Write("OUTLINE_TO_VIA ")
        StreamWrite.WriteLine(Convert.ToString(Me.OutlineToVia))

        StreamWrite.Write("OUTLINE_TO_PAD ")
        StreamWrite.WriteLine(Convert.ToString(Me.OutlineToPad))

        StreamWrite.Write("OUTLINE_TO_SMD ")
        StreamWrite.WriteLine(Convert.ToString(Me.OutlineToSMD))

        ' OUTLINE_TO_COPPER closes the outline group, just as it does in Read's branch list.
        StreamWrite.Write("OUTLINE_TO_COPPER ")
        StreamWrite.WriteLine(Convert.ToString(Me.OutlineToCopper))

        StreamWrite.Write("DRILL_TO_TRACK ")
        StreamWrite.WriteLine(Convert.ToString(Me.DrillToTrack))

        StreamWrite.Write("DRILL_TO_VIA ")
        StreamWrite.WriteLine(Convert.ToString(Me.DrillToVia))

        StreamWrite.Write("DRILL_TO_PAD ")
        StreamWrite.WriteLine(Convert.ToString(Me.DrillToPad))

        StreamWrite.Write("DRILL_TO_SMD ")
        StreamWrite.WriteLine(Convert.ToString(Me.DrillToSMD))

        StreamWrite.Write("DRILL_TO_COPPER ")
        StreamWrite.WriteLine(Convert.ToString(Me.DrillToCopper))

        ' The same-net values are written with the same formatting and units as every other
        ' clearance.
        StreamWrite.Write("SAME_NET_SMD_TO_VIA ")
        StreamWrite.WriteLine(Convert.ToString(Me.SameNetSMDToVia))

        StreamWrite.Write("SAME_NET_SMD_TO_CRN ")
        StreamWrite.WriteLine(Convert.ToString(Me.SameNetSMDToCRN))

        StreamWrite.Write("SAME_NET_VIA_TO_VIA ")
        StreamWrite.WriteLine(Convert.ToString(Me.SameNetViaToVia))

        StreamWrite.Write("SAME_NET_PAD_TO_CRN ")
        StreamWrite.WriteLine(Convert.ToString(Me.SameNetPadToCRN))

        ' The three widths are written in min, rec, max order, with no check that they are
        ' consistent.
        StreamWrite.Write("MIN_TRACK_WIDTH ")
        StreamWrite.WriteLine(Convert.ToString(Me.MinTrackWidth))

        StreamWrite.Write("REC_TRACK_WIDTH ")
        StreamWrite.WriteLine(Convert.ToString(Me.RecTrackWidth))

        StreamWrite.Write("MAX_TRACK_WIDTH ")
        StreamWrite.WriteLine(Convert.ToString(Me.MaxTrackWidth))

        ' This key comes after the widths, in the same place as in Read.
        StreamWrite.Write("DRILL_TO_DRILL ")
        StreamWrite.WriteLine(Convert.ToString(Me.DrillToDrill))

        StreamWrite.Write("BODY_TO_BODY ")
        StreamWrite.WriteLine(Convert.ToString(Me.BodyToBody))

        ' Together with the 37 lines above, this writes each of the 38 properties exactly once, so
        ' every key Read understands is present in the output.
        StreamWrite.Write("SAME_NET_TRACK_TO_CRN ")
        StreamWrite.WriteLine(Convert.ToString(Me.SameNetTrackToCRN))

        ' Nothing is written after the closing brace, and the stream is neither flushed nor closed
        ' here. The caller that owns the StreamWriter remains responsible for it.
        StreamWrite.WriteLine("}")
    End Sub


    ' Constructor that just calls the parent's constructor
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        ' The base class receives the format and the three unit settings. Every conversion in the
        ' properties above depends on the unit settings passed here.
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class
