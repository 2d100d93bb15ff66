Option Compare Text
Option Explicit On

Imports System.IO
Imports System.Diagnostics
Imports XCAMTranslator.OrCADFunctions
Imports XCAMTranslator.PCBMatrixParserTools
Imports XCAMTranslator.GeometryUtils

''' <summary>
''' Holds the header block of a layout file. Read fills the properties from the "(HEADER ...)" text
''' and Write emits them back. Every field starts at the values set by GenerateDefaultInfo, so a
''' header that was never read still writes out complete.
''' </summary>
Public Class OrcadLayoutHeader
    ''' <summary>
    ''' Sets every property to a fixed default and is called by New. Read does not call it, so a
    ''' second Read on the same instance starts from whatever the first one left.
    ''' </summary>
    Sub GenerateDefaultInfo()
        ' Grid and ViaGrid start at the same literal but are separate fields with no link between
        ' them. Changing one default leaves the other alone, and Write prints each one on its own
        ' line.
        Grid = 200000
        ViaGrid = 200000
        UserDiv = 1000
        DisplayGrid = 0
        ' Each X/Y pair gets its own default per axis. Read hands the X property to its two-number
        ' helper before the Y property, and Write prints X before Y, so both sides keep the same
        ' order for PlaceGrid, DetailGrid, DotGrid, Origin and DrlChartLoc.
        PlaceGridX = 5000
        PlaceGridY = 5000
        DetailGridX = 25000
        DetailGridY = 25000
        DotGridX = 500000
        DotGridY = 500000
        DisplayPrecision = 1000
        ' OriginX and OriginY hold literal values. View1/View2 and DrlChartLocX/DrlChartLocY below
        ' repeat these literals rather than reading them from the origin. All three pairs start at
        ' the same point, but editing the origin default does not move the other two.
        OriginX = 353000000
        OriginY = 338000000
        ' Worked number: 1 / 3.937007874016E-08 = 25,400,000 units per inch, which is 1,000,000
        ' units per millimetre at 25.4 mm to the inch.
        InchFactor = 3.937007874016E-08
        ' View1 to View4 are Long like the origin pair. Their values are not bound to Integer
        ' range, unlike Integer-typed settings such as Grid or MaxDistance.
        View1 = 353000000
        View2 = 338000000
        View3 = 17520000
        View4 = 17520000
        ' Every flag default below is _On or _Off, and none is None. A freshly built header
        ' therefore writes every valued On/Off keyword, plus each bare flag whose default is _On.
        OffGrid = OrcadLayoutBoolean._On
        MultiVia = OrcadLayoutBoolean._Off
        Metric = OrcadLayoutBoolean._On
        ConnectThruPours = OrcadLayoutBoolean._On
        Library = OrcadLayoutBoolean._On
        BackupSweep = OrcadLayoutBoolean._On
        BackupInterval = 10
        ' Nothing in this class changes TimeUsed after it is set. Write outputs whatever value
        ' Read or this default left in it.
        TimeUsed = 1505213
        RotateAngle = 5400
        AngleSnap = 1
        PinTestPoints = OrcadLayoutBoolean._Off
        DrlChartLocX = 353000000
        DrlChartLocY = 338000000
        DrlChartTextHeight = 2540000
        DrlChartLineWidth = 254000
        ' The Small and Large values are independent literals. This class checks neither that a
        ' Large value exceeds its Small counterpart nor that any width is positive.
        SmallAnnularDrill = 1500
        SmallIsolationWidth = 720
        SmallSpokeWidth = 600
        LargeAnnularDrill = 3000
        LargeIsolationWidth = 900
        LargeSpokeWidth = 1200
        Translucent = OrcadLayoutBoolean._On
        DoPG = OrcadLayoutBoolean._On
        PgLock = OrcadLayoutBoolean._On
        PgDisable = OrcadLayoutBoolean._On
        PgShare = OrcadLayoutBoolean._On
        DoSigs = OrcadLayoutBoolean._On
        SigLock = OrcadLayoutBoolean._Off
        SigShare = OrcadLayoutBoolean._On
        DirInside = OrcadLayoutBoolean._On
        DirOutside = OrcadLayoutBoolean._On
        OnlyOffGrid = OrcadLayoutBoolean._Off
        PgFrVia = OrcadLayoutBoolean._Off
        SigFrVia = OrcadLayoutBoolean._Off
        ' FanoutVia is an Integer, not an OrcadLayoutBoolean. Write therefore always prints it as
        ' a number, with no None case that could leave it out.
        FanoutVia = 0
        Override = OrcadLayoutBoolean._Off
        MaxDistance = 7620000
    End Sub
    Public Sub Import()
    End Sub
    ''' <summary>
    ''' Parses one header block starting at MyLine, which is passed ByRef and shortened as tokens
    ''' are consumed. Keywords the file omits keep their current values. A keyword that appears
    ''' again is read again into the same property. Any token not listed below throws, so the block
    ''' may hold only these keywords.
    ''' </summary>
    Public Sub Read(ByVal Parser As PCBMatrixParser, ByRef MyLine As String)
        ' Nothing is consumed when the block does not open with the header tag; the Else branch
        ' throws with MyLine unchanged.
        If Parser.StartsWith(MyLine, "^\(HEADER") Then
            ' Only the tag itself is eaten here. The loop then starts with MyLine at the first
            ' child keyword or at the closing parenthesis. An empty block written as "(HEADER)"
            ' therefore ends after one pass with every property unchanged.
            Parser.Eat_String(MyLine, "^\(HEADER")
            ' Only the closing-parenthesis branch sets this flag. The loop's only other exit is
            ' the exception thrown for an unmatched token.
            Dim doneProcessing As Boolean = False

            ' The loop ends only on the closing parenthesis. Each Read*Attribute call has to
            ' remove its token from MyLine, or the same branch matches on every pass and the loop
            ' never ends.
            While doneProcessing = False
                ' Patterns match a prefix with no end marker. A new keyword whose name begins with
                ' an existing one, such as a longer name starting with "Grid", must be tested
                ' before the shorter one, or the shorter branch takes it.
                If Parser.StartsWith(MyLine, "^\(Grid") Then
                    ' Me.Grid is a property, not a field. When the helper's parameter is ByRef, VB
                    ' passes a temporary and assigns it back through the setter after the helper
                    ' returns. If the helper throws, Grid keeps its earlier value.
                    ReadIntegerAttribute(Parser, MyLine, "Grid", Me.Grid)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(ViaGrid") Then
                    ReadIntegerAttribute(Parser, MyLine, "ViaGrid", Me.ViaGrid)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(UserDiv") Then
                    ReadIntegerAttribute(Parser, MyLine, "UserDiv", Me.UserDiv)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(DisplayGrid") Then
                    ReadIntegerAttribute(Parser, MyLine, "DisplayGrid", Me.DisplayGrid)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(PlaceGrid") Then
                    ReadTwoIntegerAttribute(Parser, MyLine, "PlaceGrid", Me.PlaceGridX, Me.PlaceGridY)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(DetailGrid") Then
                    ReadTwoIntegerAttribute(Parser, MyLine, "DetailGrid", Me.DetailGridX, Me.DetailGridY)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(DotGrid") Then
                    ' DotGridX and DotGridY are Long properties over Integer fields. A number
                    ' outside Integer range that reaches them through the copy-back fails in their
                    ' setters, not in the helper.
                    ReadTwoIntegerAttribute(Parser, MyLine, "DotGrid", Me.DotGridX, Me.DotGridY)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(DisplayPrecision") Then
                    ReadIntegerAttribute(Parser, MyLine, "DisplayPrecision", Me.DisplayPrecision)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(Origin") Then
                    ReadTwoIntegerAttribute(Parser, MyLine, "Origin", Me.OriginX, Me.OriginY)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(InchFactor") Then
                    ' InchFactor is the only Double read here. Write emits it in fixed notation
                    ' with up to twenty decimals, so a read-back round trip depends on the helper
                    ' accepting that form.
                    ReadDoubleAttribute(Parser, MyLine, "InchFactor", Me.InchFactor)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(View") Then
                    ' View carries four numbers, read in order into View1 to View4. Write puts
                    ' them back in the same order.
                    ReadFourIntegerAttribute(Parser, MyLine, "View", Me.View1, Me.View2, Me.View3, Me.View4)
                    
                    
                ElseIf Parser.StartsWith(MyLine, "^\(OffGrid") Then
                    ' Bare flags such as OffGrid go through the same Boolean helper as the valued
                    ' On/Off flags. This loop makes no distinction between the two written forms.
                    ReadBooleanAttribute(Parser, MyLine, "OffGrid", Me.OffGrid)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(MultiVia") Then
                    ReadBooleanAttribute(Parser, MyLine, "MultiVia", Me.MultiVia)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(Metric") Then
                    ReadBooleanAttribute(Parser, MyLine, "Metric", Me.Metric)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(ConnectThruPours") Then
                    ReadBooleanAttribute(Parser, MyLine, "ConnectThruPours", Me.ConnectThruPours)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(Library") Then
                    ReadBooleanAttribute(Parser, MyLine, "Library", Me.Library)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(BackupSweep") Then
                    ReadBooleanAttribute(Parser, MyLine, "BackupSweep", Me.BackupSweep)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(BackupInterval") Then
                    ReadIntegerAttribute(Parser, MyLine, "BackupInterval", Me.BackupInterval)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(TimeUsed") Then
                    ReadIntegerAttribute(Parser, MyLine, "TimeUsed", Me.TimeUsed)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(RotateAngle") Then
                    ReadIntegerAttribute(Parser, MyLine, "RotateAngle", Me.RotateAngle)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(AngleSnap") Then
                    ReadIntegerAttribute(Parser, MyLine, "AngleSnap", Me.AngleSnap)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(PinTestPoints") Then
                    ReadBooleanAttribute(Parser, MyLine, "PinTestPoints", Me.PinTestPoints)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(DrlChartLoc") Then
                    ReadTwoIntegerAttribute(Parser, MyLine, "DrlChartLoc", Me.DrlChartLocX, Me.DrlChartLocY)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(DrlChartTextHeight") Then
                    ReadIntegerAttribute(Parser, MyLine, "DrlChartTextHeight", Me.DrlChartTextHeight)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(DrlChartLineWidth") Then
                    ReadIntegerAttribute(Parser, MyLine, "DrlChartLineWidth", Me.DrlChartLineWidth)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(SmallAnnularDrill") Then
                    ReadIntegerAttribute(Parser, MyLine, "SmallAnnularDrill", Me.SmallAnnularDrill)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(SmallIsolationWidth") Then
                    ReadIntegerAttribute(Parser, MyLine, "SmallIsolationWidth", Me.SmallIsolationWidth)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(SmallSpokeWidth") Then
                    ReadIntegerAttribute(Parser, MyLine, "SmallSpokeWidth", Me.SmallSpokeWidth)

                ElseIf Parser.StartsWith(MyLine, "^\(LargeAnnularDrill") Then
                    ReadIntegerAttribute(Parser, MyLine, "LargeAnnularDrill", Me.LargeAnnularDrill)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(LargeIsolationWidth") Then
                    ReadIntegerAttribute(Parser, MyLine, "LargeIsolationWidth", Me.LargeIsolationWidth)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(LargeSpokeWidth") Then
                    ReadIntegerAttribute(Parser, MyLine, "LargeSpokeWidth", Me.LargeSpokeWidth)


                ElseIf Parser.StartsWith(MyLine, "^\(Translucent") Then
                    ReadBooleanAttribute(Parser, MyLine, "Translucent", Me.Translucent)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(DoPG") Then
                    ReadBooleanAttribute(Parser, MyLine, "DoPG", Me.DoPG)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(PGLock") Then
                    ReadBooleanAttribute(Parser, MyLine, "PGLock", Me.PgLock)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(PGDisable") Then
                    ReadBooleanAttribute(Parser, MyLine, "PGDisable", Me.PgDisable)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(PGShare") Then
                    ReadBooleanAttribute(Parser, MyLine, "PGShare", Me.PgShare)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(DoSigs") Then
                    ReadBooleanAttribute(Parser, MyLine, "DoSigs", Me.DoSigs)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(SigLock") Then
                    ReadBooleanAttribute(Parser, MyLine, "SigLock", Me.SigLock)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(SigShare") Then
                    ReadBooleanAttribute(Parser, MyLine, "SigShare", Me.SigShare)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(DirInside") Then
                    ReadBooleanAttribute(Parser, MyLine, "DirInside", Me.DirInside)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(DirOutside") Then
                    ReadBooleanAttribute(Parser, MyLine, "DirOutside", Me.DirOutside)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(OnlyOffGrid") Then
                    ReadBooleanAttribute(Parser, MyLine, "OnlyOffGrid", Me.OnlyOffGrid)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(PgFrVia") Then
                    ReadBooleanAttribute(Parser, MyLine, "PgFrVia", Me.PgFrVia)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(SigFrVia") Then
                    ReadBooleanAttribute(Parser, MyLine, "SigFrVia", Me.SigFrVia)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(Fanoutvia") Then
                    ' The pattern spells Fanoutvia with a lower-case v, the same spelling Write
                    ' emits on the Fanoutvia line.
                    ReadIntegerAttribute(Parser, MyLine, "Fanoutvia", Me.FanoutVia)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(Override") Then
                    ReadBooleanAttribute(Parser, MyLine, "Override", Me.Override)
                    
                ElseIf Parser.StartsWith(MyLine, "^\(MaxDistance") Then
                    ReadIntegerAttribute(Parser, MyLine, "MaxDistance", Me.MaxDistance)

                ElseIf Parser.StartsWith(MyLine, "^\)") Then
                    ' Eating the closing parenthesis leaves MyLine positioned after the header
                    ' block for the caller.
                    Parser.Eat_String(MyLine, "^\)")
                    doneProcessing = True
                Else
                    ' No branch skips an unrecognised token. A keyword not handled above stops the
                    ' whole read here.
                    Trace.TraceError("Error. Could not parse line:" + MyLine)
                    ' The thrown exception carries no message, and the failing text reaches only
                    ' the Trace listeners. Properties assigned by earlier branches keep their new
                    ' values. Because MyLine is ByRef, the caller's string has already lost every
                    ' token consumed before the bad one.
                    Throw New Exception
                End If
            End While

        Else
            Trace.TraceError("Error. Could not locate Orcad Min File (MIN start tag")
            ' Unlike a failure inside the loop, this path leaves every property and MyLine exactly
            ' as they were on entry.
            Throw New Exception

        End If
    End Sub
    ''' <summary>
    ''' The stream is only written to, never flushed or closed here; the caller owns it. Several
    ''' values share a line, so the split between Write and WriteLine below decides the line layout
    ''' of the block.
    ''' </summary>
    Public Sub Write(ByVal ScriptStream As StreamWriter)


        ' Every line ending in this method comes from WriteLine. It is the StreamWriter's NewLine
        ' value, which is Environment.NewLine unless the caller has changed it.
        ScriptStream.WriteLine("(Header")
        ' The & operator turns each Integer or Long into its plain ToString digits with no group
        ' separators. With defaults this line is (Grid 200000).
        ScriptStream.WriteLine("  (Grid " & Me.Grid & ")")
        ScriptStream.WriteLine("  (ViaGrid " & Me.ViaGrid & ")")
        ScriptStream.WriteLine("  (UserDiv " & Me.UserDiv & ")")
        ScriptStream.WriteLine("  (DisplayGrid " & Me.DisplayGrid & ")")
        ScriptStream.WriteLine("  (PlaceGrid " & Me.PlaceGridX & " " & Me.PlaceGridY & ")")
        ScriptStream.WriteLine("  (DetailGrid " & Me.DetailGridX & " " & Me.DetailGridY & ")")
        ScriptStream.WriteLine("  (DotGrid " & Me.DotGridX & " " & Me.DotGridY & ")")
        ScriptStream.WriteLine("  (DisplayPrecision " & Me.DisplayPrecision & ")")
        ' OriginX is printed before OriginY. With defaults the line reads (Origin 353000000
        ' 338000000).
        ScriptStream.WriteLine("  (Origin " & Me.OriginX & " " & Me.OriginY & ")")
        ' Default Double.ToString would print the default value in exponent form as
        ' 3.937007874016E-08. This format forces fixed notation with up to 20 decimals, giving
        ' 0.00000003937007874016. A value below 5E-21 comes out as 0. The decimal separator is
        ' always a point, whatever the current culture.
        ScriptStream.WriteLine("  (InchFactor " + Me.InchFactor.ToString("0.####################", System.Globalization.CultureInfo.InvariantCulture) + ")")
        ' With defaults this prints (View 353000000 338000000 17520000 17520000).
        ScriptStream.WriteLine("  (View " & Me.View1 & " " & Me.View2 & " " & Me.View3 & " " & Me.View4 & ")")

        ' Indent for the first flag line. The flags that follow use Write and share this line
        ' until the WriteLine after BackupSweep. If none of them is written, the line holds only
        ' the indent.
        ScriptStream.Write("  ")
        ' Bare flag form: "(OffGrid)" appears only for _On, and both _Off and None write nothing.
        ' Once written, Off cannot be told apart from an absent keyword, so reading it back into a
        ' new instance yields the default. Metric, ConnectThruPours, Library, BackupSweep,
        ' Translucent, DoPG, PgLock, PgDisable, DoSigs, SigShare, DirInside and DirOutside follow
        ' the same rule.
        If (Not (Me.OffGrid = OrcadLayoutBoolean.None)) Then
            If (Me.OffGrid = OrcadLayoutBoolean._On) Then
                ScriptStream.Write("(OffGrid)")
            End If
        End If

        ' Valued form: any setting other than None is written as "(MultiVia On)" or "(MultiVia
        ' Off)", so Off is kept explicitly. None omits the keyword.
        If (Not (Me.MultiVia = OrcadLayoutBoolean.None)) Then
            ' The keyword and its opening parenthesis go out before the On/Off choice. The closing
            ' Write below must therefore stay inside this If, or the output gets an unmatched
            ' bracket.
            ScriptStream.Write("(MultiVia ")
            If (Me.MultiVia = OrcadLayoutBoolean._On) Then
                ScriptStream.Write("On")
            Else
                ' Any value that is neither None nor _On lands here. An enum value outside the
                ' three members used in this class would also be written as Off.
                ScriptStream.Write("Off")
            End If
            ScriptStream.Write(")")
        End If

        If (Not (Me.Metric = OrcadLayoutBoolean.None)) Then
            If (Me.Metric = OrcadLayoutBoolean._On) Then
                ScriptStream.Write("(Metric)")
            End If
        End If

        If (Not (Me.ConnectThruPours = OrcadLayoutBoolean.None)) Then
            If (Me.ConnectThruPours = OrcadLayoutBoolean._On) Then
                ScriptStream.Write("(ConnectThruPours)")
            End If
        End If


        If (Not (Me.Library = OrcadLayoutBoolean.None)) Then
            If (Me.Library = OrcadLayoutBoolean._On) Then
                ScriptStream.Write("(Library)")
            End If
        End If

        If (Not (Me.BackupSweep = OrcadLayoutBoolean.None)) Then
            If (Me.BackupSweep = OrcadLayoutBoolean._On) Then
                ScriptStream.Write("(BackupSweep)")
            End If
        End If
        ' This ends the first flag line. With the defaults it reads "  (OffGrid)(MultiVia
        ' Off)(Metric)(ConnectThruPours)(Library)(BackupSweep)". A blank-indented line appears
        ' only if every flag is skipped.
        ScriptStream.WriteLine("")

        ' BackupInterval and TimeUsed share one line. With defaults it is "  (BackupInterval
        ' 10)(TimeUsed 1505213)".
        ScriptStream.WriteLine("  (BackupInterval " & Me.BackupInterval & ")(TimeUsed " & Me.TimeUsed & ")")
        ScriptStream.WriteLine("  (RotateAngle " & Me.RotateAngle & ")")
        ScriptStream.WriteLine("  (AngleSnap " & Me.AngleSnap & ")")

        ' PinTestPoints gets a line of its own, and no line at all when it is None.
        If (Not (Me.PinTestPoints = OrcadLayoutBoolean.None)) Then
            ' With the default _Off this writes "  (PinTestPoints Off)" as a full line of its own.
            ScriptStream.Write("  (PinTestPoints ")
            If (Me.PinTestPoints = OrcadLayoutBoolean._On) Then
                ScriptStream.Write("On")
            Else
                ScriptStream.Write("Off")
            End If
            ScriptStream.WriteLine(")")
        End If


        ' DrlChartLoc has no None check, so it always appears. With defaults it prints the same
        ' two numbers as the Origin line, because both pairs default to the same literals.
        ScriptStream.WriteLine("  (DrlChartLoc " & Me.DrlChartLocX & " " & Me.DrlChartLocY & ")")
        ScriptStream.WriteLine("  (DrlChartTextHeight " & Me.DrlChartTextHeight & ")")
        ScriptStream.WriteLine("  (DrlChartLineWidth " & Me.DrlChartLineWidth & ")")

        ' None of these six width lines is guarded, so all six always appear, each holding one
        ' Integer.
        ScriptStream.WriteLine("  (SmallAnnularDrill " & Me.SmallAnnularDrill & ")")
        ScriptStream.WriteLine("  (SmallIsolationWidth " & Me.SmallIsolationWidth & ")")
        ScriptStream.WriteLine("  (SmallSpokeWidth " & Me.SmallSpokeWidth & ")")
        ScriptStream.WriteLine("  (LargeAnnularDrill " & Me.LargeAnnularDrill & ")")
        ScriptStream.WriteLine("  (LargeIsolationWidth " & Me.LargeIsolationWidth & ")")
        ScriptStream.WriteLine("  (LargeSpokeWidth " & Me.LargeSpokeWidth & ")")


        ' Second flag line, closed by the WriteLine before SigShare. PgShare and SigLock use the
        ' valued On/Off form here, while the others are bare flags.
        ScriptStream.Write("  ")
        ' With the defaults the second flag line reads "
        ' (Translucent)(DoPG)(PgLock)(PgDisable)(PgShare On)(DoSigs)(SigLock Off)".
        If (Not (Me.Translucent = OrcadLayoutBoolean.None)) Then
            If (Me.Translucent = OrcadLayoutBoolean._On) Then
                ScriptStream.Write("(Translucent)")
            End If
        End If

        If (Not (Me.DoPG = OrcadLayoutBoolean.None)) Then
            If (Me.DoPG = OrcadLayoutBoolean._On) Then
                ScriptStream.Write("(DoPG)")
            End If
        End If

        If (Not (Me.PgLock = OrcadLayoutBoolean.None)) Then
            If (Me.PgLock = OrcadLayoutBoolean._On) Then
                ScriptStream.Write("(PgLock)")
            End If
        End If

        If (Not (Me.PgDisable = OrcadLayoutBoolean.None)) Then
            If (Me.PgDisable = OrcadLayoutBoolean._On) Then
                ScriptStream.Write("(PgDisable)")
            End If
        End If

        If (Not (Me.PgShare = OrcadLayoutBoolean.None)) Then
            ScriptStream.Write("(PgShare ")
            If (Me.PgShare = OrcadLayoutBoolean._On) Then
                ScriptStream.Write("On")
            Else
                ScriptStream.Write("Off")
            End If
            ScriptStream.Write(")")
        End If

        If (Not (Me.DoSigs = OrcadLayoutBoolean.None)) Then
            If (Me.DoSigs = OrcadLayoutBoolean._On) Then
                ScriptStream.Write("(DoSigs)")
            End If
        End If
        If (Not (Me.SigLock = OrcadLayoutBoolean.None)) Then
            ScriptStream.Write("(SigLock ")
            If (Me.SigLock = OrcadLayoutBoolean._On) Then
                ScriptStream.Write("On")
            Else
                ScriptStream.Write("Off")
            End If
            ScriptStream.Write(")")

        End If

        ' Ends the second flag line and opens the third, which runs up to the WriteLine before
        ' Fanoutvia.
        ScriptStream.WriteLine("")
        ScriptStream.Write("  ")
        ' With the defaults the third flag line reads "
        ' (SigShare)(DirInside)(DirOutside)(OnlyOffGrid Off)(PgFrVia Off)(SigFrVia Off)".
        If (Not (Me.SigShare = OrcadLayoutBoolean.None)) Then
            If (Me.SigShare = OrcadLayoutBoolean._On) Then
                ScriptStream.Write("(SigShare)")
            End If
        End If

        If (Not (Me.DirInside = OrcadLayoutBoolean.None)) Then
            If (Me.DirInside = OrcadLayoutBoolean._On) Then
                ScriptStream.Write("(DirInside)")
            End If
        End If

        If (Not (Me.DirOutside = OrcadLayoutBoolean.None)) Then
            If (Me.DirOutside = OrcadLayoutBoolean._On) Then
                ScriptStream.Write("(DirOutside)")
            End If
        End If

        ' OnlyOffGrid uses the valued form, while OffGrid on the first line is a bare flag. An
        ' _Off value survives in the output for OnlyOffGrid but vanishes for OffGrid.
        If (Not (Me.OnlyOffGrid = OrcadLayoutBoolean.None)) Then
            ScriptStream.Write("(OnlyOffGrid ")
            If (Me.OnlyOffGrid = OrcadLayoutBoolean._On) Then
                ScriptStream.Write("On")
            Else
                ScriptStream.Write("Off")
            End If
            ScriptStream.Write(")")
        End If

        If (Not (Me.PgFrVia = OrcadLayoutBoolean.None)) Then
            ScriptStream.Write("(PgFrVia ")
            If (Me.PgFrVia = OrcadLayoutBoolean._On) Then
                ScriptStream.Write("On")
            Else
                ScriptStream.Write("Off")
            End If
            ScriptStream.Write(")")
        End If

        If (Not (Me.SigFrVia = OrcadLayoutBoolean.None)) Then
            ScriptStream.Write("(SigFrVia ")
            If (Me.SigFrVia = OrcadLayoutBoolean._On) Then
                ScriptStream.Write("On")
            Else
                ScriptStream.Write("Off")
            End If
            ScriptStream.Write(")")
        End If
        ' This ends the third flag line. The Fanoutvia line that follows starts with its own
        ' two-space indent inside the string.
        ScriptStream.WriteLine("")
        ' Write rather than WriteLine, so Override and MaxDistance follow on this same line. The
        ' WriteLine after MaxDistance closes it.
        ScriptStream.Write("  (Fanoutvia " & Me.FanoutVia & ")")

        ' Override is the only flag on the Fanoutvia line. With defaults the whole line reads "
        ' (Fanoutvia 0)(Override Off)(MaxDistance 7620000)".
        If (Not (Me.Override = OrcadLayoutBoolean.None)) Then
            ScriptStream.Write("(Override ")
            If (Me.Override = OrcadLayoutBoolean._On) Then
                ScriptStream.Write("On")
            Else
                ScriptStream.Write("Off")
            End If
            ScriptStream.Write(")")
        End If

        ' MaxDistance is always written, with no None check. The separate empty WriteLine after it
        ' ends the line just as a single WriteLine of the same text would.
        ScriptStream.Write("(MaxDistance " & Me.MaxDistance & ")")
        ScriptStream.WriteLine("")
        ' This closing parenthesis is the terminator Read waits for to leave its loop.
        ScriptStream.WriteLine("  )")


    End Sub


    ''' <summary>
    ''' Defaults are applied here, before any Read, so a fresh instance never holds zeroed fields.
    ''' </summary>
    Public Sub New()
        ' GenerateDefaultInfo is public and can be called again later. A second call resets every
        ' property, which is how to clear values left by an earlier Read before reading another
        ' block.
        GenerateDefaultInfo()
    End Sub

    ''' <summary>
    ''' This property and every one below wraps a single private field with no validation. Any
    ''' value, including zero or a negative number, is stored as given and printed back by Write.
    ''' </summary>
    Property Grid() As Integer
        Get
            Return _Grid
        End Get
        Set(ByVal Value As Integer)
            _Grid = Value
        End Set
    End Property
    Property ViaGrid() As Integer
        Get
            Return _ViaGrid
        End Get
        Set(ByVal Value As Integer)
            _ViaGrid = Value
        End Set
    End Property
    Property UserDiv() As Integer
        Get
            Return _UserDiv
        End Get
        Set(ByVal Value As Integer)
            _UserDiv = Value
        End Set
    End Property
    Property DisplayGrid() As Integer
        Get
            Return _DisplayGrid
        End Get
        Set(ByVal Value As Integer)
            _DisplayGrid = Value
        End Set
    End Property
    ''' <summary>
    ''' The paired X/Y grid properties are Long, while the single-number grid settings above are
    ''' Integer. Each keyword's numbers therefore fall under the range of the property type that
    ''' holds them.
    ''' </summary>
    Property PlaceGridX() As Long
        Get
            Return _PlaceGridX
        End Get
        Set(ByVal Value As Long)
            _PlaceGridX = Value
        End Set
    End Property

    Property PlaceGridY() As Long
        Get
            Return _PlaceGridY
        End Get
        Set(ByVal Value As Long)
            _PlaceGridY = Value
        End Set
    End Property
    Property DetailGridX() As Long
        Get
            Return _DetailGridX
        End Get
        Set(ByVal Value As Long)
            _DetailGridX = Value
        End Set
    End Property

    Property DetailGridY() As Long
        Get
            Return _DetailGridY
        End Get
        Set(ByVal Value As Long)
            _DetailGridY = Value
        End Set
    End Property

    Property DotGridX() As Long
        Get
            ' The Integer field widens to Long on return with no loss.
            Return _DotGridX
        End Get
        Set(ByVal Value As Long)
            ' Value is Long and the field is Integer, so this assignment narrows implicitly.
            ' Outside Integer range it throws an OverflowException, given VB's default integer
            ' overflow checking.
            _DotGridX = Value
        End Set
    End Property

    Property DotGridY() As Long
        Get
            Return _DotGridY
        End Get
        Set(ByVal Value As Long)
            _DotGridY = Value
        End Set
    End Property

    Property DisplayPrecision() As Integer
        Get
            Return _DisplayPrecision
        End Get
        Set(ByVal Value As Integer)
            _DisplayPrecision = Value
        End Set
    End Property
    Property OriginX() As Long
        Get
            Return _OriginX
        End Get
        Set(ByVal Value As Long)
            _OriginX = Value
        End Set
    End Property

    Property OriginY() As Long
        Get
            Return _OriginY
        End Get
        Set(ByVal Value As Long)
            _OriginY = Value
        End Set
    End Property

    ''' <summary>
    ''' InchFactor is a Double, so its values carry binary floating-point rounding. The default
    ''' 3.937007874016E-08 is held as the nearest representable number, not exactly.
    ''' </summary>
    Property InchFactor() As Double
        Get
            Return _InchFactor
        End Get
        Set(ByVal Value As Double)
            _InchFactor = Value
        End Set
    End Property

    Property View1() As Long
        Get
            Return _View1
        End Get
        Set(ByVal Value As Long)
            _View1 = Value
        End Set
    End Property

    Property View2() As Long
        Get
            Return _View2
        End Get
        Set(ByVal Value As Long)
            _View2 = Value
        End Set
    End Property

    Property View3() As Long
        Get
            Return _View3
        End Get
        Set(ByVal Value As Long)
            _View3 = Value
        End Set
    End Property

    Property View4() As Long
        Get
            Return _View4
        End Get
        Set(ByVal Value As Long)
            _View4 = Value
        End Set
    End Property

    ''' <summary>
    ''' OffGrid and every other OrcadLayoutBoolean property can hold None, which Write treats as an
    ''' absent keyword. GenerateDefaultInfo assigns None to none of them, so None appears only when
    ''' something sets it after construction.
    ''' </summary>
    Property OffGrid() As OrcadLayoutBoolean
        Get
            Return _OffGrid
        End Get
        Set(ByVal Value As OrcadLayoutBoolean)
            _OffGrid = Value
        End Set
    End Property

    Property MultiVia() As OrcadLayoutBoolean
        Get
            Return _MultiVia
        End Get
        Set(ByVal Value As OrcadLayoutBoolean)
            _MultiVia = Value
        End Set
    End Property


    Property Metric() As OrcadLayoutBoolean
        Get
            Return _Metric
        End Get
        Set(ByVal Value As OrcadLayoutBoolean)
            _Metric = Value
        End Set
    End Property

    Property ConnectThruPours() As OrcadLayoutBoolean
        Get
            Return _ConnectThruPours
        End Get
        Set(ByVal Value As OrcadLayoutBoolean)
            _ConnectThruPours = Value
        End Set
    End Property

    Property Library() As OrcadLayoutBoolean
        Get
            Return _Library
        End Get
        Set(ByVal Value As OrcadLayoutBoolean)
            _Library = Value
        End Set
    End Property

    Property BackupSweep() As OrcadLayoutBoolean
        Get
            Return _BackupSweep
        End Get
        Set(ByVal Value As OrcadLayoutBoolean)
            _BackupSweep = Value
        End Set
    End Property


    Property BackupInterval() As Integer
        Get
            Return _BackupInterval
        End Get
        Set(ByVal Value As Integer)
            _BackupInterval = Value
        End Set
    End Property
    Property TimeUsed() As Integer
        Get
            Return _TimeUsed
        End Get
        Set(ByVal Value As Integer)
            _TimeUsed = Value
        End Set
    End Property


    Property RotateAngle() As Integer
        Get
            Return _RotateAngle
        End Get
        Set(ByVal Value As Integer)
            _RotateAngle = Value
        End Set
    End Property

    Property AngleSnap() As Integer
        Get
            Return _AngleSnap
        End Get
        Set(ByVal Value As Integer)
            _AngleSnap = Value
        End Set
    End Property
    Property PinTestPoints() As OrcadLayoutBoolean
        Get
            Return _PinTestpoints
        End Get
        Set(ByVal Value As OrcadLayoutBoolean)
            _PinTestpoints = Value
        End Set
    End Property

    Property DrlChartLocX() As Long
        Get
            Return _DrlChartLocX
        End Get
        Set(ByVal Value As Long)
            _DrlChartLocX = Value
        End Set
    End Property

    Property DrlChartLocY() As Long
        Get
            Return _DrlChartLocY
        End Get
        Set(ByVal Value As Long)
            _DrlChartLocY = Value
        End Set
    End Property

    Property DrlChartTextHeight() As Integer
        Get
            Return _DrlChartTextHeight
        End Get
        Set(ByVal Value As Integer)
            _DrlChartTextHeight = Value
        End Set
    End Property

    Property DrlChartLineWidth() As Integer
        Get
            Return _DrlChartLineWidth
        End Get
        Set(ByVal Value As Integer)
            _DrlChartLineWidth = Value
        End Set
    End Property

    Property SmallAnnularDrill() As Integer
        Get
            Return _SmallAnnularDrill
        End Get
        Set(ByVal Value As Integer)
            _SmallAnnularDrill = Value
        End Set
    End Property

    Property SmallIsolationWidth() As Integer
        Get
            Return _SmallIsolationWidth
        End Get
        Set(ByVal Value As Integer)
            _SmallIsolationWidth = Value
        End Set
    End Property

    Property SmallSpokeWidth() As Integer
        Get
            Return _SmallSpokeWidth
        End Get
        Set(ByVal Value As Integer)
            _SmallSpokeWidth = Value
        End Set
    End Property

    Property LargeAnnularDrill() As Integer
        Get
            Return _LargeAnnularDrill
        End Get
        Set(ByVal Value As Integer)
            _LargeAnnularDrill = Value
        End Set
    End Property

    Property LargeIsolationWidth() As Integer
        Get
            Return _LargeIsolationWidth
        End Get
        Set(ByVal Value As Integer)
            _LargeIsolationWidth = Value
        End Set
    End Property

    Property LargeSpokeWidth() As Integer
        Get
            Return _LargeSpokeWidth
        End Get
        Set(ByVal Value As Integer)
            _LargeSpokeWidth = Value
        End Set
    End Property

    Property Translucent() As OrcadLayoutBoolean
        Get
            Return _Translucent
        End Get
        Set(ByVal Value As OrcadLayoutBoolean)
            _Translucent = Value
        End Set
    End Property

    Property DoPG() As OrcadLayoutBoolean
        Get
            Return _DoPG
        End Get
        Set(ByVal Value As OrcadLayoutBoolean)
            _DoPG = Value
        End Set
    End Property

    Property PgLock() As OrcadLayoutBoolean
        Get
            Return _PgLock
        End Get
        Set(ByVal Value As OrcadLayoutBoolean)
            _PgLock = Value
        End Set
    End Property

    Property PgDisable() As OrcadLayoutBoolean
        Get
            Return _PgDisable
        End Get
        Set(ByVal Value As OrcadLayoutBoolean)
            _PgDisable = Value
        End Set
    End Property

    Property PgShare() As OrcadLayoutBoolean
        Get
            Return _PgShare
        End Get
        Set(ByVal Value As OrcadLayoutBoolean)
            _PgShare = Value
        End Set
    End Property

    Property DoSigs() As OrcadLayoutBoolean
        Get
            Return _DoSigs
        End Get
        Set(ByVal Value As OrcadLayoutBoolean)
            _DoSigs = Value
        End Set
    End Property

    Property SigLock() As OrcadLayoutBoolean
        Get
            Return _SigLock
        End Get
        Set(ByVal Value As OrcadLayoutBoolean)
            _SigLock = Value
        End Set
    End Property

    Property SigShare() As OrcadLayoutBoolean
        Get
            Return _SigShare
        End Get
        Set(ByVal Value As OrcadLayoutBoolean)
            _SigShare = Value
        End Set
    End Property

    Property DirInside() As OrcadLayoutBoolean
        Get
            Return _DirInside
        End Get
        Set(ByVal Value As OrcadLayoutBoolean)
            _DirInside = Value
        End Set
    End Property

    Property DirOutside() As OrcadLayoutBoolean
        Get
            Return _DirOutside
        End Get
        Set(ByVal Value As OrcadLayoutBoolean)
            _DirOutside = Value
        End Set
    End Property

    Property OnlyOffGrid() As OrcadLayoutBoolean
        Get
            Return _OnlyOffGrid
        End Get
        Set(ByVal Value As OrcadLayoutBoolean)
            _OnlyOffGrid = Value
        End Set
    End Property

    Property PgFrVia() As OrcadLayoutBoolean
        Get
            Return _PgFrVia
        End Get
        Set(ByVal Value As OrcadLayoutBoolean)
            _PgFrVia = Value
        End Set
    End Property

    Property SigFrVia() As OrcadLayoutBoolean
        Get
            Return _SigFrVia
        End Get
        Set(ByVal Value As OrcadLayoutBoolean)
            _SigFrVia = Value
        End Set
    End Property

    Property FanoutVia() As Integer
        Get
            Return _FanoutVia
        End Get
        Set(ByVal Value As Integer)
            _FanoutVia = Value
        End Set
    End Property

    Property Override() As OrcadLayoutBoolean
        Get
            Return _Override
        End Get
        Set(ByVal Value As OrcadLayoutBoolean)
            _Override = Value
        End Set
    End Property

    Property MaxDistance() As Integer
        Get
            Return _MaxDistance
        End Get
        Set(ByVal Value As Integer)
            _MaxDistance = Value
        End Set
    End Property

    ''' <summary>
    ''' Integer fields top out at 2,147,483,647, while the Long fields reach far higher. Every
    ''' default in GenerateDefaultInfo fits its field's type. The largest is 353,000,000, held in
    ''' Long fields.
    ''' </summary>
    Private _Grid As Integer
    Private _ViaGrid As Integer
    Private _UserDiv As Integer
    Private _DisplayGrid As Integer
    Private _PlaceGridX As Long
    Private _PlaceGridY As Long
    Private _DetailGridX As Long
    Private _DetailGridY As Long
    ''' <summary>
    ''' The DotGrid properties are Long, but these fields are Integer, so DotGridX and DotGridY can
    ''' hold only values within Integer range. The default of 500000 fits.
    ''' </summary>
    Private _DotGridX As Integer
    Private _DotGridY As Integer
    Private _DisplayPrecision As Integer
    Private _OriginX As Long
    Private _OriginY As Long
    Private _InchFactor As Double
    Private _View1 As Long
    Private _View2 As Long
    Private _View3 As Long
    Private _View4 As Long
    Private _OffGrid As OrcadLayoutBoolean
    Private _MultiVia As OrcadLayoutBoolean
    Private _Metric As OrcadLayoutBoolean
    Private _ConnectThruPours As OrcadLayoutBoolean
    Private _Library As OrcadLayoutBoolean
    Private _BackupSweep As OrcadLayoutBoolean
    Private _BackupInterval As Integer
    Private _TimeUsed As Integer
    Private _RotateAngle As Integer
    Private _AngleSnap As Integer
    Private _PinTestpoints As OrcadLayoutBoolean
    Private _DrlChartLocX As Long
    Private _DrlChartLocY As Long
    Private _DrlChartTextHeight As Integer
    Private _DrlChartLineWidth As Integer
    Private _SmallAnnularDrill As Integer
    Private _SmallIsolationWidth As Integer
    Private _SmallSpokeWidth As Integer
    Private _LargeAnnularDrill As Integer
    Private _LargeIsolationWidth As Integer
    Private _LargeSpokeWidth As Integer
    Private _Translucent As OrcadLayoutBoolean
    Private _DoPG As OrcadLayoutBoolean
    Private _PgLock As OrcadLayoutBoolean
    Private _PgDisable As OrcadLayoutBoolean
    Private _PgShare As OrcadLayoutBoolean
    Private _DoSigs As OrcadLayoutBoolean
    Private _SigLock As OrcadLayoutBoolean
    Private _SigShare As OrcadLayoutBoolean
    Private _DirInside As OrcadLayoutBoolean
    Private _DirOutside As OrcadLayoutBoolean
    Private _OnlyOffGrid As OrcadLayoutBoolean
    Private _PgFrVia As OrcadLayoutBoolean
    Private _SigFrVia As OrcadLayoutBoolean
    ''' <summary>
    ''' Among the trailing fields, _FanoutVia and _MaxDistance are the only Integers. The rest from
    ''' _Translucent onward are OrcadLayoutBoolean.
    ''' </summary>
    Private _FanoutVia As Integer
    Private _Override As OrcadLayoutBoolean
    Private _MaxDistance As Integer
End Class
