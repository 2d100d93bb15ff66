' Lays out the preference form's settings panels as vertical stacks of rows that are shown or
' hidden from the shared Check flags. Each ShowSM… or ShowPTH… row function places its panel at
' the point it is given and numbers its controls through Utilities.incTabIndex. It makes the panel
' visible and returns the point just below it, which the caller passes to the next row. ShowSMStg
' and ShowPTHStg thread that point through Globals.pLoc, so call order fixes both screen order and
' tab order. ResetEnv and ResetPTH clear the Check flags and hide the optional panels that the
' Show routines later turn back on.
Imports LPCore

Partial Public Class Pref
    Inherits System.Windows.Forms.Form

    'form level variables

#Region "GA subs"
    ''' <summary>
    ''' Undoes what ShowPphy, ShowToHl and ShowSd set up: it clears their three Check flags and
    ''' hides all three goal panels. It also puts the environment radio button's caption back to
    ''' "User" and locks the three default CYX boxes.
    ''' </summary>
    Private Sub ResetEnv()
        Check.ToHl = False
        Check.Side = False
        Check.Pphy = False
        PnlSMStg.PnlGoal1.Visible = False
        PnlSMStg.PnlGoal2.Visible = False
        PnlSMStg.PnlGoal3.Visible = False
        PnlSMStg.RadBtnUsrEnviron.Text = "User"
        ' The default CYX boxes get the inactive-caption colour and ReadOnly together, so they
        ' look and act as display-only fields.
        PnlSMStg.TxtBxDfltCYXL.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        PnlSMStg.TxtBxDfltCYXN.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        PnlSMStg.TxtBxDfltCYXM.BackColor = System.Drawing.SystemColors.GradientInactiveCaption

        PnlSMStg.TxtBxDfltCYXL.ReadOnly = True
        PnlSMStg.TxtBxDfltCYXN.ReadOnly = True
        PnlSMStg.TxtBxDfltCYXM.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Shows the GA panel and moves PnlStgInfo up or down to the GA panel's top edge, keeping
    ''' PnlStgInfo's own X, so the two panels start on the same line.
    ''' </summary>
    Private Sub Show_GAStg()

        Pnl_GAStg.Visible = True
        Dim tmpLoc As New Point

        tmpLoc.X = PnlStgInfo.Location.X
        tmpLoc.Y = Pnl_GAStg.Location.Y
        PnlStgInfo.Location = New Point(tmpLoc.X, tmpLoc.Y)
    End Sub

    ''' <summary>
    ''' Reveals the IPC lead sub-type combo box and records this in Check.IPCSubType, which ResetPTH
    ''' clears again. It returns the point directly under the box so that the next control can be
    ''' stacked below it.
    ''' </summary>
    Private Function ShowIPCSubType() As Point
        Dim tmpLoc As Point = CboBxIPCLeadSubType.Location
        tmpLoc.Y += CboBxIPCLeadSubType.Height
        CboBxIPCLeadSubType.Visible = True
        Check.IPCSubType = True
        Return tmpLoc
    End Function

#Region "SM subs"
    ''' <summary>
    ''' Only Loc.Y is used. Loc is a by-value copy, so overwriting its X does not affect the caller.
    ''' PnlSMStg and PnlStgInfo both move to that Y and keep their current X positions.
    ''' </summary>
    Private Sub ShowSMStg(ByVal Loc As System.Drawing.Point)
        Dim tmpLoc As System.Drawing.Point


        tmpLoc = PnlSMStg.Location
        Loc.X = tmpLoc.X

        PnlSMStg.Location = New Point(Loc.X, Loc.Y)

        tmpLoc = PnlStgInfo.Location
        Loc.X = tmpLoc.X

        PnlStgInfo.Location = New Point(Loc.X, Loc.Y)

        PnlSMStg.Visible = True

        ' The row chain starts just under PnlStgAsyTol, inside PnlSMStg. For example, with
        ' PnlStgAsyTol at Y=40 and 30 high, the corner-rounding row goes at Y=70. If that row is
        ' 25 high, the XY-rounding row goes at Y=95.
        Globals.pLoc.X = PnlSMStg.PnlStgAsyTol.Location.X
        Globals.pLoc.Y = PnlSMStg.PnlStgAsyTol.Location.Y + PnlSMStg.PnlStgAsyTol.Height

        ' Utilities.TabIndx is taken from the assembly-tolerance box before any incTabIndex call
        ' in this chain, so the numbering of the rows below is tied to that box's index.
        Utilities.TabIndx = PnlSMStg.TxtBxUsrAsyTol.TabIndex

        ' These eight rows are placed every time, in this fixed order. Each call's result becomes
        ' the next row's top-left.
        Globals.pLoc = ShowSMCrnd(Globals.pLoc)
        Globals.pLoc = ShowSMXYrnd(Globals.pLoc)
        Globals.pLoc = ShowSMSMaskX(Globals.pLoc)
        Globals.pLoc = ShowSMSMaskY(Globals.pLoc)
        Globals.pLoc = ShowSMPMaskCal(Globals.pLoc)

        Globals.pLoc = ShowSMPMaskX(Globals.pLoc)
        Globals.pLoc = ShowSMPMaskY(Globals.pLoc)
        Globals.pLoc = ShowSMPMaskPct(Globals.pLoc)

        ' Each optional row is placed only when its Check flag is set. Otherwise it is hidden and
        ' takes up no space, so the rows after it move up into its slot.
        If Check.PadShp = True Then
            Globals.pLoc = ShowSMPadShp(Globals.pLoc)
        Else
            PnlSMStg.PnlSMPadShp.Visible = False
        End If

        If Check.Pin1Shp = True Then
            Globals.pLoc = ShowSMPad1Shp(Globals.pLoc)
        Else
            PnlSMStg.PnlSMPad1Shp.Visible = False
        End If

        If Check.TrimShp = True Then
            Globals.pLoc = ShowSMTrimShp(Globals.pLoc)
        Else
            PnlSMStg.PnlSMTrimShp.Visible = False
        End If

        If Check.CrnrRad = True Then
            Globals.pLoc = ShowSMCrnrRad(Globals.pLoc)
        Else
            PnlSMStg.PnlSMCrnrRad.Visible = False
        End If
        If Check.LndOnAsy = True Then
            ' The returned point is stored, so Globals.pLoc moves past this row.
            ' ShowThermalTabName below starts below this row.
            Globals.pLoc = ShowSMLndOnAsy(Globals.pLoc)
        Else
            PnlSMStg.PnlLandOnAsy.Visible = False
        End If
        If Check.ThermalTabName = True Then
            ' This is the last SM row. Its returned point is not stored, so Globals.pLoc stays at
            ' the top of the thermal tab row.
            ShowThermalTabName(Globals.pLoc)
        Else
            PnlSMStg.appendThermalTabNamePanel.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' This shows the pattern every row function follows: the panel goes at Loc, the result is Loc
    ''' moved down by the panel's height with the same X, and then the tab numbers and visibility
    ''' are set.
    ''' </summary>
    Private Function ShowSMCrnd(ByVal Loc As Point) As Point
        Dim tmpLoc As New Point

        PnlSMStg.PnlStgCrnd.Location = New Point(Loc.X, Loc.Y)
        tmpLoc.X = Loc.X
        tmpLoc.Y = Loc.Y + PnlSMStg.PnlStgCrnd.Height

        ' The panel takes the next tab number before its input box, so focus reaches the row's
        ' container first and then its field.
        PnlSMStg.PnlStgCrnd.TabIndex = Utilities.incTabIndex()
        PnlSMStg.TxtBxUsrCRnd.TabIndex = Utilities.incTabIndex()

        PnlSMStg.PnlStgCrnd.Visible = True
        Return tmpLoc
    End Function

    Private Function ShowSMXYrnd(ByVal Loc As Point) As Point
        Dim tmpLoc As New Point

        PnlSMStg.PnlStgXYrnd.Location = New Point(Loc.X, Loc.Y)
        tmpLoc.X = Loc.X
        tmpLoc.Y = Loc.Y + PnlSMStg.PnlStgXYrnd.Height

        PnlSMStg.PnlStgXYrnd.TabIndex = Utilities.incTabIndex()
        PnlSMStg.TxtBxUsrXYRnd.TabIndex = Utilities.incTabIndex()

        PnlSMStg.PnlStgXYrnd.Visible = True
        Return tmpLoc
    End Function

    Private Function ShowSMSMaskX(ByVal Loc As Point) As Point
        Dim tmpLoc As New Point

        PnlSMStg.PnlStgSMXpm.Location = New Point(Loc.X, Loc.Y)
        tmpLoc.X = Loc.X
        tmpLoc.Y = Loc.Y + PnlSMStg.PnlStgSMXpm.Height

        PnlSMStg.PnlStgSMXpm.TabIndex = Utilities.incTabIndex()
        PnlSMStg.TxtBxUsrSMPMX.TabIndex = Utilities.incTabIndex()

        PnlSMStg.PnlStgSMXpm.Visible = True

        Return tmpLoc
    End Function

    Private Function ShowSMSMaskY(ByVal Loc As Point) As Point
        Dim tmpLoc As New Point

        PnlSMStg.PnlStgSMYpm.Location = New Point(Loc.X, Loc.Y)
        tmpLoc.X = Loc.X
        tmpLoc.Y = Loc.Y + PnlSMStg.PnlStgSMYpm.Height

        PnlSMStg.PnlStgSMYpm.TabIndex = Utilities.incTabIndex()
        PnlSMStg.TxtBxUsrSMPMY.TabIndex = Utilities.incTabIndex()

        PnlSMStg.PnlStgSMYpm.Visible = True

        Return tmpLoc
    End Function


    Private Function ShowSMPMaskCal(ByVal Loc As Point) As Point
        Dim tmpLoc As New Point

        PnlSMStg.PnlStgPMCal.Location = New Point(Loc.X, Loc.Y)
        tmpLoc.X = Loc.X
        tmpLoc.Y = Loc.Y + PnlSMStg.PnlStgPMCal.Height

        PnlSMStg.PnlStgPMCal.TabIndex = Utilities.incTabIndex()
        PnlSMStg.CboBxUsrPMCal.TabIndex = Utilities.incTabIndex()

        PnlSMStg.PnlStgPMCal.Visible = True

        Return tmpLoc
    End Function

    Private Function ShowSMPMaskX(ByVal Loc As Point) As Point
        Dim tmpLoc As New Point

        PnlSMStg.PnlStgUsrPMXpm.Location = New Point(Loc.X, Loc.Y)
        tmpLoc.X = Loc.X
        tmpLoc.Y = Loc.Y + PnlSMStg.PnlStgUsrPMXpm.Height

        PnlSMStg.PnlStgUsrPMXpm.TabIndex = Utilities.incTabIndex()
        PnlSMStg.TxtBxUsrPMXPM.TabIndex = Utilities.incTabIndex()

        PnlSMStg.PnlStgUsrPMXpm.Visible = True

        Return tmpLoc
    End Function

    Private Function ShowSMPMaskY(ByVal Loc As Point) As Point
        Dim tmpLoc As New Point

        PnlSMStg.PnlStgUsrPMYpm.Location = New Point(Loc.X, Loc.Y)
        tmpLoc.X = Loc.X
        tmpLoc.Y = Loc.Y + PnlSMStg.PnlStgUsrPMYpm.Height

        PnlSMStg.PnlStgUsrPMYpm.TabIndex = Utilities.incTabIndex()
        PnlSMStg.TxtBxUsrPMYPM.TabIndex = Utilities.incTabIndex()

        PnlSMStg.PnlStgUsrPMYpm.Visible = True

        Return tmpLoc
    End Function

    Private Function ShowSMPMaskPct(ByVal Loc As Point) As Point
        Dim tmpLoc As New Point

        PnlSMStg.PnlStgUsrPMPct.Location = New Point(Loc.X, Loc.Y)
        tmpLoc.X = Loc.X
        tmpLoc.Y = Loc.Y + PnlSMStg.PnlStgUsrPMXpm.Height

        PnlSMStg.PnlStgUsrPMPct.TabIndex = Utilities.incTabIndex()
        PnlSMStg.TxtBxUsrPMPct.TabIndex = Utilities.incTabIndex()

        PnlSMStg.PnlStgUsrPMPct.Visible = True

        Return tmpLoc
    End Function

    ''' <summary>
    ''' Numbers three combo boxes in this row. When ShowSMStg goes on to run ShowSMPad1Shp or
    ''' ShowSMTrimShp, those give CboBxPad1Shp or CboBxPadTrmShp fresh, higher numbers, and the
    ''' later assignment wins.
    ''' </summary>
    Private Function ShowSMPadShp(ByVal Loc As Point) As Point
        Dim tmpLoc As New Point

        PnlSMStg.PnlSMPadShp.Location = New Point(Loc.X, Loc.Y)
        tmpLoc.X = Loc.X
        tmpLoc.Y = Loc.Y + PnlSMStg.PnlSMPadShp.Height

        PnlSMStg.PnlSMPadShp.TabIndex = Utilities.incTabIndex()
        PnlSMStg.CboBxPadShp.TabIndex = Utilities.incTabIndex()
        PnlSMStg.CboBxPad1Shp.TabIndex = Utilities.incTabIndex()
        PnlSMStg.CboBxPadTrmShp.TabIndex = Utilities.incTabIndex()

        PnlSMStg.PnlSMPadShp.Visible = True
        Check.PadShp = True
        Return tmpLoc
    End Function

    Private Function ShowSMPad1Shp(ByVal Loc As Point) As Point
        Dim tmpLoc As New Point

        PnlSMStg.PnlSMPad1Shp.Location = New Point(Loc.X, Loc.Y)
        tmpLoc.X = Loc.X
        tmpLoc.Y = Loc.Y + PnlSMStg.PnlSMPad1Shp.Height

        PnlSMStg.PnlSMPad1Shp.TabIndex = Utilities.incTabIndex()
        PnlSMStg.CboBxPad1Shp.TabIndex = Utilities.incTabIndex()

        PnlSMStg.PnlSMPad1Shp.Visible = True

        ' Records that the pin-1 shape row is shown. ResetPTH clears the flag.
        Check.Pin1Shp = True

        Return tmpLoc
    End Function

    Private Function ShowSMTrimShp(ByVal Loc As Point) As Point
        Dim tmpLoc As New Point

        PnlSMStg.PnlSMTrimShp.Location = New Point(Loc.X, Loc.Y)
        tmpLoc.X = Loc.X
        tmpLoc.Y = Loc.Y + PnlSMStg.PnlSMTrimShp.Height

        PnlSMStg.PnlSMTrimShp.TabIndex = Utilities.incTabIndex()
        PnlSMStg.CboBxPadTrmShp.TabIndex = Utilities.incTabIndex()

        PnlSMStg.PnlSMTrimShp.Visible = True

        Check.TrimShp = True

        Return tmpLoc
    End Function

    Private Function ShowSMCrnrRad(ByVal Loc As Point) As Point
        Dim tmpLoc As New Point

        PnlSMStg.PnlSMCrnrRad.Location = New Point(Loc.X, Loc.Y)
        tmpLoc.X = Loc.X
        tmpLoc.Y = Loc.Y + PnlSMStg.PnlSMCrnrRad.Height

        PnlSMStg.PnlSMCrnrRad.TabIndex = Utilities.incTabIndex()
        PnlSMStg.TxtBxUsrCrnrRad.TabIndex = Utilities.incTabIndex()

        PnlSMStg.PnlSMCrnrRad.Visible = True

        Return tmpLoc
    End Function

    Private Function ShowSMLndOnAsy(ByVal Loc As Point) As Point
        Dim tmpLoc As New Point

        PnlSMStg.PnlLandOnAsy.Location = New Point(Loc.X, Loc.Y)
        tmpLoc.X = Loc.X
        tmpLoc.Y = Loc.Y + PnlSMStg.PnlLandOnAsy.Height

        PnlSMStg.PnlLandOnAsy.TabIndex = Utilities.incTabIndex()
        PnlSMStg.CboBxUsrLndOnAsy.TabIndex = Utilities.incTabIndex()

        PnlSMStg.PnlLandOnAsy.Visible = True

        Return tmpLoc
    End Function
    ''' <summary>
    ''' Places the thermal-tab-name panel and numbers the panel and its check box in the same way as
    ''' the other rows. Its panel is hidden in ShowSMStg whenever Check.ThermalTabName is not set.
    ''' </summary>
    Private Function ShowThermalTabName(ByVal Loc As Point) As Point
        Dim tmpLoc As New Point

        PnlSMStg.appendThermalTabNamePanel.Location = New Point(Loc.X, Loc.Y)
        tmpLoc.X = Loc.X
        tmpLoc.Y = Loc.Y + PnlSMStg.appendThermalTabNamePanel.Height

        PnlSMStg.appendThermalTabNamePanel.TabIndex = Utilities.incTabIndex()
        PnlSMStg.appendThermalTabNameCheckBox.TabIndex = Utilities.incTabIndex()

        PnlSMStg.appendThermalTabNamePanel.Visible = True

        Return tmpLoc
    End Function

    ''' <summary>
    ''' Gives the user CYX box the next tab number only. It does not move or show any panel.
    ''' </summary>
    Private Sub ShowSMEnv()
        PnlSMStg.TxtBxUsrCYX.TabIndex = Utilities.incTabIndex()
    End Sub

    ''' <summary>
    ''' Uses goal slot 1 for the Pphy value: it sets the label text, shows the panel and numbers the
    ''' panel and its box.
    ''' </summary>
    Private Sub ShowPphy()
        PnlSMStg.LblStgGoal1.Text = strGl.Pphy
        PnlSMStg.PnlGoal1.Visible = True
        Check.Pphy = True
        PnlSMStg.PnlGoal1.TabIndex = Utilities.incTabIndex()
        PnlSMStg.TxtBxUsrGoal1.TabIndex = Utilities.incTabIndex()

        Check.Pphy = True
    End Sub

    Private Sub ShowToHl()
        ' Toe and heel share slots 1 and 2. Slot 1 is the same one ShowPphy uses, so whichever of
        ' the two runs last decides LblStgGoal1's text. None of the goal routines move their
        ' panels; they keep their designer positions.
        PnlSMStg.LblStgGoal1.Text = strGl.Toe
        PnlSMStg.PnlGoal1.TabIndex = Utilities.incTabIndex()
        PnlSMStg.TxtBxUsrGoal1.TabIndex = Utilities.incTabIndex()

        PnlSMStg.LblStgGoal2.Text = strGl.Heel
        PnlSMStg.PnlGoal2.TabIndex = Utilities.incTabIndex()
        PnlSMStg.TxtBxUsrGoal2.TabIndex = Utilities.incTabIndex()

        PnlSMStg.PnlGoal1.Visible = True
        PnlSMStg.PnlGoal2.Visible = True

        Check.ToHl = True
    End Sub

    ''' <summary>
    ''' Side uses goal slot 3 on its own, so it can be shown alongside either the Pphy goal or the
    ''' toe/heel goals.
    ''' </summary>
    Private Sub ShowSd()
        PnlSMStg.LblStgGoal3.Text = strGl.Side
        PnlSMStg.PnlGoal3.TabIndex = Utilities.incTabIndex()
        PnlSMStg.TxtBxUsrGoal3.TabIndex = Utilities.incTabIndex()

        PnlSMStg.PnlGoal3.Visible = True

        Check.Side = True
    End Sub

#End Region








#Region "PTH subs"
    ''' <summary>
    ''' Brings the form back to a blank PTH state. It starts a new tmpProc, clears every row flag
    ''' the Show routines check, hides the optional PTH panels and the GA, SM and info panels, and
    ''' leaves only the PTH panel showing.
    ''' </summary>
    Private Sub ResetPTH()
        tmpProc = New Globals.sProc
        ' ReDim with an upper bound of 3 gives FabLvls four entries, indexed 0 to 3.
        ReDim tmpProc.FabLvls(3)

        LblIPCLeadType.Visible = True
        CboBxIPCLeadSubType.Visible = False
        PnlPthXYrnd.Visible = False
        PnlPthOrigin.Visible = False
        PnlPthPadShp.Visible = False
        PnlPthPin1Shp.Visible = False
        PnlPthCrnrRad.Visible = False
        PnlPthLndOnAsy.Visible = False

        ' Because these flags are all cleared here, ShowPTHStg and ShowSMStg only lay out the rows
        ' whose flags are set again after this reset.
        Check.IPCSubType = False
        Check.Crnd = False
        Check.Origin = False
        Check.PadShp = False
        Check.Pin1Shp = False
        Check.TrimShp = False
        Check.CrnrRad = False
        Check.TabCrnrRad = False
        Check.LndOnAsy = False
        Check.AnnRng = False
        Check.HoleOvrLd = False
        Check.FabAllow = False
        Check.IDOvrHole = False
        Check.OdOvrId = False
        Check.AntiPd = False
        Check.SpokeW = False
        Check.CY = False
        Check.ThermalTabName = False

        Pnl_GAStg.Visible = False

        PnlSMStg.Visible = False

        PnlStgInfo.Visible = False
        PnlPthStg.Visible = True

        ' The SM corner-radius row sits inside PnlSMStg and is hidden here together with the PTH
        ' rows.
        PnlSMStg.PnlSMCrnrRad.Visible = False

        PnlPthAnnRng.Visible = False
        PnlPthHoleOvrLead.Visible = False
        PnlPthFabAllow.Visible = False
        PnlPthIdOvrHole.Visible = False
        PnlPthOdOvrID.Visible = False
        PnlPthSpoke.Visible = False
        PnlPthCY.Visible = False
        ' Puts PnlPthStg above any overlapping sibling panels so that it is drawn on top.
        PnlPthStg.BringToFront()
    End Sub

    ''' <summary>
    ''' Unlike ShowSMStg, this moves PnlPthStg to Loc exactly, X included. PnlStgInfo only takes
    ''' Loc.Y and keeps its own X.
    ''' </summary>
    Private Sub ShowPTHStg(ByVal Loc As System.Drawing.Point)
        Dim tmpLoc As System.Drawing.Point

        PnlPthStg.Location = New Point(Loc.X, Loc.Y)

        tmpLoc = PnlStgInfo.Location
        Loc.X = tmpLoc.X
        PnlStgInfo.Location = New Point(Loc.X, Loc.Y)
        PnlPthStg.Visible = True

        ' Utilities.TabIndx is taken from the default-settings radio button before any incTabIndex
        ' call in the PTH chain.
        Utilities.TabIndx = RadBtnPthDfltStg.TabIndex

        ' The chain starts at PnlPthCrnd's current top-left. When Crnd is off, the XY-rounding row
        ' takes over that slot. For example, with PnlPthCrnd at (10, 50), XYrnd goes at (10, 50)
        ' instead of at 50 plus PnlPthCrnd's height.
        Globals.pLoc.X = PnlPthCrnd.Location.X
        Globals.pLoc.Y = PnlPthCrnd.Location.Y

        If Check.Crnd = True Then
            Globals.pLoc = ShowPTHCrnd(Globals.pLoc)
        Else
            PnlPthCrnd.Visible = False
        End If

        ' The XY-rounding row is always placed, whatever the flags say.
        Globals.pLoc = ShowPTHXYrnd(Globals.pLoc)

        ' Unlike the SM rows, an unset flag here does not hide the panel, so these rows rely on
        ' ResetPTH having hidden them beforehand.
        If Check.Origin = True Then
            Globals.pLoc = ShowPTHOrigin(Globals.pLoc)
        End If
        If Check.PadShp = True Then
            Globals.pLoc = ShowPTHPadShp(Globals.pLoc)
        End If
        If Check.Pin1Shp = True Then
            Globals.pLoc = ShowPTHPin1Shp(Globals.pLoc)
        End If
        If Check.CrnrRad = True Then
            Globals.pLoc = ShowPTHCrnrRad(Globals.pLoc)
        End If
        ' This is the last PTH row, and its returned point is dropped.
        If Check.LndOnAsy = True Then
            ShowPTHLndOnAsy(Globals.pLoc)
        End If

    End Sub
#Region "No tab hole subs"
    ''' <summary>
    ''' Same place-number-show pattern as the SM rows, applied to the PTH panel's own controls.
    ''' </summary>
    Private Function ShowPTHCrnd(ByVal Loc As System.Drawing.Point) As Point
        Dim tmpLoc As New Point

        PnlPthCrnd.Location = New Point(Loc.X, Loc.Y)
        tmpLoc.X = Loc.X
        tmpLoc.Y = Loc.Y + PnlPthCrnd.Height

        PnlPthCrnd.TabIndex = Utilities.incTabIndex()
        TxtBxPthUsrCrnd.TabIndex = Utilities.incTabIndex()

        PnlPthCrnd.Visible = True
        Return tmpLoc
    End Function

    ''' <summary>
    ''' This row numbers three controls, so the solder-mask box is tabbed directly after the
    ''' XY-rounding box.
    ''' </summary>
    Private Function ShowPTHXYrnd(ByVal Loc As System.Drawing.Point) As Point
        Dim tmpLoc As New Point

        PnlPthXYrnd.Location = New Point(Loc.X, Loc.Y)
        tmpLoc.X = Loc.X
        tmpLoc.Y = Loc.Y + PnlPthXYrnd.Height

        PnlPthXYrnd.TabIndex = Utilities.incTabIndex()
        TxtBxPthUsrXYRnd.TabIndex = Utilities.incTabIndex()
        TxtBxPthUsrSmaskPM.TabIndex = Utilities.incTabIndex()

        PnlPthXYrnd.Visible = True

        Return tmpLoc
    End Function

    Private Function ShowPTHOrigin(ByVal Loc As System.Drawing.Point) As Point
        Dim tmpLoc As New Point

        PnlPthOrigin.Location = New Point(Loc.X, Loc.Y)
        tmpLoc.X = Loc.X
        tmpLoc.Y = Loc.Y + PnlPthOrigin.Height

        PnlPthOrigin.TabIndex = Utilities.incTabIndex()
        CboBxPthOrigin.TabIndex = Utilities.incTabIndex()

        PnlPthOrigin.Visible = True

        Return tmpLoc
    End Function

    Private Function ShowPTHPadShp(ByVal Loc As Point) As Point
        Dim tmpLoc As New Point

        PnlPthPadShp.Location = New Point(Loc.X, Loc.Y)
        tmpLoc.X = Loc.X
        tmpLoc.Y = Loc.Y + PnlPthPadShp.Height

        PnlPthPadShp.TabIndex = Utilities.incTabIndex()
        CboBxPTHPadShp.TabIndex = Utilities.incTabIndex()

        PnlPthPadShp.Visible = True

        Return tmpLoc
    End Function

    Private Function ShowPTHPin1Shp(ByVal Loc As Point) As Point
        Dim tmpLoc As New Point

        PnlPthPin1Shp.Location = New Point(Loc.X, Loc.Y)
        tmpLoc.X = Loc.X
        tmpLoc.Y = Loc.Y + PnlPthPin1Shp.Height

        PnlPthPin1Shp.TabIndex = Utilities.incTabIndex()
        CboBxPTHPin1Shp.TabIndex = Utilities.incTabIndex()

        PnlPthPin1Shp.Visible = True

        Return tmpLoc
    End Function

    Private Function ShowPTHCrnrRad(ByVal Loc As Point) As Point
        Dim tmpLoc As New Point

        PnlPthCrnrRad.Location = New Point(Loc.X, Loc.Y)
        tmpLoc.X = Loc.X
        tmpLoc.Y = Loc.Y + PnlPthCrnrRad.Height

        PnlPthCrnrRad.TabIndex = Utilities.incTabIndex()
        TxtBxPthUsrCrnrRad.TabIndex = Utilities.incTabIndex()

        PnlPthCrnrRad.Visible = True

        ' This is the only PTH row in the main chain that sets its own Check flag. ResetPTH clears
        ' it again.
        Check.CrnrRad = True
        Return tmpLoc
    End Function

    Private Function ShowPTHLndOnAsy(ByVal Loc As Point) As Point
        Dim tmpLoc As New Point

        PnlPthLndOnAsy.Location = New Point(Loc.X, Loc.Y)
        tmpLoc.X = Loc.X
        tmpLoc.Y = Loc.Y + PnlPthLndOnAsy.Height

        PnlPthLndOnAsy.TabIndex = Utilities.incTabIndex()
        CboBxPthLndOnAsy.TabIndex = Utilities.incTabIndex()

        PnlPthLndOnAsy.Visible = True

        Return tmpLoc
    End Function
    ''' <summary>
    ''' Returns PnlPthAnnRng's current top-left unchanged. Nothing is moved, numbered or shown.
    ''' </summary>
    Private Function ShowPTHFabLvl() As Point
        Dim loc As New Point
        loc.X = PnlPthAnnRng.Location.X
        loc.Y = PnlPthAnnRng.Location.Y
        Return loc
    End Function
    ''' <summary>
    ''' This and each of the rows below set their own Check flag when shown. ResetPTH clears all of
    ''' those flags and hides all of these panels.
    ''' </summary>
    Private Function ShowPTHAnnRng(ByVal Loc As Point) As Point

        Dim tmpLoc As New Point

        PnlPthAnnRng.Location = New Point(Loc.X, Loc.Y)
        tmpLoc.X = Loc.X
        tmpLoc.Y = Loc.Y + PnlPthAnnRng.Height

        PnlPthAnnRng.TabIndex = Utilities.incTabIndex()
        TxtBxPthAnnRngU.TabIndex = Utilities.incTabIndex()

        PnlPthAnnRng.Visible = True

        Check.AnnRng = True

        Return tmpLoc
    End Function

    ''' <summary>
    ''' Places the hole-over-lead row and numbers its panel and box. Check.HoleOvrLd records that it
    ''' is shown.
    ''' </summary>
    Private Function ShowPTHHoleOvrLd(ByVal Loc As Point) As Point
        Dim tmpLoc As New Point

        PnlPthHoleOvrLead.Location = New Point(Loc.X, Loc.Y)
        tmpLoc.X = Loc.X
        tmpLoc.Y = Loc.Y + PnlPthHoleOvrLead.Height

        PnlPthHoleOvrLead.TabIndex = Utilities.incTabIndex()
        TxtBxPthHleOvrLdU.TabIndex = Utilities.incTabIndex()

        PnlPthHoleOvrLead.Visible = True

        Check.HoleOvrLd = True
        Return tmpLoc
    End Function

    ''' <summary>
    ''' Places the fabrication-allowance row and numbers its panel and box. Check.FabAllow records
    ''' that it is shown.
    ''' </summary>
    Private Function ShowPTHFabAllow(ByVal Loc As Point) As Point
        Dim tmpLoc As New Point

        PnlPthFabAllow.Location = New Point(Loc.X, Loc.Y)
        tmpLoc.X = Loc.X
        tmpLoc.Y = Loc.Y + PnlPthFabAllow.Height

        PnlPthFabAllow.TabIndex = Utilities.incTabIndex()
        TxtBxPthFabAllowU.TabIndex = Utilities.incTabIndex()

        PnlPthFabAllow.Visible = True

        Check.FabAllow = True

        Return tmpLoc
    End Function

    ''' <summary>
    ''' Places the ID-over-hole row and numbers its panel and box. Check.IDOvrHole records that it
    ''' is shown.
    ''' </summary>
    Private Function ShowPTHIdOvrHole(ByVal Loc As Point) As Point
        Dim tmpLoc As New Point

        PnlPthIdOvrHole.Location = New Point(Loc.X, Loc.Y)
        tmpLoc.X = Loc.X
        tmpLoc.Y = Loc.Y + PnlPthIdOvrHole.Height

        PnlPthIdOvrHole.TabIndex = Utilities.incTabIndex()
        TxtBxPthThIdOvrHoleU.TabIndex = Utilities.incTabIndex()

        PnlPthIdOvrHole.Visible = True

        Check.IDOvrHole = True
        Return tmpLoc
    End Function

    ''' <summary>
    ''' Places the OD-over-ID row and numbers its panel and box. Check.OdOvrId records that it is
    ''' shown.
    ''' </summary>
    Private Function ShowPTHOdOvrId(ByVal Loc As Point) As Point
        Dim tmpLoc As New Point

        PnlPthOdOvrID.Location = New Point(Loc.X, Loc.Y)
        tmpLoc.X = Loc.X
        tmpLoc.Y = Loc.Y + PnlPthOdOvrID.Height

        PnlPthOdOvrID.TabIndex = Utilities.incTabIndex()
        TxtBxPthTHOdOvrIdU.TabIndex = Utilities.incTabIndex()

        PnlPthOdOvrID.Visible = True

        Check.OdOvrId = True
        Return tmpLoc
    End Function

    ''' <summary>
    ''' Places the spoke row and numbers its panel and box. Check.SpokeW records that it is shown.
    ''' </summary>
    Private Function ShowPTHSpokeW(ByVal Loc As Point) As Point
        Dim tmpLoc As New Point

        PnlPthSpoke.Location = New Point(Loc.X, Loc.Y)
        tmpLoc.X = Loc.X
        tmpLoc.Y = Loc.Y + PnlPthSpoke.Height

        PnlPthSpoke.TabIndex = Utilities.incTabIndex()
        TxtBxPthSpkPctU.TabIndex = Utilities.incTabIndex()

        PnlPthSpoke.Visible = True

        Check.SpokeW = True
        Return tmpLoc
    End Function

    ''' <summary>
    ''' Places the CY row and numbers its panel and box. Check.CY records that it is shown.
    ''' </summary>
    Private Function ShowPTHCY(ByVal Loc As Point) As Point
        Dim tmpLoc As New Point

        PnlPthCY.Location = New Point(Loc.X, Loc.Y)
        tmpLoc.X = Loc.X
        tmpLoc.Y = Loc.Y + PnlPthCY.Height

        PnlPthCY.TabIndex = Utilities.incTabIndex()
        TxtBxPthCYU.TabIndex = Utilities.incTabIndex()

        PnlPthCY.Visible = True

        Check.CY = True
        Return tmpLoc
    End Function
#End Region

#End Region
#End Region

End Class
