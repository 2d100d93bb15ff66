' Prints the calculator form's report pages. Each routine draws a bold title and then a block of
' dotted "label....value" lines built from the form's current control values and document
' dimensions. It then points ThisPrint.Origin at one of the PtrPoints figure slots and calls the
' shared drawing routines to render the matching figure. All routines share eGr's Graphics,
' Lmargin, TitleFont, DimensFont, PtrPoints, ThisPrint, PrintPinNo and LineHeight.
' PrintGenericPage1 and PrintComps measure LineHeight; Print_GApage2 does not, so it depends on
' one of them having run first. Each block's height is counted as lines times LineHeight, so the
' next title starts below it, and the two functions return such a position to the caller.
Option Explicit On
Imports LPCore
Partial Public Class Calc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prints the component summary and the signal land summary for the generic connector types. It
    ''' then draws the component in figure slot 0 and the land pattern, with pin numbers, in slot 1.
    ''' </summary>
    Private Sub PrintGenericPage1()
        Dim sFmt As SizeF
        Dim sngPtrLeft, sngPtrTop As Integer
        Dim Str, sS As String
        Dim CompHeight As Integer
        'Print the Component
        With eGr
            str = "Component (Fig. " & FigNos(0, 0).ToString & ")"
            sngPtrLeft = Lmargin
            ' The text starts at the vertical centre of slot 0 minus half the slot height. For
            ' example, Origin Y 500 and Size Y 300 give a top of 350.
            sngPtrTop = PtrPoints.Origin(0).Y - CInt(PtrPoints.Size.Y / 2) 'Center these in PtrPoints
            ' Clears any transform left on the Graphics so the text is placed in plain page
            ' coordinates.
            .Graphics.ResetTransform()
            .Graphics.DrawString(str, TitleFont, Brushes.Black, sngPtrLeft, sngPtrTop)
            ' The height of one DimensFont line is measured here and becomes the spacing unit for
            ' every block on this page and on Print_GApage2.
            sFmt = .Graphics.MeasureString(str, DimensFont)
            LineHeight = sFmt.Height
            ' Each branch builds its type-specific lines and sets CompHeight to its own line count
            ' times LineHeight. For example, SHDR gives 5 lines, plus 2 common lines and 1 "No
            ' Body" line, for a total of 8.
            Select Case CalcType
                Case CompType.DSUB
                    ' The combo boxes read through SelectedItem must have a selection. When
                    ' SelectedItem is Nothing, calling ToString on it raises an exception.
                    str = "Body Style................" & CboBxGeneric1.SelectedItem.ToString & vbCrLf
                    str &= "Body Type................." & CboBxGeneric2.SelectedItem.ToString & vbCrLf
                    str &= "Mount Style..............." & CboBxGeneric3.SelectedItem.ToString & vbCrLf
                    str &= "Sig. Pin Count............" & TxtBxGenericTtlPins.Text & vbCrLf
                    CompHeight = 4 * LineHeight
                Case CompType.SHDR
                    str = "Mount Style..............." & CboBxGeneric1.SelectedItem.ToString & vbCrLf
                    str &= "Pins Row.................." & TxtBxGenericRowCnt.Text & vbCrLf
                    str &= "Pins Col.................." & TxtBxGenericPosCnt.Text & vbCrLf
                    str &= "Pitch Row................." & TxtBxGenericRowPitch.Text & vbCrLf
                    str &= "Pitch Col................." & TxtBxGenericPosPitch.Text & vbCrLf
                    CompHeight = 5 * LineHeight
                Case CompType.RJ
                    str = "Mount Style..............." & CboBxGeneric1.SelectedItem.ToString & vbCrLf
                    str &= "Sig. Pin Count............" & CboBxGeneric2.SelectedItem.ToString & vbCrLf
                    CompHeight = 2 * LineHeight
                Case CompType.USB
                    str = "Body Type................." & CboBxGeneric1.SelectedItem.ToString & vbCrLf
                    str &= "Sig. Pin Count............" & TxtBxGenericTtlPins.Text & vbCrLf
                    CompHeight = 2 * LineHeight
                ' Any generic type without its own branch gets the full row/column grid
                ' description, which is 7 lines.
                Case Else
                    str = "Mount Style..............." & CboBxGeneric1.SelectedItem.ToString & vbCrLf
                    str &= "Pins Row.................." & TxtBxGenericRowCnt.Text & vbCrLf
                    str &= "Pins Col.................." & TxtBxGenericPosCnt.Text & vbCrLf
                    str &= "Pitch Row................." & TxtBxGenericRowPitch.Text & vbCrLf
                    str &= "Pitch Col................." & TxtBxGenericPosPitch.Text & vbCrLf
                    str &= "Sig. Pin Count............" & TxtBxGenericTtlPins.Text & vbCrLf
                    str &= "Pos Offset................" & TxtBxGenericPosOffset.Text & vbCrLf
                    CompHeight = 7 * LineHeight
            End Select
            ' The hole diameter and height lines are printed for every generic type, so 2 lines
            ' are added after the Select.
            str &= "Hole Diameter............." & TxtBxGenericd.Text & vbCrLf
            str &= "Height...................." & TxtBxGenericH.Text & vbCrLf
            CompHeight += 2 * LineHeight

            ' A defined body adds four dimension lines. Otherwise a single "No Body" line is
            ' counted, which keeps CompHeight in step with the text.
            If ChkBxGenericBody.Checked Then
                str &= "Body (Horiz.)............." & TxtBxGenericA.Text & vbCrLf
                str &= "Body (Vert.).............." & TxtBxGenericB.Text & vbCrLf
                str &= "Horiz. Offset to Body....." & TxtBxGenericBa.Text & vbCrLf
                str &= "Vert. Offset to .Body....." & TxtBxGenericAb.Text & vbCrLf
                CompHeight += 4 * LineHeight
            Else
                str &= "No Body" & vbCrLf
                CompHeight += LineHeight
            End If

            ' The mounting block counts as 6 lines: five values plus one plated/not plated
            ' sentence.
            If ChkBxGenericMtg.Checked Then
                str &= "Mtg. Horiz. Space........." & TxtBxGenericMA.Text & vbCrLf
                str &= "Mtg. Vert. Space.........." & TxtBxGenericMB.Text & vbCrLf
                str &= "Mtg. Horiz. OS to Hole 1.." & TxtBxGenericM1a.Text & vbCrLf
                str &= "Mtg. Vert. OS to hole 1..." & TxtBxGenericM1b.Text & vbCrLf
                str &= "Mtg. Hole Dia............." & TxtBxGenericMd.Text & vbCrLf
                str &= "Mounting hole is "
                ' The sentence is assembled from pieces, so an unplated hole reads "Mounting hole
                ' is not plated" on one line.
                If Not ChkBxGenericMtgPlate.Checked Then str &= "not "
                str &= "plated" & vbCrLf
                CompHeight += 6 * LineHeight
            End If
            If ChkBxGenericKey.Checked Then
                str &= "Key. Horiz. Space........." & TxtBxGenericKA.Text & vbCrLf
                str &= "Key. Vert. Space.........." & TxtBxGenericKB.Text & vbCrLf
                str &= "Key. Horiz. OS to Hole 1.." & TxtBxGenericK1a.Text & vbCrLf
                str &= "Key. Vert. OS to Hole 1..." & TxtBxGenericK1b.Text & vbCrLf
                str &= "Key. Hole Dia 1..........." & TxtBxGenericKd1.Text & vbCrLf
                str &= "Key. Hole Dia 2..........." & TxtBxGenericKd2.Text & vbCrLf
                CompHeight += 6 * LineHeight
            End If

            ' The block starts two line heights below the title, which leaves one blank line under
            ' it.
            sngPtrTop += 2 * LineHeight
            .Graphics.DrawString(str, DimensFont, Brushes.Black, sngPtrLeft, sngPtrTop)

            'Print all the land patterns
            sngPtrTop += CompHeight + 3 * LineHeight
            ' The land pattern title sits three line heights below the end of the component block.
            ' With LineHeight 15 and an 8-line block, it lands 120 + 45 below that block's top.
            str = "Land Pattern (Fig. " & FigNos(0, 1).ToString & ")"
            .Graphics.DrawString(str, TitleFont, Brushes.Black, sngPtrLeft, sngPtrTop)

            ' The signal land block is a header line followed by six values, all taken from the
            ' land pattern text boxes.
            str = "Signal Lands" & vbCrLf
            str &= "Land Size.................." & TxtLPX1.Text & vbCrLf
            str &= "Finished Hole.............." & TxtLPHole.Text & vbCrLf
            str &= "Antipad...................." & TxtLPAntiPad.Text & vbCrLf
            str &= "Thermal ID................." & TxtLPThID.Text & vbCrLf
            str &= "Thermal OD................." & TxtLPThOD.Text & vbCrLf
            str &= "Thermal Spoke Width........" & TxtLPSpokeW.Text & vbCrLf
            CompHeight = 6 * LineHeight

            sngPtrTop += 2 * LineHeight
            .Graphics.DrawString(str, DimensFont, Brushes.Black, sngPtrLeft, sngPtrTop)

            'PrintComponents
            ThisPrint.Origin.X = PtrPoints.Origin(0).X
            ThisPrint.Origin.Y = PtrPoints.Origin(0).Y
            ' ThisPrint.Origin is set to slot 0 just before this call. That is the slot whose top
            ' the text above was aligned to.
            PrintComp()

            'Print all the land patterns
            ThisPrint.Origin.X = PtrPoints.Origin(1).X
            ThisPrint.Origin.Y = PtrPoints.Origin(1).Y
            ' PrintPinNo is a shared flag set before PrintPads. It is True only for this land
            ' pattern figure; Print_GApage2 sets it False before each of its pad drawings.
            PrintPinNo = True
            PrintPads(False)
        End With
    End Sub

    ''' <summary>
    ''' Prints the second grid-array page: silkscreen, assembly and courtyard text blocks. It then
    ''' draws three figures in slots 0, 1 and 2, each made of pads without pin numbers, the layer's
    ''' artwork and that layer's dimension lines. It returns a vertical position below the courtyard
    ''' text.
    ''' </summary>
    Private Function Print_GApage2() As Integer
        Dim sFmt As SizeF
        Dim i, sngPtrLeft, sngPtrTop As Integer
        Dim Str, sS As String
        Dim uB As Integer
        With eGr
            'Print Silkscreen
            Str = "Silkscreen (Fig. 4)"
            sngPtrLeft = Lmargin
            ' Same placement as the first page: the text starts at the top of figure slot 0.
            sngPtrTop = PtrPoints.Origin(0).Y - CInt(PtrPoints.Size.Y / 2) 'Center these in PtrPoints
            eGr.Graphics.ResetTransform()
            .Graphics.DrawString(Str, TitleFont, Brushes.Black, sngPtrLeft, sngPtrTop)
            Str = ""
            ' uB collects the silkscreen block height, one LineHeight per R line printed. If
            ' neither value is numeric, uB stays 0.
            uB = 0

            ' Whether a line prints depends on the stored LandPatrn value being numeric, but the
            ' text shown comes from the matching text box.
            If IsNumeric(LandPatrn.Dimens.R1) Then
                Str &= "R1........................." & TxtLPR1.Text & vbCrLf
                uB += LineHeight
            End If
            If IsNumeric(LandPatrn.Dimens.R2) Then
                ' As the last line of the block, R2 gets no trailing line break.
                Str &= "R2........................." & TxtLPR2.Text
                uB += LineHeight
            End If
            sngPtrTop += 2 * LineHeight
            .Graphics.DrawString(Str, DimensFont, Brushes.Black, sngPtrLeft, sngPtrTop)

            'fig 5
            sngPtrTop += uB + 3 * LineHeight
            ' The next title is placed at the text top + uB + 3 lines. With both R lines and
            ' LineHeight 15, that is 30 + 45 below the silkscreen text top.
            Str = "Assembly (Fig. 5)"
            .Graphics.DrawString(Str, TitleFont, Brushes.Black, sngPtrLeft, sngPtrTop)
            ' The assembly values are formatted from the component's stored nominal dimensions
            ' through mm_n_2CurUnit_str with ThisDoc.Unit, rather than read from text boxes.
            Str = "Anom......................." & mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.nom, ThisDoc.Unit) & vbCrLf
            Str &= "Bnom......................." & mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.nom, ThisDoc.Unit)
            uB = 2 * LineHeight
            sngPtrTop += 2 * LineHeight
            .Graphics.DrawString(Str, DimensFont, Brushes.Black, sngPtrLeft, sngPtrTop)

            'fig 6
            sngPtrTop += uB + 3 * LineHeight
            Str = "Courtyard (Fig. 6)"
            .Graphics.DrawString(Str, TitleFont, Brushes.Black, sngPtrLeft, sngPtrTop)
            Str = "Courtyard Excess............" & TxtBx_GACYExcess.Text & vbCrLf
            Str &= "V1........................." & TxtLPV1.Text & vbCrLf
            Str &= "V2........................." & TxtLPV2.Text
            sngPtrTop += 2 * LineHeight
            .Graphics.DrawString(Str, DimensFont, Brushes.Black, sngPtrLeft, sngPtrTop)

            ' The return value is set before any figures are drawn. It is the courtyard text top
            ' plus 6 lines: 3 lines of text and 3 of spacing. With LineHeight 15 that adds 90.
            Print_GApage2 = sngPtrTop + 6 * LineHeight

            'PrintComponents
            ThisPrint.Origin.X = PtrPoints.Origin(0).X
            ThisPrint.Origin.Y = PtrPoints.Origin(0).Y
            PrintPinNo = False
            ' The pads are drawn first as the background for the silkscreen figure; the artwork
            ' and dimensions drawn afterwards appear over them.
            PrintPads(False)
            'Print Silkscreen
            PrintArt(LayerNumber.SST)
            ' Scans every entry in LandPatrn.DimPts and prints only those on the silkscreen layer.
            ' DimPts must be allocated, because UBound raises on Nothing.
            For i = 0 To UBound(LandPatrn.DimPts)
                If LandPatrn.DimPts(i).iLyr = LayerNumber.SST Then PrintDimens(LandPatrn.DimPts(i))
            Next

            'Print Assembly Dimenmsions
            ThisPrint.Origin.X = PtrPoints.Origin(1).X
            ThisPrint.Origin.Y = PtrPoints.Origin(1).Y
            PrintPinNo = False
            ' Each figure slot redraws the pads without pin numbers before that layer's artwork,
            ' so the assembly outline is shown against the pads.
            PrintPads(False)
            PrintArt(LayerNumber.ADT)
            For i = 0 To UBound(LandPatrn.DimPts)
                If LandPatrn.DimPts(i).iLyr = LayerNumber.ADT Then PrintDimens(LandPatrn.DimPts(i))
            Next

            'Print Courtyard Dimenmsions
            ThisPrint.Origin.X = PtrPoints.Origin(2).X
            ThisPrint.Origin.Y = PtrPoints.Origin(2).Y
            PrintPinNo = False
            PrintPads(False)
            ' The courtyard figure follows the same order: pads, CY artwork, then the CY dimension
            ' points.
            PrintArt(LayerNumber.CY)
            For i = 0 To UBound(LandPatrn.DimPts)
                If LandPatrn.DimPts(i).iLyr = LayerNumber.CY Then PrintDimens(LandPatrn.DimPts(i))
            Next

        End With
    End Function

    ''' <summary>
    ''' Prints the component summary for the non-generic types. A description line comes first, then
    ''' either the mounting-hardware block or the dimension block, chosen by the Check flags. The
    ''' component is drawn in figure slot 0, and the function returns a position below the text.
    ''' </summary>
    Private Function PrintComps() As Integer
        Dim sFmt As SizeF
        Dim i, sngPtrLeft, sngPtrTop As Integer
        Dim Str As String
        'Print the Component
        With eGr
            Str = "Component (Fig. " & FigNos(0, 0).ToString & ")" ' the first fig no is the component
            sngPtrLeft = Lmargin
            sngPtrTop = PtrPoints.Origin(0).Y - CInt(PtrPoints.Size.Y / 2) 'Center these in PtrPoints
            eGr.Graphics.ResetTransform()
            .Graphics.DrawString(Str, TitleFont, Brushes.Black, sngPtrLeft, sngPtrTop)
            ' LineHeight is measured again here because this page can be printed without
            ' PrintGenericPage1 running.
            sFmt = eGr.Graphics.MeasureString(Str, DimensFont)
            LineHeight = sFmt.Height

            Str = ""
            ' BGA, CGA and LGA add no description, so the line stays empty. The oscillator
            ' description depends on body style: styles 0 and 4 share CCDesc, and any other style
            ' adds nothing.
            Select Case CalcType
                Case CompType.BGA, CompType.CGA, CompType.LGA

                Case CompType.CHP, CompType.MLD, CompType.MLF
                    Str &= ThisDoc.Comp.Family

                Case CompType.OSC
                    Select Case ThisDoc.Comp.Misc.BodyStyle
                        Case 0, 4
                            Str &= Family.Osc.CCDesc
                        Case 1
                            Str &= Family.Osc.SCDesc
                        Case 2
                            Str &= Family.Osc.JDesc
                        Case 3
                            Str &= Family.Osc.LDesc
                    End Select
                Case Else
                    Str &= Globals.Components.GetDescByCompType(CalcType)
            End Select

            Str &= vbCrLf

            ' i collects the height of the value lines in LineHeight units. The return value uses
            ' it to place content below this block.
            i = 0
            ' When Globals.Check.MtgHole is set, only the mounting-hardware block is printed. All
            ' of the dimension groups below are skipped.
            If Globals.Check.MtgHole Then
                Str &= "Hardware Type............." & CboBxMtgHdwrType.SelectedItem.ToString & vbCrLf
                i += LineHeight
                ' Hardware size is read from the combo's Text rather than SelectedItem. An empty
                ' box omits the line and its height.
                If CboBxMtgHdwrSize.Text <> "" Then
                    Str &= "Hardware Size............." & CboBxMtgHdwrSize.Text & vbCrLf
                    i += LineHeight
                End If
                Str &= "Fit......................." & CboBxMtgHdwrFit.SelectedItem.ToString & vbCrLf

                Str &= "Hole Size................." & TxtBxMtgHdwrDia.Text & vbCrLf
                ' Checked.ToString prints the Boolean as "True" or "False".
                Str &= "Plated...................." & ChkBxMtgHeadPlate.Checked.ToString & vbCrLf
                Str &= "Profile..................." & CboBxMtgAppProfile.SelectedItem.ToString & vbCrLf
                Str &= "Support Diameter.........."
                ' The support diameter is printed only when the nominal D1 is above zero; zero or
                ' negative prints "none". This line closes the five lines from Fit onward, which
                ' are counted together below.
                If ThisDoc.Comp.Dimens.D1.nom > 0 Then
                    Str &= TxtBxMtgAppDia.Text
                Else
                    Str &= "none"
                End If
                Str &= vbCrLf
                i += 5 * LineHeight
                ' The three satellite via lines appear only for a positive via count.
                If ThisDoc.Comp.Misc.SatVia.No > 0 Then
                    Str &= "Satellite Vias............" & TxtBxMtgSatViaNo.Text & vbCrLf
                    Str &= "Size......................" & TxtBxMtgSatViaDia.Text & vbCrLf
                    Str &= "Offset...................." & TxtBxMtgSatViaOffset.Text & vbCrLf
                    i += 3 * LineHeight
                End If
            Else
                ' Inside the header block the pin description is the first match among ABPins, the
                ' PGA type, L1L2Pins and Pins. ABPins therefore takes precedence even when
                ' CalcType is PGA.
                If Check.Hdr Then
                    If Check.Pitch Then
                        Str &= "Pitch....................." & TxtBxPitch.Text & vbCrLf
                        i += LineHeight
                    End If
                    If Check.ABPins Then
                        Str &= "Pins A...................." & TxtBxPinsA.Text & vbCrLf
                        Str &= "Pins B...................." & TxtBxPinsB.Text & vbCrLf
                        Str &= "Pin Count................." & TxtBxSigPins.Text & vbCrLf
                        i += 3 * LineHeight
                    ElseIf CalcType = CompType.PGA Then
                        Str &= "Pins Row.................." & TxtBx_GARowCnt.Text & vbCrLf
                        Str &= "Pins Col.................." & TxtBx_GAColCnt.Text & vbCrLf
                        Str &= "Pitch Row................." & TxtBx_GARowPitch.Text & vbCrLf
                        Str &= "Pitch Col................." & TxtBx_GAColPitch.Text & vbCrLf
                        Str &= "Sig. Pin Count............" & TxtBx_GATtlPins.Text & vbCrLf
                        i += 5 * LineHeight
                    ElseIf Check.L1L2Pins Then
                        Str &= "Pins L1..................." & TxtBxL1Pins.Text & vbCrLf
                        Str &= "Pins L2..................." & TxtBxL2Pins.Text & vbCrLf
                        Str &= "Pin Count................." & TxtBxSigPins.Text & vbCrLf
                        i += 3 * LineHeight
                    ElseIf Check.Pins Then
                        Str &= "Pin Package..............." & TxtBxPinPkg.Text & vbCrLf
                        Str &= "Pin Count................." & TxtBxSigPins.Text & vbCrLf
                        i += 2 * LineHeight
                    End If

                    If Check.PullBk Then
                        Str &= "Pull Back................." & TxtBxPullBk.Text & vbCrLf
                        i += LineHeight
                    End If
                    If Check.TC Then
                        Str &= "TC........................" & TxtBxTCnom.Text & vbCrLf
                        i += LineHeight
                    End If
                    If Check.S1nom Then
                        Str &= "Snom......................" & TxtBxSnom.Text & vbCrLf
                        i += LineHeight
                    End If
                End If
                ' Both L flags give four numbered lines. L1 alone gives unnumbered Lmin/Lmax, and
                ' L1nom is used only when neither range applies. These groups print for every type
                ' that is not a mounting hole.
                If Check.L1 And Check.L2 Then
                    Str &= "L1min....................." & TxtBxL1min.Text & vbCrLf
                    Str &= "L1max....................." & TxtBxL1max.Text & vbCrLf
                    Str &= "L2min....................." & TxtBxL2min.Text & vbCrLf
                    Str &= "L2max....................." & TxtBxL2max.Text & vbCrLf
                    i += 4 * LineHeight
                ElseIf Check.L1 Then
                    Str &= "Lmin......................" & TxtBxL1min.Text & vbCrLf
                    Str &= "Lmax......................" & TxtBxL1max.Text & vbCrLf
                    i += 2 * LineHeight
                ElseIf Check.L1nom Then
                    Str &= "Lnom......................" & TxtBxLnom.Text & vbCrLf
                    i += LineHeight
                End If

                If Check.S1 And Check.S2 Then
                    Str &= "S1min....................." & TxtBxS1min.Text & vbCrLf
                    Str &= "S1max....................." & TxtBxS1max.Text & vbCrLf
                    Str &= "S2min....................." & TxtBxS2min.Text & vbCrLf
                    Str &= "S2max....................." & TxtBxS2max.Text & vbCrLf
                    i += 4 * LineHeight
                ElseIf Check.S1 Then
                    Str &= "Smin......................" & TxtBxS1min.Text & vbCrLf
                    Str &= "Smax......................" & TxtBxS1max.Text & vbCrLf
                    i += 2 * LineHeight
                End If

                ' T1 with T2 wins first. Otherwise Tab applies before a plain T1, so a tabbed part
                ' never reaches the plain T1 branch. QFN and SON label the T1 boxes as plain
                ' Tmin/Tmax.
                If Check.T1 And Check.T2 Then
                    Str &= "T1min....................." & TxtBxT1min.Text & vbCrLf
                    Str &= "T1max....................." & TxtBxT1max.Text & vbCrLf
                    Str &= "T2min....................." & TxtBxT2min.Text & vbCrLf
                    Str &= "T2max....................." & TxtBxT2max.Text & vbCrLf
                    i += 4 * LineHeight
                ElseIf Check.Tab Then
                    If CalcType = CompType.QFN Or CalcType = CompType.SON Then
                        Str &= "Tmin......................" & TxtBxT1min.Text & vbCrLf
                        Str &= "Tmax......................" & TxtBxT1max.Text & vbCrLf
                    Else
                        'should be T2 & W2
                        Str &= "T1min....................." & TxtBxT1min.Text & vbCrLf
                        Str &= "T1max....................." & TxtBxT1max.Text & vbCrLf
                    End If
                    i += 2 * LineHeight
                ElseIf Check.T1 Then
                    Str &= "Tmin......................" & TxtBxT1min.Text & vbCrLf
                    Str &= "Tmax......................" & TxtBxT1max.Text & vbCrLf
                    i += 2 * LineHeight
                End If

                If Check.T3 Then
                    Str &= "T3min....................." & TxtBxT3min.Text & vbCrLf
                    i += LineHeight
                End If

                ' The W group follows the same precedence as the T group, with Align as a last
                ' fallback that prints a single Wnom line from TxtBxAlign.
                If Check.W1 And Check.W2 Then
                    Str &= "W1min....................." & TxtBxW1min.Text & vbCrLf
                    Str &= "W1max....................." & TxtBxW1max.Text & vbCrLf
                    Str &= "W2min....................." & TxtBxW2min.Text & vbCrLf
                    Str &= "W2max....................." & TxtBxW2max.Text & vbCrLf
                    i += 4 * LineHeight
                ElseIf Check.Tab Then
                    If CalcType = CompType.QFN Or CalcType = CompType.SON Then
                        Str &= "Wmin......................" & TxtBxW1min.Text & vbCrLf
                        Str &= "Wmax......................" & TxtBxW1max.Text & vbCrLf
                    Else
                        'should be T2 & W2
                        Str &= "W1min....................." & TxtBxW1min.Text & vbCrLf
                        Str &= "W1max....................." & TxtBxW1max.Text & vbCrLf
                    End If
                    i += 2 * LineHeight
                ElseIf Check.W1 Then
                    Str &= "Wmin......................" & TxtBxW1min.Text & vbCrLf
                    Str &= "Wmax......................" & TxtBxW1max.Text & vbCrLf
                    i += 2 * LineHeight
                ElseIf Check.Align Then
                    Str &= "Wnom......................" & TxtBxAlign.Text & vbCrLf
                    i += LineHeight
                End If
                ' The tab maximum lines are added whenever Tab is set, independent of which T and
                ' W branches printed.
                If Check.Tab Then
                    Str &= "Tab Ttmax................." & TxtBxTabTmax.Text & vbCrLf
                    Str &= "Tab Wtmax................." & TxtBxTabWmax.Text & vbCrLf
                    i += 2 * LineHeight
                End If
                If Check.TabF Then
                    Str &= "Tab Ftmax................." & TxtBxTabFt.Text & vbCrLf
                    i += LineHeight
                End If

                If Check.A Then
                    Str &= "Amin......................" & TxtBxAmin.Text & vbCrLf
                    Str &= "Amax......................" & TxtBxAmax.Text & vbCrLf
                    i += 2 * LineHeight
                End If
                If Check.B Then
                    Str &= "Bmin......................" & TxtBxBmin.Text & vbCrLf
                    Str &= "Bmax......................" & TxtBxBmax.Text & vbCrLf
                    i += 2 * LineHeight
                End If

                If Check.D1 Then
                    Str &= "Dmin......................" & TxtBxD1min.Text & vbCrLf
                    Str &= "Dmax......................" & TxtBxD1max.Text & vbCrLf
                    i += 2 * LineHeight
                End If
                If Check.d2 Then
                    Str &= "dmin......................" & TxtBxd2min.Text & vbCrLf
                    Str &= "dmax......................" & TxtBxd2max.Text & vbCrLf
                    i += 2 * LineHeight
                End If

                If Check.H1 Then
                    Str &= "Hmax......................" & TxtBxHmax.Text & vbCrLf
                    i += LineHeight
                End If
                If Check.h2 Then
                    Str &= "hmax......................"
                    ' An empty h2 box prints "No Spec." in place of a value.
                    If TxtBxh2max.Text = "" Then
                        Str &= "No Spec."
                    Else
                        Str &= TxtBxh2max.Text
                    End If
                    Str &= vbCrLf
                    i += LineHeight
                End If
                If Check.K Then
                    Str &= "Kmin......................" & TxtBxKmin.Text & vbCrLf
                    i += LineHeight
                End If
                If Check.M Then
                    Str &= "Mmin......................"
                    ' An empty Mmax gives a single Mmin line holding the min, or "No Spec." when
                    ' both are empty. For example, min "0.10" with an empty max prints one line. A
                    ' filled Mmax always prints two lines.
                    If TxtBxMmax.Text = "" Then
                        If TxtBxMmin.Text = "" Then
                            Str &= "No Spec."
                        Else
                            Str &= TxtBxMmin.Text
                        End If
                        Str &= vbCrLf
                        i += LineHeight
                    Else
                        Str &= TxtBxMmin.Text & vbCrLf
                        Str &= "Mmax......................" & TxtBxMmax.Text & vbCrLf
                        i += 2 * LineHeight
                    End If
                End If
            End If

            ' As on the other pages, the value block starts two line heights below the title.
            sngPtrTop += 2 * LineHeight
            .Graphics.DrawString(Str, DimensFont, Brushes.Black, sngPtrLeft, sngPtrTop)


            ' The returned position is the text top + i + 3 lines of spacing. For example, top
            ' 300, six counted lines at LineHeight 15 (i = 90) and a 45 gap give 435.
            PrintComps = sngPtrTop + i + 3 * LineHeight

            'PrintComponents
            ThisPrint.Origin.X = PtrPoints.Origin(0).X
            ThisPrint.Origin.Y = PtrPoints.Origin(0).Y
            PrintComp()

        End With
    End Function
End Class
