' Lays out the settings, fabrication-level, drafting and rules sections of the Calc form by
' stacking panels from top to bottom. Each row function takes the point where its panel should go
' and moves the panel there. It grows the enclosing panel and group box by the panel's height,
' gives the panel and its input control tab indexes from incTabIndex, shows the panel, and returns
' the point just below it for the next row. The section functions ShowPthStgs, ShowFabLvls and
' ShowRules reset their container heights to a base before any rows add to them. A caller must
' therefore run the section function first, then chain its rows by passing each returned point
' into the next call. Many rows also set a flag on Check to record that they were shown.
Option Explicit On

Imports XCAMLib.XCAM
Imports LPWControlLibrary
Imports Microsoft.Office.Interop

Partial Public Class Calc
    Inherits System.Windows.Forms.Form

#Region "Show Data Entry Form Items"

    ''' <summary>
    ''' Places PnlPmaskXPM at Loc. Example: Loc (8, 40) and a panel 26 high put the panel at (8,
    ''' 40), grow PnlStgStg and GrpBxSettings by 26 each, and return (8, 66) as the next row's
    ''' position.
    ''' </summary>
    Private Function ShowPMaskX(ByVal Loc As Point) As Point

        Dim MyLoc As Point

        PnlPmaskXPM.Location = New Point(Loc.X, Loc.Y)
        MyLoc.X = Loc.X
        MyLoc.Y = Loc.Y + PnlPmaskXPM.Height
        ' The inner panel and the group box grow by the same amount, so the group box keeps its
        ' border around the added row. No row function shrinks them; heights only come back down
        ' where a section function resets them.
        PnlStgStg.Height += PnlPmaskXPM.Height
        GrpBxSettings.Height += PnlPmaskXPM.Height
        ' The panel takes its tab index before its input control. Because tab indexes are drawn
        ' from incTabIndex in call order, the order of the Show calls sets the tab order of the
        ' whole form.
        PnlPmaskXPM.TabIndex = incTabIndex()
        TxtBxPmXpm.TabIndex = incTabIndex()
        PnlPmaskXPM.Visible = True

        Return (MyLoc)

    End Function
    ''' <summary>
    ''' Same stacking as ShowPMaskX, for PnlPmaskYPM with TxtBxPmYpm as its tab stop.
    ''' </summary>
    Private Function ShowPMaskY(ByVal Loc As Point) As Point

        Dim MyLoc As Point

        PnlPmaskYPM.Location = New Point(Loc.X, Loc.Y)
        MyLoc.X = Loc.X
        MyLoc.Y = Loc.Y + PnlPmaskYPM.Height
        PnlStgStg.Height += PnlPmaskYPM.Height
        GrpBxSettings.Height += PnlPmaskYPM.Height
        PnlPmaskYPM.TabIndex = incTabIndex()
        TxtBxPmYpm.TabIndex = incTabIndex()
        PnlPmaskYPM.Visible = True

        Return (MyLoc)

    End Function
    ''' <summary>
    ''' PnlPTHOrigin is shared with ShowPthOrigin, which puts it into PnlPthStg. This function makes
    ''' sure it sits inside PnlStgStg first, so Loc is applied in PnlStgStg's coordinates.
    ''' </summary>
    Private Function ShowOrigin(ByVal Loc As Point) As Point

        Dim MyLoc As Point


        ' In Windows Forms, adding a control that belongs to another container moves it to the new
        ' one. The check therefore only skips the add when the panel is already here.
        If (PnlStgStg.Controls.Contains(PnlPTHOrigin) = False) Then
            PnlStgStg.Controls.Add(PnlPTHOrigin)
        End If

        PnlPTHOrigin.Location = New Point(Loc.X, Loc.Y)
        MyLoc.X = Loc.X
        MyLoc.Y = Loc.Y + PnlPTHOrigin.Height
        PnlStgStg.Height += PnlPTHOrigin.Height
        GrpBxSettings.Height += PnlPTHOrigin.Height
        PnlPTHOrigin.TabIndex = incTabIndex()
        CboBxPTHOrigin.TabIndex = incTabIndex()
        PnlPTHOrigin.Visible = True

        Return (MyLoc)

    End Function
    ''' <summary>
    ''' Stacks PnlPadShp with CboBxPadShp as its tab stop; the return value is Loc moved down by the
    ''' panel height.
    ''' </summary>
    Private Function ShowPadShp(ByVal Loc As Point) As Point

        Dim MyLoc As Point

        PnlPadShp.Location = New Point(Loc.X, Loc.Y)
        MyLoc.X = Loc.X
        MyLoc.Y = Loc.Y + PnlPadShp.Height
        PnlStgStg.Height += PnlPadShp.Height
        GrpBxSettings.Height += PnlPadShp.Height
        PnlPadShp.TabIndex = incTabIndex()
        CboBxPadShp.TabIndex = incTabIndex()
        PnlPadShp.Visible = True

        Return (MyLoc)

    End Function
    Private Function ShowTrmShp(ByVal Loc As Point) As Point

        Dim MyLoc As Point

        PnlTrmShp.Location = New Point(Loc.X, Loc.Y)
        MyLoc.X = Loc.X
        MyLoc.Y = Loc.Y + PnlTrmShp.Height
        PnlStgStg.Height += PnlTrmShp.Height
        GrpBxSettings.Height += PnlTrmShp.Height
        PnlTrmShp.TabIndex = incTabIndex()
        CboBxPadTrmShp.TabIndex = incTabIndex()
        PnlTrmShp.Visible = True

        Return (MyLoc)

    End Function
    Private Function ShowCornerRad(ByVal Loc As Point) As Point

        Dim MyLoc As Point

        PnlCornerRad.Location = New Point(Loc.X, Loc.Y)
        MyLoc.X = Loc.X
        MyLoc.Y = Loc.Y + PnlCornerRad.Height
        PnlStgStg.Height += PnlCornerRad.Height
        GrpBxSettings.Height += PnlCornerRad.Height
        PnlCornerRad.TabIndex = incTabIndex()
        TxtBxCrnRad.TabIndex = incTabIndex()
        PnlCornerRad.Visible = True

        Return (MyLoc)

    End Function
    ''' <summary>
    ''' Same stacking for PnlLndOnAsy; the tab stop here is the up-down control DmnUDLndOnAsy.
    ''' </summary>
    Private Function ShowLndOnAsy(ByVal Loc As Point) As Point
        Dim MyLoc As Point

        PnlLndOnAsy.Location = New Point(Loc.X, Loc.Y)
        MyLoc.X = Loc.X
        MyLoc.Y = Loc.Y + PnlLndOnAsy.Height
        PnlStgStg.Height += PnlLndOnAsy.Height
        GrpBxSettings.Height += PnlLndOnAsy.Height
        PnlLndOnAsy.TabIndex = incTabIndex()
        DmnUDLndOnAsy.TabIndex = incTabIndex()
        PnlLndOnAsy.Visible = True

        Return (MyLoc)

    End Function
    ''' <summary>
    ''' Starts the PTH settings section rather than placing a row. It returns PnlPthCrnd's current
    ''' location as the first row's position, so that panel's designer position anchors the whole
    ''' stack.
    ''' </summary>
    Private Function ShowPthStgs() As Point

        Dim Loc As Point

        Loc.X = PnlPthCrnd.Location.X
        Loc.Y = PnlPthCrnd.Location.Y

        GrpBxPTHStg.TabIndex = incTabIndex()
        RadBtnPTHStgDflt.TabIndex = incTabIndex()
        RadBtnPTHStgUsr.TabIndex = incTabIndex()
        PnlPthStg.TabIndex = incTabIndex()

        ' PnlPthStg is emptied to 0 and the group box is set to the radio button height plus 32,
        ' giving the base the following ShowPth rows add onto. Calling this after the rows would
        ' discard their heights. Example: a radio button 17 high gives a group box 49 high before
        ' any rows.
        PnlPthStg.Height = 0
        GrpBxPTHStg.Height = RadBtnPTHStgDflt.Height + 32
        GrpBxPTHStg.Visible = True
        PnlStgPth.Visible = True

        Return (Loc)

    End Function
    ''' <summary>
    ''' First PTH settings row; it also sets Check.Crnd. Rows in this section grow PnlPthStg and
    ''' GrpBxPTHStg instead of the general settings containers.
    ''' </summary>
    Private Function ShowPthCrnd(ByVal Loc As Point) As Point
        Dim MyLoc As Point

        PnlPthCrnd.Location = New Point(Loc.X, Loc.Y)
        MyLoc.X = Loc.X
        MyLoc.Y = Loc.Y + PnlPthCrnd.Height
        PnlPthStg.Height += PnlPthCrnd.Height
        GrpBxPTHStg.Height += PnlPthCrnd.Height
        PnlPthCrnd.TabIndex = incTabIndex()
        TxtBxPthCrnd.TabIndex = incTabIndex()
        PnlPthCrnd.Visible = True
        Check.Crnd = True

        Return (MyLoc)

    End Function
    ''' <summary>
    ''' Same stacking for PnlPthXYRnd, with TxtBxPTHXYRnd as its tab stop.
    ''' </summary>
    Private Function ShowPthXYrnd(ByVal Loc As Point) As Point

        Dim MyLoc As Point

        PnlPthXYRnd.Location = New Point(Loc.X, Loc.Y)
        MyLoc.X = Loc.X
        MyLoc.Y = Loc.Y + PnlPthXYRnd.Height
        PnlPthStg.Height += PnlPthXYRnd.Height
        GrpBxPTHStg.Height += PnlPthXYRnd.Height
        PnlPthXYRnd.TabIndex = incTabIndex()
        TxtBxPTHXYRnd.TabIndex = incTabIndex()
        PnlPthXYRnd.Visible = True

        Return (MyLoc)

    End Function
    Private Function ShowPthSMPM(ByVal Loc As Point) As Point

        Dim MyLoc As Point

        PnlPthSMPM.Location = New Point(Loc.X, Loc.Y)
        MyLoc.X = Loc.X
        MyLoc.Y = Loc.Y + PnlPthSMPM.Height
        PnlPthStg.Height += PnlPthSMPM.Height
        GrpBxPTHStg.Height += PnlPthSMPM.Height
        PnlPthSMPM.TabIndex = incTabIndex()
        TxtBxPthSMPM.TabIndex = incTabIndex()
        PnlPthSMPM.Visible = True

        Return (MyLoc)

    End Function
    ''' <summary>
    ''' PTH-section counterpart of ShowOrigin. It pulls the shared PnlPTHOrigin into PnlPthStg, so
    ''' only one section can hold the panel at a time, and whichever function ran last decides where
    ''' it appears.
    ''' </summary>
    Private Function ShowPthOrigin(ByVal Loc As Point) As Point

        Dim MyLoc As Point


        If (PnlPthStg.Controls.Contains(PnlPTHOrigin) = False) Then
            PnlPthStg.Controls.Add(PnlPTHOrigin)
        End If

        PnlPTHOrigin.Location = New Point(Loc.X, Loc.Y)
        MyLoc.X = Loc.X
        MyLoc.Y = Loc.Y + PnlPTHOrigin.Height
        PnlPthStg.Height += PnlPTHOrigin.Height
        GrpBxPTHStg.Height += PnlPTHOrigin.Height
        PnlPTHOrigin.TabIndex = incTabIndex()
        CboBxPTHOrigin.TabIndex = incTabIndex()
        PnlPTHOrigin.Visible = True

        Return (MyLoc)

    End Function
    ''' <summary>
    ''' Same stacking for PnlPthDfltShp and its combo box.
    ''' </summary>
    Private Function ShowPthDfltShp(ByVal Loc As Point) As Point

        Dim MyLoc As Point

        PnlPthDfltShp.Location = New Point(Loc.X, Loc.Y)
        MyLoc.X = Loc.X
        MyLoc.Y = Loc.Y + PnlPthDfltShp.Height
        PnlPthStg.Height += PnlPthDfltShp.Height
        GrpBxPTHStg.Height += PnlPthDfltShp.Height
        PnlPthDfltShp.TabIndex = incTabIndex()
        CboBxPTHDfltShp.TabIndex = incTabIndex()
        PnlPthDfltShp.Visible = True

        Return (MyLoc)

    End Function
    Private Function ShowPthPin1Shp(ByVal Loc As Point) As Point

        Dim MyLoc As Point

        PnlPthPin1Shp.Location = New Point(Loc.X, Loc.Y)
        MyLoc.X = Loc.X
        MyLoc.Y = Loc.Y + PnlPthPin1Shp.Height
        PnlPthStg.Height += PnlPthPin1Shp.Height
        GrpBxPTHStg.Height += PnlPthPin1Shp.Height
        PnlPthPin1Shp.TabIndex = incTabIndex()
        CboBxPthPin1Shp.TabIndex = incTabIndex()
        PnlPthPin1Shp.Visible = True

        Return (MyLoc)

    End Function
    Private Function ShowPthCornerRad(ByVal Loc As Point) As Point
        Dim MyLoc As Point

        PnlPthCrnrRad.Location = New Point(Loc.X, Loc.Y)
        MyLoc.X = Loc.X
        MyLoc.Y = Loc.Y + PnlPthCrnrRad.Height
        PnlPthStg.Height += PnlPthCrnrRad.Height
        GrpBxPTHStg.Height += PnlPthCrnrRad.Height
        PnlPthCrnrRad.TabIndex = incTabIndex()
        TxtBxPthCrnrRad.TabIndex = incTabIndex()
        PnlPthCrnrRad.Visible = True

        Return (MyLoc)

    End Function
    ''' <summary>
    ''' Same stacking for PnlPthLndOnAsy, with the up-down control DmnUDPthLndOnAsy as its tab stop.
    ''' </summary>
    Private Function ShowPthlndOnAsy(ByVal Loc As Point) As Point
        Dim MyLoc As Point

        PnlPthLndOnAsy.Location = New Point(Loc.X, Loc.Y)
        MyLoc.X = Loc.X
        MyLoc.Y = Loc.Y + PnlPthLndOnAsy.Height
        PnlPthStg.Height += PnlPthLndOnAsy.Height
        GrpBxPTHStg.Height += PnlPthLndOnAsy.Height
        PnlPthLndOnAsy.TabIndex = incTabIndex()
        DmnUDPthLndOnAsy.TabIndex = incTabIndex()
        PnlPthLndOnAsy.Visible = True

        Return (MyLoc)

    End Function

    ''' <summary>
    ''' Starts the fabrication-level section and fills its first two rows, PnlPthSfx and PnlPthCY.
    ''' It returns the point below PnlPthCY for the remaining ShowPTH rows.
    ''' </summary>
    Private Function ShowFabLvls() As Point
        Dim Loc As Point, ML As Point

        Loc.X = GrpBxPTHStg.Location.X
        ' The group box goes 8 pixels below the PTH settings group box, so this must run after
        ' every PTH settings row has finished growing GrpBxPTHStg. Example: that group at Y 100
        ' with height 149 puts this group at Y 257.
        Loc.Y = GrpBxPTHStg.Location.Y + GrpBxPTHStg.Height + 8
        GrpBxPTHFabLvl.Location = New Point(Loc.X, Loc.Y)
        PnlPthFabLvl.Height = 0
        ' The base height is the combo box height plus 38, with PnlPthFabLvl emptied; each row
        ' below adds its height to both.
        GrpBxPTHFabLvl.Height = CboBxPthFabLvl.Height + 38
        GrpBxPTHFabLvl.Visible = True

        Loc.X = PnlPthSfx.Location.X
        ' PnlPthSfx always goes at the top of PnlPthFabLvl and keeps its designer X.
        Loc.Y = 0
        PnlPthSfx.Location = New Point(Loc.X, Loc.Y)
        PnlPthFabLvl.Height += PnlPthSfx.Height
        GrpBxPTHFabLvl.Height += PnlPthSfx.Height
        PnlPthSfx.TabIndex = incTabIndex()
        PnlPthSfx.TabIndex = incTabIndex()
        PnlPthSfx.Visible = True

        ' PnlPthCY is stacked directly under PnlPthSfx. Loc is then moved below PnlPthCY to form
        ' the returned point, and Check.CY records that the row is shown.
        Loc.X = PnlPthSfx.Location.X
        Loc.Y = PnlPthSfx.Location.Y + PnlPthSfx.Height
        PnlPthCY.Location = New Point(Loc.X, Loc.Y)
        Loc.X = PnlPthCY.Location.X
        Loc.Y = PnlPthCY.Location.Y + PnlPthCY.Height
        PnlPthFabLvl.Height += PnlPthCY.Height
        GrpBxPTHFabLvl.Height += PnlPthCY.Height
        PnlPthCY.TabIndex = incTabIndex()
        TxtBxPthCY.TabIndex = incTabIndex()
        PnlPthCY.Visible = True
        Check.CY = True

        ML.X = Loc.X
        ML.Y = Loc.Y

        Return ML

    End Function
    ''' <summary>
    ''' Fabrication-level rows grow PnlPthFabLvl and GrpBxPTHFabLvl, and each one sets its own Check
    ''' flag, here Check.AnnRng.
    ''' </summary>
    Private Function ShowPTHAnnRng(ByVal Loc As Point) As Point
        Dim MyLoc As Point

        PnlPthAnnRng.Location = New Point(Loc.X, Loc.Y)
        MyLoc.X = Loc.X
        MyLoc.Y = Loc.Y + PnlPthAnnRng.Height
        PnlPthFabLvl.Height += PnlPthAnnRng.Height
        GrpBxPTHFabLvl.Height += PnlPthAnnRng.Height
        PnlPthAnnRng.TabIndex = incTabIndex()
        TxtBxPthAnnRng.TabIndex = incTabIndex()
        PnlPthAnnRng.Visible = True
        Check.AnnRng = True

        Return (MyLoc)

    End Function
    Private Function ShowPTHHoleOvrLd(ByVal Loc As Point) As Point

        Dim MyLoc As Point

        PnlPthHoleOvrLead.Location = New Point(Loc.X, Loc.Y)
        MyLoc.X = Loc.X
        MyLoc.Y = Loc.Y + PnlPthHoleOvrLead.Height
        PnlPthFabLvl.Height += PnlPthHoleOvrLead.Height
        GrpBxPTHFabLvl.Height += PnlPthHoleOvrLead.Height
        PnlPthHoleOvrLead.TabIndex = incTabIndex()
        TxtBxPthHoleOvrLead.TabIndex = incTabIndex()
        PnlPthHoleOvrLead.Visible = True
        Check.HoleOvrLd = True

        Return (MyLoc)

    End Function
    ''' <summary>
    ''' Same stacking for PnlPthFabAllow; it sets Check.FabAllow.
    ''' </summary>
    Private Function ShowPTHFabAllow(ByVal Loc As Point) As Point

        Dim MyLoc As Point

        PnlPthFabAllow.Location = New Point(Loc.X, Loc.Y)
        MyLoc.X = Loc.X
        MyLoc.Y = Loc.Y + PnlPthFabAllow.Height
        PnlPthFabLvl.Height += PnlPthFabAllow.Height
        GrpBxPTHFabLvl.Height += PnlPthFabAllow.Height
        PnlPthFabAllow.TabIndex = incTabIndex()
        TxtBxPthFabAllow.TabIndex = incTabIndex()
        PnlPthFabAllow.Visible = True
        Check.FabAllow = True

        Return (MyLoc)

    End Function
    Private Function ShowPTHIdOvrHole(ByVal Loc As Point) As Point

        Dim MyLoc As Point

        PnlPthIdOvrHole.Location = New Point(Loc.X, Loc.Y)
        MyLoc.X = Loc.X
        MyLoc.Y = Loc.Y + PnlPthIdOvrHole.Height
        PnlPthFabLvl.Height += PnlPthIdOvrHole.Height
        GrpBxPTHFabLvl.Height += PnlPthIdOvrHole.Height
        PnlPthIdOvrHole.TabIndex = incTabIndex()
        TxtBxPthThIdOvrHole.TabIndex = incTabIndex()
        PnlPthIdOvrHole.Visible = True
        Check.IDOvrHole = True

        Return (MyLoc)

    End Function
    ''' <summary>
    ''' Same stacking for PnlPthOdOvrID, with TxtBxPthThOdOvrId as its tab stop; it sets
    ''' Check.OdOvrId.
    ''' </summary>
    Private Function ShowPTHOdOvrId(ByVal Loc As Point) As Point

        Dim MyLoc As Point

        PnlPthOdOvrID.Location = New Point(Loc.X, Loc.Y)
        MyLoc.X = Loc.X
        MyLoc.Y = Loc.Y + PnlPthOdOvrID.Height
        PnlPthFabLvl.Height += PnlPthOdOvrID.Height
        GrpBxPTHFabLvl.Height += PnlPthOdOvrID.Height
        PnlPthOdOvrID.TabIndex = incTabIndex()
        TxtBxPthThOdOvrId.TabIndex = incTabIndex()
        PnlPthOdOvrID.Visible = True
        Check.OdOvrId = True

        Return (MyLoc)

    End Function
    ''' <summary>
    ''' TxtBxPthSpkPct is the only tab stop added for this row, and the row sets Check.SpokeW.
    ''' </summary>
    Private Function ShowPTHSpokeW(ByVal Loc As Point) As Point
        Dim MyLoc As Point

        PnlPthSpoke.Location = New Point(Loc.X, Loc.Y)
        MyLoc.X = Loc.X
        MyLoc.Y = Loc.Y + PnlPthSpoke.Height
        PnlPthFabLvl.Height += PnlPthSpoke.Height
        GrpBxPTHFabLvl.Height += PnlPthSpoke.Height
        PnlPthSpoke.TabIndex = incTabIndex()
        TxtBxPthSpkPct.TabIndex = incTabIndex()
        PnlPthSpoke.Visible = True
        Check.SpokeW = True

        Return (MyLoc)

    End Function

    ''' <summary>
    ''' Only Y is set, just below ChkBxStgHinName plus an 8-pixel gap; X stays 0. The checkbox
    ''' itself is shown where it already is, and no container height is changed.
    ''' </summary>
    Private Function ShowHinName() As Point
        Dim MyLoc As Point
        MyLoc.Y = ChkBxStgHinName.Location.Y + ChkBxStgHinName.Height + 8
        ChkBxStgHinName.Visible = True

        Return (MyLoc)
    End Function
    ''' <summary>
    ''' Lays out the drafting group box at the caller's Y and returns the point 8 pixels below its
    ''' bottom edge.
    ''' </summary>
    Private Function ShowDrafting(ByVal Loc As Point) As Point

        Dim MyLoc As Point
        Dim TabHgt As Integer

        ' The incoming X is replaced by the group box's own X, so only Loc.Y from the caller has
        ' any effect.
        Loc.X = GrpBxDraft.Location.X
        GrpBxDraft.Location = New Point(Loc.X, Loc.Y)
        ' Tab indexes run through every field of PnlUsrDraft in the listed order, whichever radio
        ' button is selected.
        GrpBxDraft.TabIndex = incTabIndex()
        RadBtnDraftDflt.TabIndex = incTabIndex()
        RadBtnDraftUsr.TabIndex = incTabIndex()
        PnlUsrDraft.TabIndex = incTabIndex()
        TxtBxSilkLnW.TabIndex = incTabIndex()
        CboBxSilkMap.TabIndex = incTabIndex()
        TxtBxSilkRnd.TabIndex = incTabIndex()
        TxtBxSilkTxtH.TabIndex = incTabIndex()
        TxtBxSilkTxtW.TabIndex = incTabIndex()
        TxtBxAsyLnW.TabIndex = incTabIndex()
        CboBxAsyMap.TabIndex = incTabIndex()
        TxtBxAsyRnd.TabIndex = incTabIndex()
        TxtBxAsyTxtHmin.TabIndex = incTabIndex()
        TxtBxAsyTxtHmax.TabIndex = incTabIndex()
        TxtBxAsyTxtW.TabIndex = incTabIndex()
        TxtBxDrftCyLn.TabIndex = incTabIndex()
        ChkBxOriginOnCY.TabIndex = incTabIndex()
        TxtBxDrftBdyOtl.TabIndex = incTabIndex()

        ' The tab panel is shown when Check.Tab is set or CalcType is CompType.TOtl. Otherwise it
        ' is hidden and the panel ends at TxtBxDrftBdyOtl. The tab panel's fields get tab indexes
        ' only when it is shown.
        If (Check.Tab Or CalcType = CompType.TOtl) Then
            PnlDrftTab.Visible = True
            PnlDrftTab.TabIndex = incTabIndex()
            TxtBxDrftSMTabPM.TabIndex = incTabIndex()
            TxtBxDrftPMTabPct.TabIndex = incTabIndex()
            TabHgt = PnlDrftTab.Location.Y + PnlDrftTab.Height
        Else
            PnlDrftTab.Visible = False
            TabHgt = TxtBxDrftBdyOtl.Location.Y + TxtBxDrftBdyOtl.Height
        End If

        ' TabHgt is the bottom edge of the last visible field inside PnlUsrDraft, so the panel is
        ' cut to end there and the group box is 48 taller. Example: PnlDrftTab at Y 200 and 40
        ' high gives TabHgt 240 and a group height of 288, and the returned Y is the group's Y
        ' plus 296.
        PnlUsrDraft.Height = TabHgt
        GrpBxDraft.Height = TabHgt + 48
        ' MyLoc.X is never set, so the returned X is 0.
        MyLoc.Y = GrpBxDraft.Location.Y + GrpBxDraft.Height + 8


        Return (MyLoc)

    End Function

    ''' <summary>
    ''' Starts the rules section at the caller's Y and keeps the group box's own X. Loc is passed by
    ''' value, so these changes don't reach the caller, and nothing is returned for chaining the
    ''' rows.
    ''' </summary>
    Private Sub ShowRules(ByVal Loc As Point)

        Loc.X = GrpBxRules.Location.X
        Loc.Y = Loc.Y
        GrpBxRules.Location = New Point(Loc.X, Loc.Y)
        GrpBxRules.TabIndex = incTabIndex()
        RadBtnRlsDflt.TabIndex = incTabIndex()
        RadBtnRlsUsr.TabIndex = incTabIndex()
        PnlStgData.TabIndex = incTabIndex()
        ' Rules rows grow PnlStgRules from 0 and GrpBxRules from a base of 48.
        PnlStgRules.Height = 0
        GrpBxRules.Height = 48
        GrpBxRules.Visible = True


    End Sub
    ''' <summary>
    ''' First rules row. PnlMinG keeps its designer location rather than taking a passed point, and
    ''' the point below it starts the chain for the other rules rows.
    ''' </summary>
    Private Function ShowGmin() As Point
        Dim MyLoc As Point

        MyLoc.X = PnlMinG.Location.X
        MyLoc.Y = PnlMinG.Location.Y + PnlMinG.Height
        PnlStgRules.Height += PnlMinG.Height
        GrpBxRules.Height += PnlMinG.Height
        PnlMinG.TabIndex = incTabIndex()
        TxtBxMinG.TabIndex = incTabIndex()
        PnlMinG.Visible = True
        Check.MinG = True

        Return (MyLoc)
    End Function
    ''' <summary>
    ''' Same stacking for PnlMinGt; the returned point is read back from the panel's new location,
    ''' which equals Loc.
    ''' </summary>
    Private Function ShowGtmin(ByVal Loc As Point) As Point
        Dim MyLoc As Point

        PnlMinGt.Location = New Point(Loc.X, Loc.Y)
        MyLoc.X = PnlMinGt.Location.X
        MyLoc.Y = PnlMinGt.Location.Y + PnlMinGt.Height
        PnlStgRules.Height += PnlMinGt.Height
        GrpBxRules.Height += PnlMinGt.Height
        PnlMinGt.TabIndex = incTabIndex()
        TxtBxMinGt.TabIndex = incTabIndex()
        PnlMinGt.Visible = True
        Check.MinGt = True

        Return (MyLoc)
    End Function
    ''' <summary>
    ''' The returned X comes from PnlMinG, not from Loc, so later rules rows stay in the first row's
    ''' column even if a caller passes another X.
    ''' </summary>
    Private Function ShowSilk2Pad(ByVal Loc As Point) As Point
        Dim MyLoc As Point

        PnlSilkPad.Location = New Point(Loc.X, Loc.Y)
        MyLoc.X = PnlMinG.Location.X
        MyLoc.Y = Loc.Y + PnlSilkPad.Height
        PnlStgRules.Height += PnlSilkPad.Height
        GrpBxRules.Height += PnlSilkPad.Height
        PnlSilkPad.TabIndex = incTabIndex()
        TxtBxSilkPad.TabIndex = incTabIndex()
        PnlSilkPad.Visible = True
        Check.SilkPad = True

        Return (MyLoc)
    End Function
    ''' <summary>
    ''' This row has two tab stops, TxtBxWeb and then CbobxGangMsk; it keeps the same column rule as
    ''' ShowSilk2Pad.
    ''' </summary>
    Private Function ShowWeb(ByVal Loc As Point) As Point
        Dim MyLoc As Point

        PnlWeb.Location = New Point(Loc.X, Loc.Y)
        MyLoc.X = PnlMinG.Location.X
        MyLoc.Y = Loc.Y + PnlWeb.Height
        PnlStgRules.Height += PnlWeb.Height
        GrpBxRules.Height += PnlWeb.Height
        PnlWeb.TabIndex = incTabIndex()
        TxtBxWeb.TabIndex = incTabIndex()
        CbobxGangMsk.TabIndex = incTabIndex()
        PnlWeb.Visible = True
        Check.Web = True

        Return (MyLoc)
    End Function
    ''' <summary>
    ''' Same column rule as ShowSilk2Pad for PnlTrmAtK; it sets Check.TrmAtK.
    ''' </summary>
    Private Function ShowTrm4Bdy(ByVal Loc As Point) As Point
        Dim MyLoc As Point

        PnlTrmAtK.Location = New Point(Loc.X, Loc.Y)
        MyLoc.X = PnlMinG.Location.X
        MyLoc.Y = Loc.Y + PnlTrmAtK.Height
        PnlStgRules.Height += PnlTrmAtK.Height
        GrpBxRules.Height += PnlTrmAtK.Height
        PnlTrmAtK.TabIndex = incTabIndex()
        TxtBxTrmAtK.TabIndex = incTabIndex()
        PnlTrmAtK.Visible = True
        Check.TrmAtK = True

        Return (MyLoc)
    End Function

#End Region 'Show Data Entry Form Items

End Class
