Partial Class Calc
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Calc))
        Me.TxtLPAntiPad.Name = "TxtLPAntiPad"
        Me.LblLPAntiPad.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblLPAntiPad, "LblLPAntiPad")
        Me.LblLPAntiPad.Name = "LblLPAntiPad"
        Me.PnlLPThOD.Controls.Add(Me.TxtLPThOD)
        Me.PnlLPThOD.Controls.Add(Me.LblLPThOD)
        resources.ApplyResources(Me.PnlLPThOD, "PnlLPThOD")
        Me.PnlLPThOD.Name = "PnlLPThOD"
        Me.TxtLPThOD.AutoEllipsis = True
        Me.TxtLPThOD.BackColor = System.Drawing.SystemColors.Info
        Me.TxtLPThOD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtLPThOD, "TxtLPThOD")
        Me.TxtLPThOD.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPThOD.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPThOD.Name = "TxtLPThOD"
        Me.LblLPThOD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblLPThOD, "LblLPThOD")
        Me.LblLPThOD.Name = "LblLPThOD"
        Me.PnlLPTab.Controls.Add(Me.TxtLPTabY)
        Me.PnlLPTab.Controls.Add(Me.TxtLPTabX)
        Me.PnlLPTab.Controls.Add(Me.LblLPTabY)
        Me.PnlLPTab.Controls.Add(Me.LblLPTabX)
        resources.ApplyResources(Me.PnlLPTab, "PnlLPTab")
        Me.PnlLPTab.Name = "PnlLPTab"
        Me.TxtLPTabY.AutoEllipsis = True
        Me.TxtLPTabY.BackColor = System.Drawing.SystemColors.Info
        Me.TxtLPTabY.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtLPTabY, "TxtLPTabY")
        Me.TxtLPTabY.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPTabY.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPTabY.Name = "TxtLPTabY"
        Me.TxtLPTabX.AutoEllipsis = True
        Me.TxtLPTabX.BackColor = System.Drawing.SystemColors.Info
        Me.TxtLPTabX.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtLPTabX, "TxtLPTabX")
        Me.TxtLPTabX.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPTabX.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPTabX.Name = "TxtLPTabX"
        Me.LblLPTabY.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblLPTabY, "LblLPTabY")
        Me.LblLPTabY.Name = "LblLPTabY"
        Me.LblLPTabX.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblLPTabX, "LblLPTabX")
        Me.LblLPTabX.Name = "LblLPTabX"
        Me.PnlLPY1.Controls.Add(Me.TxtLPY1)
        Me.PnlLPY1.Controls.Add(Me.LblLPY1)
        resources.ApplyResources(Me.PnlLPY1, "PnlLPY1")
        Me.PnlLPY1.Name = "PnlLPY1"
        Me.TxtLPY1.AutoEllipsis = True
        Me.TxtLPY1.BackColor = System.Drawing.SystemColors.Info
        Me.TxtLPY1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtLPY1, "TxtLPY1")
        Me.TxtLPY1.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPY1.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPY1.Name = "TxtLPY1"
        Me.LblLPY1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblLPY1, "LblLPY1")
        Me.LblLPY1.Name = "LblLPY1"
        Me.PnlLPR1.Controls.Add(Me.TxtLPR1)
        Me.PnlLPR1.Controls.Add(Me.LblLPR1)
        resources.ApplyResources(Me.PnlLPR1, "PnlLPR1")
        Me.PnlLPR1.Name = "PnlLPR1"
        Me.TxtLPR1.AutoEllipsis = True
        Me.TxtLPR1.BackColor = System.Drawing.SystemColors.Info
        Me.TxtLPR1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtLPR1, "TxtLPR1")
        Me.TxtLPR1.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPR1.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPR1.Name = "TxtLPR1"
        Me.LblLPR1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblLPR1, "LblLPR1")
        Me.LblLPR1.Name = "LblLPR1"
        Me.PnlLPR2.Controls.Add(Me.TxtLPR2)
        Me.PnlLPR2.Controls.Add(Me.LblLPR2)
        resources.ApplyResources(Me.PnlLPR2, "PnlLPR2")
        Me.PnlLPR2.Name = "PnlLPR2"
        Me.TxtLPR2.AutoEllipsis = True
        Me.TxtLPR2.BackColor = System.Drawing.SystemColors.Info
        Me.TxtLPR2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtLPR2, "TxtLPR2")
        Me.TxtLPR2.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPR2.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPR2.Name = "TxtLPR2"
        Me.LblLPR2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblLPR2, "LblLPR2")
        Me.LblLPR2.Name = "LblLPR2"
        Me.PnlLPV2.Controls.Add(Me.TxtLPV2)
        Me.PnlLPV2.Controls.Add(Me.LblLPV2)
        resources.ApplyResources(Me.PnlLPV2, "PnlLPV2")
        Me.PnlLPV2.Name = "PnlLPV2"
        Me.TxtLPV2.AutoEllipsis = True
        Me.TxtLPV2.BackColor = System.Drawing.SystemColors.Info
        Me.TxtLPV2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtLPV2, "TxtLPV2")
        Me.TxtLPV2.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPV2.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPV2.Name = "TxtLPV2"
        Me.LblLPV2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblLPV2, "LblLPV2")
        Me.LblLPV2.Name = "LblLPV2"
        Me.PnlLPY2.Controls.Add(Me.TxtLPY2)
        Me.PnlLPY2.Controls.Add(Me.LblLPY2)
        resources.ApplyResources(Me.PnlLPY2, "PnlLPY2")
        Me.PnlLPY2.Name = "PnlLPY2"
        Me.TxtLPY2.AutoEllipsis = True
        Me.TxtLPY2.BackColor = System.Drawing.SystemColors.Info
        Me.TxtLPY2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtLPY2, "TxtLPY2")
        Me.TxtLPY2.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPY2.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPY2.Name = "TxtLPY2"
        Me.LblLPY2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblLPY2, "LblLPY2")
        Me.LblLPY2.Name = "LblLPY2"
        Me.PnlLPX1.Controls.Add(Me.TxtLPX1)
        Me.PnlLPX1.Controls.Add(Me.LblLPX1)
        resources.ApplyResources(Me.PnlLPX1, "PnlLPX1")
        Me.PnlLPX1.Name = "PnlLPX1"
        Me.TxtLPX1.AutoEllipsis = True
        Me.TxtLPX1.BackColor = System.Drawing.SystemColors.Info
        Me.TxtLPX1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtLPX1, "TxtLPX1")
        Me.TxtLPX1.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPX1.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPX1.Name = "TxtLPX1"
        Me.LblLPX1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblLPX1, "LblLPX1")
        Me.LblLPX1.Name = "LblLPX1"
        Me.PnlLPC1.Controls.Add(Me.TxtLPC1)
        Me.PnlLPC1.Controls.Add(Me.LblLPC1)
        resources.ApplyResources(Me.PnlLPC1, "PnlLPC1")
        Me.PnlLPC1.Name = "PnlLPC1"
        Me.TxtLPC1.AutoEllipsis = True
        Me.TxtLPC1.BackColor = System.Drawing.SystemColors.Info
        Me.TxtLPC1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtLPC1, "TxtLPC1")
        Me.TxtLPC1.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPC1.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPC1.Name = "TxtLPC1"
        Me.LblLPC1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblLPC1, "LblLPC1")
        Me.LblLPC1.Name = "LblLPC1"
        Me.PnlLPC2.Controls.Add(Me.TxtLPC2)
        Me.PnlLPC2.Controls.Add(Me.LblLPC2)
        resources.ApplyResources(Me.PnlLPC2, "PnlLPC2")
        Me.PnlLPC2.Name = "PnlLPC2"
        Me.TxtLPC2.AutoEllipsis = True
        Me.TxtLPC2.BackColor = System.Drawing.SystemColors.Info
        Me.TxtLPC2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtLPC2, "TxtLPC2")
        Me.TxtLPC2.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPC2.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPC2.Name = "TxtLPC2"
        Me.LblLPC2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblLPC2, "LblLPC2")
        Me.LblLPC2.Name = "LblLPC2"
        Me.PnlLPX2.Controls.Add(Me.TxtLPX2)
        Me.PnlLPX2.Controls.Add(Me.LblLPX2)
        resources.ApplyResources(Me.PnlLPX2, "PnlLPX2")
        Me.PnlLPX2.Name = "PnlLPX2"
        Me.TxtLPX2.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.TxtLPX2.AutoEllipsis = True
        Me.TxtLPX2.BackColor = System.Drawing.SystemColors.Info
        Me.TxtLPX2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtLPX2, "TxtLPX2")
        Me.TxtLPX2.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPX2.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPX2.Name = "TxtLPX2"
        Me.LblLPX2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblLPX2, "LblLPX2")
        Me.LblLPX2.Name = "LblLPX2"
        Me.PnlLPHole.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.PnlLPHole.Controls.Add(Me.TxtLPHole)
        Me.PnlLPHole.Controls.Add(Me.LblLPHoleX)
        resources.ApplyResources(Me.PnlLPHole, "PnlLPHole")
        Me.PnlLPHole.Name = "PnlLPHole"
        Me.TxtLPHole.AutoEllipsis = True
        Me.TxtLPHole.BackColor = System.Drawing.SystemColors.Info
        Me.TxtLPHole.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtLPHole, "TxtLPHole")
        Me.TxtLPHole.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPHole.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPHole.Name = "TxtLPHole"
        Me.LblLPHoleX.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblLPHoleX, "LblLPHoleX")
        Me.LblLPHoleX.Name = "LblLPHoleX"
        Me.PnlLPHoleY.Controls.Add(Me.TxtLPHoleY)
        Me.PnlLPHoleY.Controls.Add(Me.LblLPHoleY)
        resources.ApplyResources(Me.PnlLPHoleY, "PnlLPHoleY")
        Me.PnlLPHoleY.Name = "PnlLPHoleY"
        Me.TxtLPHoleY.AutoEllipsis = True
        Me.TxtLPHoleY.BackColor = System.Drawing.SystemColors.Info
        Me.TxtLPHoleY.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtLPHoleY, "TxtLPHoleY")
        Me.TxtLPHoleY.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPHoleY.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPHoleY.Name = "TxtLPHoleY"
        Me.LblLPHoleY.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblLPHoleY, "LblLPHoleY")
        Me.LblLPHoleY.Name = "LblLPHoleY"
        Me.PnlLPThID.Controls.Add(Me.TxtLPThID)
        Me.PnlLPThID.Controls.Add(Me.LblLPThID)
        resources.ApplyResources(Me.PnlLPThID, "PnlLPThID")
        Me.PnlLPThID.Name = "PnlLPThID"
        Me.TxtLPThID.AutoEllipsis = True
        Me.TxtLPThID.BackColor = System.Drawing.SystemColors.Info
        Me.TxtLPThID.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtLPThID, "TxtLPThID")
        Me.TxtLPThID.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPThID.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPThID.Name = "TxtLPThID"
        Me.LblLPThID.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblLPThID, "LblLPThID")
        Me.LblLPThID.Name = "LblLPThID"
        Me.PnlLPThIDY.Controls.Add(Me.TxtLPThIDY)
        Me.PnlLPThIDY.Controls.Add(Me.LblLPThIDY)
        resources.ApplyResources(Me.PnlLPThIDY, "PnlLPThIDY")
        Me.PnlLPThIDY.Name = "PnlLPThIDY"
        Me.TxtLPThIDY.AutoEllipsis = True
        Me.TxtLPThIDY.BackColor = System.Drawing.SystemColors.Info
        Me.TxtLPThIDY.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtLPThIDY, "TxtLPThIDY")
        Me.TxtLPThIDY.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPThIDY.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPThIDY.Name = "TxtLPThIDY"
        Me.LblLPThIDY.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblLPThIDY, "LblLPThIDY")
        Me.LblLPThIDY.Name = "LblLPThIDY"
        Me.PnlLPThODY.Controls.Add(Me.TxtLPThODY)
        Me.PnlLPThODY.Controls.Add(Me.LblThODY)
        resources.ApplyResources(Me.PnlLPThODY, "PnlLPThODY")
        Me.PnlLPThODY.Name = "PnlLPThODY"
        Me.TxtLPThODY.AutoEllipsis = True
        Me.TxtLPThODY.BackColor = System.Drawing.SystemColors.Info
        Me.TxtLPThODY.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtLPThODY, "TxtLPThODY")
        Me.TxtLPThODY.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPThODY.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPThODY.Name = "TxtLPThODY"
        Me.LblThODY.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblThODY, "LblThODY")
        Me.LblThODY.Name = "LblThODY"
        Me.PnlLPAntiPadY.Controls.Add(Me.TxtLPAntiPadY)
        Me.PnlLPAntiPadY.Controls.Add(Me.LblLPAniPadY)
        resources.ApplyResources(Me.PnlLPAntiPadY, "PnlLPAntiPadY")
        Me.PnlLPAntiPadY.Name = "PnlLPAntiPadY"
        Me.TxtLPAntiPadY.AutoEllipsis = True
        Me.TxtLPAntiPadY.BackColor = System.Drawing.SystemColors.Info
        Me.TxtLPAntiPadY.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtLPAntiPadY, "TxtLPAntiPadY")
        Me.TxtLPAntiPadY.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPAntiPadY.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPAntiPadY.Name = "TxtLPAntiPadY"
        Me.LblLPAniPadY.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblLPAniPadY, "LblLPAniPadY")
        Me.LblLPAniPadY.Name = "LblLPAniPadY"
        Me.PnlLPV1.Controls.Add(Me.TxtLPV1)
        Me.PnlLPV1.Controls.Add(Me.LblLPV1)
        resources.ApplyResources(Me.PnlLPV1, "PnlLPV1")
        Me.PnlLPV1.Name = "PnlLPV1"
        Me.TxtLPV1.AutoEllipsis = True
        Me.TxtLPV1.BackColor = System.Drawing.SystemColors.Info
        Me.TxtLPV1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtLPV1, "TxtLPV1")
        Me.TxtLPV1.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPV1.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPV1.Name = "TxtLPV1"
        Me.LblLPV1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblLPV1, "LblLPV1")
        Me.LblLPV1.Name = "LblLPV1"
        '
        'CalculatorSettingsTab
        '
        Me.CalculatorSettingsTab.BackColor = System.Drawing.SystemColors.Control
        Me.CalculatorSettingsTab.Controls.Add(Me.PnlStgData)
        resources.ApplyResources(Me.CalculatorSettingsTab, "CalculatorSettingsTab")
        Me.CalculatorSettingsTab.Name = "CalculatorSettingsTab"
        '
        'PnlStgData
        '
        Me.PnlStgData.BackColor = System.Drawing.SystemColors.Control
        Me.PnlStgData.Controls.Add(Me.PnlStgBGA)
        Me.PnlStgData.Controls.Add(Me.PnlRegSettings)
        Me.PnlStgData.Controls.Add(Me.PnlStgPth)
        resources.ApplyResources(Me.PnlStgData, "PnlStgData")
        Me.PnlStgData.Name = "PnlStgData"
        '
        'PnlStgBGA
        '
        Me.PnlStgBGA.Controls.Add(Me.Pnl_GAStgStg)
        Me.PnlStgBGA.Controls.Add(Me.LblBGARule)
        Me.PnlStgBGA.Controls.Add(Me.RadBtnStg_GAUsr)
        Me.PnlStgBGA.Controls.Add(Me.RadBtnStg_GADflt)
        resources.ApplyResources(Me.PnlStgBGA, "PnlStgBGA")
        Me.PnlStgBGA.Name = "PnlStgBGA"
        '
        'Pnl_GAStgStg
        '
        Me.Pnl_GAStgStg.Controls.Add(Me.Lbl_GAPMx)
        Me.Pnl_GAStgStg.Controls.Add(Me.CboBx_GASfx)
        Me.Pnl_GAStgStg.Controls.Add(Me.TxtBx_GASMpm)
        Me.Pnl_GAStgStg.Controls.Add(Me.Lbl_GASfx)
        Me.Pnl_GAStgStg.Controls.Add(Me.TxtBx_GACYExcess)
        Me.Pnl_GAStgStg.Controls.Add(Me.TxtBx_GAXrnd)
        Me.Pnl_GAStgStg.Controls.Add(Me.TxtBx_GALndVarP)
        Me.Pnl_GAStgStg.Controls.Add(Me.TxtBx_GAAdjPct)
        Me.Pnl_GAStgStg.Controls.Add(Me.LbLBGALndVarP)
        Me.Pnl_GAStgStg.Controls.Add(Me.LblBGAXrnd)
        Me.Pnl_GAStgStg.Controls.Add(Me.LblBGALndVarM)
        Me.Pnl_GAStgStg.Controls.Add(Me.LblBGAAdjPct)
        Me.Pnl_GAStgStg.Controls.Add(Me.TxtBx_GALndVarM)
        Me.Pnl_GAStgStg.Controls.Add(Me.TxtBx_GAPMx)
        Me.Pnl_GAStgStg.Controls.Add(Me.LblBGACYExcess)
        Me.Pnl_GAStgStg.Controls.Add(Me.LblBGASMPM)
        resources.ApplyResources(Me.Pnl_GAStgStg, "Pnl_GAStgStg")
        Me.Pnl_GAStgStg.Name = "Pnl_GAStgStg"
        '
        'Lbl_GAPMx
        '
        Me.Lbl_GAPMx.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Lbl_GAPMx, "Lbl_GAPMx")
        Me.Lbl_GAPMx.Name = "Lbl_GAPMx"
        '
        'CboBx_GASfx
        '
        Me.CboBx_GASfx.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.CboBx_GASfx, "CboBx_GASfx")
        Me.CboBx_GASfx.Items.AddRange(New Object() {resources.GetString("CboBx_GASfx.Items"), resources.GetString("CboBx_GASfx.Items1"), resources.GetString("CboBx_GASfx.Items2"), resources.GetString("CboBx_GASfx.Items3")})
        Me.CboBx_GASfx.Name = "CboBx_GASfx"
        '
        'Lbl_GASfx
        '
        Me.Lbl_GASfx.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.Lbl_GASfx.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Lbl_GASfx, "Lbl_GASfx")
        Me.Lbl_GASfx.Name = "Lbl_GASfx"
        '
        'LbLBGALndVarP
        '
        Me.LbLBGALndVarP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LbLBGALndVarP, "LbLBGALndVarP")
        Me.LbLBGALndVarP.Name = "LbLBGALndVarP"
        '
        'LblBGAXrnd
        '
        Me.LblBGAXrnd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblBGAXrnd, "LblBGAXrnd")
        Me.LblBGAXrnd.Name = "LblBGAXrnd"
        '
        'LblBGALndVarM
        '
        Me.LblBGALndVarM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblBGALndVarM, "LblBGALndVarM")
        Me.LblBGALndVarM.Name = "LblBGALndVarM"
        '
        'LblBGAAdjPct
        '
        Me.LblBGAAdjPct.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblBGAAdjPct, "LblBGAAdjPct")
        Me.LblBGAAdjPct.Name = "LblBGAAdjPct"
        '
        'LblBGACYExcess
        '
        Me.LblBGACYExcess.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblBGACYExcess, "LblBGACYExcess")
        Me.LblBGACYExcess.Name = "LblBGACYExcess"
        '
        'LblBGASMPM
        '
        Me.LblBGASMPM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblBGASMPM, "LblBGASMPM")
        Me.LblBGASMPM.Name = "LblBGASMPM"
        '
        'LblBGARule
        '
        resources.ApplyResources(Me.LblBGARule, "LblBGARule")
        Me.LblBGARule.Name = "LblBGARule"
        '
        'RadBtnStg_GAUsr
        '
        resources.ApplyResources(Me.RadBtnStg_GAUsr, "RadBtnStg_GAUsr")
        Me.RadBtnStg_GAUsr.Name = "RadBtnStg_GAUsr"
        '
        'RadBtnStg_GADflt
        '
        resources.ApplyResources(Me.RadBtnStg_GADflt, "RadBtnStg_GADflt")
        Me.RadBtnStg_GADflt.Name = "RadBtnStg_GADflt"
        '
        'PnlRegSettings
        '
        Me.PnlRegSettings.Controls.Add(Me.GrpBxSettings)
        Me.PnlRegSettings.Controls.Add(Me.GrpBxEnviron)
        resources.ApplyResources(Me.PnlRegSettings, "PnlRegSettings")
        Me.PnlRegSettings.Name = "PnlRegSettings"
        '
        'GrpBxSettings
        '
        Me.GrpBxSettings.Controls.Add(Me.RadBtnStgUsr)
        Me.GrpBxSettings.Controls.Add(Me.RadBtnStgDflt)
        Me.GrpBxSettings.Controls.Add(Me.PnlStgStg)
        Me.GrpBxSettings.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        resources.ApplyResources(Me.GrpBxSettings, "GrpBxSettings")
        Me.GrpBxSettings.Name = "GrpBxSettings"
        Me.GrpBxSettings.TabStop = False
        '
        'RadBtnStgUsr
        '
        resources.ApplyResources(Me.RadBtnStgUsr, "RadBtnStgUsr")
        Me.RadBtnStgUsr.Name = "RadBtnStgUsr"
        '
        'RadBtnStgDflt
        '
        resources.ApplyResources(Me.RadBtnStgDflt, "RadBtnStgDflt")
        Me.RadBtnStgDflt.Name = "RadBtnStgDflt"
        '
        'PnlStgStg
        '
        Me.PnlStgStg.Controls.Add(Me.PnlSmaskPMX)
        Me.PnlStgStg.Controls.Add(Me.PnlCornerRad)
        Me.PnlStgStg.Controls.Add(Me.PnlTrmShp)
        Me.PnlStgStg.Controls.Add(Me.PnlLndOnAsy)
        Me.PnlStgStg.Controls.Add(Me.PnlPMaskCal)
        Me.PnlStgStg.Controls.Add(Me.PnlPadShp)
        Me.PnlStgStg.Controls.Add(Me.PnlXYRnd)
        Me.PnlStgStg.Controls.Add(Me.PnlAsyTol)
        Me.PnlStgStg.Controls.Add(Me.PnlCRnd)
        Me.PnlStgStg.Controls.Add(Me.PnlFabTol)
        Me.PnlStgStg.Controls.Add(Me.PnlPmaskXPM)
        Me.PnlStgStg.Controls.Add(Me.PnlPMaskPct)
        Me.PnlStgStg.Controls.Add(Me.PnlSmaskPMY)
        Me.PnlStgStg.Controls.Add(Me.PnlPmaskYPM)
        resources.ApplyResources(Me.PnlStgStg, "PnlStgStg")
        Me.PnlStgStg.Name = "PnlStgStg"
        '
        'PnlSmaskPMX
        '
        Me.PnlSmaskPMX.Controls.Add(Me.TxtBxSMpmX)
        Me.PnlSmaskPMX.Controls.Add(Me.LblSMpmX)
        resources.ApplyResources(Me.PnlSmaskPMX, "PnlSmaskPMX")
        Me.PnlSmaskPMX.Name = "PnlSmaskPMX"
        '
        'LblSMpmX
        '
        Me.LblSMpmX.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblSMpmX, "LblSMpmX")
        Me.LblSMpmX.Name = "LblSMpmX"
        '
        'PnlCornerRad
        '
        Me.PnlCornerRad.Controls.Add(Me.TxtBxCrnRad)
        Me.PnlCornerRad.Controls.Add(Me.LblCrnrRad)
        resources.ApplyResources(Me.PnlCornerRad, "PnlCornerRad")
        Me.PnlCornerRad.Name = "PnlCornerRad"
        '
        'LblCrnrRad
        '
        Me.LblCrnrRad.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblCrnrRad, "LblCrnrRad")
        Me.LblCrnrRad.Name = "LblCrnrRad"
        '
        'PnlTrmShp
        '
        Me.PnlTrmShp.Controls.Add(Me.LblStgPadTrmShp)
        Me.PnlTrmShp.Controls.Add(Me.CboBxPadTrmShp)
        resources.ApplyResources(Me.PnlTrmShp, "PnlTrmShp")
        Me.PnlTrmShp.Name = "PnlTrmShp"
        '
        'LblStgPadTrmShp
        '
        Me.LblStgPadTrmShp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblStgPadTrmShp, "LblStgPadTrmShp")
        Me.LblStgPadTrmShp.Name = "LblStgPadTrmShp"
        '
        'CboBxPadTrmShp
        '
        Me.CboBxPadTrmShp.BackColor = System.Drawing.SystemColors.Window
        Me.CboBxPadTrmShp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CboBxPadTrmShp, "CboBxPadTrmShp")
        Me.CboBxPadTrmShp.Name = "CboBxPadTrmShp"
        '
        'PnlLndOnAsy
        '
        Me.PnlLndOnAsy.Controls.Add(Me.LblLndOnAsy)
        Me.PnlLndOnAsy.Controls.Add(Me.DmnUDLndOnAsy)
        resources.ApplyResources(Me.PnlLndOnAsy, "PnlLndOnAsy")
        Me.PnlLndOnAsy.Name = "PnlLndOnAsy"
        '
        'LblLndOnAsy
        '
        Me.LblLndOnAsy.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblLndOnAsy.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.LblLndOnAsy, "LblLndOnAsy")
        Me.LblLndOnAsy.Name = "LblLndOnAsy"
        '
        'DmnUDLndOnAsy
        '
        Me.DmnUDLndOnAsy.BackColor = System.Drawing.Color.White
        Me.DmnUDLndOnAsy.Items.Add(resources.GetString("DmnUDLndOnAsy.Items"))
        Me.DmnUDLndOnAsy.Items.Add(resources.GetString("DmnUDLndOnAsy.Items1"))
        Me.DmnUDLndOnAsy.Items.Add(resources.GetString("DmnUDLndOnAsy.Items2"))
        resources.ApplyResources(Me.DmnUDLndOnAsy, "DmnUDLndOnAsy")
        Me.DmnUDLndOnAsy.Name = "DmnUDLndOnAsy"
        Me.DmnUDLndOnAsy.ReadOnly = True
        '
        'PnlPMaskCal
        '
        Me.PnlPMaskCal.Controls.Add(Me.LblStgPMCal)
        Me.PnlPMaskCal.Controls.Add(Me.DmnUDUsrPMCal)
        Me.PnlPMaskCal.Controls.Add(Me.TxtBxDfltPMCal)
        resources.ApplyResources(Me.PnlPMaskCal, "PnlPMaskCal")
        Me.PnlPMaskCal.Name = "PnlPMaskCal"
        '
        'LblStgPMCal
        '
        Me.LblStgPMCal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblStgPMCal.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.LblStgPMCal, "LblStgPMCal")
        Me.LblStgPMCal.Name = "LblStgPMCal"
        '
        'DmnUDUsrPMCal
        '
        Me.DmnUDUsrPMCal.BackColor = System.Drawing.Color.White
        Me.DmnUDUsrPMCal.Items.Add(resources.GetString("DmnUDUsrPMCal.Items"))
        Me.DmnUDUsrPMCal.Items.Add(resources.GetString("DmnUDUsrPMCal.Items1"))
        resources.ApplyResources(Me.DmnUDUsrPMCal, "DmnUDUsrPMCal")
        Me.DmnUDUsrPMCal.Name = "DmnUDUsrPMCal"
        Me.DmnUDUsrPMCal.ReadOnly = True
        '
        'TxtBxDfltPMCal
        '
        Me.TxtBxDfltPMCal.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.TxtBxDfltPMCal.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.TxtBxDfltPMCal, "TxtBxDfltPMCal")
        Me.TxtBxDfltPMCal.Name = "TxtBxDfltPMCal"
        Me.TxtBxDfltPMCal.ReadOnly = True
        Me.TxtBxDfltPMCal.TabStop = False
        '
        'PnlPadShp
        '
        Me.PnlPadShp.Controls.Add(Me.CboBxPad1Shp)
        Me.PnlPadShp.Controls.Add(Me.LblStgPad1Shp)
        Me.PnlPadShp.Controls.Add(Me.CboBxPadShp)
        Me.PnlPadShp.Controls.Add(Me.LblPadShp)
        resources.ApplyResources(Me.PnlPadShp, "PnlPadShp")
        Me.PnlPadShp.Name = "PnlPadShp"
        '
        'CboBxPad1Shp
        '
        Me.CboBxPad1Shp.BackColor = System.Drawing.SystemColors.Window
        Me.CboBxPad1Shp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CboBxPad1Shp, "CboBxPad1Shp")
        Me.CboBxPad1Shp.Name = "CboBxPad1Shp"
        '
        'LblStgPad1Shp
        '
        Me.LblStgPad1Shp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblStgPad1Shp, "LblStgPad1Shp")
        Me.LblStgPad1Shp.Name = "LblStgPad1Shp"
        '
        'CboBxPadShp
        '
        Me.CboBxPadShp.BackColor = System.Drawing.SystemColors.Window
        Me.CboBxPadShp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CboBxPadShp, "CboBxPadShp")
        Me.CboBxPadShp.Name = "CboBxPadShp"
        '
        'LblPadShp
        '
        Me.LblPadShp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPadShp, "LblPadShp")
        Me.LblPadShp.Name = "LblPadShp"
        '
        'PnlXYRnd
        '
        Me.PnlXYRnd.Controls.Add(Me.TxtBxXYRnd)
        Me.PnlXYRnd.Controls.Add(Me.LblStgXYRnd)
        resources.ApplyResources(Me.PnlXYRnd, "PnlXYRnd")
        Me.PnlXYRnd.Name = "PnlXYRnd"
        '
        'LblStgXYRnd
        '
        Me.LblStgXYRnd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblStgXYRnd, "LblStgXYRnd")
        Me.LblStgXYRnd.Name = "LblStgXYRnd"
        '
        'PnlAsyTol
        '
        Me.PnlAsyTol.Controls.Add(Me.LblStgPlcTol)
        Me.PnlAsyTol.Controls.Add(Me.TxtBxAsyTol)
        resources.ApplyResources(Me.PnlAsyTol, "PnlAsyTol")
        Me.PnlAsyTol.Name = "PnlAsyTol"
        '
        'LblStgPlcTol
        '
        Me.LblStgPlcTol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblStgPlcTol, "LblStgPlcTol")
        Me.LblStgPlcTol.Name = "LblStgPlcTol"
        '
        'PnlCRnd
        '
        Me.PnlCRnd.Controls.Add(Me.TxtBxCRnd)
        Me.PnlCRnd.Controls.Add(Me.LblStgCRnd)
        resources.ApplyResources(Me.PnlCRnd, "PnlCRnd")
        Me.PnlCRnd.Name = "PnlCRnd"
        '
        'LblStgCRnd
        '
        Me.LblStgCRnd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblStgCRnd, "LblStgCRnd")
        Me.LblStgCRnd.Name = "LblStgCRnd"
        '
        'PnlFabTol
        '
        Me.PnlFabTol.Controls.Add(Me.LblStgFabTol)
        Me.PnlFabTol.Controls.Add(Me.TxtBxFabTol)
        resources.ApplyResources(Me.PnlFabTol, "PnlFabTol")
        Me.PnlFabTol.Name = "PnlFabTol"
        '
        'LblStgFabTol
        '
        Me.LblStgFabTol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblStgFabTol, "LblStgFabTol")
        Me.LblStgFabTol.Name = "LblStgFabTol"
        '
        'PnlPmaskXPM
        '
        Me.PnlPmaskXPM.Controls.Add(Me.TxtBxPmXpm)
        Me.PnlPmaskXPM.Controls.Add(Me.LblPMXpm)
        resources.ApplyResources(Me.PnlPmaskXPM, "PnlPmaskXPM")
        Me.PnlPmaskXPM.Name = "PnlPmaskXPM"
        '
        'LblPMXpm
        '
        Me.LblPMXpm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPMXpm, "LblPMXpm")
        Me.LblPMXpm.Name = "LblPMXpm"
        '
        'PnlPMaskPct
        '
        Me.PnlPMaskPct.AllowDrop = True
        Me.PnlPMaskPct.Controls.Add(Me.TxtBxPmPpm)
        Me.PnlPMaskPct.Controls.Add(Me.LblPmPpm)
        resources.ApplyResources(Me.PnlPMaskPct, "PnlPMaskPct")
        Me.PnlPMaskPct.Name = "PnlPMaskPct"
        '
        'LblPmPpm
        '
        Me.LblPmPpm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPmPpm, "LblPmPpm")
        Me.LblPmPpm.Name = "LblPmPpm"
        '
        'PnlSmaskPMY
        '
        Me.PnlSmaskPMY.Controls.Add(Me.TxtBxSMpmY)
        Me.PnlSmaskPMY.Controls.Add(Me.LblSMpmY)
        resources.ApplyResources(Me.PnlSmaskPMY, "PnlSmaskPMY")
        Me.PnlSmaskPMY.Name = "PnlSmaskPMY"
        '
        'LblSMpmY
        '
        Me.LblSMpmY.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblSMpmY, "LblSMpmY")
        Me.LblSMpmY.Name = "LblSMpmY"
        '
        'PnlPmaskYPM
        '
        Me.PnlPmaskYPM.Controls.Add(Me.TxtBxPmYpm)
        Me.PnlPmaskYPM.Controls.Add(Me.LblPMYpm)
        resources.ApplyResources(Me.PnlPmaskYPM, "PnlPmaskYPM")
        Me.PnlPmaskYPM.Name = "PnlPmaskYPM"
        '
        'LblPMYpm
        '
        Me.LblPMYpm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPMYpm, "LblPMYpm")
        Me.LblPMYpm.Name = "LblPMYpm"
        '
        'GrpBxEnviron
        '
        Me.GrpBxEnviron.Controls.Add(Me.LblEnvLoclGlbl)
        Me.GrpBxEnviron.Controls.Add(Me.CboBxEnv)
        Me.GrpBxEnviron.Controls.Add(Me.PnlEnv)
        resources.ApplyResources(Me.GrpBxEnviron, "GrpBxEnviron")
        Me.GrpBxEnviron.Name = "GrpBxEnviron"
        Me.GrpBxEnviron.TabStop = False
        '
        'LblEnvLoclGlbl
        '
        Me.LblEnvLoclGlbl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblEnvLoclGlbl, "LblEnvLoclGlbl")
        Me.LblEnvLoclGlbl.Name = "LblEnvLoclGlbl"
        '
        'CboBxEnv
        '
        Me.CboBxEnv.BackColor = System.Drawing.SystemColors.Window
        Me.CboBxEnv.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CboBxEnv, "CboBxEnv")
        Me.CboBxEnv.Items.AddRange(New Object() {resources.GetString("CboBxEnv.Items"), resources.GetString("CboBxEnv.Items1"), resources.GetString("CboBxEnv.Items2"), resources.GetString("CboBxEnv.Items3")})
        Me.CboBxEnv.Name = "CboBxEnv"
        '
        'PnlEnv
        '
        Me.PnlEnv.BackColor = System.Drawing.SystemColors.Control
        Me.PnlEnv.Controls.Add(Me.PcturBxEnv)
        Me.PnlEnv.Controls.Add(Me.PnlGoal3)
        Me.PnlEnv.Controls.Add(Me.TxtBxCYExcess)
        Me.PnlEnv.Controls.Add(Me.TxtBxSfx)
        Me.PnlEnv.Controls.Add(Me.PnlGoal2)
        Me.PnlEnv.Controls.Add(Me.LblCYExcess)
        Me.PnlEnv.Controls.Add(Me.LblSfx)
        Me.PnlEnv.Controls.Add(Me.PnlGoal1)
        resources.ApplyResources(Me.PnlEnv, "PnlEnv")
        Me.PnlEnv.Name = "PnlEnv"
        '
        'PcturBxEnv
        '
        Me.PcturBxEnv.BackColor = System.Drawing.Color.White
        Me.PcturBxEnv.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.PcturBxEnv, "PcturBxEnv")
        Me.PcturBxEnv.Name = "PcturBxEnv"
        Me.PcturBxEnv.TabStop = False
        '
        'PnlGoal3
        '
        Me.PnlGoal3.Controls.Add(Me.LblGoal3)
        Me.PnlGoal3.Controls.Add(Me.TxtBxGoal3)
        resources.ApplyResources(Me.PnlGoal3, "PnlGoal3")
        Me.PnlGoal3.Name = "PnlGoal3"
        '
        'LblGoal3
        '
        Me.LblGoal3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblGoal3, "LblGoal3")
        Me.LblGoal3.Name = "LblGoal3"
        '
        'PnlGoal2
        '
        Me.PnlGoal2.Controls.Add(Me.LblGoal2)
        Me.PnlGoal2.Controls.Add(Me.TxtBxGoal2)
        resources.ApplyResources(Me.PnlGoal2, "PnlGoal2")
        Me.PnlGoal2.Name = "PnlGoal2"
        '
        'LblGoal2
        '
        Me.LblGoal2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblGoal2, "LblGoal2")
        Me.LblGoal2.Name = "LblGoal2"
        '
        'LblCYExcess
        '
        Me.LblCYExcess.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblCYExcess, "LblCYExcess")
        Me.LblCYExcess.Name = "LblCYExcess"
        '
        'LblSfx
        '
        Me.LblSfx.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblSfx, "LblSfx")
        Me.LblSfx.Name = "LblSfx"
        '
        'PnlGoal1
        '
        Me.PnlGoal1.Controls.Add(Me.LblGoal1)
        Me.PnlGoal1.Controls.Add(Me.TxtBxGoal1)
        resources.ApplyResources(Me.PnlGoal1, "PnlGoal1")
        Me.PnlGoal1.Name = "PnlGoal1"
        '
        'LblGoal1
        '
        Me.LblGoal1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblGoal1, "LblGoal1")
        Me.LblGoal1.Name = "LblGoal1"
        '
        'PnlStgPth
        '
        Me.PnlStgPth.Controls.Add(Me.GrpBxPTHFabLvl)
        Me.PnlStgPth.Controls.Add(Me.GrpBxPTHStg)
        resources.ApplyResources(Me.PnlStgPth, "PnlStgPth")
        Me.PnlStgPth.Name = "PnlStgPth"
        '
        'GrpBxPTHFabLvl
        '
        Me.GrpBxPTHFabLvl.Controls.Add(Me.PnlPthFabLvl)
        Me.GrpBxPTHFabLvl.Controls.Add(Me.CboBxPthFabLvl)
        Me.GrpBxPTHFabLvl.Controls.Add(Me.LblPthFabLvl)
        resources.ApplyResources(Me.GrpBxPTHFabLvl, "GrpBxPTHFabLvl")
        Me.GrpBxPTHFabLvl.Name = "GrpBxPTHFabLvl"
        Me.GrpBxPTHFabLvl.TabStop = False
        '
        'PnlPthFabLvl
        '
        Me.PnlPthFabLvl.Controls.Add(Me.PnlPthAnnRng)
        Me.PnlPthFabLvl.Controls.Add(Me.PnlPthSfx)
        Me.PnlPthFabLvl.Controls.Add(Me.PnlPthCY)
        Me.PnlPthFabLvl.Controls.Add(Me.PnlPthOdOvrID)
        Me.PnlPthFabLvl.Controls.Add(Me.PnlPthHoleOvrLead)
        Me.PnlPthFabLvl.Controls.Add(Me.PnlPthSpoke)
        Me.PnlPthFabLvl.Controls.Add(Me.PnlPthFabAllow)
        Me.PnlPthFabLvl.Controls.Add(Me.PnlPthIdOvrHole)
        resources.ApplyResources(Me.PnlPthFabLvl, "PnlPthFabLvl")
        Me.PnlPthFabLvl.Name = "PnlPthFabLvl"
        '
        'PnlPthAnnRng
        '
        Me.PnlPthAnnRng.Controls.Add(Me.LblPthAnnRng)
        Me.PnlPthAnnRng.Controls.Add(Me.TxtBxPthAnnRng)
        resources.ApplyResources(Me.PnlPthAnnRng, "PnlPthAnnRng")
        Me.PnlPthAnnRng.Name = "PnlPthAnnRng"
        '
        'LblPthAnnRng
        '
        Me.LblPthAnnRng.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPthAnnRng, "LblPthAnnRng")
        Me.LblPthAnnRng.Name = "LblPthAnnRng"
        '
        'PnlPthSfx
        '
        Me.PnlPthSfx.Controls.Add(Me.TxtBxPthSfx)
        Me.PnlPthSfx.Controls.Add(Me.LbLPthSfx)
        resources.ApplyResources(Me.PnlPthSfx, "PnlPthSfx")
        Me.PnlPthSfx.Name = "PnlPthSfx"
        '
        'LbLPthSfx
        '
        Me.LbLPthSfx.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LbLPthSfx, "LbLPthSfx")
        Me.LbLPthSfx.Name = "LbLPthSfx"
        '
        'PnlPthCY
        '
        Me.PnlPthCY.Controls.Add(Me.TxtBxPthCY)
        Me.PnlPthCY.Controls.Add(Me.LblPthCY)
        resources.ApplyResources(Me.PnlPthCY, "PnlPthCY")
        Me.PnlPthCY.Name = "PnlPthCY"
        '
        'LblPthCY
        '
        Me.LblPthCY.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPthCY, "LblPthCY")
        Me.LblPthCY.Name = "LblPthCY"
        '
        'PnlPthOdOvrID
        '
        Me.PnlPthOdOvrID.Controls.Add(Me.LblThOdOvrId)
        Me.PnlPthOdOvrID.Controls.Add(Me.TxtBxPthThOdOvrId)
        resources.ApplyResources(Me.PnlPthOdOvrID, "PnlPthOdOvrID")
        Me.PnlPthOdOvrID.Name = "PnlPthOdOvrID"
        '
        'LblThOdOvrId
        '
        Me.LblThOdOvrId.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblThOdOvrId, "LblThOdOvrId")
        Me.LblThOdOvrId.Name = "LblThOdOvrId"
        '
        'PnlPthHoleOvrLead
        '
        Me.PnlPthHoleOvrLead.Controls.Add(Me.LblPthHoleOvrLead)
        Me.PnlPthHoleOvrLead.Controls.Add(Me.TxtBxPthHoleOvrLead)
        resources.ApplyResources(Me.PnlPthHoleOvrLead, "PnlPthHoleOvrLead")
        Me.PnlPthHoleOvrLead.Name = "PnlPthHoleOvrLead"
        '
        'LblPthHoleOvrLead
        '
        Me.LblPthHoleOvrLead.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPthHoleOvrLead, "LblPthHoleOvrLead")
        Me.LblPthHoleOvrLead.Name = "LblPthHoleOvrLead"
        '
        'PnlPthSpoke
        '
        Me.PnlPthSpoke.Controls.Add(Me.TxtBxPthSpkPct)
        Me.PnlPthSpoke.Controls.Add(Me.LblPthSpokeW)
        resources.ApplyResources(Me.PnlPthSpoke, "PnlPthSpoke")
        Me.PnlPthSpoke.Name = "PnlPthSpoke"
        '
        'LblPthSpokeW
        '
        Me.LblPthSpokeW.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPthSpokeW, "LblPthSpokeW")
        Me.LblPthSpokeW.Name = "LblPthSpokeW"
        '
        'PnlPthFabAllow
        '
        Me.PnlPthFabAllow.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.PnlPthFabAllow.Controls.Add(Me.LblPthFabAllow)
        Me.PnlPthFabAllow.Controls.Add(Me.TxtBxPthFabAllow)
        resources.ApplyResources(Me.PnlPthFabAllow, "PnlPthFabAllow")
        Me.PnlPthFabAllow.Name = "PnlPthFabAllow"
        '
        'LblPthFabAllow
        '
        Me.LblPthFabAllow.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPthFabAllow, "LblPthFabAllow")
        Me.LblPthFabAllow.Name = "LblPthFabAllow"
        '
        'PnlPthIdOvrHole
        '
        Me.PnlPthIdOvrHole.AllowDrop = True
        Me.PnlPthIdOvrHole.Controls.Add(Me.LblThIdOvrHole)
        Me.PnlPthIdOvrHole.Controls.Add(Me.TxtBxPthThIdOvrHole)
        resources.ApplyResources(Me.PnlPthIdOvrHole, "PnlPthIdOvrHole")
        Me.PnlPthIdOvrHole.Name = "PnlPthIdOvrHole"
        '
        'LblThIdOvrHole
        '
        Me.LblThIdOvrHole.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblThIdOvrHole, "LblThIdOvrHole")
        Me.LblThIdOvrHole.Name = "LblThIdOvrHole"
        '
        'LblPthFabLvl
        '
        Me.LblPthFabLvl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPthFabLvl, "LblPthFabLvl")
        Me.LblPthFabLvl.Name = "LblPthFabLvl"
        '
        'GrpBxPTHStg
        '
        Me.GrpBxPTHStg.Controls.Add(Me.PnlPthStg)
        Me.GrpBxPTHStg.Controls.Add(Me.RadBtnPTHStgUsr)
        Me.GrpBxPTHStg.Controls.Add(Me.RadBtnPTHStgDflt)
        Me.GrpBxPTHStg.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        resources.ApplyResources(Me.GrpBxPTHStg, "GrpBxPTHStg")
        Me.GrpBxPTHStg.Name = "GrpBxPTHStg"
        Me.GrpBxPTHStg.TabStop = False
        '
        'PnlPthStg
        '
        Me.PnlPthStg.Controls.Add(Me.PnlPthCrnrRad)
        Me.PnlPthStg.Controls.Add(Me.PnlPthPin1Shp)
        Me.PnlPthStg.Controls.Add(Me.PnlPthLndOnAsy)
        Me.PnlPthStg.Controls.Add(Me.PnlPthDfltShp)
        Me.PnlPthStg.Controls.Add(Me.PnlPthCrnd)
        Me.PnlPthStg.Controls.Add(Me.PnlPthXYRnd)
        Me.PnlPthStg.Controls.Add(Me.PnlPthSMPM)
        Me.PnlPthStg.Controls.Add(Me.PnlPTHOrigin)
        resources.ApplyResources(Me.PnlPthStg, "PnlPthStg")
        Me.PnlPthStg.Name = "PnlPthStg"
        '
        'PnlPthCrnrRad
        '
        Me.PnlPthCrnrRad.Controls.Add(Me.TxtBxPthCrnrRad)
        Me.PnlPthCrnrRad.Controls.Add(Me.LblPthCrnrRad)
        resources.ApplyResources(Me.PnlPthCrnrRad, "PnlPthCrnrRad")
        Me.PnlPthCrnrRad.Name = "PnlPthCrnrRad"
        '
        'LblPthCrnrRad
        '
        Me.LblPthCrnrRad.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPthCrnrRad, "LblPthCrnrRad")
        Me.LblPthCrnrRad.Name = "LblPthCrnrRad"
        '
        'PnlPthPin1Shp
        '
        Me.PnlPthPin1Shp.Controls.Add(Me.CboBxPthPin1Shp)
        Me.PnlPthPin1Shp.Controls.Add(Me.LblPin1Shape)
        resources.ApplyResources(Me.PnlPthPin1Shp, "PnlPthPin1Shp")
        Me.PnlPthPin1Shp.Name = "PnlPthPin1Shp"
        '
        'LblPin1Shape
        '
        Me.LblPin1Shape.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPin1Shape, "LblPin1Shape")
        Me.LblPin1Shape.Name = "LblPin1Shape"
        '
        'PnlPthLndOnAsy
        '
        Me.PnlPthLndOnAsy.Controls.Add(Me.LblLandOnAsy)
        Me.PnlPthLndOnAsy.Controls.Add(Me.DmnUDPthLndOnAsy)
        resources.ApplyResources(Me.PnlPthLndOnAsy, "PnlPthLndOnAsy")
        Me.PnlPthLndOnAsy.Name = "PnlPthLndOnAsy"
        '
        'LblLandOnAsy
        '
        Me.LblLandOnAsy.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblLandOnAsy.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.LblLandOnAsy, "LblLandOnAsy")
        Me.LblLandOnAsy.Name = "LblLandOnAsy"
        '
        'PnlPthDfltShp
        '
        Me.PnlPthDfltShp.Controls.Add(Me.CboBxPTHDfltShp)
        Me.PnlPthDfltShp.Controls.Add(Me.LblDfltShape)
        resources.ApplyResources(Me.PnlPthDfltShp, "PnlPthDfltShp")
        Me.PnlPthDfltShp.Name = "PnlPthDfltShp"
        '
        'LblDfltShape
        '
        Me.LblDfltShape.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblDfltShape, "LblDfltShape")
        Me.LblDfltShape.Name = "LblDfltShape"
        '
        'PnlPthCrnd
        '
        Me.PnlPthCrnd.Controls.Add(Me.TxtBxPthCrnd)
        Me.PnlPthCrnd.Controls.Add(Me.LblLandPlaceRnd)
        resources.ApplyResources(Me.PnlPthCrnd, "PnlPthCrnd")
        Me.PnlPthCrnd.Name = "PnlPthCrnd"
        '
        'LblLandPlaceRnd
        '
        Me.LblLandPlaceRnd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblLandPlaceRnd, "LblLandPlaceRnd")
        Me.LblLandPlaceRnd.Name = "LblLandPlaceRnd"
        '
        'PnlPthXYRnd
        '
        Me.PnlPthXYRnd.Controls.Add(Me.TxtBxPTHXYRnd)
        Me.PnlPthXYRnd.Controls.Add(Me.LblLandSizeRnd)
        resources.ApplyResources(Me.PnlPthXYRnd, "PnlPthXYRnd")
        Me.PnlPthXYRnd.Name = "PnlPthXYRnd"
        '
        'LblLandSizeRnd
        '
        Me.LblLandSizeRnd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblLandSizeRnd, "LblLandSizeRnd")
        Me.LblLandSizeRnd.Name = "LblLandSizeRnd"
        '
        'PnlPthSMPM
        '
        Me.PnlPthSMPM.Controls.Add(Me.TxtBxPthSMPM)
        Me.PnlPthSMPM.Controls.Add(Me.LblPthSMPM)
        resources.ApplyResources(Me.PnlPthSMPM, "PnlPthSMPM")
        Me.PnlPthSMPM.Name = "PnlPthSMPM"
        '
        'LblPthSMPM
        '
        Me.LblPthSMPM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPthSMPM, "LblPthSMPM")
        Me.LblPthSMPM.Name = "LblPthSMPM"
        '
        'PnlPTHOrigin
        '
        Me.PnlPTHOrigin.Controls.Add(Me.CboBxPTHOrigin)
        Me.PnlPTHOrigin.Controls.Add(Me.LblPTHOrigin)
        resources.ApplyResources(Me.PnlPTHOrigin, "PnlPTHOrigin")
        Me.PnlPTHOrigin.Name = "PnlPTHOrigin"
        '
        'LblPTHOrigin
        '
        Me.LblPTHOrigin.AllowDrop = True
        Me.LblPTHOrigin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPTHOrigin, "LblPTHOrigin")
        Me.LblPTHOrigin.Name = "LblPTHOrigin"
        '
        'RadBtnPTHStgUsr
        '
        resources.ApplyResources(Me.RadBtnPTHStgUsr, "RadBtnPTHStgUsr")
        Me.RadBtnPTHStgUsr.Name = "RadBtnPTHStgUsr"
        '
        'RadBtnPTHStgDflt
        '
        resources.ApplyResources(Me.RadBtnPTHStgDflt, "RadBtnPTHStgDflt")
        Me.RadBtnPTHStgDflt.Name = "RadBtnPTHStgDflt"
        '
        'GlobalSettingsTab
        '
        Me.GlobalSettingsTab.BackColor = System.Drawing.SystemColors.Control
        Me.GlobalSettingsTab.Controls.Add(Me.PnlGlobalData)
        resources.ApplyResources(Me.GlobalSettingsTab, "GlobalSettingsTab")
        Me.GlobalSettingsTab.Name = "GlobalSettingsTab"
        '
        'PnlGlobalData
        '
        Me.PnlGlobalData.BackColor = System.Drawing.SystemColors.Control
        Me.PnlGlobalData.Controls.Add(Me.GrpBxDraft)
        Me.PnlGlobalData.Controls.Add(Me.GrpBxRules)
        Me.PnlGlobalData.Controls.Add(Me.ChkBxStgHinName)
        resources.ApplyResources(Me.PnlGlobalData, "PnlGlobalData")
        Me.PnlGlobalData.Name = "PnlGlobalData"
        '
        'GrpBxDraft
        '
        Me.GrpBxDraft.Controls.Add(Me.PnlUsrDraft)
        Me.GrpBxDraft.Controls.Add(Me.RadBtnDraftDflt)
        Me.GrpBxDraft.Controls.Add(Me.RadBtnDraftUsr)
        resources.ApplyResources(Me.GrpBxDraft, "GrpBxDraft")
        Me.GrpBxDraft.Name = "GrpBxDraft"
        Me.GrpBxDraft.TabStop = False
        '
        'PnlUsrDraft
        '
        Me.PnlUsrDraft.Controls.Add(Me.LblDrftAsyMap)
        Me.PnlUsrDraft.Controls.Add(Me.CboBxAsyMap)
        Me.PnlUsrDraft.Controls.Add(Me.LblSilkTxtW)
        Me.PnlUsrDraft.Controls.Add(Me.TxtBxSilkTxtW)
        Me.PnlUsrDraft.Controls.Add(Me.PnlDrftTab)
        Me.PnlUsrDraft.Controls.Add(Me.LblXonCY)
        Me.PnlUsrDraft.Controls.Add(Me.ChkBxOriginOnCY)
        Me.PnlUsrDraft.Controls.Add(Me.LblDrftBdyOtl)
        Me.PnlUsrDraft.Controls.Add(Me.TxtBxDrftBdyOtl)
        Me.PnlUsrDraft.Controls.Add(Me.LblDrftCyLn)
        Me.PnlUsrDraft.Controls.Add(Me.TxtBxDrftCyLn)
        Me.PnlUsrDraft.Controls.Add(Me.LblAsyTxtHmin)
        Me.PnlUsrDraft.Controls.Add(Me.TxtBxAsyTxtHmin)
        Me.PnlUsrDraft.Controls.Add(Me.LblAsyLineW)
        Me.PnlUsrDraft.Controls.Add(Me.LblSilkTxtH)
        Me.PnlUsrDraft.Controls.Add(Me.LblSilkLineW)
        Me.PnlUsrDraft.Controls.Add(Me.TxtBxAsyLnW)
        Me.PnlUsrDraft.Controls.Add(Me.TxtBxSilkTxtH)
        Me.PnlUsrDraft.Controls.Add(Me.TxtBxSilkLnW)
        Me.PnlUsrDraft.Controls.Add(Me.LblDrftSilkMap)
        Me.PnlUsrDraft.Controls.Add(Me.CboBxSilkMap)
        Me.PnlUsrDraft.Controls.Add(Me.TxtBxSilkRnd)
        Me.PnlUsrDraft.Controls.Add(Me.LblDrftSilkRnd)
        Me.PnlUsrDraft.Controls.Add(Me.TxtBxAsyTxtHmax)
        Me.PnlUsrDraft.Controls.Add(Me.LblAsyTxtHmax)
        Me.PnlUsrDraft.Controls.Add(Me.TxtBxAsyRnd)
        Me.PnlUsrDraft.Controls.Add(Me.LblDrftAsyRnd)
        Me.PnlUsrDraft.Controls.Add(Me.LblAsyTxtW)
        Me.PnlUsrDraft.Controls.Add(Me.TxtBxAsyTxtW)
        resources.ApplyResources(Me.PnlUsrDraft, "PnlUsrDraft")
        Me.PnlUsrDraft.Name = "PnlUsrDraft"
        '
        'LblDrftAsyMap
        '
        Me.LblDrftAsyMap.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblDrftAsyMap.Cursor = System.Windows.Forms.Cursors.Help
        resources.ApplyResources(Me.LblDrftAsyMap, "LblDrftAsyMap")
        Me.LblDrftAsyMap.Name = "LblDrftAsyMap"
        '
        'CboBxAsyMap
        '
        Me.CboBxAsyMap.BackColor = System.Drawing.SystemColors.Window
        Me.CboBxAsyMap.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboBxAsyMap.FormattingEnabled = True
        resources.ApplyResources(Me.CboBxAsyMap, "CboBxAsyMap")
        Me.CboBxAsyMap.Name = "CboBxAsyMap"
        '
        'LblSilkTxtW
        '
        Me.LblSilkTxtW.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblSilkTxtW, "LblSilkTxtW")
        Me.LblSilkTxtW.Name = "LblSilkTxtW"
        '
        'PnlDrftTab
        '
        Me.PnlDrftTab.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.PnlDrftTab.Controls.Add(Me.TxtBxDrftPMTabPct)
        Me.PnlDrftTab.Controls.Add(Me.TxtBxDrftSMTabPM)
        Me.PnlDrftTab.Controls.Add(Me.LblPMTabpct)
        Me.PnlDrftTab.Controls.Add(Me.LblSMTabpct)
        resources.ApplyResources(Me.PnlDrftTab, "PnlDrftTab")
        Me.PnlDrftTab.Name = "PnlDrftTab"
        '
        'LblPMTabpct
        '
        Me.LblPMTabpct.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPMTabpct, "LblPMTabpct")
        Me.LblPMTabpct.Name = "LblPMTabpct"
        '
        'LblSMTabpct
        '
        Me.LblSMTabpct.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblSMTabpct, "LblSMTabpct")
        Me.LblSMTabpct.Name = "LblSMTabpct"
        '
        'LblXonCY
        '
        Me.LblXonCY.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblXonCY.Cursor = System.Windows.Forms.Cursors.Help
        resources.ApplyResources(Me.LblXonCY, "LblXonCY")
        Me.LblXonCY.Name = "LblXonCY"
        '
        'ChkBxOriginOnCY
        '
        resources.ApplyResources(Me.ChkBxOriginOnCY, "ChkBxOriginOnCY")
        Me.ChkBxOriginOnCY.Name = "ChkBxOriginOnCY"
        '
        'LblDrftBdyOtl
        '
        Me.LblDrftBdyOtl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblDrftBdyOtl, "LblDrftBdyOtl")
        Me.LblDrftBdyOtl.Name = "LblDrftBdyOtl"
        '
        'LblDrftCyLn
        '
        Me.LblDrftCyLn.AllowDrop = True
        Me.LblDrftCyLn.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblDrftCyLn, "LblDrftCyLn")
        Me.LblDrftCyLn.Name = "LblDrftCyLn"
        '
        'LblAsyTxtHmin
        '
        Me.LblAsyTxtHmin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblAsyTxtHmin, "LblAsyTxtHmin")
        Me.LblAsyTxtHmin.Name = "LblAsyTxtHmin"
    End Sub

End Class
