' Holds the settings of one CAM document block, parses them from keyword lines and writes them
' back in the same form. Read takes the header line and requires the next line to start with "{".
' It then dispatches each line by its leading keyword until a line starting with "}", filling
' properties directly or through the shared colour and Y/N helpers. Write always emits some
' keywords and emits the rest only when their property differs from a marker: None, Unused,
' Nothing, -1000 or -1000000. Option Compare Text makes the string "=" and Select Case matches
' case-insensitive, but the StartsWith keyword tests ignore it.
Option Compare Text
Option Explicit On
Option Strict On

Imports PrilaRo

''' <summary>
''' Each property mirrors one keyword, or one value of a keyword, in the block. List properties stay
''' Nothing until a value is added, and Write uses that Nothing to decide whether several optional
''' lines appear at all.
''' </summary>
Public Class PadsCAMDocument
    Inherits PCBAtom

    ''' <summary>
    ''' Taken from everything left on the header line after its first token and the whitespace after
    ''' it, so a name may contain spaces. Write puts it after "CAM_DOC_NAME ".
    ''' </summary>
    Public Property Name As String
    ''' <summary>
    ''' Set from the DOC_PLOT_TYPE token. The file spells it with underscores, such as "Paste_Mask"
    ''' for Pastemask, and Write maps it back to the same spelling.
    ''' </summary>
    Public Property PlotType As PadsPlotType
    Public Property DeviceType As PadsDeviceType
    ''' <summary>
    ''' Holds the whole rest of the DOC_OUTPUT_FILE line after whitespace, so a path with spaces is
    ''' kept in one piece.
    ''' </summary>
    Public Property OutputFile As String
    Public Property LayerNames As List(Of String)
    Public Property LayerNumbers As List(Of Integer)
    ''' <summary>
    ''' PadsCAMDocumentLayerType.None stands for a token made of two double-quote characters. Read
    ''' maps that token to None, and Write emits it back unchanged.
    ''' </summary>
    Public Property LayerTypes As List(Of PadsCAMDocumentLayerType)
    Public Property FabricationLayerNumber As Integer
    ''' <summary>
    ''' Read from DOC_SCALE as two integers, multiplier first. "DOC_SCALE  1 2" gives
    ''' ScaleMultiplier 1 and ScaleDivisor 2, and Write rebuilds that exact line.
    ''' </summary>
    Public Property ScaleMultiplier As Integer
    Public Property ScaleDivisor As Integer
    Public Property Orientation As Integer
    ''' <summary>
    ''' Always written. Write turns any value other than Yes, including None, into "N".
    ''' </summary>
    Public Property Mirror As PadsOptionalBoolean
    Public Property Justification As PadsDocumentJustification
    Public Property OffsetX As Double
    Public Property OffsetY As Double
    ''' <summary>
    ''' Clip, FitOutput and NoPlaneThermals use this Yes/No type but are stored in the file as 1 or
    ''' 0. Read rejects any other integer, and Write always writes them, giving 0 for anything but
    ''' Yes.
    ''' </summary>
    Public Property Clip As PadsOptionalBoolean
    Public Property FitOutput As PadsOptionalBoolean
    Public Property NoPlaneThermals As PadsOptionalBoolean
    ''' <summary>
    ''' Also coded as 1 or 0, but unlike the three flags above it is written only when it is not
    ''' None.
    ''' </summary>
    Public Property CustomThermals As PadsOptionalBoolean
    ''' <summary>
    ''' Only the single token after DOC_ASSEMBLY_OPTION is kept. Write emits the line whenever this
    ''' is not Nothing, even if it is empty.
    ''' </summary>
    Public Property DocAssemblyOption As String
    ''' <summary>
    ''' Each single colour is written only when it is not PadsColor.Unused. ConvertPadsColor has no
    ''' text for Unused and would throw, so that check also keeps Write from failing.
    ''' </summary>
    Public Property BoardColor As PadsColor
    Public Property ConnectionsColor As PadsColor
    ''' <summary>
    ''' Both slot colours come from one DOC_SLOTS line, plated first. They are written back together
    ''' only when neither is Unused.
    ''' </summary>
    Public Property SlotsPlatedColor As PadsColor
    Public Property SlotsNonPlatedColor As PadsColor
    ''' <summary>
    ''' Top and bottom outline colours share the DOC_OUTLINES line in that order and follow the same
    ''' both-or-nothing rule on output.
    ''' </summary>
    Public Property OutlinesColorTop As PadsColor
    Public Property OutlinesColorBottom As PadsColor
    ''' <summary>
    ''' Holds one Y or N per token on DOC_OUTLINE_LAYERS. Write prints " N" for any entry that is
    ''' not Yes.
    ''' </summary>
    Public Property OutlineLayers As List(Of PadsOptionalBoolean)
    ''' <summary>
    ''' Read_Colors fills each colour list from here to KeepoutColors from one keyword line, in
    ''' token order. A list that is Nothing suppresses its line in Write, while an empty list still
    ''' writes the bare keyword.
    ''' </summary>
    Public Property RefDesColors As List(Of PadsColor)
    Public Property PartTypeColors As List(Of PadsColor)
    Public Property AttributeColors As List(Of PadsColor)
    Public Property TestpointColors As List(Of PadsColor)
    Public Property PadsColors As List(Of PadsColor)
    Public Property ViaColors As List(Of PadsColor)
    Public Property RouteColors As List(Of PadsColor)
    Public Property CopperColors As List(Of PadsColor)
    Public Property LinesColors As List(Of PadsColor)
    Public Property TextColors As List(Of PadsColor)
    Public Property KeepoutColors As List(Of PadsColor)
    ''' <summary>
    ''' Integers from DOC_PINS_ADV, appended in line order and written back space-separated.
    ''' </summary>
    Public Property PinsAdvanced As List(Of Integer)
    ''' <summary>
    ''' -1000 marks "no DOC_PAD_OVERSIZE line". Write compares against exactly this value, so the
    ''' initializer and that check must change together.
    ''' </summary>
    Public Property PadOversize As Double = -1000
    ''' <summary>
    ''' PlotJobName and the similar Y/N properties below are left out by Write while they are None.
    ''' A value read from the file is always Yes or No, since Read_OptionalBoolean throws on
    ''' anything else.
    ''' </summary>
    Public Property PlotJobName As PadsOptionalBoolean
    Public Property PlotOLE As PadsOptionalBoolean
    Public Property MirrorRefs As PadsOptionalBoolean
    ''' <summary>
    ''' Holds the comma-separated pieces of DOC_SUPRESS_PREFIXES as split, without trimming. A lone
    ''' two-quote token is stored as that literal text.
    ''' </summary>
    Public Property SupressPrefixes As List(Of String)
    ''' <summary>
    ''' Filled or Hollow. None suppresses the line, and Write prints any other value as Hollow.
    ''' </summary>
    Public Property PlotQuality As PadsDocumentPlotQuality
    Public Property DrillChart As PadsOptionalBoolean
    ''' <summary>
    ''' -1000000 marks "no DOC_CHART_OFFSET line" for both coordinates. Write needs both to differ
    ''' from it, and Read sets both from one line.
    ''' </summary>
    Public Property ChartOffsetX As Double = -1000000
    Public Property ChartOffsetY As Double = -1000000
    Public Property SuppressExcludePads As PadsOptionalBoolean
    Public Property DrillPlated As PadsOptionalBoolean
    Public Property DrillNonPlated As PadsOptionalBoolean
    Public Property DrillThruVia As PadsOptionalBoolean
    Public Property DrillPartialVia As PadsOptionalBoolean
    Public Property DrillTestpoints As PadsOptionalBoolean
    Public Property DrillBuriedVia As PadsOptionalBoolean
    Public Property StepRepeat As PadsOptionalBoolean
    ''' <summary>
    ''' -1000 marks an absent DOC_REPEAT_COUNTS line. The two counts are read and written as a pair,
    ''' horizontal first.
    ''' </summary>
    Public Property RepeatCountHorizontal As Integer = -1000
    Public Property RepeatCountVertical As Integer = -1000
    ''' <summary>
    ''' Uses the same -1000 marker and pairing for DOC_STEP_SIZES, horizontal first.
    ''' </summary>
    Public Property StepSizeHorizontal As Integer = -1000
    Public Property StepSizeVertical As Integer = -1000
    Public Property DrillList As PadsOptionalBoolean
    Public Property DrillFile As PadsOptionalBoolean
    ''' <summary>
    ''' Holds the rest of the DOC_VERIFY_INPUT_FILE line. Write skips it when it is Nothing or
    ''' empty.
    ''' </summary>
    Public Property VerifyInputFile As String

    ''' <summary>
    ''' Each Num_ function returns its list's count, or 0 when the list was never created, so
    ''' callers need not tell a missing list from an empty one.
    ''' </summary>
    Function Num_LayerNames() As Integer
        Dim num As Integer = 0
        If LayerNames IsNot Nothing Then
            num = LayerNames.Count
        End If

        Return num
    End Function
    Function Num_LayerNumbers() As Integer
        Dim num As Integer = 0
        If LayerNumbers IsNot Nothing Then
            num = LayerNumbers.Count
        End If

        Return num
    End Function
    ''' <summary>
    ''' Entries of None, read from two-quote tokens, are counted like any other layer type.
    ''' </summary>
    Function Num_LayerTypes() As Integer
        Dim num As Integer = 0
        If LayerTypes IsNot Nothing Then
            num = LayerTypes.Count
        End If

        Return num
    End Function
    Function Num_OutlineLayers() As Integer
        Dim num As Integer = 0
        If OutlineLayers IsNot Nothing Then
            num = OutlineLayers.Count
        End If

        Return num
    End Function
    Function Num_RefDesColors() As Integer
        Dim num As Integer = 0
        If RefDesColors IsNot Nothing Then
            num = RefDesColors.Count
        End If

        Return num
    End Function
    Function Num_PartTypeColors() As Integer
        Dim num As Integer = 0
        If PartTypeColors IsNot Nothing Then
            num = PartTypeColors.Count
        End If

        Return num
    End Function
    Function Num_AttributeColors() As Integer
        Dim num As Integer = 0
        If AttributeColors IsNot Nothing Then
            num = AttributeColors.Count
        End If

        Return num
    End Function
    Function Num_TestpointColors() As Integer
        Dim num As Integer = 0
        If TestpointColors IsNot Nothing Then
            num = TestpointColors.Count
        End If

        Return num
    End Function
    Function Num_PadsColors() As Integer
        Dim num As Integer = 0
        If PadsColors IsNot Nothing Then
            num = PadsColors.Count
        End If

        Return num
    End Function
    Function Num_ViaColors() As Integer
        Dim num As Integer = 0
        If ViaColors IsNot Nothing Then
            num = ViaColors.Count
        End If

        Return num
    End Function
    Function Num_RouteColors() As Integer
        Dim num As Integer = 0
        If RouteColors IsNot Nothing Then
            num = RouteColors.Count
        End If

        Return num
    End Function
    Function Num_CopperColors() As Integer
        Dim num As Integer = 0
        If CopperColors IsNot Nothing Then
            num = CopperColors.Count
        End If

        Return num
    End Function
    Function Num_LinesColors() As Integer
        Dim num As Integer = 0
        If LinesColors IsNot Nothing Then
            num = LinesColors.Count
        End If

        Return num
    End Function
    Function Num_TextColors() As Integer
        Dim num As Integer = 0
        If TextColors IsNot Nothing Then
            num = TextColors.Count
        End If

        Return num
    End Function
    Function Num_KeepoutColors() As Integer
        Dim num As Integer = 0
        If KeepoutColors IsNot Nothing Then
            num = KeepoutColors.Count
        End If

        Return num
    End Function
    ''' <summary>
    ''' Counts the integers gathered from DOC_PINS_ADV lines, or 0 if none were read.
    ''' </summary>
    Function Num_PinsAdvanced() As Integer
        Dim num As Integer = 0
        If PinsAdvanced IsNot Nothing Then
            num = PinsAdvanced.Count
        End If

        Return num
    End Function
    ''' <summary>
    ''' A stored two-quote entry counts as one prefix.
    ''' </summary>
    Function Num_SupressPrefixes() As Integer
        Dim num As Integer = 0
        If SupressPrefixes IsNot Nothing Then
            num = SupressPrefixes.Count
        End If

        Return num
    End Function

    ''' <summary>
    ''' Each Add_ sub creates its list on the first call and then appends, keeping duplicates and
    ''' order. After one call the matching list is no longer Nothing, so Write emits that keyword's
    ''' line.
    ''' </summary>
    Sub Add_LayerName(ByVal LayerName As String)
        If LayerNames Is Nothing Then
            LayerNames = New List(Of String)
        End If
        LayerNames.Add(LayerName)
    End Sub
    ''' <summary>
    ''' Appends the integer to LayerNumbers, creating the list on first use.
    ''' </summary>
    Sub Add_LayerNumber(ByVal LayerName As Integer)
        If LayerNumbers Is Nothing Then
            LayerNumbers = New List(Of Integer)
        End If
        LayerNumbers.Add(LayerName)
    End Sub
    ''' <summary>
    ''' Read passes None here for a two-quote token, so the list keeps one entry per token on the
    ''' line.
    ''' </summary>
    Sub Add_LayerType(ByVal LayerType As PadsCAMDocumentLayerType)
        If LayerTypes Is Nothing Then
            LayerTypes = New List(Of PadsCAMDocumentLayerType)
        End If
        LayerTypes.Add(LayerType)
    End Sub
    Sub Add_OutlineLayer(ByVal OutlineLayer As PadsOptionalBoolean)
        If OutlineLayers Is Nothing Then
            OutlineLayers = New List(Of PadsOptionalBoolean)
        End If
        OutlineLayers.Add(OutlineLayer)
    End Sub
    ''' <summary>
    ''' Follows the same create-then-append rule. Once called, Write emits DOC_REFDES even if only
    ''' this one colour was added.
    ''' </summary>
    Sub Add_RefDesColor(ByVal RefDesColor As PadsColor)
        If RefDesColors Is Nothing Then
            RefDesColors = New List(Of PadsColor)
        End If
        RefDesColors.Add(RefDesColor)
    End Sub
    Sub Add_PartTypeColor(ByVal PartTypeColor As PadsColor)
        If PartTypeColors Is Nothing Then
            PartTypeColors = New List(Of PadsColor)
        End If
        PartTypeColors.Add(PartTypeColor)
    End Sub
    Sub Add_AttributeColor(ByVal AttributeColor As PadsColor)
        If AttributeColors Is Nothing Then
            AttributeColors = New List(Of PadsColor)
        End If
        AttributeColors.Add(AttributeColor)
    End Sub
    Sub Add_TestpointColor(ByVal TestpointColor As PadsColor)
        If TestpointColors Is Nothing Then
            TestpointColors = New List(Of PadsColor)
        End If
        TestpointColors.Add(TestpointColor)
    End Sub
    Sub Add_PadsColor(ByVal PadsColor As PadsColor)
        If PadsColors Is Nothing Then
            PadsColors = New List(Of PadsColor)
        End If
        PadsColors.Add(PadsColor)
    End Sub
    Sub Add_ViaColor(ByVal ViaColor As PadsColor)
        If ViaColors Is Nothing Then
            ViaColors = New List(Of PadsColor)
        End If
        ViaColors.Add(ViaColor)
    End Sub
    Sub Add_RouteColor(ByVal RouteColor As PadsColor)
        If RouteColors Is Nothing Then
            RouteColors = New List(Of PadsColor)
        End If
        RouteColors.Add(RouteColor)
    End Sub
    Sub Add_CopperColor(ByVal CopperColor As PadsColor)
        If CopperColors Is Nothing Then
            CopperColors = New List(Of PadsColor)
        End If
        CopperColors.Add(CopperColor)
    End Sub
    Sub Add_LinesColor(ByVal LinesColor As PadsColor)
        If LinesColors Is Nothing Then
            LinesColors = New List(Of PadsColor)
        End If
        LinesColors.Add(LinesColor)
    End Sub
    Sub Add_TextColor(ByVal TextColor As PadsColor)
        If TextColors Is Nothing Then
            TextColors = New List(Of PadsColor)
        End If
        TextColors.Add(TextColor)
    End Sub
    Sub Add_KeepoutColor(ByVal KeepoutColor As PadsColor)
        If KeepoutColors Is Nothing Then
            KeepoutColors = New List(Of PadsColor)
        End If
        KeepoutColors.Add(KeepoutColor)
    End Sub
    ''' <summary>
    ''' Called once per integer on a DOC_PINS_ADV line.
    ''' </summary>
    Sub Add_PinAdvanced(ByVal PinAdvanced As Integer)
        If PinsAdvanced Is Nothing Then
            PinsAdvanced = New List(Of Integer)
        End If
        PinsAdvanced.Add(PinAdvanced)
    End Sub
    ''' <summary>
    ''' Called once per comma-separated piece, or once with the two-quote literal.
    ''' </summary>
    Sub Add_SupressPrefix(ByVal SupressPrefix As String)
        If SupressPrefixes Is Nothing Then
            SupressPrefixes = New List(Of String)
        End If
        SupressPrefixes.Add(SupressPrefix)
    End Sub

    ''' <summary>
    ''' Maps a colour token from the file to PadsColor. Because of Option Compare Text the match
    ''' ignores case, so "RED" or "red" both give Red, and Write later spells it "Red".
    ''' </summary>
    Public Shared Function ConvertPadsColor(ByVal Color As String) As PadsColor
        Select Case Color
            Case "None"
                ConvertPadsColor = PadsColor.None
            Case "Black"
                ConvertPadsColor = PadsColor.Black
            Case "Green"
                ConvertPadsColor = PadsColor.Green
            Case "Blue"
                ConvertPadsColor = PadsColor.Blue
            Case "Aqua"
                ConvertPadsColor = PadsColor.Aqua
            Case "Red"
                ConvertPadsColor = PadsColor.Red
            Case "Violet"
                ConvertPadsColor = PadsColor.Violet
            Case "Brown"
                ConvertPadsColor = PadsColor.Brown
            Case "Grey"
                ConvertPadsColor = PadsColor.Grey
            Case "White"
                ConvertPadsColor = PadsColor.White
            Case "Lblue"
                ConvertPadsColor = PadsColor.Lblue
            Case "Lgreen"
                ConvertPadsColor = PadsColor.Lgreen
            Case "Laqua"
                ConvertPadsColor = PadsColor.Laqua
            Case "Lred"
                ConvertPadsColor = PadsColor.Lred
            Case "Lviolet"
                ConvertPadsColor = PadsColor.Lviolet
            Case "Yellow"
                ConvertPadsColor = PadsColor.Yellow
            Case "Lwhite"
                ConvertPadsColor = PadsColor.Lwhite
            Case "color17"
                ConvertPadsColor = PadsColor.color17
            Case "color18"
                ConvertPadsColor = PadsColor.color18
            Case "color19"
                ConvertPadsColor = PadsColor.color19
            Case "color20"
                ConvertPadsColor = PadsColor.color20
            Case "color21"
                ConvertPadsColor = PadsColor.color21
            Case "color22"
                ConvertPadsColor = PadsColor.color22
            Case "color23"
                ConvertPadsColor = PadsColor.color23
            Case "color24"
                ConvertPadsColor = PadsColor.color24
            Case "color25"
                ConvertPadsColor = PadsColor.color25
            Case "color26"
                ConvertPadsColor = PadsColor.color26
            Case "color27"
                ConvertPadsColor = PadsColor.color27
            Case "color28"
                ConvertPadsColor = PadsColor.color28
            Case "color29"
                ConvertPadsColor = PadsColor.color29
            Case "color30"
                ConvertPadsColor = PadsColor.color30
            Case "color31"
                ConvertPadsColor = PadsColor.color31
            Case "color32"
                ConvertPadsColor = PadsColor.color32
            ' Any other token, including an empty one, stops the read with a plain Exception.
            ' There is no fallback colour.
            Case Else
                Throw New Exception
        End Select
    End Function
    ''' <summary>
    ''' Inverse of the overload above, used by Write. Each named colour yields the spelling Read
    ''' accepts, so a colour comes through a read-write round trip unchanged.
    ''' </summary>
    Public Shared Function ConvertPadsColor(ByVal Color As PadsColor) As String
        Select Case Color
            Case PadsColor.None
                ConvertPadsColor = "None"
            Case PadsColor.Black
                ConvertPadsColor = "Black"
            Case PadsColor.Green
                ConvertPadsColor = "Green"
            Case PadsColor.Blue
                ConvertPadsColor = "Blue"
            Case PadsColor.Aqua
                ConvertPadsColor = "Aqua"
            Case PadsColor.Red
                ConvertPadsColor = "Red"
            Case PadsColor.Violet
                ConvertPadsColor = "Violet"
            Case PadsColor.Brown
                ConvertPadsColor = "Brown"
            Case PadsColor.Grey
                ConvertPadsColor = "Grey"
            Case PadsColor.White
                ConvertPadsColor = "White"
            Case PadsColor.Lblue
                ConvertPadsColor = "Lblue"
            Case PadsColor.Lgreen
                ConvertPadsColor = "Lgreen"
            Case PadsColor.Laqua
                ConvertPadsColor = "Laqua"
            Case PadsColor.Lred
                ConvertPadsColor = "Lred"
            Case PadsColor.Lviolet
                ConvertPadsColor = "Lviolet"
            Case PadsColor.Yellow
                ConvertPadsColor = "Yellow"
            Case PadsColor.Lwhite
                ConvertPadsColor = "Lwhite"
            Case PadsColor.color17
                ConvertPadsColor = "color17"
            Case PadsColor.color18
                ConvertPadsColor = "color18"
            Case PadsColor.color19
                ConvertPadsColor = "color19"
            Case PadsColor.color20
                ConvertPadsColor = "color20"
            Case PadsColor.color21
                ConvertPadsColor = "color21"
            Case PadsColor.color22
                ConvertPadsColor = "color22"
            Case PadsColor.color23
                ConvertPadsColor = "color23"
            Case PadsColor.color24
                ConvertPadsColor = "color24"
            Case PadsColor.color25
                ConvertPadsColor = "color25"
            Case PadsColor.color26
                ConvertPadsColor = "color26"
            Case PadsColor.color27
                ConvertPadsColor = "color27"
            Case PadsColor.color28
                ConvertPadsColor = "color28"
            Case PadsColor.color29
                ConvertPadsColor = "color29"
            Case PadsColor.color30
                ConvertPadsColor = "color30"
            Case PadsColor.color31
                ConvertPadsColor = "color31"
            Case PadsColor.color32
                ConvertPadsColor = "color32"
            ' Unused and any value outside the named colours throw here, which is why Write tests
            ' each single colour against Unused before calling.
            Case Else
                Throw New Exception
        End Select
    End Function

    ''' <summary>
    ''' Reads a line made of a keyword followed by Y or N into OptionalBoolean. It is Shared and
    ''' takes the target ByRef, so when Read passes a property, VB copies the new value back into it
    ''' after the call.
    ''' </summary>
    Public Shared Sub Read_OptionalBoolean(ByRef MyLine As String, ByRef Parser As PCBParser, ByRef OptionalBoolean As PadsOptionalBoolean)
        Dim Temp As String = ""

        ' The first parse pulls off the keyword, which is discarded, and the second overwrites
        ' Temp with the value token.
        Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)

        ' Under Option Compare Text a lower-case "y" or "n" is accepted as well. Any other token
        ' throws.
        If Temp = "Y" Then
            OptionalBoolean = PadsOptionalBoolean.Yes
        ElseIf Temp = "N" Then
            OptionalBoolean = PadsOptionalBoolean.No
        Else
            Throw New Exception
        End If
    End Sub
    ''' <summary>
    ''' Writes "Text Y" or "Text N" with one space, and nothing at all when the value is None.
    ''' </summary>
    Public Shared Sub Write_OptionalBoolean(ByRef StreamWrite As System.IO.StreamWriter, ByRef Text As String, ByRef OptionalBoolean As PadsOptionalBoolean)
        If OptionalBoolean <> PadsOptionalBoolean.None Then
            StreamWrite.Write(Text + " ")
            If OptionalBoolean = PadsOptionalBoolean.Yes Then
                StreamWrite.WriteLine("Y")
            Else
                StreamWrite.WriteLine("N")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reads every colour token after the keyword on the current line and appends it to Colors,
    ''' creating the list if needed. An existing list is appended to, not replaced, so a keyword
    ''' repeated in the block adds to the colours already held.
    ''' </summary>
    Private Sub Read_Colors(ByRef MyLine As String, ByRef Parser As PCBParser, ByRef Colors As List(Of PadsColor))
        Dim Temp As String = ""

        ' Drops the keyword token before the loop starts.
        Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Dim FoundEnd As Boolean = False
        ' The Do ... Loop Until form reads at least one token, so even a keyword with no colour
        ' after it makes one parse and one conversion.
        Do
            Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)

            If Colors Is Nothing Then
                Colors = New List(Of PadsColor)
            End If
            Colors.Add(PadsCAMDocument.ConvertPadsColor(Temp))

            ' The loop ends only when a parse leaves MyLine empty; otherwise the whitespace before
            ' the next token is consumed. For "DOC_VIAS Red Green" this adds Red, eats the space,
            ' adds Green, then stops.
            If MyLine = "" Then
                FoundEnd = True
            Else
                Parser.Eat_White_Space(MyLine)
            End If
        Loop Until FoundEnd
    End Sub

    ''' <summary>
    ''' Parses one CAM document block. On entry MyLine holds the header line, and the next line must
    ''' start with "{" or an Exception is raised. Each body line is matched by keyword and consumed,
    ''' the loop stops at a line starting with "}", and on return MyLine holds the line after it. It
    ''' returns True whenever it returns, because every malformed case throws instead.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim Temp As String = ""
        Dim TempInteger As Integer = 0

        ' The header keyword is parsed off and discarded, and whatever remains after whitespace
        ' becomes Name, so the keyword itself is not checked.
        Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Eat_White_Space(MyLine)
        Name = MyLine
        MyLine = Parser.ReadLine()
        ' A missing opening brace on the next line is fatal; see the Else branch at the end.
        If MyLine.StartsWith("{") Then
            MyLine = Parser.ReadLine()
            ' Lines are matched with StartsWith, which is case-sensitive whatever Option Compare
            ' Text says. The first matching ElseIf wins, so a keyword that is a prefix of another
            ' must be tested after the longer one.
            While Not MyLine.StartsWith("}")

                If MyLine.StartsWith("DOC_PLOT_TYPE") Then
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' Option Compare Text makes this Select Case case-insensitive. An unknown plot
                    ' type throws, so an unsupported type stops the whole read.
                    Select Case Temp
                        Case "NC_Drill"
                            PlotType = PadsPlotType.NCDrill
                        Case "Custom"
                            PlotType = PadsPlotType.Custom
                        Case "Plane"
                            PlotType = PadsPlotType.Plane
                        Case "Routing"
                            PlotType = PadsPlotType.Routing
                        Case "Paste_Mask"
                            PlotType = PadsPlotType.Pastemask
                        Case "Solder_Mask"
                            PlotType = PadsPlotType.Soldermask
                        Case "Assembly"
                            PlotType = PadsPlotType.Assembly
                        Case "Drill_Drawing"
                            PlotType = PadsPlotType.DrillDrawing
                        Case "Verify_Photo"
                            PlotType = PadsPlotType.VerifyPhoto
                        Case "Silkscreen"
                            PlotType = PadsPlotType.Silkscreen
                        ' Because the Select has no default, only a recognised token changes
                        ' PlotType. An unrecognised one throws before any assignment.
                        Case Else
                            Throw New Exception
                    End Select
                ElseIf MyLine.StartsWith("DOC_DEVICE_TYPE") Then
                    ' Uses the same two-token pattern: the keyword is discarded and the second
                    ' token picks one of four device types.
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Select Case Temp
                        Case "Printer"
                            DeviceType = PadsDeviceType.Printer
                        Case "Pen"
                            DeviceType = PadsDeviceType.Pen
                        Case "Photo"
                            DeviceType = PadsDeviceType.Photo
                        Case "Drill"
                            DeviceType = PadsDeviceType.Drill
                        Case Else
                            Throw New Exception
                    End Select
                ElseIf MyLine.StartsWith("DOC_OUTPUT_FILE") Then
                    ' Unlike most values, the output file is the whole remaining line, not a
                    ' single token.
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Eat_White_Space(MyLine)
                    OutputFile = MyLine
                ElseIf MyLine.StartsWith("DOC_LAYER_NAMES") Then
                    ' Names are appended one token at a time to whatever LayerNames already holds.
                    ' The loop has the same shape as Read_Colors and ends when MyLine is empty.
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Dim FoundEnd As Boolean = False
                    Do
                        Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                        Add_LayerName(Temp)

                        ' An empty MyLine after the last name ends the loop. A non-empty remainder
                        ' means another name follows after whitespace.
                        If MyLine = "" Then
                            FoundEnd = True
                        Else
                            Parser.Eat_White_Space(MyLine)
                        End If
                    Loop Until FoundEnd
                ElseIf MyLine.StartsWith("DOC_LAYER_NUMBERS") Then
                    ' Each value is parsed as an integer, so a non-numeric token fails inside
                    ' Parse_Integer.
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Dim FoundEnd As Boolean = False
                    Do
                        Parser.Parse_Integer(MyLine, TempInteger, OptionalType.NotOptionalProp)
                        Add_LayerNumber(TempInteger)

                        If MyLine = "" Then
                            FoundEnd = True
                        Else
                            Parser.Eat_White_Space(MyLine)
                        End If
                    Loop Until FoundEnd
                ElseIf MyLine.StartsWith("DOC_LAYER_TYPES") Then
                    ' Each token is either a layer-type word or a pair of double-quote characters,
                    ' which becomes None. "DOC_LAYER_TYPES Routing """ adds Routing, then None.
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Dim FoundEnd As Boolean = False
                    Dim TempEnum As PadsCAMDocumentLayerType
                    Do
                        ' The two-quote test comes before the Select because that token matches no
                        ' type name and would otherwise reach the Throw.
                        If Not MyLine.StartsWith("""""") Then
                            Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                            Select Case Temp
                                Case "Unassigned"
                                    TempEnum = PadsCAMDocumentLayerType.Unassigned
                                Case "Component"
                                    TempEnum = PadsCAMDocumentLayerType.Component
                                Case "Routing"
                                    TempEnum = PadsCAMDocumentLayerType.Routing
                                Case "Plane"
                                    TempEnum = PadsCAMDocumentLayerType.Plane
                                Case "Drill"
                                    TempEnum = PadsCAMDocumentLayerType.Drill
                                Case "SilkScreen"
                                    TempEnum = PadsCAMDocumentLayerType.Silkscreen
                                Case "PasteMask"
                                    TempEnum = PadsCAMDocumentLayerType.Pastemask
                                Case "SolderMask"
                                    TempEnum = PadsCAMDocumentLayerType.Soldermask
                                Case "Assembly"
                                    TempEnum = PadsCAMDocumentLayerType.Assembly
                                Case "General"
                                    TempEnum = PadsCAMDocumentLayerType.General
                                Case Else
                                    Throw New Exception
                            End Select
                        Else
                            ' The two-quote token is still parsed off so the loop can move past
                            ' it.
                            Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                            TempEnum = PadsCAMDocumentLayerType.None
                        End If
                        Add_LayerType(TempEnum)

                        If MyLine = "" Then
                            FoundEnd = True
                        Else
                            Parser.Eat_White_Space(MyLine)
                        End If
                    Loop Until FoundEnd
                ElseIf MyLine.StartsWith("DOC_FABRICATION_LAYER_NUMBER") Then
                    ' The second token is read as an integer straight into the property.
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, FabricationLayerNumber, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("DOC_SCALE") Then
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, ScaleMultiplier, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, ScaleDivisor, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("DOC_ORIENTATION") Then
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, Orientation, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("DOC_JUSTIFICATION") Then
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Select Case Temp
                        Case "OO"
                            Justification = PadsDocumentJustification.OO
                        Case "CM"
                            Justification = PadsDocumentJustification.CM
                        Case "LB"
                            Justification = PadsDocumentJustification.LB
                        Case "LT"
                            Justification = PadsDocumentJustification.LT
                        Case "RB"
                            Justification = PadsDocumentJustification.RB
                        Case "RT"
                            Justification = PadsDocumentJustification.RT
                        Case Else
                            Throw New Exception
                    End Select
                ElseIf MyLine.StartsWith("DOC_OFFSET") Then
                    ' Offsets are parsed as doubles, X then Y, into the properties.
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, OffsetX, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, OffsetY, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("DOC_CLIP") Then
                    ' The file stores this flag as 1 or 0 rather than Y or N. "DOC_CLIP 1" gives
                    ' Yes, "DOC_CLIP 0" gives No, and "DOC_CLIP 2" throws.
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, TempInteger, OptionalType.NotOptionalProp)
                    If TempInteger = 1 Then
                        Clip = PadsOptionalBoolean.Yes
                    ElseIf TempInteger = 0 Then
                        Clip = PadsOptionalBoolean.No
                    Else
                        Throw New Exception
                    End If
                ElseIf MyLine.StartsWith("DOC_FIT_OUTPUT") Then
                    ' Uses the same 1/0 coding as DOC_CLIP, which also holds for the two thermal
                    ' flags below.
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, TempInteger, OptionalType.NotOptionalProp)
                    If TempInteger = 1 Then
                        FitOutput = PadsOptionalBoolean.Yes
                    ElseIf TempInteger = 0 Then
                        FitOutput = PadsOptionalBoolean.No
                    Else
                        Throw New Exception
                    End If
                ElseIf MyLine.StartsWith("DOC_NO_PLANE_THERMALS") Then
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, TempInteger, OptionalType.NotOptionalProp)
                    If TempInteger = 1 Then
                        NoPlaneThermals = PadsOptionalBoolean.Yes
                    ElseIf TempInteger = 0 Then
                        NoPlaneThermals = PadsOptionalBoolean.No
                    Else
                        Throw New Exception
                    End If
                ElseIf MyLine.StartsWith("DOC_CUSTOM_THERMALS") Then
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, TempInteger, OptionalType.NotOptionalProp)
                    If TempInteger = 1 Then
                        CustomThermals = PadsOptionalBoolean.Yes
                    ElseIf TempInteger = 0 Then
                        CustomThermals = PadsOptionalBoolean.No
                    Else
                        Throw New Exception
                    End If
                ElseIf MyLine.StartsWith("DOC_ASSEMBLY_OPTION") Then
                    ' The option value is parsed as one token directly into DocAssemblyOption.
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, DocAssemblyOption, StringType.NoQuotes, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("DOC_BOARD") Then
                    ' The single colour token is converted by ConvertPadsColor, which throws on an
                    ' unknown name.
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    BoardColor = PadsCAMDocument.ConvertPadsColor(Temp)
                ElseIf MyLine.StartsWith("DOC_CONNECTIONS") Then
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ConnectionsColor = PadsCAMDocument.ConvertPadsColor(Temp)
                ElseIf MyLine.StartsWith("DOC_SLOTS") Then
                    ' Two colours on one line: plated first, then non-plated.
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    SlotsPlatedColor = PadsCAMDocument.ConvertPadsColor(Temp)
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    SlotsNonPlatedColor = PadsCAMDocument.ConvertPadsColor(Temp)
                ElseIf MyLine.StartsWith("DOC_OUTLINES") Then
                    ' Top colour first, bottom second, each through ConvertPadsColor.
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    OutlinesColorTop = PadsCAMDocument.ConvertPadsColor(Temp)
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    OutlinesColorBottom = PadsCAMDocument.ConvertPadsColor(Temp)
                ElseIf MyLine.StartsWith("DOC_OUTLINE_LAYERS") Then
                    ' Each token must be Y or N, in either case under Option Compare Text;
                    ' anything else throws.
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Dim FoundEnd As Boolean = False
                    Do
                        Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                        Dim TempEnum As PadsOptionalBoolean

                        If Temp = "Y" Then
                            TempEnum = PadsOptionalBoolean.Yes
                        ElseIf Temp = "N" Then
                            TempEnum = PadsOptionalBoolean.No
                        Else
                            Throw New Exception
                        End If

                        Add_OutlineLayer(TempEnum)

                        If MyLine = "" Then
                            FoundEnd = True
                        Else
                            Parser.Eat_White_Space(MyLine)
                        End If
                    Loop Until FoundEnd
                ElseIf MyLine.StartsWith("DOC_REFDES") Then
                    ' Read_Colors takes its list ByRef. Passing a property makes VB copy the value
                    ' back after the call, so a list created inside Read_Colors ends up in the
                    ' property.
                    Read_Colors(MyLine, Parser, RefDesColors)
                ElseIf MyLine.StartsWith("DOC_PARTTYPES") Then
                    Read_Colors(MyLine, Parser, PartTypeColors)
                ElseIf MyLine.StartsWith("DOC_ATTRIBUTES") Then
                    Read_Colors(MyLine, Parser, AttributeColors)
                ElseIf MyLine.StartsWith("DOC_TESTPOINTS") Then
                    Read_Colors(MyLine, Parser, TestpointColors)
                ElseIf MyLine.StartsWith("DOC_PADS") Then
                    ' DOC_PAD_OVERSIZE does not start with "DOC_PADS", so this branch and the
                    ' oversize branch never take each other's lines.
                    Read_Colors(MyLine, Parser, PadsColors)
                ElseIf MyLine.StartsWith("DOC_VIAS") Then
                    Read_Colors(MyLine, Parser, ViaColors)
                ElseIf MyLine.StartsWith("DOC_ROUTES") Then
                    Read_Colors(MyLine, Parser, RouteColors)
                ElseIf MyLine.StartsWith("DOC_COPPER") Then
                    Read_Colors(MyLine, Parser, CopperColors)
                ElseIf MyLine.StartsWith("DOC_LINES") Then
                    Read_Colors(MyLine, Parser, LinesColors)
                ElseIf MyLine.StartsWith("DOC_TEXT") Then
                    Read_Colors(MyLine, Parser, TextColors)
                ElseIf MyLine.StartsWith("DOC_KEEPOUTS") Then
                    Read_Colors(MyLine, Parser, KeepoutColors)
                ElseIf MyLine.StartsWith("DOC_PINS_ADV") Then
                    ' Reads an integer list the same way as DOC_LAYER_NUMBERS.
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Dim FoundEnd As Boolean = False
                    Do
                        Parser.Parse_Integer(MyLine, TempInteger, OptionalType.NotOptionalProp)
                        Add_PinAdvanced(TempInteger)

                        If MyLine = "" Then
                            FoundEnd = True
                        Else
                            Parser.Eat_White_Space(MyLine)
                        End If
                    Loop Until FoundEnd
                ElseIf MyLine.StartsWith("DOC_PAD_OVERSIZE") Then
                    ' Any value read here replaces the -1000 marker, so Write will emit it unless
                    ' the file itself holds -1000.
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, PadOversize, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("DOC_PLOT_JOBNAME") Then
                    ' Read_OptionalBoolean discards the keyword and stores Yes or No into the
                    ' property through VB's ByRef copy-back.
                    Read_OptionalBoolean(MyLine, Parser, PlotJobName)
                ElseIf MyLine.StartsWith("DOC_PLOT_OLE") Then
                    Read_OptionalBoolean(MyLine, Parser, PlotOLE)
                ElseIf MyLine.StartsWith("DOC_MIRROR_REFS") Then
                    ' DOC_MIRROR_REFS is tested before DOC_MIRROR because a DOC_MIRROR_REFS line
                    ' also starts with DOC_MIRROR. Swapping the two branches would send it to the
                    ' Mirror branch.
                    Read_OptionalBoolean(MyLine, Parser, MirrorRefs)
                ElseIf MyLine.StartsWith("DOC_MIRROR") Then
                    ' Parsed inline with the same Y/N rule as Read_OptionalBoolean.
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If Temp = "Y" Then
                        Mirror = PadsOptionalBoolean.Yes
                    ElseIf Temp = "N" Then
                        Mirror = PadsOptionalBoolean.No
                    Else
                        Throw New Exception
                    End If
                ElseIf MyLine.StartsWith("DOC_SUPRESS_PREFIXES") Then
                    ' After the keyword, the rest of the line is split on commas without the
                    ' parser, so spaces around commas stay in the entries. "A,B" gives the two
                    ' entries A and B, which Write joins again as "A,B".
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If Not MyLine.StartsWith("""""") Then
                        Dim Parts() As String = MyLine.Split(CChar(","))
                        Dim i As Integer
                        ' The loop counts from 1 and reads Parts(i - 1), so it visits every split
                        ' piece once. A line without commas yields one entry.
                        For i = 1 To Parts.Length
                            Add_SupressPrefix(Parts(i - 1))
                        Next
                    Else
                        ' The two-quote token is stored literally so Write reproduces it
                        ' unchanged.
                        Add_SupressPrefix("""""")
                    End If
                ElseIf MyLine.StartsWith("DOC_PLOT_QUALITY") Then
                    ' Only Filled and Hollow are accepted, in any case.
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If Temp = "Filled" Then
                        PlotQuality = PadsDocumentPlotQuality.Filled
                    ElseIf Temp = "Hollow" Then
                        PlotQuality = PadsDocumentPlotQuality.Hollow
                    Else
                        Throw New Exception
                    End If
                ElseIf MyLine.StartsWith("DOC_DRILL_CHART") Then
                    ' DOC_DRILL_CHART and the drill flags below all use the shared Y/N reader.
                    Read_OptionalBoolean(MyLine, Parser, DrillChart)
                ElseIf MyLine.StartsWith("DOC_CHART_OFFSET") Then
                    ' Sets both chart offsets from one line, replacing both -1000000 markers.
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, ChartOffsetX, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, ChartOffsetY, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("DOC_SUPRESS_EXCLUDE_PADS") Then
                    Read_OptionalBoolean(MyLine, Parser, SuppressExcludePads)
                ElseIf MyLine.StartsWith("DOC_DRILL_PLATED") Then
                    Read_OptionalBoolean(MyLine, Parser, DrillPlated)
                ElseIf MyLine.StartsWith("DOC_DRILL_NONPLATED") Then
                    Read_OptionalBoolean(MyLine, Parser, DrillNonPlated)
                ElseIf MyLine.StartsWith("DOC_DRILL_THRU_VIA") Then
                    Read_OptionalBoolean(MyLine, Parser, DrillThruVia)
                ElseIf MyLine.StartsWith("DOC_DRILL_PARTIAL_VIA") Then
                    Read_OptionalBoolean(MyLine, Parser, DrillPartialVia)
                ElseIf MyLine.StartsWith("DOC_DRILL_TESTPOINTS") Then
                    Read_OptionalBoolean(MyLine, Parser, DrillTestpoints)
                ElseIf MyLine.StartsWith("DOC_DRILL_BURIED_VIA") Then
                    Read_OptionalBoolean(MyLine, Parser, DrillBuriedVia)
                ElseIf MyLine.StartsWith("DOC_STEP_REPEAT") Then
                    Read_OptionalBoolean(MyLine, Parser, StepRepeat)
                ElseIf MyLine.StartsWith("DOC_REPEAT_COUNTS") Then
                    ' Reads the horizontal count, then the vertical one, as integers over the
                    ' -1000 markers.
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, RepeatCountHorizontal, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, RepeatCountVertical, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("DOC_STEP_SIZES") Then
                    ' Step sizes are integers, horizontal first.
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, StepSizeHorizontal, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, StepSizeVertical, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("DOC_DRILL_LIST") Then
                    Read_OptionalBoolean(MyLine, Parser, DrillList)
                ElseIf MyLine.StartsWith("DOC_DRILL_FILE") Then
                    Read_OptionalBoolean(MyLine, Parser, DrillFile)
                ElseIf MyLine.StartsWith("DOC_VERIFY_INPUT_FILE") Then
                    ' Like DOC_OUTPUT_FILE, the path is the whole rest of the line after
                    ' whitespace.
                    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Eat_White_Space(MyLine)
                    VerifyInputFile = MyLine
                Else
                    ' Any keyword not listed above stops the read. A new keyword needs its own
                    ' branch here and a matching line in Write.
                    Throw New Exception
                End If
                ' Each branch consumes its line; the loop then fetches the next one and tests it
                ' again for "}".
                MyLine = Parser.ReadLine()
            End While
        Else
            ' Reached when the line after the header does not start with "{".
            Throw New Exception
        End If
        ' Moves past the closing brace so the caller receives the first line after the block.
        MyLine = Parser.ReadLine()
        Return True
    End Function
    ''' <summary>
    ''' Writes the block in the layout Read accepts. The header, the braces and the lines from
    ''' DOC_PLOT_TYPE through DOC_NO_PLANE_THERMALS are written on every call, even from default
    ''' values. Every later line is written only when its property differs from its marker. The
    ''' order here need not match the order of branches in Read, which accepts keywords in any
    ''' order.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
        ' The header keyword is written here, while Read only discards the first token. The name
        ' comes through a round trip, but the keyword is never checked on input.
        StreamWrite.Write("CAM_DOC_NAME ")
        StreamWrite.WriteLine(Name)
        StreamWrite.WriteLine("{")
        StreamWrite.Write("DOC_PLOT_TYPE  ")
        ' Each case prints the spelling Read matches; for example Pastemask becomes "Paste_Mask"
        ' and DrillDrawing becomes "Drill_Drawing".
        Select Case PlotType
            Case PadsPlotType.Assembly
                StreamWrite.WriteLine("Assembly")
            Case PadsPlotType.Custom
                StreamWrite.WriteLine("Custom")
            Case PadsPlotType.DrillDrawing
                StreamWrite.WriteLine("Drill_Drawing")
            Case PadsPlotType.NCDrill
                StreamWrite.WriteLine("NC_Drill")
            Case PadsPlotType.Pastemask
                StreamWrite.WriteLine("Paste_Mask")
            Case PadsPlotType.Plane
                StreamWrite.WriteLine("Plane")
            Case PadsPlotType.Routing
                StreamWrite.WriteLine("Routing")
            Case PadsPlotType.Silkscreen
                StreamWrite.WriteLine("Silkscreen")
            Case PadsPlotType.Soldermask
                StreamWrite.WriteLine("Solder_Mask")
            Case PadsPlotType.VerifyPhoto
                StreamWrite.WriteLine("Verify_Photo")
        End Select
        StreamWrite.Write("DOC_DEVICE_TYPE  ")
        Select Case DeviceType
            Case PadsDeviceType.Drill
                StreamWrite.WriteLine("Drill")
            Case PadsDeviceType.Pen
                StreamWrite.WriteLine("Pen")
            Case PadsDeviceType.Photo
                StreamWrite.WriteLine("Photo")
            Case PadsDeviceType.Printer
                StreamWrite.WriteLine("Printer")
        End Select
        ' The output file is written as it is, so a path with spaces comes back whole because Read
        ' takes the rest of the line.
        StreamWrite.Write("DOC_OUTPUT_FILE  ")
        StreamWrite.WriteLine(OutputFile)

        ' These locals serve the For Each loops below, and each loop writes a leading space before
        ' every value.
        Dim TempLayerName As String
        Dim TempLayerNumber As Integer
        Dim TempLayerType As PadsCAMDocumentLayerType
        Dim TempRefDesColor As PadsColor
        Dim TempPartTypeColor As PadsColor
        Dim TempAttributeColor As PadsColor
        Dim TempOutlineLayer As PadsOptionalBoolean
        Dim TempTestpointColor As PadsColor
        Dim TempPadsColor As PadsColor
        Dim TempViaColor As PadsColor
        Dim TempRouteColor As PadsColor
        Dim TempLinesColor As PadsColor
        Dim TempCopperColor As PadsColor
        Dim TempTextColor As PadsColor
        Dim TempKeepoutColor As PadsColor
        Dim TempPinAdvanced As Integer
        Dim TempPrefix As String
        Dim LoopIndex As Integer
        ' The three layer lines are always written. With LayerNames holding Top and Bottom the
        ' output is "DOC_LAYER_NAMES  Top Bottom"; the two spaces come from the keyword's trailing
        ' space and the separator before the first name. With no list, only the keyword is
        ' written.
        StreamWrite.Write("DOC_LAYER_NAMES ")
        If LayerNames IsNot Nothing Then
            For Each TempLayerName In LayerNames
                StreamWrite.Write(" " + TempLayerName)
            Next
        End If
        StreamWrite.WriteLine()
        StreamWrite.Write("DOC_LAYER_NUMBERS ")
        If LayerNumbers IsNot Nothing Then
            For Each TempLayerNumber In LayerNumbers
                StreamWrite.Write(" " + Convert.ToString(TempLayerNumber))
            Next
        End If
        StreamWrite.WriteLine()
        StreamWrite.Write("DOC_LAYER_TYPES ")
        If LayerTypes IsNot Nothing Then
            For Each TempLayerType In LayerTypes
                StreamWrite.Write(" ")
                ' Each type uses the spelling Read matches, including the mixed-case "SilkScreen",
                ' "PasteMask" and "SolderMask".
                Select Case TempLayerType
                    Case PadsCAMDocumentLayerType.Unassigned
                        StreamWrite.Write("Unassigned")
                    Case PadsCAMDocumentLayerType.Assembly
                        StreamWrite.Write("Assembly")
                    Case PadsCAMDocumentLayerType.Component
                        StreamWrite.Write("Component")
                    Case PadsCAMDocumentLayerType.Drill
                        StreamWrite.Write("Drill")
                    Case PadsCAMDocumentLayerType.General
                        StreamWrite.Write("General")
                    Case PadsCAMDocumentLayerType.Pastemask
                        StreamWrite.Write("PasteMask")
                    Case PadsCAMDocumentLayerType.Plane
                        StreamWrite.Write("Plane")
                    Case PadsCAMDocumentLayerType.Routing
                        StreamWrite.Write("Routing")
                    Case PadsCAMDocumentLayerType.Silkscreen
                        StreamWrite.Write("SilkScreen")
                    Case PadsCAMDocumentLayerType.Soldermask
                        StreamWrite.Write("SolderMask")
                    Case PadsCAMDocumentLayerType.None
                        ' None is written as a pair of double-quote characters, the token Read
                        ' turns back into None.
                        StreamWrite.Write("""""")
                End Select
            Next
        End If
        StreamWrite.WriteLine()
        ' Always written from the property, so a block read without DOC_FABRICATION_LAYER_NUMBER
        ' comes out with 0 unless the property was set otherwise.
        StreamWrite.Write("DOC_FABRICATION_LAYER_NUMBER  ")
        StreamWrite.WriteLine(Convert.ToString(FabricationLayerNumber))
        ' Written as multiplier, space, divisor, the order Read parses.
        StreamWrite.Write("DOC_SCALE  ")
        StreamWrite.Write(Convert.ToString(ScaleMultiplier))
        StreamWrite.Write(" ")
        StreamWrite.WriteLine(Convert.ToString(ScaleDivisor))
        StreamWrite.Write("DOC_ORIENTATION  ")
        StreamWrite.WriteLine(Convert.ToString(Orientation))
        ' Mirror is always written, unlike the optional Y/N lines further down.
        StreamWrite.Write("DOC_MIRROR  ")
        If Mirror = PadsOptionalBoolean.Yes Then
            StreamWrite.WriteLine("Y")
        Else
            StreamWrite.WriteLine("N")
        End If
        ' The two-letter justification codes are written exactly as Read matches them.
        StreamWrite.Write("DOC_JUSTIFICATION  ")
        Select Case Justification
            Case PadsDocumentJustification.CM
                StreamWrite.WriteLine("CM")
            Case PadsDocumentJustification.LB
                StreamWrite.WriteLine("LB")
            Case PadsDocumentJustification.LT
                StreamWrite.WriteLine("LT")
            Case PadsDocumentJustification.OO
                StreamWrite.WriteLine("OO")
            Case PadsDocumentJustification.RB
                StreamWrite.WriteLine("RB")
            Case PadsDocumentJustification.RT
                StreamWrite.WriteLine("RT")
        End Select
        StreamWrite.Write("DOC_OFFSET  ")
        ' The offsets are formatted with the invariant culture, so the decimal separator does not
        ' follow the machine's settings.
        StreamWrite.Write(Convert.ToString(OffsetX, System.Globalization.CultureInfo.InvariantCulture))
        StreamWrite.Write(" ")
        StreamWrite.WriteLine(Convert.ToString(OffsetY, System.Globalization.CultureInfo.InvariantCulture))
        ' These three flags go out as 1 or 0 to match how Read parses them.
        StreamWrite.Write("DOC_CLIP  ")
        If Clip = PadsOptionalBoolean.Yes Then
            StreamWrite.WriteLine("1")
        Else
            StreamWrite.WriteLine("0")
        End If
        StreamWrite.Write("DOC_FIT_OUTPUT  ")
        If FitOutput = PadsOptionalBoolean.Yes Then
            StreamWrite.WriteLine("1")
        Else
            StreamWrite.WriteLine("0")
        End If
        StreamWrite.Write("DOC_NO_PLANE_THERMALS  ")
        If NoPlaneThermals = PadsOptionalBoolean.Yes Then
            StreamWrite.WriteLine("1")
        Else
            StreamWrite.WriteLine("0")
        End If
        ' Tested with IsNot Nothing, so an empty string still writes the keyword, unlike
        ' VerifyInputFile below.
        If DocAssemblyOption IsNot Nothing Then
            StreamWrite.Write("DOC_ASSEMBLY_OPTION  ")
            StreamWrite.WriteLine(DocAssemblyOption)
        End If
        ' Unlike the three flags above, this flag may be absent.
        If CustomThermals <> PadsOptionalBoolean.None Then
            StreamWrite.Write("DOC_CUSTOM_THERMALS  ")
            If CustomThermals = PadsOptionalBoolean.Yes Then
                StreamWrite.WriteLine("1")
            Else
                StreamWrite.WriteLine("0")
            End If
        End If
        ' Single colours come first: board, then connections.
        If BoardColor <> PadsColor.Unused Then
            StreamWrite.Write("DOC_BOARD  ")
            StreamWrite.WriteLine(PadsCAMDocument.ConvertPadsColor(BoardColor))
        End If
        If ConnectionsColor <> PadsColor.Unused Then
            StreamWrite.Write("DOC_CONNECTIONS  ")
            StreamWrite.WriteLine(PadsCAMDocument.ConvertPadsColor(ConnectionsColor))
        End If
        ' Paired colours are written only when both are set. If just one is Unused, the whole line
        ' is left out.
        If OutlinesColorTop <> PadsColor.Unused And OutlinesColorBottom <> PadsColor.Unused Then
            StreamWrite.Write("DOC_OUTLINES  ")
            StreamWrite.Write(PadsCAMDocument.ConvertPadsColor(OutlinesColorTop))
            StreamWrite.Write(" ")
            StreamWrite.WriteLine(PadsCAMDocument.ConvertPadsColor(OutlinesColorBottom))
        End If
        If SlotsPlatedColor <> PadsColor.Unused And SlotsNonPlatedColor <> PadsColor.Unused Then
            StreamWrite.Write("DOC_SLOTS  ")
            StreamWrite.Write(PadsCAMDocument.ConvertPadsColor(SlotsPlatedColor))
            StreamWrite.Write(" ")
            StreamWrite.WriteLine(PadsCAMDocument.ConvertPadsColor(SlotsNonPlatedColor))
        End If
        ' A Nothing list leaves out the line, while an empty but created list writes the keyword
        ' alone.
        If RefDesColors IsNot Nothing Then
            StreamWrite.Write("DOC_REFDES ")
            For Each TempRefDesColor In RefDesColors
                StreamWrite.Write(" " + PadsCAMDocument.ConvertPadsColor(TempRefDesColor))
            Next
            StreamWrite.WriteLine()
        End If
        If PartTypeColors IsNot Nothing Then
            StreamWrite.Write("DOC_PARTTYPES ")
            For Each TempPartTypeColor In PartTypeColors
                StreamWrite.Write(" " + PadsCAMDocument.ConvertPadsColor(TempPartTypeColor))
            Next
            StreamWrite.WriteLine()
        End If
        If AttributeColors IsNot Nothing Then
            StreamWrite.Write("DOC_ATTRIBUTES ")
            For Each TempAttributeColor In AttributeColors
                StreamWrite.Write(" " + PadsCAMDocument.ConvertPadsColor(TempAttributeColor))
            Next
            StreamWrite.WriteLine()
        End If
        If TestpointColors IsNot Nothing Then
            StreamWrite.Write("DOC_TESTPOINTS ")
            For Each TempTestpointColor In TestpointColors
                StreamWrite.Write(" " + PadsCAMDocument.ConvertPadsColor(TempTestpointColor))
            Next
            StreamWrite.WriteLine()
        End If
        ' Written between the testpoint and pad colours; Read does not depend on this position.
        If OutlineLayers IsNot Nothing Then
            StreamWrite.Write("DOC_OUTLINE_LAYERS ")
            For Each TempOutlineLayer In OutlineLayers
                ' Entries other than Yes, including None, print as N.
                If TempOutlineLayer = PadsOptionalBoolean.Yes Then
                    StreamWrite.Write(" Y")
                Else
                    StreamWrite.Write(" N")
                End If
            Next
            StreamWrite.WriteLine()
        End If
        If PadsColors IsNot Nothing Then
            StreamWrite.Write("DOC_PADS ")
            For Each TempPadsColor In PadsColors
                StreamWrite.Write(" " + PadsCAMDocument.ConvertPadsColor(TempPadsColor))
            Next
            StreamWrite.WriteLine()
        End If
        If ViaColors IsNot Nothing Then
            StreamWrite.Write("DOC_VIAS ")
            For Each TempViaColor In ViaColors
                StreamWrite.Write(" " + PadsCAMDocument.ConvertPadsColor(TempViaColor))
            Next
            StreamWrite.WriteLine()
        End If
        If RouteColors IsNot Nothing Then
            StreamWrite.Write("DOC_ROUTES ")
            For Each TempRouteColor In RouteColors
                StreamWrite.Write(" " + PadsCAMDocument.ConvertPadsColor(TempRouteColor))
            Next
            StreamWrite.WriteLine()
        End If
        If CopperColors IsNot Nothing Then
            StreamWrite.Write("DOC_COPPER ")
            For Each TempCopperColor In CopperColors
                StreamWrite.Write(" " + PadsCAMDocument.ConvertPadsColor(TempCopperColor))
            Next
            StreamWrite.WriteLine()
        End If
        If LinesColors IsNot Nothing Then
            StreamWrite.Write("DOC_LINES ")
            For Each TempLinesColor In LinesColors
                StreamWrite.Write(" " + PadsCAMDocument.ConvertPadsColor(TempLinesColor))
            Next
            StreamWrite.WriteLine()
        End If
        If TextColors IsNot Nothing Then
            StreamWrite.Write("DOC_TEXT ")
            For Each TempTextColor In TextColors
                StreamWrite.Write(" " + PadsCAMDocument.ConvertPadsColor(TempTextColor))
            Next
            StreamWrite.WriteLine()
        End If
        If KeepoutColors IsNot Nothing Then
            StreamWrite.Write("DOC_KEEPOUTS ")
            For Each TempKeepoutColor In KeepoutColors
                StreamWrite.Write(" " + PadsCAMDocument.ConvertPadsColor(TempKeepoutColor))
            Next
            StreamWrite.WriteLine()
        End If
        ' Each pin value is written as a space-prefixed integer.
        If PinsAdvanced IsNot Nothing Then
            StreamWrite.Write("DOC_PINS_ADV ")
            For Each TempPinAdvanced In PinsAdvanced
                StreamWrite.Write(" " + Convert.ToString(TempPinAdvanced))
            Next
            StreamWrite.WriteLine()
        End If
        ' Compares exactly with the -1000 marker set in the property initializer.
        If PadOversize <> -1000 Then
            StreamWrite.Write("DOC_PAD_OVERSIZE  ")
            StreamWrite.WriteLine(Convert.ToString(PadOversize))
        End If
        ' Each optional Y/N property follows the same shape: nothing for None, otherwise the
        ' keyword followed by Y or N.
        If PlotJobName <> PadsOptionalBoolean.None Then
            StreamWrite.Write("DOC_PLOT_JOBNAME  ")
            If PlotJobName = PadsOptionalBoolean.Yes Then
                StreamWrite.WriteLine("Y")
            Else
                StreamWrite.WriteLine("N")
            End If
        End If
        If PlotOLE <> PadsOptionalBoolean.None Then
            StreamWrite.Write("DOC_PLOT_OLE  ")
            If PlotOLE = PadsOptionalBoolean.Yes Then
                StreamWrite.WriteLine("Y")
            Else
                StreamWrite.WriteLine("N")
            End If
        End If
        If MirrorRefs <> PadsOptionalBoolean.None Then
            StreamWrite.Write("DOC_MIRROR_REFS  ")
            If MirrorRefs = PadsOptionalBoolean.Yes Then
                StreamWrite.WriteLine("Y")
            Else
                StreamWrite.WriteLine("N")
            End If
        End If
        ' LoopIndex puts a comma before every entry except the first, so the entries U and R
        ' become "DOC_SUPRESS_PREFIXES  U,R".
        If SupressPrefixes IsNot Nothing Then
            LoopIndex = 1
            StreamWrite.Write("DOC_SUPRESS_PREFIXES  ")
            For Each TempPrefix In SupressPrefixes
                If LoopIndex <> 1 Then
                    StreamWrite.Write(",")
                End If
                StreamWrite.Write(TempPrefix)
                LoopIndex += 1
            Next
            StreamWrite.WriteLine()
        End If
        ' Any value other than None and Filled is written as Hollow.
        If PlotQuality <> PadsDocumentPlotQuality.None Then
            StreamWrite.Write("DOC_PLOT_QUALITY  ")
            If PlotQuality = PadsDocumentPlotQuality.Filled Then
                StreamWrite.WriteLine("Filled")
            Else
                StreamWrite.WriteLine("Hollow")
            End If
        End If
        If DrillChart <> PadsOptionalBoolean.None Then
            StreamWrite.Write("DOC_DRILL_CHART  ")
            If DrillChart = PadsOptionalBoolean.Yes Then
                StreamWrite.WriteLine("Y")
            Else
                StreamWrite.WriteLine("N")
            End If
        End If
        ' Both offsets must differ from -1000000 for the line to appear.
        If ChartOffsetX <> -1000000 And ChartOffsetY <> -1000000 Then
            StreamWrite.Write("DOC_CHART_OFFSET  ")
            StreamWrite.Write(Convert.ToString(ChartOffsetX))
            StreamWrite.Write(" ")
            StreamWrite.Write(Convert.ToString(ChartOffsetY))
            StreamWrite.WriteLine()
        End If
        ' The keyword text must stay identical to the one Read tests for, or the line will not
        ' read back.
        If SuppressExcludePads <> PadsOptionalBoolean.None Then
            StreamWrite.Write("DOC_SUPRESS_EXCLUDE_PADS  ")
            If SuppressExcludePads = PadsOptionalBoolean.Yes Then
                StreamWrite.WriteLine("Y")
            Else
                StreamWrite.WriteLine("N")
            End If
        End If
        If DrillPlated <> PadsOptionalBoolean.None Then
            StreamWrite.Write("DOC_DRILL_PLATED  ")
            If DrillPlated = PadsOptionalBoolean.Yes Then
                StreamWrite.WriteLine("Y")
            Else
                StreamWrite.WriteLine("N")
            End If
        End If
        If DrillNonPlated <> PadsOptionalBoolean.None Then
            StreamWrite.Write("DOC_DRILL_NONPLATED  ")
            If DrillNonPlated = PadsOptionalBoolean.Yes Then
                StreamWrite.WriteLine("Y")
            Else
                StreamWrite.WriteLine("N")
            End If
        End If
        If DrillThruVia <> PadsOptionalBoolean.None Then
            StreamWrite.Write("DOC_DRILL_THRU_VIA  ")
            If DrillThruVia = PadsOptionalBoolean.Yes Then
                StreamWrite.WriteLine("Y")
            Else
                StreamWrite.WriteLine("N")
            End If
        End If
        If DrillPartialVia <> PadsOptionalBoolean.None Then
            StreamWrite.Write("DOC_DRILL_PARTIAL_VIA  ")
            If DrillPartialVia = PadsOptionalBoolean.Yes Then
                StreamWrite.WriteLine("Y")
            Else
                StreamWrite.WriteLine("N")
            End If
        End If
        If DrillTestpoints <> PadsOptionalBoolean.None Then
            StreamWrite.Write("DOC_DRILL_TESTPOINTS  ")
            If DrillTestpoints = PadsOptionalBoolean.Yes Then
                StreamWrite.WriteLine("Y")
            Else
                StreamWrite.WriteLine("N")
            End If
        End If
        If DrillBuriedVia <> PadsOptionalBoolean.None Then
            StreamWrite.Write("DOC_DRILL_BURIED_VIA  ")
            If DrillBuriedVia = PadsOptionalBoolean.Yes Then
                StreamWrite.WriteLine("Y")
            Else
                StreamWrite.WriteLine("N")
            End If
        End If
        If StepRepeat <> PadsOptionalBoolean.None Then
            StreamWrite.Write("DOC_STEP_REPEAT  ")
            If StepRepeat = PadsOptionalBoolean.Yes Then
                StreamWrite.WriteLine("Y")
            Else
                StreamWrite.WriteLine("N")
            End If
        End If
        ' Counts and step sizes are each emitted only as a complete pair.
        If RepeatCountHorizontal <> -1000 _
            And RepeatCountVertical <> -1000 Then
            StreamWrite.Write("DOC_REPEAT_COUNTS  ")
            StreamWrite.Write(Convert.ToString(RepeatCountHorizontal))
            StreamWrite.Write(" ")
            StreamWrite.WriteLine(Convert.ToString(RepeatCountVertical))
        End If
        If StepSizeHorizontal <> -1000 _
            And StepSizeVertical <> -1000 Then
            StreamWrite.Write("DOC_STEP_SIZES  ")
            StreamWrite.Write(Convert.ToString(StepSizeHorizontal))
            StreamWrite.Write(" ")
            StreamWrite.WriteLine(Convert.ToString(StepSizeVertical))
        End If
        ' The last two Y/N lines are the drill list and then the drill file.
        If DrillList <> PadsOptionalBoolean.None Then
            StreamWrite.Write("DOC_DRILL_LIST  ")
            If DrillList = PadsOptionalBoolean.Yes Then
                StreamWrite.WriteLine("Y")
            Else
                StreamWrite.WriteLine("N")
            End If
        End If
        If DrillFile <> PadsOptionalBoolean.None Then
            StreamWrite.Write("DOC_DRILL_FILE  ")
            If DrillFile = PadsOptionalBoolean.Yes Then
                StreamWrite.WriteLine("Y")
            Else
                StreamWrite.WriteLine("N")
            End If
        End If
        ' In VB, comparing a String with Nothing through <> treats Nothing as an empty string, so
        ' both Nothing and "" skip this line.
        If VerifyInputFile <> Nothing Then
            StreamWrite.Write("DOC_VERIFY_INPUT_FILE ")
            StreamWrite.WriteLine(VerifyInputFile)
        End If
        ' Closes the block; Read stops at the line starting with this brace.
        StreamWrite.WriteLine("}")
    End Sub
    ''' <summary>
    ''' Passes the format and the three Units values to PCBAtom. No list is created here, so every
    ''' list property starts as Nothing and every number starts at zero unless it has an
    ''' initializer.
    ''' </summary>
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class
