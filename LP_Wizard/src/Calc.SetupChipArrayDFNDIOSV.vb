' Lays out the Calc form's input, settings and output panels for chip arrays, DFN parts and the
' DIOSV diode/LED family, and sends PLC, QFN and QFP setup to their own routines. Each family
' follows a chain. A Comp routine resets pLoc to the origin and passes it through Show* helpers,
' each of which places a row and returns the position for the next row. A Stg routine then lays
' out the settings panel, and an Out routine lays out the status and land-pattern panels. The
' routines share pLoc, TabIndx, AltInpMax, AltInpIndx, the Check and Disp flags and ThisDoc.Comp.
' CboBxCompA.SelectedIndex picks the chip-array variant, and ThisDoc.Comp.Pins.SigPos picks the
' DFN variant.
Option Explicit On

Imports System.Environment
Imports System.Math
Imports System.Runtime.InteropServices
Imports LPWControlLibrary
Imports LP_Wizard.Globals
Imports LP_Wizard.Settings
Imports LPCore.Models
Imports LPCore

Partial Public Class Calc
    Inherits System.Windows.Forms.Form

    'CHIP ARRAYS
    Private Sub SetupCHPAFam()
        'Setup component family list
        CboBxComp1.Items.Clear()

        'Different options for 2-row and 4-row chip arrays, plus comp-specific options

        If CboBxCompA.SelectedIndex = 0 Or CboBxCompA.SelectedIndex = 1 Then 'Chip arrays
            ' Indices 0 and 1 show every pin selection, pin 1, hide, delete, cancel, restore and
            ' pin-order tool on both the toolbar and the context menu, and offer all six families.
            ToolStripSeparator7.Visible = True
            ToolStripButtonSel.Visible = True
            ToolStripDropDownButtonMod.Visible = True
            ToolStripMIPin1.Visible = True
            ToolStripModSep1.Visible = True
            ToolStripMIHide.Visible = True
            ToolStripMIDel.Visible = True
            ToolStripMICancel.Visible = True
            ToolStripModSep2.Visible = True
            ToolStripMIRestoreAll.Visible = True
            ToolStripDropDownButtonOrd.Visible = True
            CntxtViewSep3.Visible = True
            CntxtMISelectPins.Visible = True
            CntxtViewSep4.Visible = True
            CntxtMIPin1Sel.Visible = True
            CntxtViewSep5.Visible = True
            CntxtMIHideSel.Visible = True
            CntxtMIDelSel.Visible = True
            CntxtMICancelSel.Visible = True
            CntxtViewSep6.Visible = True
            CntxtMIRestoreAll.Visible = True
            CntxtViewSep7.Visible = True
            CntxtMIPinOrder.Visible = True

            CboBxComp1.Items.AddRange(New Object() _
                {Family.CapNP.Desc, Family.Dio.Desc, Family.IC.Desc, Family.Ind.Desc,
                  Family.Res.Desc, Family.Trans.Desc})
        Else
            ' Every other index hides the same toolbar and context-menu set and limits the family
            ' list to three entries.
            ToolStripSeparator7.Visible = False
            ToolStripButtonSel.Visible = False
            ToolStripDropDownButtonMod.Visible = False
            ToolStripMIPin1.Visible = False
            ToolStripModSep1.Visible = False
            ToolStripMIHide.Visible = False
            ToolStripMIDel.Visible = False
            ToolStripMICancel.Visible = False
            ToolStripModSep2.Visible = False
            ToolStripMIRestoreAll.Visible = False
            ToolStripDropDownButtonOrd.Visible = False
            CntxtViewSep3.Visible = False
            CntxtMISelectPins.Visible = False
            CntxtViewSep4.Visible = False
            CntxtMIPin1Sel.Visible = False
            CntxtViewSep5.Visible = False
            CntxtMIHideSel.Visible = False
            CntxtMIDelSel.Visible = False
            CntxtMICancelSel.Visible = False
            CntxtViewSep6.Visible = False
            CntxtMIRestoreAll.Visible = False
            CntxtViewSep7.Visible = False
            CntxtMIPinOrder.Visible = False

            CboBxComp1.Items.AddRange(New Object() {Family.CapNP.Desc, Family.Ind.Desc, Family.Res.Desc})
        End If
        ' Each panel hidden here has its Check flag cleared with it, so layout starts from a
        ' cleared state and the component stage turns on only the rows its branch calls.
        PnlPins.Visible = False
        PnlL1L2Pins.Visible = False
        Check.Pins = False
        Check.L1L2Pins = False
        PnlL2.Visible = False
        PnlT2.Visible = False
        PnlW1.Visible = False
        PnlW2.Visible = False
        PnlL2NomTol.Visible = False
        PnlT2NomTol.Visible = False
        PnlW1NomTol.Visible = False
        PnlW2NomTol.Visible = False
        Check.L2 = False
        Check.T2 = False
        Check.W1 = False
        Check.W2 = False
    End Sub

    ''' <summary>
    ''' AltInpMax of 1 allows two entry modes, and the Select on AltInpIndx below handles exactly 0
    ''' (min/max) and 1 (nominal/tolerance).
    ''' </summary>
    Private Sub SetupCHPAComp()
        'Chip array component stage dimensions

        'Set the tab index
        TabIndx = PnlData.TabIndex

        AltInpMax = 1

        ' Each Show call takes the current position and returns the one below its row, so the call
        ' order is the top-to-bottom order on the panel.
        pLoc.X = 0 'Start location
        pLoc.Y = 0

        pLoc = ShowAltIn(pLoc)
        pLoc = ShowHdr(pLoc)
        pLoc = ShowCboA(pLoc, LeadName)
        pLoc = ShowCbo1(pLoc, FamilyName)
        pLoc = ShowPitch(pLoc)

        'Pins
        Select Case CboBxCompA.SelectedIndex
            ' Indices 3 and 4 get the L1/L2 pin selector and every other index gets the plain pin
            ' selector; the same 3-and-4 split picks the dimension rows and the land-pattern rows
            ' further down.
            Case 3, 4
                pLoc = ShowL1L2Pins(pLoc) 'Show L1 & L2 pin selection
            Case Else
                pLoc = ShowPins(pLoc) 'Show pin selection for chip components
        End Select

        pLoc = ShowTtlPins(pLoc)

        'Show min/max, nom/tol, or est
        Select Case AltInpIndx
            Case 0 'MIN/MAX
                PnlNomTol.Visible = False
                ' Dimension rows restart directly under PnlCompHdr instead of continuing from the
                ' pin controls' position.
                pLoc.X = PnlCompHdr.Location.X
                pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height

                pLoc = ShowMinMax(pLoc)

                pLoc = ShowL1(pLoc)

                pLoc = ShowL2(pLoc)

                ' For example, index 2 with SigPos 4 gives the rows L1, L2, T and W2, because W1
                ' is skipped; index 0 gives L1, L2, T and W.
                Select Case CboBxCompA.SelectedIndex
                    Case 3, 4
                        pLoc = ShowT1(pLoc)
                        pLoc = ShowW1(pLoc)
                        pLoc = ShowT2(pLoc, False)
                        pLoc = ShowW2(pLoc)
                    Case 2
                        pLoc = ShowT(pLoc)
                        If ThisDoc.Comp.Pins.SigPos <> 4 Then
                            pLoc = ShowW1(pLoc)
                        End If
                        pLoc = ShowW2(pLoc)
                    Case Else
                        pLoc = ShowT(pLoc)
                        pLoc = ShowW(pLoc)
                End Select
                ' H1 is the last row, so its returned position is not kept.
                ShowH1(pLoc)

            Case 1 'NOMINAL/TOL
                PnlMinMax.Visible = False
                pLoc.X = PnlCompHdr.Location.X
                pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height

                pLoc = ShowNomTol(pLoc)

                pLoc = ShowL1nomtol(pLoc)
                pLoc = ShowL2nomtol(pLoc)
                Select Case CboBxCompA.SelectedIndex
                    Case 3, 4
                        pLoc = ShowT1nomtol(pLoc)
                        pLoc = ShowW1nomtol(pLoc)
                        pLoc = ShowT2nomtol(pLoc, False)
                        pLoc = ShowW2nomtol(pLoc)
                    Case 2
                        pLoc = ShowTnomtol(pLoc)
                        If ThisDoc.Comp.Pins.SigPos <> 4 Then
                            pLoc = ShowW1nomtol(pLoc)
                        End If
                        pLoc = ShowW2nomtol(pLoc)
                    Case Else
                        pLoc = ShowTnomtol(pLoc)
                        pLoc = ShowWnomtol(pLoc)
                End Select
                ShowH1nomtol(pLoc)
        End Select

        ' The settings stage continues the chain and calls SetupCHPAOut itself when it ends.
        SetupCHPAStg()
    End Sub
    Private Sub SetupCHPAStg()
        'Stage common for all components

        TabIndx = ChkBxStgHinName.TabIndex

        ' Settings panels are hidden first, so only those shown by the calls below remain visible
        ' for this family.
        HideSettings()

        PnlRegSettings.Visible = True

        pLoc.X = 0
        pLoc.Y = 0

        pLoc = ShowStg(pLoc)
        pLoc = ShowFabTol(pLoc)
        pLoc = ShowAsyTol(pLoc)
        pLoc = ShowCrnd(pLoc)
        pLoc = ShowXYrnd(pLoc)
        pLoc = ShowSMaskX(pLoc)
        pLoc = ShowSMaskY(pLoc)
        pLoc = ShowPMaskCal(pLoc)
        pLoc = ShowCornerRad(pLoc)

        pLoc.X = 0
        ' The second block starts 6 units below the settings group box; a box at Y 10 with height
        ' 200 puts it at Y 216.
        pLoc.Y = GrpBxSettings.Location.Y + GrpBxSettings.Height + 6

        pLoc = ShowEnviron(pLoc)
        pLoc = ShowToHl(pLoc)
        pLoc = ShowSide(pLoc)
        ShowGoalPic(pLoc)

        'Set tablndx back to where it was and apply to all settings controls
        TabIndx = ChkBxStgHinName.TabIndex
        ' ShowHinName and ShowGmin take no position and return a new one, so each starts its own
        ' column of rows.
        pLoc = ShowHinName()
        pLoc = ShowDrafting(pLoc)
        ShowRules(pLoc)
        pLoc = ShowGmin()
        pLoc = ShowSilk2Pad(pLoc)
        pLoc = ShowWeb(pLoc)

        SetupCHPAOut()
    End Sub

    Private Sub SetupCHPAOut()
        ' The output stage lays out the status panels first and then the land-pattern rows
        ' starting from ShowLP.
        TxtTermType.Height = 30

        ShowStatGoals()

        pLoc = ShowStatToHl()
        pLoc = ShowStatSide(pLoc)
        ShowStatPic(pLoc)
        pLoc = ShowStatSpace()
        pLoc = ShowStatG(pLoc)
        pLoc = ShowStatGx(pLoc)

        ' Only the variants with L1/L2 pin selection (indices 3 and 4) get the Gy status row.
        If CboBxCompA.SelectedIndex = 3 Or CboBxCompA.SelectedIndex = 4 Then
            pLoc = ShowStatGy(pLoc)
        Else
            PnlStatGy.Visible = False
        End If

        ' The second C, X and Y rows and their Disp flags are cleared before the branch, so only
        ' the calls below bring them back; index 2 ends up with C, X1, Y and X2.
        PnlLPC2.Visible = False
        PnlLPX2.Visible = False
        PnlLPY2.Visible = False
        Disp.C2 = False
        Disp.X2 = False
        Disp.Y2 = False

        pLoc = ShowLP(False)

        Select Case CboBxCompA.SelectedIndex
            Case 2
                pLoc = ShowLPC(pLoc)
                pLoc = ShowLPX1(pLoc)
                pLoc = ShowLPY(pLoc)
                pLoc = ShowLPX2(pLoc)
            Case 3, 4
                pLoc = ShowLPC1(pLoc)
                pLoc = ShowLPX1(pLoc)
                pLoc = ShowLPY1(pLoc)
                pLoc = ShowLPC2(pLoc)
                pLoc = ShowLPX2(pLoc)
                pLoc = ShowLPY2(pLoc)
            Case Else
                pLoc = ShowLPC(pLoc)
                pLoc = ShowLPX(pLoc)
                pLoc = ShowLPY(pLoc)
        End Select

        pLoc = ShowLPR1(pLoc)
        pLoc = ShowLPR2(pLoc)
        pLoc = ShowLPV1(pLoc)
        pLoc = ShowLPV2(pLoc)

        ShowLPDataButton()
    End Sub
    ''' <summary>
    ''' The three entries sit at indices 0 to 2, which ResetDFN maps from SigPos 2, 3 and 4; nothing
    ''' clears the list first.
    ''' </summary>
    Private Sub SetupDFN()
        'Setup component family list
        CboBxComp1.Items.AddRange(New Object() {"2", "3", "4"})
    End Sub

    Private Sub ResetDFN()
        ' TempStr stays Nothing on the valid branches, and in Visual Basic Nothing compares equal
        ' to "", so only the Case Else message fails the test below.
        Dim TempStr As String
        Dim IP As Boolean = InhibitInp
        ' The earlier InhibitInp value is kept in IP and put back at the end, so the control
        ' changes made here run while input handling is inhibited.
        InhibitInp = True

        Select Case ThisDoc.Comp.Pins.SigPos
            ' Two pins have no pitch, so both the text box and the model get 0; three and four
            ' pins clear the box for entry.
            Case 2
                TxtBxPitch.Text = "0"
                ThisDoc.Comp.Dimens.Pitch = 0
                CboBxComp1.SelectedIndex = 0
            Case 3
                CboBxComp1.SelectedIndex = 1
                TxtBxPitch.Text = ""

            Case 4
                CboBxComp1.SelectedIndex = 2
                TxtBxPitch.Text = ""
                ' The third list entry is replaced by the text currently in TxtBxPinPkg.
                CboBxComp1.Items(2) = TxtBxPinPkg.Text
                LblPinPatrnImage.ImageList = ImageListDIOSV
                LblPinPatrnImage.BackColor = SystemColors.Window
            Case Else
                TempStr = My.Resources.EntryMustBe2or3or4
        End Select
        If TempStr = "" Then
            ModifyForm()  'New line April 19 2010
            ' The reset click runs while InhibitInp is still True. It clears ThisDoc, so the count
            ' is carried over it.
            Dim SigPos As Integer = ThisDoc.Comp.Pins.SigPos
            BtnCompRst.PerformClick()
            ThisDoc.Comp.Pins.SigPos = SigPos
            ' The reset laid the form out for the sample's count; the restored count gets its own
            ' layout, and its pin 1 is the first pin, as MakePinString starts it.
            ThisDoc.Comp.Pins.Pin1Loc = 1
            ModifyForm()
            ' The restored count is written back to the pin-count box as text.
            TxtBxPinPkg.Text = ThisDoc.Comp.Pins.SigPos
            'Set tab position for the part
            If ThisDoc.Comp.Pins.SigPos = 2 Then
                ' With two pins there is no pitch box, so focus goes to the A field of whichever
                ' entry mode is active.
                If Check.NomTol Then
                    TxtBxANomTol.Select()
                Else
                    TxtBxAmin.Select()
                End If
            Else
                TxtBxPitch.Select()
            End If

            ' The image list and back colour were set before the reset and the two ModifyForm
            ' calls, so they are set again for four pins.
            If ThisDoc.Comp.Pins.SigPos = 4 Then
                LblPinPatrnImage.ImageList = ImageListDIOSV
                LblPinPatrnImage.BackColor = SystemColors.Window
            End If
        Else
            ErrorProvider1.SetError(TxtBxPinPkg, TempStr)
        End If
        ' Putting back the saved value instead of False keeps any inhibition that was active
        ' before this call.
        InhibitInp = IP
    End Sub

    ''' <summary>
    ''' With three pins only some pin tools are shown; the hide, delete and restore items are left
    ''' as they are. Any other count hides the listed tools.
    ''' </summary>
    Private Sub SetupDFNComp()

        If ThisDoc.Comp.Pins.SigPos = 3 Then
            ToolStripSeparator7.Visible = True
            ToolStripButtonSel.Visible = True
            ToolStripDropDownButtonMod.Visible = True
            ToolStripDropDownButtonOrd.Visible = True
            ToolStripMIPin1.Visible = True
            ToolStripMICancel.Visible = True
            CntxtViewSep3.Visible = True
            CntxtMISelectPins.Visible = True
            CntxtViewSep4.Visible = True
            CntxtMIPin1Sel.Visible = True
            CntxtMICancelSel.Visible = True
            CntxtViewSep7.Visible = True
            CntxtMIPinOrder.Visible = True
        Else
            ToolStripSeparator7.Visible = False
            ToolStripButtonSel.Visible = False
            ToolStripDropDownButtonMod.Visible = False
            ToolStripDropDownButtonOrd.Visible = False
            ToolStripMIPin1.Visible = False
            ToolStripMICancel.Visible = False
            CntxtViewSep3.Visible = False
            CntxtMISelectPins.Visible = False
            CntxtViewSep4.Visible = False
            CntxtMIPin1Sel.Visible = False
            CntxtMICancelSel.Visible = False
            CntxtViewSep7.Visible = False
            CntxtMIPinOrder.Visible = False

            If ThisDoc.Comp.Pins.SigPos = 4 Then
                ' Four pins allow a pin-pattern choice of 0 or 1.
                NumUDPinPatrn.Minimum = 0
                NumUDPinPatrn.Maximum = 1
                NumUDPinPatrn.Increment = 1
            End If
        End If

        ' DFN has four entry modes: 0 min/max with TC, 1 S with min/max, 2 nominal/tolerance with
        ' TC, and 3 S with nominal/tolerance.
        AltInpMax = 3

        'DFN Component Dimensions

        'Set the tab index
        TabIndx = PnlData.TabIndex

        pLoc.X = 0 'Start location
        pLoc.Y = 0

        pLoc = ShowAltIn(pLoc)
        pLoc = ShowHdr(pLoc)

        pLoc = ShowPins(pLoc) 'Show pin selection for DFN components
        ' Pitch is shown only above two pins; otherwise its Check flag is cleared.
        If ThisDoc.Comp.Pins.SigPos > 2 Then
            pLoc = ShowPitch(pLoc)
        Else
            Check.Pitch = False
        End If


        ' The S and TC rows and the second T and W rows start hidden; each mode below shows either
        ' ShowTCnom or ShowSnom, and the rows under four pins show T2 and W2.
        Check.S1nom = False
        Check.TC = False
        Check.T2 = False
        Check.W2 = False
        PnlSnom.Visible = False
        PnlTCnom.Visible = False
        PnlS1NomTol.Visible = False
        PnlTCNomTol.Visible = False
        PnlT2.Visible = False
        PnlW2.Visible = False
        ' The pin-pattern selector appears only for four or more pins and is hidden otherwise.
        If ThisDoc.Comp.Pins.SigPos > 3 Then
            pLoc = ShowPinPatrn(pLoc)
        Else
            Pnl_GAPinPatrn.Visible = False
        End If


        Check.TC = False
        Check.S1nom = False

        Select Case AltInpIndx

            Case 0 'MIN/MAX
                ' TC is placed at the position left by the header block before pLoc moves; the
                ' dimension rows then start 4 units under the header, so a header at Y 0 with
                ' height 40 puts them at Y 44.
                pLoc = ShowTCnom(pLoc)
                PnlNomTol.Visible = False
                pLoc.X = PnlCompHdr.Location.X
                pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height + 4
                pLoc = ShowMinMax(pLoc)

                pLoc = ShowA(pLoc)
                pLoc = ShowB(pLoc)

                pLoc = ShowH1(pLoc)
                ' Under four pins the terminals get separate T1/W1 and T2/W2 rows; four or more
                ' share a single T and W pair.
                If ThisDoc.Comp.Pins.SigPos < 4 Then
                    pLoc = ShowT1(pLoc)
                    pLoc = ShowW1(pLoc)
                    pLoc = ShowT2(pLoc, False)
                    pLoc = ShowW2(pLoc)
                Else
                    pLoc = ShowT(pLoc)
                    pLoc = ShowW(pLoc)
                End If

            Case 1 'S/Min/Max
                ' The S variants place the S row where the TC variants place TC, and then use the
                ' same dimension rows.
                pLoc = ShowSnom(pLoc)

                PnlNomTol.Visible = False
                pLoc.X = PnlCompHdr.Location.X
                pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height + 4

                pLoc = ShowMinMax(pLoc)

                pLoc = ShowA(pLoc)
                pLoc = ShowB(pLoc)

                pLoc = ShowH1(pLoc)

                If ThisDoc.Comp.Pins.SigPos < 4 Then
                    pLoc = ShowT1(pLoc)
                    pLoc = ShowW1(pLoc)
                    pLoc = ShowT2(pLoc, False)
                    pLoc = ShowW2(pLoc)
                Else
                    pLoc = ShowT(pLoc)
                    pLoc = ShowW(pLoc)
                End If

            Case 2 'NOMINAL/TOL
                pLoc = ShowTCnom(pLoc)

                PnlMinMax.Visible = False
                pLoc.X = PnlCompHdr.Location.X
                pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height + 4

                pLoc = ShowNomTol(pLoc)

                pLoc = ShowAnomtol(pLoc)
                pLoc = ShowBnomtol(pLoc)
                pLoc = ShowH1nomtol(pLoc)

                If ThisDoc.Comp.Pins.SigPos < 4 Then
                    pLoc = ShowT1nomtol(pLoc)
                    pLoc = ShowW1nomtol(pLoc)
                    pLoc = ShowT2nomtol(pLoc, False)
                    pLoc = ShowW2nomtol(pLoc)
                Else
                    pLoc = ShowTnomtol(pLoc)
                    pLoc = ShowWnomtol(pLoc)
                End If

            Case 3 'S/NOMINAL/TOL
                pLoc = ShowSnom(pLoc)

                PnlMinMax.Visible = False
                pLoc.X = PnlCompHdr.Location.X
                pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height + 4

                pLoc = ShowNomTol(pLoc)

                pLoc = ShowAnomtol(pLoc)
                pLoc = ShowBnomtol(pLoc)
                pLoc = ShowH1nomtol(pLoc)
                If ThisDoc.Comp.Pins.SigPos < 4 Then
                    pLoc = ShowT1nomtol(pLoc)
                    pLoc = ShowW1nomtol(pLoc)
                    pLoc = ShowT2nomtol(pLoc, False)
                    pLoc = ShowW2nomtol(pLoc)
                Else
                    pLoc = ShowTnomtol(pLoc)
                    pLoc = ShowWnomtol(pLoc)
                End If

        End Select
        ' Unlike the chip-array and DIOSV chains, this routine calls the settings and output
        ' stages itself, then redraws.
        SetupDFNStg()
        SetupDFNOut()
        DrawObjects()
    End Sub

    ''' <summary>
    ''' DFN settings show the Pphy row where the other families show the ToHl and Side rows.
    ''' </summary>
    Private Sub SetupDFNStg()
        'Stage common for all components

        TabIndx = ChkBxStgHinName.TabIndex
        ' Clearing all settings panels first ensures that only the DFN set below is visible.
        HideSettings()

        PnlRegSettings.Visible = True

        pLoc.X = 0
        pLoc.Y = 0

        pLoc = ShowStg(pLoc)
        pLoc = ShowFabTol(pLoc)
        pLoc = ShowAsyTol(pLoc)
        pLoc = ShowCrnd(pLoc)
        pLoc = ShowXYrnd(pLoc)
        pLoc = ShowSMaskX(pLoc)
        pLoc = ShowSMaskY(pLoc)
        pLoc = ShowPMaskCal(pLoc)
        pLoc = ShowCornerRad(pLoc)

        pLoc.X = 0
        pLoc.Y = GrpBxSettings.Location.Y + GrpBxSettings.Height + 6

        pLoc = ShowEnviron(pLoc)
        pLoc = ShowPphy(pLoc)
        ShowGoalPic(pLoc)

        'Set tablndx back to where it was and apply to all settings controls
        TabIndx = ChkBxStgHinName.TabIndex
        pLoc = ShowHinName()
        pLoc = ShowDrafting(pLoc)
        ShowRules(pLoc)
        pLoc = ShowGmin()
        pLoc = ShowSilk2Pad(pLoc)
        pLoc = ShowWeb(pLoc)
    End Sub

    Private Sub SetupDFNOut()
        TxtTermType.Height = 30
        ' These three status panels are hidden first, so ShowStatPphy decides which one of them
        ' returns.
        PnlStatPphy.Visible = False
        PnlStatToHl.Visible = False
        PnlStatSide.Visible = False

        ShowStatGoals()

        pLoc = ShowStatPphy()
        ShowStatPic(pLoc)
        pLoc = ShowStatSpace()
        pLoc = ShowStatG(pLoc)

        pLoc = ShowLP(False)

        pLoc = ShowLPC1(pLoc)
        pLoc = ShowLPX1(pLoc)
        pLoc = ShowLPY1(pLoc)

        ' The second C row appears only under four pins, while X2 and Y2 are laid out for every
        ' DFN count.
        If ThisDoc.Comp.Pins.SigPos < 4 Then
            pLoc = ShowLPC2(pLoc)
        End If

        pLoc = ShowLPX2(pLoc)
        pLoc = ShowLPY2(pLoc)

        pLoc = ShowLPR1(pLoc)
        pLoc = ShowLPR2(pLoc)
        pLoc = ShowLPV1(pLoc)
        pLoc = ShowLPV2(pLoc)

        ShowLPDataButton()

        ' Focus is moved only when PanelTop has zero height: to pitch when there are more than two
        ' pins, otherwise to the A field of the active mode.
        If PanelTop.Height = 0 Then
            'Set tab position for the part

            If ThisDoc.Comp.Pins.SigPos > 2 Then
                TxtBxPitch.Select()
            Else
                If Check.NomTol Then
                    TxtBxANomTol.Select()
                Else
                    TxtBxAmin.Select()
                End If
            End If

        End If
    End Sub

    Private Sub SetupDIOSVComp()
        'Setup component family list

        CboBxComp1.Items.Clear()
        ' The Clear leaves no item selected, so the check below selects the first family.
        CboBxComp1.Items.AddRange(New Object() {Family.Dio.Desc, Family.Led.Desc})

        If CboBxComp1.SelectedIndex < 0 Then
            CboBxComp1.SelectedIndex = 0
        End If

        If PanelTop.Height = 0 Then
            'Set tab position for the part
            TxtBxPitch.Select()
        End If

        ' The pin pattern is limited to 0 or 1, in steps of 1.
        NumUDPinPatrn.Minimum = 0
        NumUDPinPatrn.Maximum = 1
        NumUDPinPatrn.Increment = 1

        TabIndx = PnlData.TabIndex

        ' Two entry modes; both lay out L1, L2, T, W and H1, in min/max or nominal/tolerance form.
        AltInpMax = 1
        pLoc.X = 0 'Start location
        pLoc.Y = 0

        pLoc = ShowAltIn(pLoc)
        pLoc = ShowHdr(pLoc)
        pLoc = ShowCbo1(pLoc, FamilyName)
        pLoc = ShowPitch(pLoc)
        pLoc = ShowPins(pLoc)
        pLoc = ShowPinPatrn(pLoc)

        Select Case AltInpIndx

            Case 0 'MIN/MAX
                PnlNomTol.Visible = False
                pLoc.X = PnlCompHdr.Location.X
                ' Rows restart under PnlCompHdr with no gap, as in the chip-array stage and unlike
                ' DFN's 4-unit offset.
                pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height
                pLoc = ShowMinMax(pLoc)

                pLoc = ShowL1(pLoc)
                pLoc = ShowL2(pLoc)

                pLoc = ShowT(pLoc)
                pLoc = ShowW(pLoc)
                ShowH1(pLoc)

            Case 1 'NOMINAL/TOL
                PnlMinMax.Visible = False
                pLoc.X = PnlCompHdr.Location.X
                pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height
                pLoc = ShowNomTol(pLoc)
                pLoc = ShowL1nomtol(pLoc)
                pLoc = ShowL2nomtol(pLoc)
                pLoc = ShowTnomtol(pLoc)
                pLoc = ShowWnomtol(pLoc)
                ShowH1nomtol(pLoc)
        End Select


        SetupDIOSVStg()
    End Sub
    ''' <summary>
    ''' Same settings layout as the chip-array stage; it also ends the chain by calling
    ''' SetupDIOSVOut.
    ''' </summary>
    Private Sub SetupDIOSVStg()
        'Stage common for all components

        TabIndx = ChkBxStgHinName.TabIndex
        HideSettings()

        PnlRegSettings.Visible = True

        pLoc.X = 0
        pLoc.Y = 0

        pLoc = ShowStg(pLoc)
        pLoc = ShowFabTol(pLoc)
        pLoc = ShowAsyTol(pLoc)
        pLoc = ShowCrnd(pLoc)
        pLoc = ShowXYrnd(pLoc)
        pLoc = ShowSMaskX(pLoc)
        pLoc = ShowSMaskY(pLoc)
        pLoc = ShowPMaskCal(pLoc)
        pLoc = ShowCornerRad(pLoc)

        pLoc.X = 0
        pLoc.Y = GrpBxSettings.Location.Y + GrpBxSettings.Height + 6

        ' The second settings block again starts 6 units below the settings group box.
        pLoc = ShowEnviron(pLoc)
        pLoc = ShowToHl(pLoc)
        pLoc = ShowSide(pLoc)
        ShowGoalPic(pLoc)

        'Set tablndx back to where it was and apply to all settings controls
        TabIndx = ChkBxStgHinName.TabIndex
        pLoc = ShowHinName()
        pLoc = ShowDrafting(pLoc)
        ShowRules(pLoc)
        pLoc = ShowGmin()
        pLoc = ShowSilk2Pad(pLoc)
        pLoc = ShowWeb(pLoc)

        SetupDIOSVOut()
    End Sub
    ''' <summary>
    ''' Single-row land pattern: X2 is hidden and only the C, X and Y rows are laid out, followed by
    ''' the R and V rows.
    ''' </summary>
    Private Sub SetupDIOSVOut()

        TxtTermType.Height = 30
        ShowStatGoals()

        ' The status column uses ToHl, Side, space, G and Gx, with no Gy row.
        pLoc = ShowStatToHl()

        pLoc = ShowStatSide(pLoc)
        ShowStatPic(pLoc)
        pLoc = ShowStatSpace()
        pLoc = ShowStatG(pLoc)
        pLoc = ShowStatGx(pLoc)

        pLoc = ShowLP(False)

        PnlLPX2.Visible = False
        pLoc = ShowLPC(pLoc)
        pLoc = ShowLPX(pLoc)
        pLoc = ShowLPY(pLoc)

        pLoc = ShowLPR1(pLoc)
        pLoc = ShowLPR2(pLoc)
        pLoc = ShowLPV1(pLoc)
        pLoc = ShowLPV2(pLoc)

        ShowLPDataButton()
    End Sub

    'PLCC & QFP
    Private Sub SetupPLC_QFP()

        ' Every pin-editing tool is made visible for all three package types before the
        ' type-specific setup runs.
        ToolStripSeparator7.Visible = True
        ToolStripButtonSel.Visible = True
        ToolStripDropDownButtonMod.Visible = True
        ToolStripMIPin1.Visible = True
        ToolStripModSep1.Visible = True
        ToolStripMIHide.Visible = True
        ToolStripMIDel.Visible = True
        ToolStripMICancel.Visible = True
        ToolStripModSep2.Visible = True
        ToolStripMIRestoreAll.Visible = True
        ToolStripDropDownButtonOrd.Visible = True
        CntxtViewSep3.Visible = True
        CntxtMISelectPins.Visible = True
        CntxtViewSep4.Visible = True
        CntxtMIPin1Sel.Visible = True
        CntxtViewSep5.Visible = True
        CntxtMIHideSel.Visible = True
        CntxtMIDelSel.Visible = True
        CntxtMICancelSel.Visible = True
        CntxtViewSep6.Visible = True
        CntxtMIRestoreAll.Visible = True
        CntxtViewSep7.Visible = True
        CntxtMIPinOrder.Visible = True

        ' CalcType picks the setup: PLC goes to SetupPLCComp, QFN to SetupQFNComp, and any other
        ' value to SetupQFPComp.
        Select Case CalcType
            Case CompType.PLC
                SetupPLCComp()
            Case CompType.QFN
                ' QFN alone refills the family list, here with the two shape labels, before its
                ' component setup runs.
                CboBxComp1.Items.Clear()
                CboBxComp1.Items.AddRange(New Object() {
                                          Shape.DRect.Label,
                                          Shape.Rect.Label
                                         })
                SetupQFNComp()
            Case Else
                SetupQFPComp()
        End Select
    End Sub

End Class
