' Lays out the wizard's environment, goal, spacing and land-pattern group boxes by placing, sizing
' and showing the child panels each layout needs. Most Show* functions take a starting point, put
' one panel there, add that panel's height to its group box (and sometimes PnlEnv), and return the
' point just below it. Callers chain them, passing each result into the next call. incTabIndex is
' called in the same sequence, so the call order also sets the tab order. The Check and Disp flags
' record which rows were shown.
Option Strict Off
Option Explicit On

Imports System.Math

Partial Public Class Calc
    Inherits System.Windows.Forms.Form

#Region "Environ Screen"
    ''' <summary>
    ''' Starts the environment group box and resets its height to the combo box plus two label rows
    ''' plus 32 px, which the later Show* calls add to. The Loc argument is not read; the Y comes
    ''' from the shared pLoc field as set beforehand, and the X is kept from the group box. Returns
    ''' X = 0 and the bottom of LblCYExcess, where the first goal row goes.
    ''' </summary>
    Private Function ShowEnviron(ByVal Loc As Point) As Point
        pLoc.X = GrpBxEnviron.Location.X

        GrpBxEnviron.Location = New Point(pLoc.X, pLoc.Y)

        ShowEnviron.X = 0
        ShowEnviron.Y = LblCYExcess.Location.Y + LblCYExcess.Height

        GrpBxEnviron.TabIndex = incTabIndex()
        CboBxEnv.TabIndex = incTabIndex()
        PnlEnv.TabIndex = incTabIndex()
        TxtBxCYExcess.TabIndex = incTabIndex()

        ' PnlEnv starts at the two label heights; each goal row and the picture add their own
        ' height to it and to the group box.
        PnlEnv.Height = LblSfx.Height + LblCYExcess.Height

        GrpBxEnviron.Height = CboBxEnv.Height + LblSfx.Height + LblCYExcess.Height + 32

        GrpBxEnviron.Visible = True
    End Function
    ''' <summary>
    ''' Stacks the Toe row and then the Heel row from Loc. Each row's height is added to Loc, PnlEnv
    ''' and the group box. For example, Loc.Y = 40 and two 24 px rows return Y = 88 and grow both
    ''' containers by 48.
    ''' </summary>
    Private Function ShowToHl(ByVal Loc As Point) As Point

        ' PnlEnv is given a new tab index here and again in ShowSide. Its tab position therefore
        ' follows whichever of these ran last.
        PnlEnv.TabIndex = incTabIndex()
        PnlGoal1.Location = New Point(Loc.X, Loc.Y)
        LblGoal1.Text = "Toe"
        PnlGoal1.TabIndex = incTabIndex()
        TxtBxGoal1.TabIndex = incTabIndex()
        PnlGoal1.Visible = True

        Loc.Y += PnlGoal1.Height
        PnlEnv.Height += PnlGoal1.Height
        GrpBxEnviron.Height += PnlGoal1.Height

        PnlGoal2.Location = New Point(Loc.X, Loc.Y)
        LblGoal2.Text = "Heel"
        PnlGoal2.TabIndex = incTabIndex()
        TxtBxGoal2.TabIndex = incTabIndex()
        PnlGoal2.Visible = True

        Loc.Y += PnlGoal2.Height
        PnlEnv.Height += PnlGoal2.Height
        GrpBxEnviron.Height += PnlGoal2.Height

        ShowToHl.X = Loc.X : ShowToHl.Y = Loc.Y
        ' Marks the toe/heel goals as shown so later steps know these rows are present.
        Check.ToHl = True
    End Function
    ''' <summary>
    ''' Adds the Side goal row below whatever Loc points to, usually the point ShowToHl returned.
    ''' </summary>
    Private Function ShowSide(ByVal Loc As Point) As Point

        PnlEnv.TabIndex = incTabIndex()
        PnlGoal3.Location = New Point(Loc.X, Loc.Y)
        LblGoal3.Text = "Side"
        PnlGoal3.TabIndex = incTabIndex()
        TxtBxGoal3.TabIndex = incTabIndex()
        PnlGoal3.Visible = True

        Loc.Y += PnlGoal3.Height
        PnlEnv.Height += PnlGoal3.Height
        GrpBxEnviron.Height += PnlGoal3.Height

        ShowSide.X = Loc.X : ShowSide.Y = Loc.Y
        Check.Side = True
    End Function
    ''' <summary>
    ''' Reuses the first goal panel for a single Periphery row and hides rows 2 and 3. The toe/heel
    ''' and periphery layouts therefore share PnlGoal1 and TxtBxGoal1.
    ''' </summary>
    Private Function ShowPphy(ByVal Loc As Point) As Point

        PnlGoal2.Visible = False : PnlGoal3.Visible = False
        PnlGoal1.Location = New Point(Loc.X, Loc.Y)
        LblGoal1.Text = "Periphery"
        ' The return value is computed before the tab indexes are set. This does not affect
        ' layout, because only Loc and the panel height feed it.
        ShowPphy.X = Loc.X : ShowPphy.Y = Loc.Y + PnlGoal1.Height
        PnlEnv.Height += PnlGoal1.Height
        GrpBxEnviron.Height += PnlGoal1.Height

        PnlGoal1.TabIndex = incTabIndex()
        TxtBxGoal1.TabIndex = incTabIndex()
        PnlGoal1.Visible = True

        Check.Pphy = True
    End Function
    ''' <summary>
    ''' Picks the environment picture from ImgLstEnviron by component type. For OSC it uses the body
    ''' style, and for QFN/SON it uses the pull-back check box. A type or body style not listed
    ''' leaves the previous image in place.
    ''' </summary>
    Private Sub ShowGoalPic(ByVal Loc As Point)
        Select Case CalcType
            Case CompType.CAE, CompType.XTL
                PcturBxEnv.Image = ImgLstEnviron.Images.Item(7)
            Case CompType.CHP
                PcturBxEnv.Image = ImgLstEnviron.Images.Item(0)
            Case CompType.DFN
                PcturBxEnv.Image = ImgLstEnviron.Images.Item(8)
            Case CompType.OSC
                Select Case ThisDoc.Comp.Misc.BodyStyle
                    Case 0, 4 : PcturBxEnv.Image = ImgLstEnviron.Images.Item(1)
                    Case 1 : PcturBxEnv.Image = ImgLstEnviron.Images.Item(5)
                    Case 2 : PcturBxEnv.Image = ImgLstEnviron.Images.Item(3)
                    Case 3 : PcturBxEnv.Image = ImgLstEnviron.Images.Item(4)
                End Select
            Case CompType.CHPArray, CompType.DIOSV, CompType.LCC
                PcturBxEnv.Image = ImgLstEnviron.Images.Item(5)
            Case CompType.MLD
                PcturBxEnv.Image = ImgLstEnviron.Images.Item(4)
            Case CompType.MLF
                PcturBxEnv.Image = ImgLstEnviron.Images.Item(6)
            Case CompType.PLC, CompType.SOJ
                PcturBxEnv.Image = ImgLstEnviron.Images.Item(3)
            Case CompType.CQFP, CompType.QFP, CompType.CFP, CompType.SO, CompType.SOD,
                 CompType.SOT23, CompType.SOT143, CompType.SOT223, CompType.TOtl
                PcturBxEnv.Image = ImgLstEnviron.Images.Item(2)
            ' The pull-back choice switches between images 8 and 5. The check box must be set
            ' before this runs for the right picture to show.
            Case CompType.QFN, CompType.SON
                If ChkBxPullBk.Checked Then
                    PcturBxEnv.Image = ImgLstEnviron.Images.Item(8)
                Else
                    PcturBxEnv.Image = ImgLstEnviron.Images.Item(5)
                End If
            Case CompType.SODFL, CompType.SOTFL
                PcturBxEnv.Image = ImgLstEnviron.Images.Item(9)
        End Select

        ' Only Y comes from the caller; the picture box keeps its designed X position.
        Loc.X = PcturBxEnv.Location.X
        PcturBxEnv.Location = New Point(Loc.X, Loc.Y)
        PcturBxEnv.Visible = True
        ' Loc now holds the picture height, not a position. It is the amount both containers grow
        ' by, and the picture is the last row, so nothing is returned.
        Loc.Y = PcturBxEnv.Height
        PnlEnv.Height += Loc.Y
        GrpBxEnviron.Height += Loc.Y
    End Sub
#End Region

#Region "Goal Screen"
    ''' <summary>
    ''' Places the goal-summary group 8 px below TxtTermType and resets its height to 32. The rows
    ''' added afterward grow it from that base.
    ''' </summary>
    Private Sub ShowStatGoals()

        pLoc.X = GrpBxStatGoals.Location.X
        pLoc.Y = TxtTermType.Location.Y + TxtTermType.Height + 8
        GrpBxStatGoals.Location = New Point(pLoc.X, pLoc.Y)
        GrpBxStatGoals.TabIndex = incTabIndex()
        GrpBxStatGoals.Height = 32
        GrpBxStatGoals.Visible = True
    End Sub
    ''' <summary>
    ''' Puts the material row as the first row, at Y = 18 inside the group box. Unlike its siblings
    ''' it returns no point, so any row after it must be placed by the caller.
    ''' </summary>
    Private Sub ShowStat_GA()
        Dim Loc As Point

        Loc.X = PnlStatBGAMatl.Location.X : Loc.Y = 18
        PnlStatBGAMatl.Location = New Point(Loc.X, Loc.Y)
        GrpBxStatGoals.Height += PnlStatBGAMatl.Height
        PnlStatBGAMatl.Visible = True
    End Sub
    ''' <summary>
    ''' Periphery summary row at the fixed first-row Y of 18; returns the point below it for the
    ''' next row.
    ''' </summary>
    Private Function ShowStatPphy() As Point
        Dim Loc As Point

        Loc.X = PnlStatPphy.Location.X : Loc.Y = 18
        PnlStatPphy.Location = New Point(Loc.X, Loc.Y)
        ShowStatPphy.X = Loc.X : ShowStatPphy.Y = Loc.Y + PnlStatPphy.Height
        GrpBxStatGoals.Height += PnlStatPphy.Height
        PnlStatPphy.Visible = True
    End Function
    ''' <summary>
    ''' Toe/heel summary row, also at Y = 18. It is used instead of, not together with, the
    ''' periphery or material first row, since all three take the same slot.
    ''' </summary>
    Private Function ShowStatToHl() As Point
        Dim Loc As Point

        Loc.X = PnlStatToHl.Location.X : Loc.Y = 18
        PnlStatToHl.Location = New Point(Loc.X, Loc.Y)
        ShowStatToHl.X = Loc.X : ShowStatToHl.Y = Loc.Y + PnlStatToHl.Height
        GrpBxStatGoals.Height += PnlStatToHl.Height
        PnlStatToHl.Visible = True
    End Function
    ''' <summary>
    ''' Side summary row at the caller's point, normally the value returned by ShowStatToHl.
    ''' </summary>
    Private Function ShowStatSide(ByVal Loc As Point) As Point

        PnlStatSide.Location = New Point(Loc.X, Loc.Y)
        ShowStatSide.X = Loc.X : ShowStatSide.Y = Loc.Y + PnlStatSide.Height
        GrpBxStatGoals.Height += PnlStatSide.Height
        PnlStatSide.Visible = True
    End Function
    ''' <summary>
    ''' Same image choice as ShowGoalPic, but applied to PcturBxStat. The enclosing PnlStatPictur is
    ''' what gets placed and measured. Its X is kept from the designer and its Y comes from Loc.
    ''' </summary>
    Private Sub ShowStatPic(ByVal Loc As Point)
        Select Case CalcType
            Case CompType.CAE, CompType.XTL
                PcturBxStat.Image = ImgLstEnviron.Images.Item(7)
            Case CompType.CHP
                PcturBxStat.Image = ImgLstEnviron.Images.Item(0)
            Case CompType.OSC
                Select Case ThisDoc.Comp.Misc.BodyStyle
                    Case 0, 4 : PcturBxStat.Image = ImgLstEnviron.Images.Item(1)
                    Case 1 : PcturBxStat.Image = ImgLstEnviron.Images.Item(5)
                    Case 2 : PcturBxStat.Image = ImgLstEnviron.Images.Item(3)
                    Case 3 : PcturBxStat.Image = ImgLstEnviron.Images.Item(4)
                End Select
            Case CompType.CHPArray, CompType.DIOSV, CompType.LCC
                PcturBxStat.Image = ImgLstEnviron.Images.Item(5)
            Case CompType.DFN
                PcturBxStat.Image = ImgLstEnviron.Images.Item(8)
            Case CompType.MLD
                PcturBxStat.Image = ImgLstEnviron.Images.Item(4)
            Case CompType.MLF
                PcturBxStat.Image = ImgLstEnviron.Images.Item(6)
            Case CompType.PLC, CompType.SOJ
                PcturBxStat.Image = ImgLstEnviron.Images.Item(3)
            Case CompType.CQFP, CompType.QFP, CompType.CFP, CompType.SO, CompType.SOD,
                 CompType.SOT23, CompType.SOT143, CompType.SOT223, CompType.TOtl
                PcturBxStat.Image = ImgLstEnviron.Images.Item(2)
            Case CompType.QFN, CompType.SON
                If ChkBxPullBk.Checked Then
                    PcturBxStat.Image = ImgLstEnviron.Images.Item(8)
                Else
                    PcturBxStat.Image = ImgLstEnviron.Images.Item(5)
                End If
            Case CompType.SODFL, CompType.SOTFL
                PcturBxStat.Image = ImgLstEnviron.Images.Item(9)
        End Select

        Loc.X = PnlStatPictur.Location.X
        PnlStatPictur.Location = New Point(Loc.X, Loc.Y)
        GrpBxStatGoals.Height += PnlStatPictur.Height
        PnlStatPictur.Visible = True
    End Sub
    ''' <summary>
    ''' Places the spacing group 8 px below the goal group's current bottom. The goal group must
    ''' therefore already have its final height when this is called. For example, a group at Y = 100
    ''' with height 90 puts this one at Y = 198.
    ''' </summary>
    Private Function ShowStatSpace() As Point

        pLoc.X = GrpBxStatSpace.Location.X
        pLoc.Y = GrpBxStatGoals.Location.Y + GrpBxStatGoals.Height + 8
        GrpBxStatSpace.Location = New Point(pLoc.X, pLoc.Y)
        GrpBxStatSpace.TabIndex = incTabIndex()
        GrpBxStatSpace.Height = 32
        GrpBxStatSpace.Visible = True
        ' Returns PnlStatG's designed position as the start point for the first spacing row. The
        ' group box itself was positioned through pLoc.
        ShowStatSpace.X = PnlStatG.Location.X : ShowStatSpace.Y = PnlStatG.Location.Y
    End Function
    ''' <summary>
    ''' Both G variants set the label text from resources, then share ShowStatGa for placement and
    ''' sizing.
    ''' </summary>
    Private Function ShowStatG(ByVal Loc As Point) As Point
        LblStatG.Text = My.Resources.Resources.LandToLandOpposing
        ShowStatG = ShowStatGa(Loc)
    End Function
    Private Function ShowStatGTab(ByVal Loc As Point) As Point
        LblStatG.Text = My.Resources.Resources.LandToTab
        ShowStatGTab = ShowStatGa(Loc)
    End Function
    Private Function ShowStatGa(ByVal Loc As Point) As Point

        PnlStatG.Location = New Point(Loc.X, Loc.Y)
        ShowStatGa.X = Loc.X : ShowStatGa.Y = Loc.Y + PnlStatG.Height
        GrpBxStatSpace.Height += PnlStatG.Height
        PnlStatG.Visible = True
    End Function
    ''' <summary>
    ''' Gx and Gy rows follow the same place, return-below and grow-group pattern inside the spacing
    ''' group box.
    ''' </summary>
    Private Function ShowStatGx(ByVal Loc As Point) As Point

        PnlStatGx.Location = New Point(Loc.X, Loc.Y)
        ShowStatGx.X = Loc.X : ShowStatGx.Y = Loc.Y + PnlStatGx.Height
        GrpBxStatSpace.Height += PnlStatGx.Height
        PnlStatGx.Visible = True
    End Function
    Private Function ShowStatGy(ByVal Loc As Point) As Point

        PnlStatGy.Location = New Point(Loc.X, Loc.Y)
        ShowStatGy.X = Loc.X : ShowStatGy.Y = Loc.Y + PnlStatGy.Height
        GrpBxStatSpace.Height += PnlStatGy.Height
        PnlStatGy.Visible = True
    End Function
#End Region

    ''' <summary>
    ''' Starts the land-pattern group below the name text box with an 8 px gap. With thermal set,
    ''' the append-name check box takes that slot first and the group goes 8 px below it. Returns
    ''' (4, 20), the first-row position inside the group, and resets the group height to 32.
    ''' </summary>
    Private Function ShowLP(Optional ByVal thermal As Boolean = False) As Point

        If thermal Then
            ' The check box is made visible in thermal mode either way, but it can only be enabled
            ' when the component has a thermal tab. Its earlier Enabled state is otherwise left as
            ' it was.
            If ThisDoc.Comp.Misc.hasThermalTab Then
                ChkBxAppendThermalName.Enabled = True
            End If
            ChkBxAppendThermalName.Visible = True
            ShowLP.X = ChkBxAppendThermalName.Location.X
            ShowLP.Y = TxtBxLPName.Location.Y + TxtBxLPName.Height + 8
            ChkBxAppendThermalName.Location = ShowLP
            ShowLP.Y = ChkBxAppendThermalName.Location.Y + ChkBxAppendThermalName.Height + 8
            ShowLP.X = GrpBxLandPtrn.Location.X
        Else
            ChkBxAppendThermalName.Visible = False
            ShowLP.X = GrpBxLandPtrn.Location.X
            ShowLP.Y = TxtBxLPName.Location.Y + TxtBxLPName.Height + 8
        End If
        GrpBxLandPtrn.Location = ShowLP
        ShowLP.X = 4 : ShowLP.Y = 20
        GrpBxLandPtrn.Height = 32
    End Function
    ''' <summary>
    ''' X and X1 write the short label and set opposite Disp flags. ShowLPX1a then adds the resource
    ''' prefix. The text is reset on each call, so the prefix is not repeated.
    ''' </summary>
    Private Function ShowLPX(ByVal Loc As Point) As Point
        LblLPX1.Text = " X"
        Disp.X = True : Disp.X1 = False
        ShowLPX = ShowLPX1a(Loc)
    End Function
    Private Function ShowLPX1(ByVal Loc As Point) As Point
        LblLPX1.Text = " X1"
        Disp.X = False : Disp.X1 = True
        ShowLPX1 = ShowLPX1a(Loc)
    End Function
    ''' <summary>
    ''' The prefix is prepended to whatever the label holds. It relies on the caller having just set
    ''' the bare suffix. Returns Loc plus the panel height; for example, (4, 20) with a 26 px panel
    ''' returns (4, 46) and grows the group from 32 to 58.
    ''' </summary>
    Private Function ShowLPX1a(ByVal Loc As Point) As Point
        LblLPX1.Text = My.Resources.Resources.Land & LblLPX1.Text
        PnlLPX1.Location = New Point(Loc.X, Loc.Y)
        ShowLPX1a.X = Loc.X : ShowLPX1a.Y = Loc.Y + PnlLPX1.Height
        GrpBxLandPtrn.Height += PnlLPX1.Height
        PnlLPX1.Visible = True
    End Function
    ''' <summary>
    ''' Second X row below the first. It sets Disp.X2 but leaves Disp.X and Disp.X1 as the earlier
    ''' call set them.
    ''' </summary>
    Private Function ShowLPX2(ByVal Loc As Point) As Point
        PnlLPX2.Location = New Point(Loc.X, Loc.Y)
        ShowLPX2.X = Loc.X : ShowLPX2.Y = Loc.Y + PnlLPX2.Height
        GrpBxLandPtrn.Height += PnlLPX2.Height
        PnlLPX2.Visible = True
        Disp.X2 = True
    End Function
    ''' <summary>
    ''' Y and Y1 mirror the X pair: bare suffix, exclusive Disp flags, and a shared helper that adds
    ''' the Land prefix.
    ''' </summary>
    Private Function ShowLPY(ByVal Loc As Point) As Point
        LblLPY1.Text = "Y"
        Disp.Y = True : Disp.Y1 = False
        ShowLPY = ShowLPY1a(Loc)
    End Function
    Private Function ShowLPY1(ByVal Loc As Point) As Point
        LblLPY1.Text = "Y1"
        Disp.Y = False : Disp.Y1 = True
        ShowLPY1 = ShowLPY1a(Loc)
    End Function
    Private Function ShowLPY1a(ByVal Loc As Point) As Point
        LblLPY1.Text = My.Resources.Resources.Land & LblLPY1.Text
        PnlLPY1.Location = New Point(Loc.X, Loc.Y)
        ShowLPY1a.X = Loc.X : ShowLPY1a.Y = Loc.Y + PnlLPY1.Height
        GrpBxLandPtrn.Height += PnlLPY1.Height
        PnlLPY1.Visible = True
    End Function
    Private Function ShowLPY2(ByVal Loc As Point) As Point
        PnlLPY2.Location = New Point(Loc.X, Loc.Y)
        ShowLPY2.X = Loc.X : ShowLPY2.Y = Loc.Y + PnlLPY2.Height
        GrpBxLandPtrn.Height += PnlLPY2.Height
        PnlLPY2.Visible = True
        Disp.Y2 = True
    End Function
    ''' <summary>
    ''' C and C1 follow the same pattern, but the helper prefixes the land-spacing resource text.
    ''' </summary>
    Private Function ShowLPC(ByVal Loc As Point) As Point
        LblLPC1.Text = "C"
        Disp.C = True : Disp.C1 = False
        ShowLPC = ShowLPC1a(Loc)
    End Function
    Private Function ShowLPC1(ByVal Loc As Point) As Point
        LblLPC1.Text = "C1"
        Disp.C = False : Disp.C1 = True
        ShowLPC1 = ShowLPC1a(Loc)
    End Function
    Private Function ShowLPC1a(ByVal Loc As Point) As Point
        LblLPC1.Text = My.Resources.Resources.LandSpace & LblLPC1.Text
        PnlLPC1.Location = New Point(Loc.X, Loc.Y)
        ShowLPC1a.X = Loc.X : ShowLPC1a.Y = Loc.Y + PnlLPC1.Height
        GrpBxLandPtrn.Height += PnlLPC1.Height
        PnlLPC1.Visible = True
    End Function
    Private Function ShowLPC2(ByVal Loc As Point) As Point
        PnlLPC2.Location = New Point(Loc.X, Loc.Y)
        ShowLPC2.X = Loc.X : ShowLPC2.Y = Loc.Y + PnlLPC2.Height
        GrpBxLandPtrn.Height += PnlLPC2.Height
        PnlLPC2.Visible = True
        Disp.C2 = True
    End Function
    ''' <summary>
    ''' V and V1 only change the label suffix; neither sets a V or V1 flag of its own.
    ''' </summary>
    Private Function ShowLPV(ByVal Loc As Point) As Point
        LblLPV1.Text = "V"
        ShowLPV = ShowLPV1a(Loc)
    End Function
    Private Function ShowLPV1(ByVal Loc As Point) As Point
        LblLPV1.Text = "V1"
        ShowLPV1 = ShowLPV1a(Loc)
    End Function
    ''' <summary>
    ''' The courtyard prefix is added after sizing. Both V variants end by setting Disp.V1, so that
    ''' flag does not tell which label was used.
    ''' </summary>
    Private Function ShowLPV1a(ByVal Loc As Point) As Point
        PnlLPV1.Location = New Point(Loc.X, Loc.Y)
        ShowLPV1a.X = Loc.X : ShowLPV1a.Y = Loc.Y + PnlLPV1.Height
        GrpBxLandPtrn.Height += PnlLPV1.Height
        LblLPV1.Text = My.Resources.Resources.Courtyard1 & LblLPV1.Text
        PnlLPV1.Visible = True : Disp.V1 = True
    End Function
    ''' <summary>
    ''' Second courtyard row: placed at Loc, returns the point below it, and sets Disp.V2.
    ''' </summary>
    Private Function ShowLPV2(ByVal Loc As Point) As Point
        PnlLPV2.Location = New Point(Loc.X, Loc.Y)
        ShowLPV2.X = Loc.X : ShowLPV2.Y = Loc.Y + PnlLPV2.Height
        GrpBxLandPtrn.Height += PnlLPV2.Height
        PnlLPV2.Visible = True : Disp.V2 = True
    End Function
    ''' <summary>
    ''' R and R1 both move PnlLPR1 to Loc, then pass Loc and their label suffix to ShowLPRa, which
    ''' supplies the returned point.
    ''' </summary>
    Private Function ShowLPR(ByVal Loc As Point) As Point
        PnlLPR1.Location = New Point(Loc.X, Loc.Y)
        ShowLPR = ShowLPRa(Loc, "R")
    End Function
    Private Function ShowLPR1(ByVal Loc As Point) As Point
        PnlLPR1.Location = New Point(Loc.X, Loc.Y)
        ShowLPR1 = ShowLPRa(Loc, "R1")
    End Function

End Class
