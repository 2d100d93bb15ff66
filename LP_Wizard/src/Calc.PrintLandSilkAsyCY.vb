' Draws the text-and-figure sections of a printed land-pattern report: solder joint goals or hole
' design constraints, land pattern, silkscreen, assembly and courtyard, plus a closing advisories
' block. Each section method draws a title at the left margin, builds a dotted label list from
' form controls or component dimensions, and draws it two line heights lower. It then sets
' ThisPrint.Origin to one of the three PtrPoints.Origin slots, sets PrintPinNo, and calls
' PrintPads, PrintArt for its layer and PrintDimens for the dimension points whose iLyr belongs to
' that section. In this file only PrintGoals sets PrintScale, so the other sections draw at
' whatever scale was last set. Every section returns its label height plus the lowered y plus
' three line heights, so the caller can place the next block below it.
Imports System.Math, System.Text.RegularExpressions, Microsoft.Office.Interop, System.Windows.Forms, System.Drawing.Imaging, System.Drawing.Drawing2D, System.Threading
Imports Outlook = Microsoft.Office.Interop.Outlook, LPCalc = LPCore.LandPattern.Calc, LP = LPCore.LandPattern


Partial Public Class Calc
    Inherits System.Windows.Forms.Form

#Region "Printing"

    ''' <summary>
    ''' Draws the first figure block and returns a y position below its text. For SMD parts it lists
    ''' toe, heel, side or periphery goals; for any other technology it lists hole fabrication
    ''' constraints.
    ''' </summary>
    Private Function PrintGoals(ByVal y As Integer) As Integer
        Dim Goals As String, Label As String, HeelLabel As String, NoLines As Integer
        Dim o As Integer, i As Integer, lblToeOutside As Boolean, Heading As String

        ' The SMD heading takes its figure number from FigNos(0, 1), while the other branch always
        ' prints "Fig. 2".
        If ThisDoc.Technology = Technology.SMD_PART Then
            Heading = "Solder Joint Goals (Fig. " & FigNos(0, 1).ToString & ")"
            o = Lmargin
            eGr.Graphics.ResetTransform()
            eGr.Graphics.DrawString(Heading, TitleFont, Brushes.Black, o, y)
            Goals = "Environment is " & CStr(CboBxEnv.SelectedItem) & vbCrLf & vbCrLf
            NoLines = 0
            ' Decides which end of the joint the toe goal sits on. A component type not named in
            ' any case leaves lblToeOutside at its default of False, so it gets the inside-toe
            ' labels.
            Select Case CalcType
                Case CompType.CHPArray, CompType.DFN, CompType.DIOSV, CompType.CAE,
                     CompType.XTL, CompType.CHP, CompType.MLF, CompType.CQFP, CompType.LCC, CompType.QFP,
                     CompType.QFN, CompType.CFP, CompType.SO, CompType.SOD, CompType.SODFL, CompType.SON, CompType.SOT23,
                     CompType.SOT143, CompType.SOT223, CompType.TOtl
                    lblToeOutside = True
                Case CompType.OSC
                    ' Oscillators depend on body style, since only the concave-corner and
                    ' flat-side styles have their toe on the outside.
                    Select Case ThisDoc.Comp.Misc.BodyStyle
                        Case BodyStyle.CornerConcave, BodyStyle.SideFlat, BodyStyle.FourSideFlat
                            lblToeOutside = True
                        Case Else
                            lblToeOutside = False
                    End Select
                Case CompType.MLD, CompType.PLC, CompType.SOJ
                    lblToeOutside = False
            End Select
            ' The padded labels keep the values in one column when DimensFont is monospaced.
            If lblToeOutside = True Then
                Label = "Toe(Outside)Goal..........."
                HeelLabel = "Heel(Inside)Goal..........."
            Else
                Label = "Toe(Inside)Goal............"
                HeelLabel = "Heel(Outside)Goal.........."
            End If
            ' Each enabled goal group adds its own block and counts its lines in pixels (lines
            ' times LineHeight), not as a line count.
            If Check.ToHl Then
                Goals = Goals & Label & TxtStatToeGl.Text & vbCrLf
                Goals = Goals & "Toe min...................." & TxtStatToeMin.Text & vbCrLf
                Goals = Goals & "Toe max...................." & TxtStatToeMax.Text & vbCrLf
                Goals = Goals & HeelLabel & TxtStatHeelGl.Text & vbCrLf
                Goals = Goals & "Heel Min..................." & TxtStatHeelMin.Text & vbCrLf
                Goals = Goals & "Heel max..................." & TxtStatHeelMax.Text & vbCrLf
                NoLines += 6 * LineHeight
            End If
            If Check.Side Then
                Goals = Goals & "Side Goal.................." & TxtStatSideGl.Text & vbCrLf
                Goals = Goals & "Side Min..................." & TxtStatSideMin.Text & vbCrLf
                Goals = Goals & "Side max..................." & TxtStatSideMax.Text & vbCrLf
                NoLines += 3 * LineHeight
            End If
            If Check.Pphy Then
                Goals = Goals & "Periphery Goal............." & TxtStatSideGl.Text & vbCrLf
                Goals = Goals & "Toe min...................." & TxtStatToeMin.Text & vbCrLf
                Goals = Goals & "Toe max...................." & TxtStatToeMax.Text & vbCrLf
                Goals = Goals & "Heel Min..................." & TxtStatHeelMin.Text & vbCrLf
                Goals = Goals & "Heel max..................." & TxtStatHeelMax.Text & vbCrLf
                Goals = Goals & "Side Min..................." & TxtStatSideMin.Text & vbCrLf
                Goals = Goals & "Side max..................." & TxtStatSideMax.Text & vbCrLf
                NoLines += 7 * LineHeight
            End If
        Else 'mx or other
            ' Non-SMD parts show hole design constraints, all taken directly from the
            ' plated-through-hole text boxes.
            Heading = "Design Constraints (Fig. 2)"
            o = Lmargin
            eGr.Graphics.ResetTransform()
            eGr.Graphics.DrawString(Heading, TitleFont, Brushes.Black, o, y)
            Goals = "Fabrication level is " & CStr(CboBxPthFabLvl.SelectedItem) & vbCrLf & vbCrLf
            Goals = Goals & "Fabrication Tol............" & TxtBxPthAnnRng.Text & vbCrLf
            Goals = Goals & "Hole over lead............." & TxtBxPthHoleOvrLead.Text & vbCrLf
            Goals = Goals & "Land over hole............." & TxtBxPthFabAllow.Text & vbCrLf
            Goals = Goals & "Thermal ID over hole......." & TxtBxPthThIdOvrHole.Text & vbCrLf
            Goals = Goals & "Thermal OD over ID........." & TxtBxPthThOdOvrId.Text & vbCrLf
            Goals = Goals & "Spoke (percent of land)...." & TxtBxPthSpkPct.Text & "%" & vbCrLf
            ' The fabrication-level line and the blank line after it are not counted, just as the
            ' environment lines are not counted in the SMD branch.
            NoLines += 6 * LineHeight
        End If
        ' Text starts two line heights below the heading so the title line and a gap sit above it.
        y = y + 2 * LineHeight
        eGr.Graphics.DrawString(Goals, DimensFont, Brushes.Black, o, y)
        ' Converts the accumulated height into a bottom coordinate. For example, y = 100,
        ' LineHeight = 15 and only the toe/heel block enabled gives 90 + 130 + 45 = 265.
        NoLines = NoLines + y + 3 * LineHeight

        ' need to scale drawing to fit within space in lower left 1/3 of 1st page
        ThisPrint.Origin.X = PtrPoints.Origin(1).X
        ' The goals figure is centred on origin slot 1, so it shares its drawing window with the
        ' assembly figure's slot.
        ThisPrint.Origin.Y = PtrPoints.Origin(1).Y
        With ThisPrint.LPExtents
            ' Scales by the tighter of the two axes so both extents fit the window. For
            ' example, extents 10 x 4 in a 300 x 200 window give a scale of 30.
            PrintScale = Min(PtrWindowSize.X / .X, PtrWindowSize.Y / .Y)
        End With
        ' The goals figure is drawn without the pin 1 marker; PrintPinNo is set before PrintPads
        ' so the pads pick it up.
        PrintPinNo = False ' printing of Pin1 indicator
        PrintPads(True)
        PrintGoals()
        ' Only dimensions on the Goal layer are drawn on this figure.
        For i = 0 To LandPatrn.DimPts.GetUpperBound(0)
            If LandPatrn.DimPts(i).iLyr = LayerNumber.Goal Then PrintDimens(LandPatrn.DimPts(i))
        Next
        Return NoLines
    End Function

    ''' <summary>
    ''' Draws the land pattern block: enabled C/Y/X dimensions, one entry per padstack row, then the
    ''' pad figure with pin 1 marked. Returns the bottom y of the text in the same way as
    ''' PrintGoals.
    ''' </summary>
    Private Function PrintLand(ByVal y As Integer) As Integer
        Dim lbl As String, i As Integer, NoLines As Integer
        Dim o As Integer

        lbl = "Land Pattern (Fig. " & FigNos(0, 2).ToString & ")"
        o = Lmargin
        eGr.Graphics.ResetTransform()
        eGr.Graphics.DrawString(lbl, TitleFont, Brushes.Black, o, y)
        'setup dimensions
        lbl = ""
        NoLines = 0
        ' Each Disp flag that is set adds one line. The primed and unprimed forms (C and C1, Y and
        ' Y1, X and X1) print the same text box.
        If Disp.C = True Then
            lbl = lbl & "C.........................." & TxtLPC1.Text & vbCrLf
            NoLines += LineHeight
        End If
        If Disp.C1 = True Then
            lbl = lbl & "C1........................." & TxtLPC1.Text & vbCrLf
            NoLines += LineHeight
        End If
        If Disp.Y = True Then
            lbl = lbl & "Y.........................." & TxtLPY1.Text & vbCrLf
            NoLines += LineHeight
        End If
        If Disp.Y1 = True Then
            lbl = lbl & "Y1........................." & TxtLPY1.Text & vbCrLf
            NoLines += LineHeight
        End If
        If Disp.X = True Then
            lbl = lbl & "X.........................." & TxtLPX1.Text & vbCrLf
            NoLines += LineHeight
        End If
        If Disp.X1 = True Then
            lbl = lbl & "X1........................." & TxtLPX1.Text & vbCrLf
            NoLines += LineHeight
        End If
        If Disp.C2 = True Then
            lbl = lbl & "C2........................." & TxtLPC2.Text & vbCrLf
            NoLines += LineHeight
        End If
        If Disp.Y2 = True Then
            lbl = lbl & "Y2........................." & TxtLPY2.Text & vbCrLf
            NoLines += LineHeight
        End If
        If Disp.X2 = True Then
            lbl = lbl & "X2........................." & TxtLPX2.Text & vbCrLf
            NoLines += LineHeight
        End If
        ' Each padstack row adds two lines: the column 2 header with the row's column 2 value,
        ' then its column 1 value. A third line follows only while the hole column (10) is
        ' visible. An empty grid adds nothing.
        For i = 0 To DGVStackData.Rows.Count - 1
            lbl = lbl & DGVStackData.Columns(2).HeaderText & " " & DGVStackData.Rows(i).Cells(2).Value.ToString & vbCrLf
            lbl = lbl & DGVStackData.Rows(i).Cells(1).Value.ToString & vbCrLf
            NoLines += 2 * LineHeight
            If DGVStackData.Columns(10).Visible = True Then
                lbl = lbl & "Hole......................." & DGVStackData.Rows(i).Cells(10).Value.ToString & vbCrLf
                NoLines += LineHeight
            End If
        Next
        y = y + 2 * LineHeight
        eGr.Graphics.DrawString(lbl, DimensFont, Brushes.Black, o, y)
        NoLines = NoLines + y + 3 * LineHeight

        ' need to scale drawing to fit within space in lower right 2/3 of 1st page
        ' do after dimens so the origin is established
        ' calculated the origin as 2/3 down from top of drawing area
        ThisPrint.Origin.X = PtrPoints.Origin(2).X
        ' Slot 2 is the lower window of the first page. The origin is set only after the text has
        ' been drawn.
        ThisPrint.Origin.Y = PtrPoints.Origin(2).Y
        ' pin 1 indicated on land pattern
        PrintPinNo = True
        ' print the pads
        PrintPads(False)
        'print land dimensions
        For i = 0 To LandPatrn.DimPts.GetUpperBound(0)
            ' Only dimension points on layer 0 belong to the land figure.
            Select Case LandPatrn.DimPts(i).iLyr
                Case 0 : PrintDimens(LandPatrn.DimPts(i))
            End Select
        Next
        Return NoLines

    End Function

    ''' <summary>
    ''' Draws the silkscreen block. Unlike the other sections it takes no y and computes its own
    ''' heading position from origin slot 0.
    ''' </summary>
    Private Function PrintSilk() As Integer
        Dim lbl As String, i As Integer, NoLines As Integer
        Dim o As Integer, y As Integer

        lbl = "Silkscreen (Fig. " & FigNos(1, 0).ToString & ")"
        o = Lmargin
        ' Places the heading half a window height above slot 0's origin. For example, Origin(0).Y
        ' = 400 and Size.Y = 300 give y = 250.
        y = PtrPoints.Origin(0).Y - CInt(PtrPoints.Size.Y / 2)
        eGr.Graphics.ResetTransform()
        eGr.Graphics.DrawString(lbl, TitleFont, Brushes.Black, o, y)
        'setup dimensions
        lbl = ""
        NoLines = 0
        ' Two radii print as R1 and R2; a single radius prints as plain R; no radius leaves the
        ' label empty with a height of 0.
        If Disp.R1 = True Then
            If Disp.R2 = True Then
                lbl = lbl & "R1........................." & TxtLPR1.Text & vbCrLf
                lbl = lbl & "R2........................." & TxtLPR2.Text
                NoLines += 2 * LineHeight
            Else
                lbl = lbl & "R.........................." & TxtLPR1.Text & vbCrLf
                NoLines += LineHeight
            End If
        End If
        y += 2 * LineHeight
        eGr.Graphics.DrawString(lbl, DimensFont, Brushes.Black, o, y)
        NoLines = NoLines + y + 3 * LineHeight

        ' need to scale drawing to fit within space in the 1st 1/3 of 2d page
        ThisPrint.Origin.X = PtrPoints.Origin(0).X
        ThisPrint.Origin.Y = PtrPoints.Origin(0).Y
        ' pin 1 not indicated on land pattern
        PrintPinNo = False
        ' print the pads
        PrintPads(False)
        ' Silkscreen art is drawn over the pads, which serve as a reference.
        PrintArt(LayerNumber.SST)
        'print land dimensions
        For i = 0 To LandPatrn.DimPts.GetUpperBound(0)
            Select Case LandPatrn.DimPts(i).iLyr
                ' Layer 9 holds the silkscreen dimension points.
                Case 9 : PrintDimens(LandPatrn.DimPts(i))
            End Select
        Next
        Return NoLines

    End Function

    ''' <summary>
    ''' Draws the assembly block. It lists the nominal body size, with different labels per
    ''' component type, then pads, assembly art and the layer 11 dimensions at origin slot 1.
    ''' </summary>
    Private Function PrintAsy(ByVal y As Integer) As Integer
        Dim lbl As String, i As Integer, NoLines As Integer
        Dim o As Integer

        lbl = "Assembly (Fig. " & FigNos(1, 1).ToString & ")"
        o = Lmargin
        eGr.Graphics.ResetTransform()
        eGr.Graphics.DrawString(lbl, TitleFont, Brushes.Black, o, y)
        'setup dimensions
        lbl = ""
        NoLines = 0
        ' All values except the MTG antipad and the Wire X are stored dimensions passed through
        ' mm_n_2CurUnit_str with ThisDoc.Unit. A type that no case names leaves the label empty
        ' and adds no height.
        Select Case CalcType
            Case CompType.CHPArray, CompType.DIOSV
                lbl = lbl & "L1nom......................" & mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.nom, ThisDoc.Unit) & vbCrLf
                lbl = lbl & "L2nom......................" & mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L2.nom, ThisDoc.Unit)
                NoLines += 2 * LineHeight
            Case CompType.OSC
                Select Case ThisDoc.Comp.Misc.BodyStyle
                    Case BodyStyle.CornerConcave, BodyStyle.SideFlat, BodyStyle.FourSideFlat
                        lbl = lbl & "L1nom......................" & mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.nom, ThisDoc.Unit) & vbCrLf
                        lbl = lbl & "L2nom......................" & mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L2.nom, ThisDoc.Unit)
                        NoLines += 2 * LineHeight
                    Case Else
                        lbl = lbl & "Anom......................." & mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.nom, ThisDoc.Unit) & vbCrLf
                        lbl = lbl & "Bnom......................." & mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.nom, ThisDoc.Unit)
                        NoLines += 2 * LineHeight
                End Select
            Case CompType.CHP, CompType.MLF
                ' Small chips print the land pattern's V1/V2 instead of body length and width. For
                ' example, L1.nom = 1.0 prints V1/V2, while 1.6 or more prints Lnom/Wnom from A
                ' and B.
                If ThisDoc.Comp.Dimens.L1.nom < 1.6 Then
                    lbl = lbl & "V1........................." & mm_n_2CurUnit_str(LandPatrn.Dimens.V1, ThisDoc.Unit) & vbCrLf
                    lbl = lbl & "V2........................." & mm_n_2CurUnit_str(LandPatrn.Dimens.V2, ThisDoc.Unit)
                Else
                    lbl = lbl & "Lnom......................." & mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.nom, ThisDoc.Unit) & vbCrLf
                    lbl = lbl & "Wnom......................." & mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.nom, ThisDoc.Unit)
                End If
                NoLines += 2 * LineHeight
            Case CompType.MLD
                lbl = lbl & "Lnom......................." & mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.nom, ThisDoc.Unit) & vbCrLf
                lbl = lbl & "Bnom......................." & mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.nom, ThisDoc.Unit)
                NoLines += 2 * LineHeight
            Case CompType.XTL, CompType.CQFP, CompType.PLC, CompType.QFP, CompType.CFP, CompType.SO,
                CompType.SOD, CompType.SODFL, CompType.SOJ, CompType.SOT23, CompType.SOT143, CompType.SOT223, CompType.TOtl,
                  CompType.DIP, CompType.DIPS, CompType.Radial, CompType.HDR, CompType.SIP, CompType.TH_OSC, CompType.PGA,
                  CompType.GEN, CompType.SHDR, CompType.DIN, CompType.DSUB, CompType.RJ, CompType.SMA, CompType.USB, CompType.TH_TO220,
                  CompType.DFN, CompType.LCC, CompType.QFN, CompType.SON
                lbl = lbl & "Anom......................." & mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.nom, ThisDoc.Unit) & vbCrLf
                lbl = lbl & "Bnom......................." & mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.nom, ThisDoc.Unit)
                NoLines += 2 * LineHeight
            ' CAE prints a single combined AB value taken from dimension A.
            Case CompType.CAE
                lbl = lbl & "ABnom......................." & mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.nom, ThisDoc.Unit) & vbCrLf
                NoLines += LineHeight
            Case CompType.Axial
                lbl = lbl & "Lnom......................." & mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.nom, ThisDoc.Unit) & vbCrLf
                ' Builds the label "Dnom" for body style 0 or "Tnom" for any other style. Both are
                ' followed by the B nominal.
                Select Case ThisDoc.Comp.Misc.BodyStyle
                    Case 0 ' dia
                        lbl = lbl & "D"
                    Case Else ' tapered
                        lbl = lbl & "T"
                End Select
                lbl = lbl & "nom......................." & mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.nom, ThisDoc.Unit)
                NoLines += 2 * LineHeight
            Case CompType.MTG
                lbl = lbl & "Antipad...................." & TxtLPAntiPad.Text
                NoLines += LineHeight
            Case CompType.TestPt
                lbl = lbl & "Dnom......................." & mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.D1.nom, ThisDoc.Unit)
                NoLines += LineHeight
            ' Cylindrical TO parts label the B dimension as Anom.
            Case CompType.TH_TOCyl
                lbl = lbl & "Anom......................." & mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.nom, ThisDoc.Unit)
                NoLines += LineHeight
            Case CompType.Wire
                lbl = lbl & "X.........................." & TxtLPX1.Text
                NoLines += LineHeight
        End Select

        y = y + 2 * LineHeight
        eGr.Graphics.DrawString(lbl, DimensFont, Brushes.Black, o, y)
        ' The height counts two lines for most types and one for the single-line types. It is then
        ' turned into a bottom y, as in the other sections.
        NoLines = NoLines + y + 3 * LineHeight

        ' need to scale drawing to fit within space in the 2d 1/3 of 2d page
        ThisPrint.Origin.X = PtrPoints.Origin(1).X
        ' Slot 1 is the middle window of the second page. The previous figure's origin is
        ' overwritten here.
        ThisPrint.Origin.Y = PtrPoints.Origin(1).Y
        ' pin 1 not indicated on land pattern
        PrintPinNo = False
        ' print the pads
        PrintPads(False)
        ' print the assy art
        PrintArt(LayerNumber.ADT)
        'print land dimensions
        For i = 0 To LandPatrn.DimPts.GetUpperBound(0)
            Select Case LandPatrn.DimPts(i).iLyr
                ' Layer 11 holds the assembly dimension points.
                Case 11 : PrintDimens(LandPatrn.DimPts(i))
            End Select
        Next
        Return NoLines

    End Function

    ''' <summary>
    ''' Draws the courtyard block. It shows V1/V2 or a single V, then pads, courtyard art and the
    ''' layer 13 dimensions at origin slot 2.
    ''' </summary>
    Private Function PrintCY(ByVal y As Integer) As Integer
        Dim lbl As String, i As Integer, NoLines As Integer
        Dim o As Integer
        lbl = "Courtyard (Fig. " & FigNos(1, 2).ToString & ")"

        o = Lmargin
        eGr.Graphics.ResetTransform()
        eGr.Graphics.DrawString(lbl, TitleFont, Brushes.Black, o, y)
        'setup dimensions
        lbl = ""
        NoLines = 0
        ' V2 is printed only when V1 is also displayed; with V1 alone the label is the plain V.
        If Disp.V1 = True Then
            If Disp.V2 = True Then
                lbl = lbl & "V1........................." & TxtLPV1.Text & vbCrLf
                lbl = lbl & "V2........................." & TxtLPV2.Text
                NoLines += 2 * LineHeight
            Else
                lbl = lbl & "V.........................." & TxtLPV1.Text & vbCrLf
                NoLines += LineHeight
            End If
        End If
        y = y + 2 * LineHeight
        eGr.Graphics.DrawString(lbl, DimensFont, Brushes.Black, o, y)
        NoLines = NoLines + y + 3 * LineHeight

        ' need to scale drawing to fit within space in the last 1/3 of 2nd page
        ThisPrint.Origin.X = PtrPoints.Origin(2).X
        ' Slot 2 is the last window of the second page.
        ThisPrint.Origin.Y = PtrPoints.Origin(2).Y
        ' pin 1 not indicated on land pattern
        PrintPinNo = False
        ' print the lands
        PrintPads(False)
        ' print the courtyard art
        PrintArt(LayerNumber.CY)
        'print land dimensions
        For i = 0 To LandPatrn.DimPts.GetUpperBound(0)
            Select Case LandPatrn.DimPts(i).iLyr
                ' Layer 13 holds the courtyard dimension points.
                Case 13 : PrintDimens(LandPatrn.DimPts(i))
            End Select
        Next
        Return NoLines

    End Function

    ''' <summary>
    ''' Prints the program version and an "Advisories" heading at y, then the warning and verify
    ''' texts word-wrapped to under 32 characters per line, or "None" when both are empty.
    ''' </summary>
    Private Sub AddWarn(ByVal y As Integer)
        Dim iSpace As Integer, Delim As Integer, LineLength As Integer
        Dim Warnings As String = "", Line As String 'In Warnings(0)
        Dim PrintLine As String
        Dim Toadd As String

        ' The warning text is followed by a CR/LF so the verify text starts on its own paragraph.
        If LandPatrn.Warn.text <> "" Then
            Warnings = LandPatrn.Warn.text & vbCrLf
        End If
        If LandPatrn.Warn.Verify <> "" Then
            Warnings = Warnings + LandPatrn.Warn.Verify
        End If
        PrintLine = ""
        Line = ""
        Toadd = ""
        eGr.Graphics.ResetTransform()
        eGr.Graphics.DrawString("Program Version: " & Form1.VersionNum, TitleFont, Brushes.Black, Lmargin, y)
        y = y + 2 * LineHeight
        eGr.Graphics.DrawString("Advisories", TitleFont, Brushes.Black, Lmargin, y)

        If Warnings = "" Then
            PrintLine = "None"
        Else
            ' Consumes the warnings one word at a time from the front of the string until nothing
            ' is left.
            Do
                iSpace = Warnings.IndexOf(" ")
                Delim = Warnings.IndexOf(vbCrLf)
                ' Breaks at the newline when no space remains or the newline comes first.
                ' LineLength is the number of delimiter characters to remove: 1 for a space, 2 for
                ' CR/LF.
                If iSpace < 0 Or (Delim >= 0 And iSpace > Delim) Then
                    iSpace = Delim
                    LineLength = 2
                Else
                    LineLength = 1
                End If
                If (iSpace < 0) And (Delim < 0) Then
                    ' What is left is a last word with nothing after it, so it joins the line.
                    Line = Line & Warnings
                    ' An empty final line adds nothing, so trailing text that was already flushed
                    ' does not create a blank line.
                    If Line = "" Then
                        Exit Do
                    Else
                        PrintLine = PrintLine & Line & vbCrLf
                        Exit Do
                    End If
                Else
                    ' get next word end with a space
                    If LineLength = 1 Then
                        ' A word split at a space keeps its trailing space. A word split at a
                        ' newline drops the CR/LF and gets two, which leaves a blank line between
                        ' paragraphs.
                        Toadd = Warnings.Substring(0, iSpace + LineLength)
                    Else
                        Toadd = Warnings.Substring(0, iSpace) & vbCrLf & vbCrLf
                    End If
                    ' Removes the word together with its delimiter, so the next IndexOf calls
                    ' search the remaining text.
                    Warnings = Warnings.Remove(0, iSpace + LineLength)
                    ' A word that fits is appended. Otherwise the current line is flushed and the
                    ' word starts a new one. For example, a 28-character line plus "pitch " (6
                    ' characters) makes 34, so the line is flushed first.
                    If Line.Length + Toadd.Length < 32 Then
                        Line = Line & Toadd
                        ' A newline-terminated word ends the paragraph, so the line is flushed at
                        ' once instead of waiting for more words.
                        If LineLength = 2 Then
                            PrintLine = PrintLine & Line & vbCrLf
                            Line = ""
                        End If
                    Else
                        PrintLine = PrintLine & Line & vbCrLf
                        Line = Toadd
                    End If

                End If
            Loop
        End If
        y = y + 2 * LineHeight
        eGr.Graphics.ResetTransform()
        ' Draws the wrapped block two line heights below the heading in one call, with the CR/LF
        ' breaks setting the lines.
        eGr.Graphics.DrawString(PrintLine, DimensFont, Brushes.Black, Lmargin, y)
    End Sub

#End Region

End Class
