Partial Class Calc
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart7()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Calc))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.LblAsyLineW.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblAsyLineW, "LblAsyLineW")
        Me.LblAsyLineW.Name = "LblAsyLineW"
        Me.LblSilkTxtH.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblSilkTxtH, "LblSilkTxtH")
        Me.LblSilkTxtH.Name = "LblSilkTxtH"
        Me.LblSilkLineW.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblSilkLineW, "LblSilkLineW")
        Me.LblSilkLineW.Name = "LblSilkLineW"
        Me.LblDrftSilkMap.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblDrftSilkMap.Cursor = System.Windows.Forms.Cursors.Help
        resources.ApplyResources(Me.LblDrftSilkMap, "LblDrftSilkMap")
        Me.LblDrftSilkMap.Name = "LblDrftSilkMap"
        Me.CboBxSilkMap.BackColor = System.Drawing.SystemColors.Window
        Me.CboBxSilkMap.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboBxSilkMap.FormattingEnabled = True
        resources.ApplyResources(Me.CboBxSilkMap, "CboBxSilkMap")
        Me.CboBxSilkMap.Name = "CboBxSilkMap"
        Me.LblDrftSilkRnd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblDrftSilkRnd.Cursor = System.Windows.Forms.Cursors.Help
        resources.ApplyResources(Me.LblDrftSilkRnd, "LblDrftSilkRnd")
        Me.LblDrftSilkRnd.Name = "LblDrftSilkRnd"
        Me.LblAsyTxtHmax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblAsyTxtHmax, "LblAsyTxtHmax")
        Me.LblAsyTxtHmax.Name = "LblAsyTxtHmax"
        Me.LblDrftAsyRnd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblDrftAsyRnd.Cursor = System.Windows.Forms.Cursors.Help
        resources.ApplyResources(Me.LblDrftAsyRnd, "LblDrftAsyRnd")
        Me.LblDrftAsyRnd.Name = "LblDrftAsyRnd"
        Me.LblAsyTxtW.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblAsyTxtW, "LblAsyTxtW")
        Me.LblAsyTxtW.Name = "LblAsyTxtW"
        resources.ApplyResources(Me.RadBtnDraftDflt, "RadBtnDraftDflt")
        Me.RadBtnDraftDflt.Name = "RadBtnDraftDflt"
        resources.ApplyResources(Me.RadBtnDraftUsr, "RadBtnDraftUsr")
        Me.RadBtnDraftUsr.Name = "RadBtnDraftUsr"
        Me.GrpBxRules.Controls.Add(Me.RadBtnRlsUsr)
        Me.GrpBxRules.Controls.Add(Me.RadBtnRlsDflt)
        Me.GrpBxRules.Controls.Add(Me.PnlStgRules)
        Me.GrpBxRules.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        resources.ApplyResources(Me.GrpBxRules, "GrpBxRules")
        Me.GrpBxRules.Name = "GrpBxRules"
        Me.GrpBxRules.TabStop = False
        resources.ApplyResources(Me.RadBtnRlsUsr, "RadBtnRlsUsr")
        Me.RadBtnRlsUsr.Name = "RadBtnRlsUsr"
        resources.ApplyResources(Me.RadBtnRlsDflt, "RadBtnRlsDflt")
        Me.RadBtnRlsDflt.Name = "RadBtnRlsDflt"
        Me.PnlStgRules.Controls.Add(Me.PnlTrmAtK)
        Me.PnlStgRules.Controls.Add(Me.PnlWeb)
        Me.PnlStgRules.Controls.Add(Me.PnlSilkPad)
        Me.PnlStgRules.Controls.Add(Me.PnlMinGt)
        Me.PnlStgRules.Controls.Add(Me.PnlMinG)
        resources.ApplyResources(Me.PnlStgRules, "PnlStgRules")
        Me.PnlStgRules.Name = "PnlStgRules"
        Me.PnlTrmAtK.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.PnlTrmAtK.Controls.Add(Me.TxtBxTrmAtK)
        Me.PnlTrmAtK.Controls.Add(Me.LblTrmAtK)
        resources.ApplyResources(Me.PnlTrmAtK, "PnlTrmAtK")
        Me.PnlTrmAtK.Name = "PnlTrmAtK"
        Me.LblTrmAtK.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblTrmAtK.Cursor = System.Windows.Forms.Cursors.Help
        resources.ApplyResources(Me.LblTrmAtK, "LblTrmAtK")
        Me.LblTrmAtK.Name = "LblTrmAtK"
        Me.PnlWeb.Controls.Add(Me.CbobxGangMsk)
        Me.PnlWeb.Controls.Add(Me.LblGangMsk)
        Me.PnlWeb.Controls.Add(Me.TxtBxWeb)
        Me.PnlWeb.Controls.Add(Me.LblWeb)
        resources.ApplyResources(Me.PnlWeb, "PnlWeb")
        Me.PnlWeb.Name = "PnlWeb"
        Me.CbobxGangMsk.BackColor = System.Drawing.SystemColors.Window
        Me.CbobxGangMsk.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbobxGangMsk.FormattingEnabled = True
        Me.CbobxGangMsk.Items.AddRange(New Object() {resources.GetString("CbobxGangMsk.Items"), resources.GetString("CbobxGangMsk.Items1")})
        resources.ApplyResources(Me.CbobxGangMsk, "CbobxGangMsk")
        Me.CbobxGangMsk.Name = "CbobxGangMsk"
        Me.LblGangMsk.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblGangMsk, "LblGangMsk")
        Me.LblGangMsk.Name = "LblGangMsk"
        Me.LblWeb.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblWeb, "LblWeb")
        Me.LblWeb.Name = "LblWeb"
        Me.PnlSilkPad.Controls.Add(Me.TxtBxSilkPad)
        Me.PnlSilkPad.Controls.Add(Me.LblRlsSilkPad)
        resources.ApplyResources(Me.PnlSilkPad, "PnlSilkPad")
        Me.PnlSilkPad.Name = "PnlSilkPad"
        Me.LblRlsSilkPad.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblRlsSilkPad, "LblRlsSilkPad")
        Me.LblRlsSilkPad.Name = "LblRlsSilkPad"
        Me.PnlMinGt.Controls.Add(Me.LblMinG)
        Me.PnlMinGt.Controls.Add(Me.TxtBxMinGt)
        resources.ApplyResources(Me.PnlMinGt, "PnlMinGt")
        Me.PnlMinGt.Name = "PnlMinGt"
        Me.LblMinG.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblMinG, "LblMinG")
        Me.LblMinG.Name = "LblMinG"
        Me.PnlMinG.Controls.Add(Me.LblRlsMinG)
        Me.PnlMinG.Controls.Add(Me.TxtBxMinG)
        resources.ApplyResources(Me.PnlMinG, "PnlMinG")
        Me.PnlMinG.Name = "PnlMinG"
        Me.LblRlsMinG.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblRlsMinG, "LblRlsMinG")
        Me.LblRlsMinG.Name = "LblRlsMinG"
        resources.ApplyResources(Me.ChkBxStgHinName, "ChkBxStgHinName")
        Me.ChkBxStgHinName.Name = "ChkBxStgHinName"
        Me.ChkBxStgHinName.TabStop = False
        Me.StatisticsTab.BackColor = System.Drawing.SystemColors.Control
        Me.StatisticsTab.Controls.Add(Me.PnlStatData)
        resources.ApplyResources(Me.StatisticsTab, "StatisticsTab")
        Me.StatisticsTab.Name = "StatisticsTab"
        Me.PnlStatData.Controls.Add(Me.GrpBxStatSpace)
        Me.PnlStatData.Controls.Add(Me.GrpBxStatGoals)
        Me.PnlStatData.Controls.Add(Me.LblIPCTermType)
        Me.PnlStatData.Controls.Add(Me.TxtTermType)
        resources.ApplyResources(Me.PnlStatData, "PnlStatData")
        Me.PnlStatData.Name = "PnlStatData"
        Me.GrpBxStatSpace.Controls.Add(Me.PnlStatGy)
        Me.GrpBxStatSpace.Controls.Add(Me.PnlStatGx)
        Me.GrpBxStatSpace.Controls.Add(Me.PnlStatG)
        resources.ApplyResources(Me.GrpBxStatSpace, "GrpBxStatSpace")
        Me.GrpBxStatSpace.Name = "GrpBxStatSpace"
        Me.GrpBxStatSpace.TabStop = False
        Me.PnlStatGy.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.PnlStatGy.AllowDrop = True
        Me.PnlStatGy.Controls.Add(Me.TxtStatGy)
        Me.PnlStatGy.Controls.Add(Me.LblStatGy)
        resources.ApplyResources(Me.PnlStatGy, "PnlStatGy")
        Me.PnlStatGy.Name = "PnlStatGy"
        Me.TxtStatGy.AutoEllipsis = True
        Me.TxtStatGy.BackColor = System.Drawing.SystemColors.Info
        Me.TxtStatGy.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtStatGy, "TxtStatGy")
        Me.TxtStatGy.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatGy.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatGy.Name = "TxtStatGy"
        Me.LblStatGy.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblStatGy, "LblStatGy")
        Me.LblStatGy.Name = "LblStatGy"
        Me.LblStatGy.UseMnemonic = False
        Me.PnlStatGx.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.PnlStatGx.AllowDrop = True
        Me.PnlStatGx.Controls.Add(Me.TxtStatGx)
        Me.PnlStatGx.Controls.Add(Me.LblStatGx)
        resources.ApplyResources(Me.PnlStatGx, "PnlStatGx")
        Me.PnlStatGx.Name = "PnlStatGx"
        Me.TxtStatGx.AutoEllipsis = True
        Me.TxtStatGx.BackColor = System.Drawing.SystemColors.Info
        Me.TxtStatGx.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtStatGx, "TxtStatGx")
        Me.TxtStatGx.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatGx.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatGx.Name = "TxtStatGx"
        Me.LblStatGx.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblStatGx, "LblStatGx")
        Me.LblStatGx.Name = "LblStatGx"
        Me.LblStatGx.UseMnemonic = False
        Me.PnlStatG.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.PnlStatG.AllowDrop = True
        Me.PnlStatG.Controls.Add(Me.TxtStatG)
        Me.PnlStatG.Controls.Add(Me.LblStatG)
        resources.ApplyResources(Me.PnlStatG, "PnlStatG")
        Me.PnlStatG.Name = "PnlStatG"
        Me.TxtStatG.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.TxtStatG.AutoEllipsis = True
        Me.TxtStatG.BackColor = System.Drawing.SystemColors.Info
        Me.TxtStatG.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtStatG, "TxtStatG")
        Me.TxtStatG.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatG.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatG.Name = "TxtStatG"
        Me.LblStatG.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblStatG, "LblStatG")
        Me.LblStatG.Name = "LblStatG"
        Me.LblStatG.UseMnemonic = False
        Me.GrpBxStatGoals.Controls.Add(Me.PnlStatPphy)
        Me.GrpBxStatGoals.Controls.Add(Me.PnlStatPictur)
        Me.GrpBxStatGoals.Controls.Add(Me.PnlStatSide)
        Me.GrpBxStatGoals.Controls.Add(Me.PnlStatToHl)
        Me.GrpBxStatGoals.Controls.Add(Me.PnlStatIOPphy)
        Me.GrpBxStatGoals.Controls.Add(Me.PnlStatBGAMatl)
        resources.ApplyResources(Me.GrpBxStatGoals, "GrpBxStatGoals")
        Me.GrpBxStatGoals.Name = "GrpBxStatGoals"
        Me.GrpBxStatGoals.TabStop = False
        Me.PnlStatPphy.Controls.Add(Me.TxtStatPpySideMin)
        Me.PnlStatPphy.Controls.Add(Me.LblStatPpySideMin)
        Me.PnlStatPphy.Controls.Add(Me.TxtStatPpySideMax)
        Me.PnlStatPphy.Controls.Add(Me.LblStatPpySideMax)
        Me.PnlStatPphy.Controls.Add(Me.TxtStatPpyOtrMin)
        Me.PnlStatPphy.Controls.Add(Me.LblStatPpyOtrMin)
        Me.PnlStatPphy.Controls.Add(Me.TxtStatPpyInrMax)
        Me.PnlStatPphy.Controls.Add(Me.LblStatPpyInrMax)
        Me.PnlStatPphy.Controls.Add(Me.TxtStatPpyOtrMax)
        Me.PnlStatPphy.Controls.Add(Me.TxtStatPpyInrMin)
        Me.PnlStatPphy.Controls.Add(Me.TxtStatPphyGl)
        Me.PnlStatPphy.Controls.Add(Me.LblStatPriphGoal)
        Me.PnlStatPphy.Controls.Add(Me.LblStatPpyInrMin)
        Me.PnlStatPphy.Controls.Add(Me.LblStatPpyOtrMax)
        resources.ApplyResources(Me.PnlStatPphy, "PnlStatPphy")
        Me.PnlStatPphy.Name = "PnlStatPphy"
        Me.TxtStatPpySideMin.AutoEllipsis = True
        Me.TxtStatPpySideMin.BackColor = System.Drawing.SystemColors.Info
        Me.TxtStatPpySideMin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtStatPpySideMin, "TxtStatPpySideMin")
        Me.TxtStatPpySideMin.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatPpySideMin.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatPpySideMin.Name = "TxtStatPpySideMin"
        Me.LblStatPpySideMin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblStatPpySideMin, "LblStatPpySideMin")
        Me.LblStatPpySideMin.Name = "LblStatPpySideMin"
        Me.TxtStatPpySideMax.AutoEllipsis = True
        Me.TxtStatPpySideMax.BackColor = System.Drawing.SystemColors.Info
        Me.TxtStatPpySideMax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtStatPpySideMax, "TxtStatPpySideMax")
        Me.TxtStatPpySideMax.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatPpySideMax.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatPpySideMax.Name = "TxtStatPpySideMax"
        Me.LblStatPpySideMax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblStatPpySideMax, "LblStatPpySideMax")
        Me.LblStatPpySideMax.Name = "LblStatPpySideMax"
        Me.TxtStatPpyOtrMin.AutoEllipsis = True
        Me.TxtStatPpyOtrMin.BackColor = System.Drawing.SystemColors.Info
        Me.TxtStatPpyOtrMin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtStatPpyOtrMin, "TxtStatPpyOtrMin")
        Me.TxtStatPpyOtrMin.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatPpyOtrMin.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatPpyOtrMin.Name = "TxtStatPpyOtrMin"
        Me.LblStatPpyOtrMin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblStatPpyOtrMin, "LblStatPpyOtrMin")
        Me.LblStatPpyOtrMin.Name = "LblStatPpyOtrMin"
        Me.TxtStatPpyInrMax.AutoEllipsis = True
        Me.TxtStatPpyInrMax.BackColor = System.Drawing.SystemColors.Info
        Me.TxtStatPpyInrMax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtStatPpyInrMax, "TxtStatPpyInrMax")
        Me.TxtStatPpyInrMax.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatPpyInrMax.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatPpyInrMax.Name = "TxtStatPpyInrMax"
        Me.LblStatPpyInrMax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblStatPpyInrMax, "LblStatPpyInrMax")
        Me.LblStatPpyInrMax.Name = "LblStatPpyInrMax"
        Me.TxtStatPpyOtrMax.AutoEllipsis = True
        Me.TxtStatPpyOtrMax.BackColor = System.Drawing.SystemColors.Info
        Me.TxtStatPpyOtrMax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtStatPpyOtrMax, "TxtStatPpyOtrMax")
        Me.TxtStatPpyOtrMax.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatPpyOtrMax.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatPpyOtrMax.Name = "TxtStatPpyOtrMax"
        Me.TxtStatPpyInrMin.AutoEllipsis = True
        Me.TxtStatPpyInrMin.BackColor = System.Drawing.SystemColors.Info
        Me.TxtStatPpyInrMin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtStatPpyInrMin, "TxtStatPpyInrMin")
        Me.TxtStatPpyInrMin.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatPpyInrMin.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatPpyInrMin.Name = "TxtStatPpyInrMin"
        Me.TxtStatPphyGl.AutoEllipsis = True
        Me.TxtStatPphyGl.BackColor = System.Drawing.SystemColors.Info
        Me.TxtStatPphyGl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtStatPphyGl, "TxtStatPphyGl")
        Me.TxtStatPphyGl.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatPphyGl.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatPphyGl.Name = "TxtStatPphyGl"
        Me.LblStatPriphGoal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblStatPriphGoal, "LblStatPriphGoal")
        Me.LblStatPriphGoal.Name = "LblStatPriphGoal"
        Me.LblStatPpyInrMin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblStatPpyInrMin, "LblStatPpyInrMin")
        Me.LblStatPpyInrMin.Name = "LblStatPpyInrMin"
        Me.LblStatPpyOtrMax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblStatPpyOtrMax, "LblStatPpyOtrMax")
        Me.LblStatPpyOtrMax.Name = "LblStatPpyOtrMax"
        Me.PnlStatPictur.Controls.Add(Me.PcturBxStat)
        resources.ApplyResources(Me.PnlStatPictur, "PnlStatPictur")
        Me.PnlStatPictur.Name = "PnlStatPictur"
        Me.PcturBxStat.BackColor = System.Drawing.Color.White
        Me.PcturBxStat.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.PcturBxStat, "PcturBxStat")
        Me.PcturBxStat.Name = "PcturBxStat"
        Me.PcturBxStat.TabStop = False
        Me.PnlStatSide.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.PnlStatSide.Controls.Add(Me.TxtStatSideMax)
        Me.PnlStatSide.Controls.Add(Me.TxtStatSideGl)
        Me.PnlStatSide.Controls.Add(Me.TxtStatSideMin)
        Me.PnlStatSide.Controls.Add(Me.LblStatSideGoal)
        Me.PnlStatSide.Controls.Add(Me.LblStatSideMin)
        Me.PnlStatSide.Controls.Add(Me.LblStatSideMax)
        resources.ApplyResources(Me.PnlStatSide, "PnlStatSide")
        Me.PnlStatSide.Name = "PnlStatSide"
        Me.TxtStatSideMax.AutoEllipsis = True
        Me.TxtStatSideMax.BackColor = System.Drawing.SystemColors.Info
        Me.TxtStatSideMax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtStatSideMax, "TxtStatSideMax")
        Me.TxtStatSideMax.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatSideMax.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatSideMax.Name = "TxtStatSideMax"
        Me.TxtStatSideGl.AutoEllipsis = True
        Me.TxtStatSideGl.BackColor = System.Drawing.SystemColors.Info
        Me.TxtStatSideGl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtStatSideGl, "TxtStatSideGl")
        Me.TxtStatSideGl.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatSideGl.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatSideGl.Name = "TxtStatSideGl"
        Me.TxtStatSideMin.AutoEllipsis = True
        Me.TxtStatSideMin.BackColor = System.Drawing.SystemColors.Info
        Me.TxtStatSideMin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtStatSideMin, "TxtStatSideMin")
        Me.TxtStatSideMin.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatSideMin.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatSideMin.Name = "TxtStatSideMin"
        Me.LblStatSideGoal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblStatSideGoal, "LblStatSideGoal")
        Me.LblStatSideGoal.Name = "LblStatSideGoal"
        Me.LblStatSideGoal.UseMnemonic = False
        Me.LblStatSideMin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblStatSideMin, "LblStatSideMin")
        Me.LblStatSideMin.Name = "LblStatSideMin"
        Me.LblStatSideMin.UseMnemonic = False
        Me.LblStatSideMax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblStatSideMax, "LblStatSideMax")
        Me.LblStatSideMax.Name = "LblStatSideMax"
        Me.LblStatSideMax.UseMnemonic = False
        Me.PnlStatToHl.Controls.Add(Me.TxtStatHeelMax)
        Me.PnlStatToHl.Controls.Add(Me.TxtStatHeelMin)
        Me.PnlStatToHl.Controls.Add(Me.TxtStatHeelGl)
        Me.PnlStatToHl.Controls.Add(Me.TxtStatToeMax)
        Me.PnlStatToHl.Controls.Add(Me.TxtStatToeMin)
        Me.PnlStatToHl.Controls.Add(Me.TxtStatToeGl)
        Me.PnlStatToHl.Controls.Add(Me.LblStatToeGoal)
        Me.PnlStatToHl.Controls.Add(Me.LblStatToeMin)
        Me.PnlStatToHl.Controls.Add(Me.LblStatToeMax)
        Me.PnlStatToHl.Controls.Add(Me.LblStatHeelGoal)
        Me.PnlStatToHl.Controls.Add(Me.LblStatHeelMin)
        Me.PnlStatToHl.Controls.Add(Me.LblStatHeelMax)
        resources.ApplyResources(Me.PnlStatToHl, "PnlStatToHl")
        Me.PnlStatToHl.Name = "PnlStatToHl"
        Me.TxtStatHeelMax.AutoEllipsis = True
        Me.TxtStatHeelMax.BackColor = System.Drawing.SystemColors.Info
        Me.TxtStatHeelMax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtStatHeelMax, "TxtStatHeelMax")
        Me.TxtStatHeelMax.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatHeelMax.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatHeelMax.Name = "TxtStatHeelMax"
        Me.TxtStatHeelMin.AutoEllipsis = True
        Me.TxtStatHeelMin.BackColor = System.Drawing.SystemColors.Info
        Me.TxtStatHeelMin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtStatHeelMin, "TxtStatHeelMin")
        Me.TxtStatHeelMin.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatHeelMin.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatHeelMin.Name = "TxtStatHeelMin"
        Me.TxtStatHeelGl.AutoEllipsis = True
        Me.TxtStatHeelGl.BackColor = System.Drawing.SystemColors.Info
        Me.TxtStatHeelGl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtStatHeelGl, "TxtStatHeelGl")
        Me.TxtStatHeelGl.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatHeelGl.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatHeelGl.Name = "TxtStatHeelGl"
        Me.TxtStatToeMax.AutoEllipsis = True
        Me.TxtStatToeMax.BackColor = System.Drawing.SystemColors.Info
        Me.TxtStatToeMax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtStatToeMax, "TxtStatToeMax")
        Me.TxtStatToeMax.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatToeMax.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatToeMax.Name = "TxtStatToeMax"
        Me.TxtStatToeMin.AutoEllipsis = True
        Me.TxtStatToeMin.BackColor = System.Drawing.SystemColors.Info
        Me.TxtStatToeMin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtStatToeMin, "TxtStatToeMin")
        Me.TxtStatToeMin.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatToeMin.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatToeMin.Name = "TxtStatToeMin"
        Me.TxtStatToeGl.AutoEllipsis = True
        Me.TxtStatToeGl.BackColor = System.Drawing.SystemColors.Info
        Me.TxtStatToeGl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtStatToeGl, "TxtStatToeGl")
        Me.TxtStatToeGl.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatToeGl.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatToeGl.Name = "TxtStatToeGl"
        Me.LblStatToeGoal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblStatToeGoal, "LblStatToeGoal")
        Me.LblStatToeGoal.Name = "LblStatToeGoal"
        Me.LblStatToeGoal.UseMnemonic = False
        Me.LblStatToeMin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblStatToeMin, "LblStatToeMin")
        Me.LblStatToeMin.Name = "LblStatToeMin"
        Me.LblStatToeMin.UseMnemonic = False
        Me.LblStatToeMax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblStatToeMax, "LblStatToeMax")
        Me.LblStatToeMax.Name = "LblStatToeMax"
        Me.LblStatToeMax.UseMnemonic = False
        Me.LblStatHeelGoal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblStatHeelGoal, "LblStatHeelGoal")
        Me.LblStatHeelGoal.Name = "LblStatHeelGoal"
        Me.LblStatHeelGoal.UseMnemonic = False
        Me.LblStatHeelMin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblStatHeelMin, "LblStatHeelMin")
        Me.LblStatHeelMin.Name = "LblStatHeelMin"
        Me.LblStatHeelMin.UseMnemonic = False
        Me.LblStatHeelMax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblStatHeelMax, "LblStatHeelMax")
        Me.LblStatHeelMax.Name = "LblStatHeelMax"
        Me.LblStatHeelMax.UseMnemonic = False
        Me.PnlStatIOPphy.Controls.Add(Me.TxtStatOPphyMax)
        Me.PnlStatIOPphy.Controls.Add(Me.TxtStatOPphyMin)
        Me.PnlStatIOPphy.Controls.Add(Me.TxtStatOPphyGl)
        Me.PnlStatIOPphy.Controls.Add(Me.TxtStatIPphyMax)
        Me.PnlStatIOPphy.Controls.Add(Me.TxtStatIPphyMin)
        Me.PnlStatIOPphy.Controls.Add(Me.TxtStatIPphyGl)
        Me.PnlStatIOPphy.Controls.Add(Me.LblStatOPphyGl)
        Me.PnlStatIOPphy.Controls.Add(Me.LblStatOPphyMin)
        Me.PnlStatIOPphy.Controls.Add(Me.LblStatOPphyMax)
        Me.PnlStatIOPphy.Controls.Add(Me.LblStatIPphyGl)
        Me.PnlStatIOPphy.Controls.Add(Me.LblStatIPphyMin)
        Me.PnlStatIOPphy.Controls.Add(Me.LblStatIPphyMax)
        resources.ApplyResources(Me.PnlStatIOPphy, "PnlStatIOPphy")
        Me.PnlStatIOPphy.Name = "PnlStatIOPphy"
        Me.TxtStatOPphyMax.AutoEllipsis = True
        Me.TxtStatOPphyMax.BackColor = System.Drawing.SystemColors.Info
        Me.TxtStatOPphyMax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtStatOPphyMax, "TxtStatOPphyMax")
        Me.TxtStatOPphyMax.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatOPphyMax.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatOPphyMax.Name = "TxtStatOPphyMax"
        Me.TxtStatOPphyMin.AutoEllipsis = True
        Me.TxtStatOPphyMin.BackColor = System.Drawing.SystemColors.Info
        Me.TxtStatOPphyMin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtStatOPphyMin, "TxtStatOPphyMin")
        Me.TxtStatOPphyMin.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatOPphyMin.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatOPphyMin.Name = "TxtStatOPphyMin"
        Me.TxtStatOPphyGl.AutoEllipsis = True
        Me.TxtStatOPphyGl.BackColor = System.Drawing.SystemColors.Info
        Me.TxtStatOPphyGl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtStatOPphyGl, "TxtStatOPphyGl")
        Me.TxtStatOPphyGl.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatOPphyGl.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatOPphyGl.Name = "TxtStatOPphyGl"
        Me.TxtStatIPphyMax.AutoEllipsis = True
        Me.TxtStatIPphyMax.BackColor = System.Drawing.SystemColors.Info
        Me.TxtStatIPphyMax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtStatIPphyMax, "TxtStatIPphyMax")
        Me.TxtStatIPphyMax.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatIPphyMax.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatIPphyMax.Name = "TxtStatIPphyMax"
        Me.TxtStatIPphyMin.AutoEllipsis = True
        Me.TxtStatIPphyMin.BackColor = System.Drawing.SystemColors.Info
        Me.TxtStatIPphyMin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtStatIPphyMin, "TxtStatIPphyMin")
        Me.TxtStatIPphyMin.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatIPphyMin.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatIPphyMin.Name = "TxtStatIPphyMin"
        Me.TxtStatIPphyGl.AutoEllipsis = True
        Me.TxtStatIPphyGl.BackColor = System.Drawing.SystemColors.Info
        Me.TxtStatIPphyGl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtStatIPphyGl, "TxtStatIPphyGl")
        Me.TxtStatIPphyGl.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatIPphyGl.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtStatIPphyGl.Name = "TxtStatIPphyGl"
        Me.LblStatOPphyGl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblStatOPphyGl, "LblStatOPphyGl")
        Me.LblStatOPphyGl.Name = "LblStatOPphyGl"
        Me.LblStatOPphyMin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblStatOPphyMin, "LblStatOPphyMin")
        Me.LblStatOPphyMin.Name = "LblStatOPphyMin"
        Me.LblStatOPphyMax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblStatOPphyMax, "LblStatOPphyMax")
        Me.LblStatOPphyMax.Name = "LblStatOPphyMax"
        Me.LblStatIPphyGl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblStatIPphyGl, "LblStatIPphyGl")
        Me.LblStatIPphyGl.Name = "LblStatIPphyGl"
        Me.LblStatIPphyMin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblStatIPphyMin, "LblStatIPphyMin")
        Me.LblStatIPphyMin.Name = "LblStatIPphyMin"
        Me.LblStatIPphyMax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblStatIPphyMax, "LblStatIPphyMax")
        Me.LblStatIPphyMax.Name = "LblStatIPphyMax"
        Me.PnlStatBGAMatl.Controls.Add(Me.TxtBGALstMatl)
        Me.PnlStatBGAMatl.Controls.Add(Me.TxtBGANomMatl)
        Me.PnlStatBGAMatl.Controls.Add(Me.TxtBGAMaxMatl)
        Me.PnlStatBGAMatl.Controls.Add(Me.LblBGAMaxMatl)
        Me.PnlStatBGAMatl.Controls.Add(Me.LblBGANomMatl)
        Me.PnlStatBGAMatl.Controls.Add(Me.LblBGALstMatl)
        resources.ApplyResources(Me.PnlStatBGAMatl, "PnlStatBGAMatl")
        Me.PnlStatBGAMatl.Name = "PnlStatBGAMatl"
        Me.TxtBGALstMatl.AutoEllipsis = True
        Me.TxtBGALstMatl.BackColor = System.Drawing.SystemColors.Info
        Me.TxtBGALstMatl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtBGALstMatl, "TxtBGALstMatl")
        Me.TxtBGALstMatl.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtBGALstMatl.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtBGALstMatl.Name = "TxtBGALstMatl"
        Me.TxtBGANomMatl.AllowDrop = True
        Me.TxtBGANomMatl.AutoEllipsis = True
        Me.TxtBGANomMatl.BackColor = System.Drawing.SystemColors.Info
        Me.TxtBGANomMatl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtBGANomMatl, "TxtBGANomMatl")
        Me.TxtBGANomMatl.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtBGANomMatl.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtBGANomMatl.Name = "TxtBGANomMatl"
        Me.TxtBGAMaxMatl.AutoEllipsis = True
        Me.TxtBGAMaxMatl.BackColor = System.Drawing.SystemColors.Info
        Me.TxtBGAMaxMatl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtBGAMaxMatl, "TxtBGAMaxMatl")
        Me.TxtBGAMaxMatl.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtBGAMaxMatl.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtBGAMaxMatl.Name = "TxtBGAMaxMatl"
        Me.LblBGAMaxMatl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblBGAMaxMatl, "LblBGAMaxMatl")
        Me.LblBGAMaxMatl.Name = "LblBGAMaxMatl"
        Me.LblBGANomMatl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblBGANomMatl, "LblBGANomMatl")
        Me.LblBGANomMatl.Name = "LblBGANomMatl"
        Me.LblBGALstMatl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblBGALstMatl, "LblBGALstMatl")
        Me.LblBGALstMatl.Name = "LblBGALstMatl"
        resources.ApplyResources(Me.LblIPCTermType, "LblIPCTermType")
        Me.LblIPCTermType.Name = "LblIPCTermType"
        Me.TxtTermType.BackColor = System.Drawing.SystemColors.Info
        Me.TxtTermType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtTermType, "TxtTermType")
        Me.TxtTermType.Name = "TxtTermType"
        resources.ApplyResources(Me.BtnCompDemo, "BtnCompDemo")
        Me.BtnCompDemo.Name = "BtnCompDemo"
        Me.BtnCompDemo.TabStop = False
        resources.ApplyResources(Me.BtnCompRst, "BtnCompRst")
        Me.BtnCompRst.Name = "BtnCompRst"
        Me.BtnCompRst.TabStop = False
        resources.ApplyResources(Me.LblUnits, "LblUnits")
        Me.LblUnits.Name = "LblUnits"
        resources.ApplyResources(Me.PanelAll, "PanelAll")
        Me.PanelAll.Controls.Add(Me.PanelBottom)
        Me.PanelAll.Controls.Add(Me.Splitter1)
        Me.PanelAll.Controls.Add(Me.PanelTop)
        Me.PanelAll.Name = "PanelAll"
        Me.PanelBottom.Controls.Add(Me.PctrBxViewer)
        resources.ApplyResources(Me.PanelBottom, "PanelBottom")
        Me.PanelBottom.Name = "PanelBottom"
        resources.ApplyResources(Me.PctrBxViewer, "PctrBxViewer")
        Me.PctrBxViewer.BackColor = System.Drawing.SystemColors.ControlText
        Me.PctrBxViewer.ContextMenuStrip = Me.ContextMenuStripViewer
        Me.PctrBxViewer.Cursor = System.Windows.Forms.Cursors.Cross
        Me.PctrBxViewer.Name = "PctrBxViewer"
        Me.PctrBxViewer.TabStop = False
        Me.PctrBxViewer.WorkMode = LPWControlLibrary.ViewPane.Mode.None
        resources.ApplyResources(Me.Splitter1, "Splitter1")
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.TabStop = False
        Me.PanelTop.Controls.Add(Me.PnlShowData)
        Me.PanelTop.Controls.Add(Me.PnlLib)
        resources.ApplyResources(Me.PanelTop, "PanelTop")
        Me.PanelTop.Name = "PanelTop"
        resources.ApplyResources(Me.PnlShowData, "PnlShowData")
        Me.PnlShowData.Controls.Add(Me.BtnCloseShowData)
        Me.PnlShowData.Controls.Add(Me.TabControlPads)
        Me.PnlShowData.Name = "PnlShowData"
        resources.ApplyResources(Me.BtnCloseShowData, "BtnCloseShowData")
        Me.BtnCloseShowData.Name = "BtnCloseShowData"
        Me.BtnCloseShowData.TabStop = False
        resources.ApplyResources(Me.TabControlPads, "TabControlPads")
        Me.TabControlPads.Controls.Add(Me.TabPagePins)
        Me.TabControlPads.Controls.Add(Me.TabPageStacks)
        Me.TabControlPads.Name = "TabControlPads"
        Me.TabControlPads.SelectedIndex = 0
        Me.TabControlPads.TabStop = False
        Me.TabPagePins.BackColor = System.Drawing.Color.Transparent
        Me.TabPagePins.Controls.Add(Me.DGVPinData)
        resources.ApplyResources(Me.TabPagePins, "TabPagePins")
        Me.TabPagePins.Name = "TabPagePins"
        Me.TabPagePins.UseVisualStyleBackColor = True
        Me.DGVPinData.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.DGVPinData.AllowUserToAddRows = False
        Me.DGVPinData.AllowUserToResizeRows = False
        resources.ApplyResources(Me.DGVPinData, "DGVPinData")
        Me.DGVPinData.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DGVPinData.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVPinData.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DGVPinData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DGVPinData.ContextMenuStrip = Me.ContextMenuStripSearch
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGVPinData.DefaultCellStyle = DataGridViewCellStyle2
        Me.DGVPinData.Name = "DGVPinData"
        Me.DGVPinData.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVPinData.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DGVPinData.RowHeadersVisible = False
        Me.DGVPinData.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.TabPageStacks.BackColor = System.Drawing.Color.Transparent
        Me.TabPageStacks.Controls.Add(Me.DGVStackData)
        resources.ApplyResources(Me.TabPageStacks, "TabPageStacks")
        Me.TabPageStacks.Name = "TabPageStacks"
        Me.TabPageStacks.UseVisualStyleBackColor = True
        Me.DGVStackData.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.DGVStackData.AllowUserToAddRows = False
        Me.DGVStackData.AllowUserToResizeRows = False
        resources.ApplyResources(Me.DGVStackData, "DGVStackData")
        Me.DGVStackData.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DGVStackData.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVStackData.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DGVStackData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DGVStackData.ContextMenuStrip = Me.ContextMenuStripSearch
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGVStackData.DefaultCellStyle = DataGridViewCellStyle5
        Me.DGVStackData.Name = "DGVStackData"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVStackData.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.DGVStackData.RowHeadersVisible = False
        Me.DGVStackData.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        resources.ApplyResources(Me.PnlLib, "PnlLib")
        Me.PnlLib.Controls.Add(Me.ButtonCloseSearch)
        Me.PnlLib.Controls.Add(Me.ButtonlibList)
        Me.PnlLib.Controls.Add(Me.DGVSearch)
        Me.PnlLib.Controls.Add(Me.CboBxLibFiles)
        Me.PnlLib.Name = "PnlLib"
        resources.ApplyResources(Me.ButtonCloseSearch, "ButtonCloseSearch")
        Me.ButtonCloseSearch.Name = "ButtonCloseSearch"
        Me.ButtonCloseSearch.TabStop = False
        resources.ApplyResources(Me.ButtonlibList, "ButtonlibList")
        Me.ButtonlibList.Name = "ButtonlibList"
        Me.ButtonlibList.TabStop = False
        Me.DGVSearch.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.DGVSearch.AllowUserToAddRows = False
        Me.DGVSearch.AllowUserToOrderColumns = True
        Me.DGVSearch.AllowUserToResizeRows = False
        resources.ApplyResources(Me.DGVSearch, "DGVSearch")
        Me.DGVSearch.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DGVSearch.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVSearch.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.DGVSearch.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DGVSearch.ContextMenuStrip = Me.ContextMenuStripSearch
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGVSearch.DefaultCellStyle = DataGridViewCellStyle8
        Me.DGVSearch.Name = "DGVSearch"
        Me.DGVSearch.ReadOnly = True
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVSearch.RowHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.DGVSearch.RowHeadersVisible = False
        Me.DGVSearch.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        resources.ApplyResources(Me.CboBxLibFiles, "CboBxLibFiles")
        Me.CboBxLibFiles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboBxLibFiles.Name = "CboBxLibFiles"
        Me.CboBxLibFiles.TabStop = False
        Me.ImageListWarn.ImageStream = CType(resources.GetObject("ImageListWarn.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListWarn.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListWarn.Images.SetKeyName(0, "warning.ico")
        Me.ImageListWarn.Images.SetKeyName(1, "Red.ico")
        Me.ImgLstUSB.ImageStream = CType(resources.GetObject("ImgLstUSB.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgLstUSB.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgLstUSB.Images.SetKeyName(0, "USBAPins.bmp")
        Me.ImgLstUSB.Images.SetKeyName(1, "USBBPins.bmp")
        Me.ImgLstUSB.Images.SetKeyName(2, "USBABody.bmp")
        Me.ImgLstUSB.Images.SetKeyName(3, "USBBBody.bmp")
        Me.ImgLstUSB.Images.SetKeyName(4, "USBAMtg.bmp")
        Me.ImgLstUSB.Images.SetKeyName(5, "USBBMtg.bmp")
        Me.ImgLstRJ.ImageStream = CType(resources.GetObject("ImgLstRJ.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgLstRJ.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgLstRJ.Images.SetKeyName(0, "RJPins.bmp")
        Me.ImgLstRJ.Images.SetKeyName(1, "RJBody.bmp")
        Me.ImgLstRJ.Images.SetKeyName(2, "RJMtg.bmp")
        Me.ImgLstDsub.ImageStream = CType(resources.GetObject("ImgLstDsub.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgLstDsub.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgLstDsub.Images.SetKeyName(0, "DsubPins.bmp")
        Me.ImgLstDsub.Images.SetKeyName(1, "DsubBody.bmp")
        Me.ImgLstDsub.Images.SetKeyName(2, "DsubMtg2H.bmp")
        Me.ImgLstDsub.Images.SetKeyName(3, "DsubMtg4.bmp")
        Me.PrintDialog1.UseEXDialog = True
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LblDfltDat)
        Me.Controls.Add(Me.TxtBxDfltDat)
        Me.Controls.Add(Me.CbobxUnits)
        Me.Controls.Add(Me.BtnCompOK)
        Me.Controls.Add(Me.PnlData)
        Me.Controls.Add(Me.BtnCompDemo)
        Me.Controls.Add(Me.BtnCompRst)
        Me.Controls.Add(Me.LblUnits)
        Me.Controls.Add(Me.PanelAll)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "Calc"
        Me.ShowInTaskbar = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ContextMenuStripSearch.ResumeLayout(False)
        Me.ContextMenuStripViewer.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlData.ResumeLayout(False)
        Me.ComponentDataTabControl.ResumeLayout(False)
        Me.ComponentTab.ResumeLayout(False)
        Me.PnlCompData.ResumeLayout(False)
        Me.PnlCompHdr.ResumeLayout(False)
        Me.PnlPolAngle.ResumeLayout(False)
        Me.PnlPolAngle.PerformLayout()
        CType(Me.PctrBxZeta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlHdrNotSrchOpt.ResumeLayout(False)
        Me.Pnl_GAPinPatrn.ResumeLayout(False)
        CType(Me.NumUDPinPatrn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlTtlPins.ResumeLayout(False)
        Me.PnlTtlPins.PerformLayout()
        Me.PnlXcludeTab.ResumeLayout(False)
        Me.PnlPitch.ResumeLayout(False)

    End Sub

End Class
