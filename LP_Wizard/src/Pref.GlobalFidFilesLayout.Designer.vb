Partial Class Pref
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Pref))
        Me.PnlPthOdOvrID.Controls.Add(Me.TxtBxPthTHOdOvrIdM)
        resources.ApplyResources(Me.PnlPthOdOvrID, "PnlPthOdOvrID")
        Me.PnlPthOdOvrID.Name = "PnlPthOdOvrID"
        Me.LblPthThOdOvrId.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPthThOdOvrId, "LblPthThOdOvrId")
        Me.LblPthThOdOvrId.Name = "LblPthThOdOvrId"
        Me.TxtBxPthTHOdOvrIdL.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxPthTHOdOvrIdL, "TxtBxPthTHOdOvrIdL")
        Me.TxtBxPthTHOdOvrIdL.Name = "TxtBxPthTHOdOvrIdL"
        Me.TxtBxPthTHOdOvrIdL.ReadOnly = True
        Me.TxtBxPthTHOdOvrIdL.TabStop = False
        Me.TxtBxPthTHOdOvrIdN.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxPthTHOdOvrIdN, "TxtBxPthTHOdOvrIdN")
        Me.TxtBxPthTHOdOvrIdN.Name = "TxtBxPthTHOdOvrIdN"
        Me.TxtBxPthTHOdOvrIdN.ReadOnly = True
        Me.TxtBxPthTHOdOvrIdN.TabStop = False
        Me.TxtBxPthTHOdOvrIdM.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxPthTHOdOvrIdM, "TxtBxPthTHOdOvrIdM")
        Me.TxtBxPthTHOdOvrIdM.Name = "TxtBxPthTHOdOvrIdM"
        Me.TxtBxPthTHOdOvrIdM.ReadOnly = True
        Me.TxtBxPthTHOdOvrIdM.TabStop = False
        '
        'PnlPthFabAllow
        '
        Me.PnlPthFabAllow.Controls.Add(Me.TxtBxPthFabAllowU)
        Me.PnlPthFabAllow.Controls.Add(Me.LblPthFabAllow)
        Me.PnlPthFabAllow.Controls.Add(Me.TxtBxPthFabAllowL)
        Me.PnlPthFabAllow.Controls.Add(Me.TxtBxPthFabAllowN)
        Me.PnlPthFabAllow.Controls.Add(Me.TxtBxPthFabAllowM)
        resources.ApplyResources(Me.PnlPthFabAllow, "PnlPthFabAllow")
        Me.PnlPthFabAllow.Name = "PnlPthFabAllow"
        '
        'LblPthFabAllow
        '
        Me.LblPthFabAllow.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.LblPthFabAllow.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPthFabAllow, "LblPthFabAllow")
        Me.LblPthFabAllow.Name = "LblPthFabAllow"
        '
        'TxtBxPthFabAllowL
        '
        Me.TxtBxPthFabAllowL.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxPthFabAllowL, "TxtBxPthFabAllowL")
        Me.TxtBxPthFabAllowL.Name = "TxtBxPthFabAllowL"
        Me.TxtBxPthFabAllowL.ReadOnly = True
        Me.TxtBxPthFabAllowL.TabStop = False
        '
        'TxtBxPthFabAllowN
        '
        Me.TxtBxPthFabAllowN.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxPthFabAllowN, "TxtBxPthFabAllowN")
        Me.TxtBxPthFabAllowN.Name = "TxtBxPthFabAllowN"
        Me.TxtBxPthFabAllowN.ReadOnly = True
        Me.TxtBxPthFabAllowN.TabStop = False
        '
        'TxtBxPthFabAllowM
        '
        Me.TxtBxPthFabAllowM.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxPthFabAllowM, "TxtBxPthFabAllowM")
        Me.TxtBxPthFabAllowM.Name = "TxtBxPthFabAllowM"
        Me.TxtBxPthFabAllowM.ReadOnly = True
        Me.TxtBxPthFabAllowM.TabStop = False
        '
        'PnlPthIdOvrHole
        '
        Me.PnlPthIdOvrHole.AllowDrop = True
        Me.PnlPthIdOvrHole.Controls.Add(Me.LblPthThIdOvrHole)
        Me.PnlPthIdOvrHole.Controls.Add(Me.TxtBxPthThIdOvrHoleU)
        Me.PnlPthIdOvrHole.Controls.Add(Me.TxtBxPthThIdOvrHoleL)
        Me.PnlPthIdOvrHole.Controls.Add(Me.TxtBxPthThIdOvrHoleN)
        Me.PnlPthIdOvrHole.Controls.Add(Me.TxtBxPthThIdOvrHoleM)
        resources.ApplyResources(Me.PnlPthIdOvrHole, "PnlPthIdOvrHole")
        Me.PnlPthIdOvrHole.Name = "PnlPthIdOvrHole"
        '
        'LblPthThIdOvrHole
        '
        Me.LblPthThIdOvrHole.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPthThIdOvrHole, "LblPthThIdOvrHole")
        Me.LblPthThIdOvrHole.Name = "LblPthThIdOvrHole"
        '
        'TxtBxPthThIdOvrHoleL
        '
        Me.TxtBxPthThIdOvrHoleL.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxPthThIdOvrHoleL, "TxtBxPthThIdOvrHoleL")
        Me.TxtBxPthThIdOvrHoleL.Name = "TxtBxPthThIdOvrHoleL"
        Me.TxtBxPthThIdOvrHoleL.ReadOnly = True
        Me.TxtBxPthThIdOvrHoleL.TabStop = False
        '
        'TxtBxPthThIdOvrHoleN
        '
        Me.TxtBxPthThIdOvrHoleN.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxPthThIdOvrHoleN, "TxtBxPthThIdOvrHoleN")
        Me.TxtBxPthThIdOvrHoleN.Name = "TxtBxPthThIdOvrHoleN"
        Me.TxtBxPthThIdOvrHoleN.ReadOnly = True
        Me.TxtBxPthThIdOvrHoleN.TabStop = False
        '
        'TxtBxPthThIdOvrHoleM
        '
        Me.TxtBxPthThIdOvrHoleM.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxPthThIdOvrHoleM, "TxtBxPthThIdOvrHoleM")
        Me.TxtBxPthThIdOvrHoleM.Name = "TxtBxPthThIdOvrHoleM"
        Me.TxtBxPthThIdOvrHoleM.ReadOnly = True
        Me.TxtBxPthThIdOvrHoleM.TabStop = False
        '
        'PnlPthHoleOvrLead
        '
        Me.PnlPthHoleOvrLead.Controls.Add(Me.LblPthHoleOvrLd)
        Me.PnlPthHoleOvrLead.Controls.Add(Me.TxtBxPthHleOvrLdU)
        Me.PnlPthHoleOvrLead.Controls.Add(Me.TxtBxPthHleOvrLdL)
        Me.PnlPthHoleOvrLead.Controls.Add(Me.TxtBxPthHleOvrLdN)
        Me.PnlPthHoleOvrLead.Controls.Add(Me.TxtBxPthHleOvrLdM)
        resources.ApplyResources(Me.PnlPthHoleOvrLead, "PnlPthHoleOvrLead")
        Me.PnlPthHoleOvrLead.Name = "PnlPthHoleOvrLead"
        '
        'LblPthHoleOvrLd
        '
        Me.LblPthHoleOvrLd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPthHoleOvrLd, "LblPthHoleOvrLd")
        Me.LblPthHoleOvrLd.Name = "LblPthHoleOvrLd"
        '
        'TxtBxPthHleOvrLdL
        '
        Me.TxtBxPthHleOvrLdL.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxPthHleOvrLdL, "TxtBxPthHleOvrLdL")
        Me.TxtBxPthHleOvrLdL.Name = "TxtBxPthHleOvrLdL"
        Me.TxtBxPthHleOvrLdL.ReadOnly = True
        Me.TxtBxPthHleOvrLdL.TabStop = False
        '
        'TxtBxPthHleOvrLdN
        '
        Me.TxtBxPthHleOvrLdN.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxPthHleOvrLdN, "TxtBxPthHleOvrLdN")
        Me.TxtBxPthHleOvrLdN.Name = "TxtBxPthHleOvrLdN"
        Me.TxtBxPthHleOvrLdN.ReadOnly = True
        Me.TxtBxPthHleOvrLdN.TabStop = False
        '
        'TxtBxPthHleOvrLdM
        '
        Me.TxtBxPthHleOvrLdM.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxPthHleOvrLdM, "TxtBxPthHleOvrLdM")
        Me.TxtBxPthHleOvrLdM.Name = "TxtBxPthHleOvrLdM"
        Me.TxtBxPthHleOvrLdM.ReadOnly = True
        Me.TxtBxPthHleOvrLdM.TabStop = False
        '
        'PnlPthAnnRng
        '
        Me.PnlPthAnnRng.Controls.Add(Me.LblPthAnnRng)
        Me.PnlPthAnnRng.Controls.Add(Me.TxtBxPthAnnRngU)
        Me.PnlPthAnnRng.Controls.Add(Me.TxtBxPthAnnRngL)
        Me.PnlPthAnnRng.Controls.Add(Me.TxtBxPthAnnRngN)
        Me.PnlPthAnnRng.Controls.Add(Me.TxtBxPthAnnRngM)
        resources.ApplyResources(Me.PnlPthAnnRng, "PnlPthAnnRng")
        Me.PnlPthAnnRng.Name = "PnlPthAnnRng"
        '
        'LblPthAnnRng
        '
        Me.LblPthAnnRng.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPthAnnRng, "LblPthAnnRng")
        Me.LblPthAnnRng.Name = "LblPthAnnRng"
        '
        'TxtBxPthAnnRngL
        '
        Me.TxtBxPthAnnRngL.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxPthAnnRngL, "TxtBxPthAnnRngL")
        Me.TxtBxPthAnnRngL.Name = "TxtBxPthAnnRngL"
        Me.TxtBxPthAnnRngL.ReadOnly = True
        Me.TxtBxPthAnnRngL.TabStop = False
        '
        'TxtBxPthAnnRngN
        '
        Me.TxtBxPthAnnRngN.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxPthAnnRngN, "TxtBxPthAnnRngN")
        Me.TxtBxPthAnnRngN.Name = "TxtBxPthAnnRngN"
        Me.TxtBxPthAnnRngN.ReadOnly = True
        Me.TxtBxPthAnnRngN.TabStop = False
        '
        'TxtBxPthAnnRngM
        '
        Me.TxtBxPthAnnRngM.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxPthAnnRngM, "TxtBxPthAnnRngM")
        Me.TxtBxPthAnnRngM.Name = "TxtBxPthAnnRngM"
        Me.TxtBxPthAnnRngM.ReadOnly = True
        Me.TxtBxPthAnnRngM.TabStop = False
        '
        'GrpBxGlobal
        '
        resources.ApplyResources(Me.GrpBxGlobal, "GrpBxGlobal")
        Me.GrpBxGlobal.Controls.Add(Me.CheckBoxDoNotShowUnsavedWarning)
        Me.GrpBxGlobal.Controls.Add(Me.CbobxUnits)
        Me.GrpBxGlobal.Controls.Add(Me.LblUnits)
        Me.GrpBxGlobal.Controls.Add(Me.TabControlGlobal)
        Me.GrpBxGlobal.Controls.Add(Me.ChkBxHinName)
        Me.GrpBxGlobal.Controls.Add(Me.PnlGlblInfo)
        Me.GrpBxGlobal.Name = "GrpBxGlobal"
        Me.GrpBxGlobal.TabStop = False
        '
        'CheckBoxDoNotShowUnsavedWarning
        '
        resources.ApplyResources(Me.CheckBoxDoNotShowUnsavedWarning, "CheckBoxDoNotShowUnsavedWarning")
        Me.CheckBoxDoNotShowUnsavedWarning.Name = "CheckBoxDoNotShowUnsavedWarning"
        Me.CheckBoxDoNotShowUnsavedWarning.UseVisualStyleBackColor = True
        '
        'CbobxUnits
        '
        Me.CbobxUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbobxUnits.FormattingEnabled = True
        resources.ApplyResources(Me.CbobxUnits, "CbobxUnits")
        Me.CbobxUnits.Name = "CbobxUnits"
        '
        'LblUnits
        '
        resources.ApplyResources(Me.LblUnits, "LblUnits")
        Me.LblUnits.Name = "LblUnits"
        '
        'TabControlGlobal
        '
        Me.TabControlGlobal.Controls.Add(Me.TabPageRules)
        Me.TabControlGlobal.Controls.Add(Me.TabPageDraft)
        Me.TabControlGlobal.Controls.Add(Me.TabPageEnviron)
        Me.TabControlGlobal.Controls.Add(Me.TabPageFabLvl)
        resources.ApplyResources(Me.TabControlGlobal, "TabControlGlobal")
        Me.TabControlGlobal.Name = "TabControlGlobal"
        Me.TabControlGlobal.SelectedIndex = 0
        '
        'TabPageRules
        '
        Me.TabPageRules.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageRules.Controls.Add(Me.LblRlsGmaskShape)
        Me.TabPageRules.Controls.Add(Me.TxtBxRlsGmaskShape)
        Me.TabPageRules.Controls.Add(Me.CboBxRlsGmaskShape)
        Me.TabPageRules.Controls.Add(Me.TxtBxUsrMinGt)
        Me.TabPageRules.Controls.Add(Me.TxtBxDfltMinGt)
        Me.TabPageRules.Controls.Add(Me.LblRlsMinGt)
        Me.TabPageRules.Controls.Add(Me.TxtBxUsrTrmAtK)
        Me.TabPageRules.Controls.Add(Me.LblTrmAtK)
        Me.TabPageRules.Controls.Add(Me.TxtBxDfltTrmAtK)
        Me.TabPageRules.Controls.Add(Me.TxtBxUsrMinG)
        Me.TabPageRules.Controls.Add(Me.TxtBxUsrWeb)
        Me.TabPageRules.Controls.Add(Me.TxtBxUsrSilkPad)
        Me.TabPageRules.Controls.Add(Me.RadBtnDfltRules)
        Me.TabPageRules.Controls.Add(Me.RadBtnUsrRules)
        Me.TabPageRules.Controls.Add(Me.TxtBxDfltMinG)
        Me.TabPageRules.Controls.Add(Me.LblRlsWeb)
        Me.TabPageRules.Controls.Add(Me.LblRlsSilkPad)
        Me.TabPageRules.Controls.Add(Me.TxtBxDfltWeb)
        Me.TabPageRules.Controls.Add(Me.TxtBxDfltSilkPad)
        Me.TabPageRules.Controls.Add(Me.LblRlsMinG)
        resources.ApplyResources(Me.TabPageRules, "TabPageRules")
        Me.TabPageRules.Name = "TabPageRules"
        '
        'LblRlsGmaskShape
        '
        Me.LblRlsGmaskShape.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblRlsGmaskShape.Cursor = System.Windows.Forms.Cursors.Help
        resources.ApplyResources(Me.LblRlsGmaskShape, "LblRlsGmaskShape")
        Me.LblRlsGmaskShape.Name = "LblRlsGmaskShape"
        '
        'TxtBxRlsGmaskShape
        '
        Me.TxtBxRlsGmaskShape.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxRlsGmaskShape, "TxtBxRlsGmaskShape")
        Me.TxtBxRlsGmaskShape.Name = "TxtBxRlsGmaskShape"
        Me.TxtBxRlsGmaskShape.ReadOnly = True
        Me.TxtBxRlsGmaskShape.TabStop = False
        '
        'CboBxRlsGmaskShape
        '
        Me.CboBxRlsGmaskShape.BackColor = System.Drawing.SystemColors.Window
        Me.CboBxRlsGmaskShape.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboBxRlsGmaskShape.FormattingEnabled = True
        Me.CboBxRlsGmaskShape.Items.AddRange(New Object() {resources.GetString("CboBxRlsGmaskShape.Items"), resources.GetString("CboBxRlsGmaskShape.Items1")})
        resources.ApplyResources(Me.CboBxRlsGmaskShape, "CboBxRlsGmaskShape")
        Me.CboBxRlsGmaskShape.Name = "CboBxRlsGmaskShape"
        '
        'TxtBxDfltMinGt
        '
        Me.TxtBxDfltMinGt.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxDfltMinGt, "TxtBxDfltMinGt")
        Me.TxtBxDfltMinGt.Name = "TxtBxDfltMinGt"
        Me.TxtBxDfltMinGt.ReadOnly = True
        Me.TxtBxDfltMinGt.TabStop = False
        '
        'LblRlsMinGt
        '
        Me.LblRlsMinGt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblRlsMinGt.Cursor = System.Windows.Forms.Cursors.Help
        resources.ApplyResources(Me.LblRlsMinGt, "LblRlsMinGt")
        Me.LblRlsMinGt.Name = "LblRlsMinGt"
        '
        'LblTrmAtK
        '
        Me.LblTrmAtK.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblTrmAtK.Cursor = System.Windows.Forms.Cursors.Help
        resources.ApplyResources(Me.LblTrmAtK, "LblTrmAtK")
        Me.LblTrmAtK.Name = "LblTrmAtK"
        '
        'TxtBxDfltTrmAtK
        '
        Me.TxtBxDfltTrmAtK.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxDfltTrmAtK, "TxtBxDfltTrmAtK")
        Me.TxtBxDfltTrmAtK.Name = "TxtBxDfltTrmAtK"
        Me.TxtBxDfltTrmAtK.ReadOnly = True
        Me.TxtBxDfltTrmAtK.TabStop = False
        '
        'RadBtnDfltRules
        '
        resources.ApplyResources(Me.RadBtnDfltRules, "RadBtnDfltRules")
        Me.RadBtnDfltRules.Name = "RadBtnDfltRules"
        '
        'RadBtnUsrRules
        '
        resources.ApplyResources(Me.RadBtnUsrRules, "RadBtnUsrRules")
        Me.RadBtnUsrRules.Name = "RadBtnUsrRules"
        '
        'TxtBxDfltMinG
        '
        Me.TxtBxDfltMinG.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxDfltMinG, "TxtBxDfltMinG")
        Me.TxtBxDfltMinG.Name = "TxtBxDfltMinG"
        Me.TxtBxDfltMinG.ReadOnly = True
        Me.TxtBxDfltMinG.TabStop = False
        '
        'LblRlsWeb
        '
        Me.LblRlsWeb.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblRlsWeb.Cursor = System.Windows.Forms.Cursors.Help
        resources.ApplyResources(Me.LblRlsWeb, "LblRlsWeb")
        Me.LblRlsWeb.Name = "LblRlsWeb"
        '
        'LblRlsSilkPad
        '
        Me.LblRlsSilkPad.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblRlsSilkPad.Cursor = System.Windows.Forms.Cursors.Help
        resources.ApplyResources(Me.LblRlsSilkPad, "LblRlsSilkPad")
        Me.LblRlsSilkPad.Name = "LblRlsSilkPad"
        '
        'TxtBxDfltWeb
        '
        Me.TxtBxDfltWeb.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxDfltWeb, "TxtBxDfltWeb")
        Me.TxtBxDfltWeb.Name = "TxtBxDfltWeb"
        Me.TxtBxDfltWeb.ReadOnly = True
        Me.TxtBxDfltWeb.TabStop = False
        '
        'TxtBxDfltSilkPad
        '
        Me.TxtBxDfltSilkPad.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxDfltSilkPad, "TxtBxDfltSilkPad")
        Me.TxtBxDfltSilkPad.Name = "TxtBxDfltSilkPad"
        Me.TxtBxDfltSilkPad.ReadOnly = True
        Me.TxtBxDfltSilkPad.TabStop = False
        '
        'LblRlsMinG
        '
        Me.LblRlsMinG.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblRlsMinG.Cursor = System.Windows.Forms.Cursors.Help
        resources.ApplyResources(Me.LblRlsMinG, "LblRlsMinG")
        Me.LblRlsMinG.Name = "LblRlsMinG"
        '
        'TabPageDraft
        '
        Me.TabPageDraft.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageDraft.Controls.Add(Me.LblDrftAsyLineW)
        Me.TabPageDraft.Controls.Add(Me.LblDrftAsyRnd)
        Me.TabPageDraft.Controls.Add(Me.TxtBxDfltSilkRnd)
        Me.TabPageDraft.Controls.Add(Me.TextBox10)
        Me.TabPageDraft.Controls.Add(Me.LblDrftSilkRnd)
        Me.TabPageDraft.Controls.Add(Me.LblDrftSilkTxtW)
        Me.TabPageDraft.Controls.Add(Me.LblDrftSilkTxtH)
        Me.TabPageDraft.Controls.Add(Me.LblDrftSilkMap)
        Me.TabPageDraft.Controls.Add(Me.LblDrftAsyTxtHmax)
        Me.TabPageDraft.Controls.Add(Me.TxtBxDfltSilkMap)
        Me.TabPageDraft.Controls.Add(Me.TxtBxDfltSilkTxtH)
        Me.TabPageDraft.Controls.Add(Me.TxtBxDfltSilkTxtW)
        Me.TabPageDraft.Controls.Add(Me.TxtBxDfltAsyTxtHmax)
        Me.TabPageDraft.Controls.Add(Me.LblDrftAsyMap)
        Me.TabPageDraft.Controls.Add(Me.TxtBxDfltAsyMap)
        Me.TabPageDraft.Controls.Add(Me.TxtBxDfltAsyRnd)
        Me.TabPageDraft.Controls.Add(Me.TxtBxDfltAsyTxtW)
        Me.TabPageDraft.Controls.Add(Me.LblDrftAsyTxtW)
        Me.TabPageDraft.Controls.Add(Me.TxtBxDfltSMTabPM)
        Me.TabPageDraft.Controls.Add(Me.LblDrftSMTabPM)
        Me.TabPageDraft.Controls.Add(Me.ChkBxDfltXonCY)
        Me.TabPageDraft.Controls.Add(Me.LblXonCY)
        Me.TabPageDraft.Controls.Add(Me.LblDrftBodyOtl)
        Me.TabPageDraft.Controls.Add(Me.TxtBxDfltBodyOtl)
        Me.TabPageDraft.Controls.Add(Me.LblDrftCyLn)
        Me.TabPageDraft.Controls.Add(Me.TxtBxDfltCyLn)
        Me.TabPageDraft.Controls.Add(Me.LblDrftAsyTxtHmin)
        Me.TabPageDraft.Controls.Add(Me.TxtBxdfltAsyTxtHmin)
        Me.TabPageDraft.Controls.Add(Me.RadBtnDfltDrft)
        Me.TabPageDraft.Controls.Add(Me.RadBtnUsrDrft)
        Me.TabPageDraft.Controls.Add(Me.TxtBxDfltSilkLnW)
        Me.TabPageDraft.Controls.Add(Me.TxtBxDfltAsyLnW)
        Me.TabPageDraft.Controls.Add(Me.LblDrftPMTabpct)
        Me.TabPageDraft.Controls.Add(Me.TxtBxDfltPMTabPct)
        Me.TabPageDraft.Controls.Add(Me.LblDrftSilkLineW)
        Me.TabPageDraft.Controls.Add(Me.PnlDrftUsr1)
        resources.ApplyResources(Me.TabPageDraft, "TabPageDraft")
        Me.TabPageDraft.Name = "TabPageDraft"
        '
        'LblDrftAsyLineW
        '
        Me.LblDrftAsyLineW.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblDrftAsyLineW, "LblDrftAsyLineW")
        Me.LblDrftAsyLineW.Name = "LblDrftAsyLineW"
        '
        'LblDrftAsyRnd
        '
        Me.LblDrftAsyRnd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblDrftAsyRnd.Cursor = System.Windows.Forms.Cursors.Help
        resources.ApplyResources(Me.LblDrftAsyRnd, "LblDrftAsyRnd")
        Me.LblDrftAsyRnd.Name = "LblDrftAsyRnd"
        '
        'TxtBxDfltSilkRnd
        '
        Me.TxtBxDfltSilkRnd.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxDfltSilkRnd, "TxtBxDfltSilkRnd")
        Me.TxtBxDfltSilkRnd.Name = "TxtBxDfltSilkRnd"
        Me.TxtBxDfltSilkRnd.ReadOnly = True
        Me.TxtBxDfltSilkRnd.TabStop = False
        '
        'LblDrftSilkRnd
        '
        Me.LblDrftSilkRnd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblDrftSilkRnd.Cursor = System.Windows.Forms.Cursors.Help
        resources.ApplyResources(Me.LblDrftSilkRnd, "LblDrftSilkRnd")
        Me.LblDrftSilkRnd.Name = "LblDrftSilkRnd"
        '
        'LblDrftSilkTxtW
        '
        Me.LblDrftSilkTxtW.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblDrftSilkTxtW, "LblDrftSilkTxtW")
        Me.LblDrftSilkTxtW.Name = "LblDrftSilkTxtW"
        '
        'LblDrftSilkTxtH
        '
        Me.LblDrftSilkTxtH.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblDrftSilkTxtH, "LblDrftSilkTxtH")
        Me.LblDrftSilkTxtH.Name = "LblDrftSilkTxtH"
        '
        'LblDrftSilkMap
        '
        Me.LblDrftSilkMap.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblDrftSilkMap.Cursor = System.Windows.Forms.Cursors.Help
        resources.ApplyResources(Me.LblDrftSilkMap, "LblDrftSilkMap")
        Me.LblDrftSilkMap.Name = "LblDrftSilkMap"
        '
        'LblDrftAsyTxtHmax
        '
        Me.LblDrftAsyTxtHmax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblDrftAsyTxtHmax.Cursor = System.Windows.Forms.Cursors.Help
        resources.ApplyResources(Me.LblDrftAsyTxtHmax, "LblDrftAsyTxtHmax")
        Me.LblDrftAsyTxtHmax.Name = "LblDrftAsyTxtHmax"
        '
        'TxtBxDfltSilkMap
        '
        Me.TxtBxDfltSilkMap.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxDfltSilkMap, "TxtBxDfltSilkMap")
        Me.TxtBxDfltSilkMap.Name = "TxtBxDfltSilkMap"
        Me.TxtBxDfltSilkMap.ReadOnly = True
        Me.TxtBxDfltSilkMap.TabStop = False
        '
        'TxtBxDfltSilkTxtH
        '
        Me.TxtBxDfltSilkTxtH.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxDfltSilkTxtH, "TxtBxDfltSilkTxtH")
        Me.TxtBxDfltSilkTxtH.Name = "TxtBxDfltSilkTxtH"
        Me.TxtBxDfltSilkTxtH.ReadOnly = True
        Me.TxtBxDfltSilkTxtH.TabStop = False
        '
        'TxtBxDfltSilkTxtW
        '
        Me.TxtBxDfltSilkTxtW.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxDfltSilkTxtW, "TxtBxDfltSilkTxtW")
        Me.TxtBxDfltSilkTxtW.Name = "TxtBxDfltSilkTxtW"
        Me.TxtBxDfltSilkTxtW.ReadOnly = True
        Me.TxtBxDfltSilkTxtW.TabStop = False
        '
        'TxtBxDfltAsyTxtHmax
        '
        Me.TxtBxDfltAsyTxtHmax.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxDfltAsyTxtHmax, "TxtBxDfltAsyTxtHmax")
        Me.TxtBxDfltAsyTxtHmax.Name = "TxtBxDfltAsyTxtHmax"
        Me.TxtBxDfltAsyTxtHmax.ReadOnly = True
        Me.TxtBxDfltAsyTxtHmax.TabStop = False
        '
        'LblDrftAsyMap
        '
        Me.LblDrftAsyMap.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblDrftAsyMap.Cursor = System.Windows.Forms.Cursors.Help
        resources.ApplyResources(Me.LblDrftAsyMap, "LblDrftAsyMap")
        Me.LblDrftAsyMap.Name = "LblDrftAsyMap"
        '
        'TxtBxDfltAsyMap
        '
        Me.TxtBxDfltAsyMap.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxDfltAsyMap, "TxtBxDfltAsyMap")
        Me.TxtBxDfltAsyMap.Name = "TxtBxDfltAsyMap"
        Me.TxtBxDfltAsyMap.ReadOnly = True
        Me.TxtBxDfltAsyMap.TabStop = False
        '
        'TxtBxDfltAsyRnd
        '
        Me.TxtBxDfltAsyRnd.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxDfltAsyRnd, "TxtBxDfltAsyRnd")
        Me.TxtBxDfltAsyRnd.Name = "TxtBxDfltAsyRnd"
        Me.TxtBxDfltAsyRnd.ReadOnly = True
        Me.TxtBxDfltAsyRnd.TabStop = False
        '
        'TxtBxDfltAsyTxtW
        '
        Me.TxtBxDfltAsyTxtW.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxDfltAsyTxtW, "TxtBxDfltAsyTxtW")
        Me.TxtBxDfltAsyTxtW.Name = "TxtBxDfltAsyTxtW"
        Me.TxtBxDfltAsyTxtW.ReadOnly = True
        Me.TxtBxDfltAsyTxtW.TabStop = False
        '
        'LblDrftAsyTxtW
        '
        Me.LblDrftAsyTxtW.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblDrftAsyTxtW, "LblDrftAsyTxtW")
        Me.LblDrftAsyTxtW.Name = "LblDrftAsyTxtW"
        '
        'TxtBxDfltSMTabPM
        '
        Me.TxtBxDfltSMTabPM.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxDfltSMTabPM, "TxtBxDfltSMTabPM")
        Me.TxtBxDfltSMTabPM.Name = "TxtBxDfltSMTabPM"
        Me.TxtBxDfltSMTabPM.ReadOnly = True
        Me.TxtBxDfltSMTabPM.TabStop = False
        '
        'LblDrftSMTabPM
        '
        Me.LblDrftSMTabPM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblDrftSMTabPM.Cursor = System.Windows.Forms.Cursors.Help
        resources.ApplyResources(Me.LblDrftSMTabPM, "LblDrftSMTabPM")
        Me.LblDrftSMTabPM.Name = "LblDrftSMTabPM"
        '
        'ChkBxDfltXonCY
        '
        Me.ChkBxDfltXonCY.Checked = True
        Me.ChkBxDfltXonCY.CheckState = System.Windows.Forms.CheckState.Checked
        resources.ApplyResources(Me.ChkBxDfltXonCY, "ChkBxDfltXonCY")
        Me.ChkBxDfltXonCY.Name = "ChkBxDfltXonCY"
        '
        'LblXonCY
        '
        Me.LblXonCY.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblXonCY.Cursor = System.Windows.Forms.Cursors.Help
        resources.ApplyResources(Me.LblXonCY, "LblXonCY")
        Me.LblXonCY.Name = "LblXonCY"
        '
        'LblDrftBodyOtl
        '
        Me.LblDrftBodyOtl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblDrftBodyOtl.Cursor = System.Windows.Forms.Cursors.Help
        resources.ApplyResources(Me.LblDrftBodyOtl, "LblDrftBodyOtl")
        Me.LblDrftBodyOtl.Name = "LblDrftBodyOtl"
        '
        'TxtBxDfltBodyOtl
        '
        Me.TxtBxDfltBodyOtl.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxDfltBodyOtl, "TxtBxDfltBodyOtl")
        Me.TxtBxDfltBodyOtl.Name = "TxtBxDfltBodyOtl"
        Me.TxtBxDfltBodyOtl.ReadOnly = True
        Me.TxtBxDfltBodyOtl.TabStop = False
        '
        'LblDrftCyLn
        '
        Me.LblDrftCyLn.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblDrftCyLn.Cursor = System.Windows.Forms.Cursors.Help
        resources.ApplyResources(Me.LblDrftCyLn, "LblDrftCyLn")
        Me.LblDrftCyLn.Name = "LblDrftCyLn"
        '
        'TxtBxDfltCyLn
        '
        Me.TxtBxDfltCyLn.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxDfltCyLn, "TxtBxDfltCyLn")
        Me.TxtBxDfltCyLn.Name = "TxtBxDfltCyLn"
        Me.TxtBxDfltCyLn.ReadOnly = True
        Me.TxtBxDfltCyLn.TabStop = False
        '
        'LblDrftAsyTxtHmin
        '
        Me.LblDrftAsyTxtHmin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblDrftAsyTxtHmin.Cursor = System.Windows.Forms.Cursors.Help
        resources.ApplyResources(Me.LblDrftAsyTxtHmin, "LblDrftAsyTxtHmin")
        Me.LblDrftAsyTxtHmin.Name = "LblDrftAsyTxtHmin"
        '
        'TxtBxdfltAsyTxtHmin
        '
        Me.TxtBxdfltAsyTxtHmin.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxdfltAsyTxtHmin, "TxtBxdfltAsyTxtHmin")
        Me.TxtBxdfltAsyTxtHmin.Name = "TxtBxdfltAsyTxtHmin"
        Me.TxtBxdfltAsyTxtHmin.ReadOnly = True
        Me.TxtBxdfltAsyTxtHmin.TabStop = False
        '
        'RadBtnDfltDrft
        '
        Me.RadBtnDfltDrft.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.RadBtnDfltDrft, "RadBtnDfltDrft")
        Me.RadBtnDfltDrft.Name = "RadBtnDfltDrft"
        '
        'RadBtnUsrDrft
        '
        resources.ApplyResources(Me.RadBtnUsrDrft, "RadBtnUsrDrft")
        Me.RadBtnUsrDrft.Name = "RadBtnUsrDrft"
        '
        'TxtBxDfltSilkLnW
        '
        Me.TxtBxDfltSilkLnW.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxDfltSilkLnW, "TxtBxDfltSilkLnW")
        Me.TxtBxDfltSilkLnW.Name = "TxtBxDfltSilkLnW"
        Me.TxtBxDfltSilkLnW.ReadOnly = True
        Me.TxtBxDfltSilkLnW.TabStop = False
        '
        'TxtBxDfltAsyLnW
        '
        Me.TxtBxDfltAsyLnW.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxDfltAsyLnW, "TxtBxDfltAsyLnW")
        Me.TxtBxDfltAsyLnW.Name = "TxtBxDfltAsyLnW"
        Me.TxtBxDfltAsyLnW.ReadOnly = True
        Me.TxtBxDfltAsyLnW.TabStop = False
        '
        'LblDrftPMTabpct
        '
        Me.LblDrftPMTabpct.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblDrftPMTabpct.Cursor = System.Windows.Forms.Cursors.Help
        resources.ApplyResources(Me.LblDrftPMTabpct, "LblDrftPMTabpct")
        Me.LblDrftPMTabpct.Name = "LblDrftPMTabpct"
        '
        'TxtBxDfltPMTabPct
        '
        Me.TxtBxDfltPMTabPct.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxDfltPMTabPct, "TxtBxDfltPMTabPct")
        Me.TxtBxDfltPMTabPct.Name = "TxtBxDfltPMTabPct"
        Me.TxtBxDfltPMTabPct.ReadOnly = True
        Me.TxtBxDfltPMTabPct.TabStop = False
        '
        'LblDrftSilkLineW
        '
        Me.LblDrftSilkLineW.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblDrftSilkLineW, "LblDrftSilkLineW")
        Me.LblDrftSilkLineW.Name = "LblDrftSilkLineW"
        '
        'PnlDrftUsr1
        '
        Me.PnlDrftUsr1.Controls.Add(Me.TxtBxUsrPMTabPct)
        Me.PnlDrftUsr1.Controls.Add(Me.TxtBxUsrSMTabPM)
        Me.PnlDrftUsr1.Controls.Add(Me.TxtBxUsrBodyOtl)
        Me.PnlDrftUsr1.Controls.Add(Me.TxtBxUsrAsyRnd)
        Me.PnlDrftUsr1.Controls.Add(Me.ChkBxXonCY)
        Me.PnlDrftUsr1.Controls.Add(Me.TxtBxUsrSilkLnW)
        Me.PnlDrftUsr1.Controls.Add(Me.TxtBxUsrAsyTxtW)
        Me.PnlDrftUsr1.Controls.Add(Me.TxtBxUsrCyLn)
        Me.PnlDrftUsr1.Controls.Add(Me.TxtBxUsrAsyTxtHmax)
        Me.PnlDrftUsr1.Controls.Add(Me.CboBxUsrAsyMap)
        Me.PnlDrftUsr1.Controls.Add(Me.TxtBxUsrAsyLnW)
        Me.PnlDrftUsr1.Controls.Add(Me.TxtBxUsrAsyTxtHmin)
        Me.PnlDrftUsr1.Controls.Add(Me.TxtBxUsrSilkTxtW)
        Me.PnlDrftUsr1.Controls.Add(Me.TxtBxUsrSilkTxtH)
        Me.PnlDrftUsr1.Controls.Add(Me.CboBxUsrSilkMap)
        Me.PnlDrftUsr1.Controls.Add(Me.TxtBxUsrSilkRnd)
        resources.ApplyResources(Me.PnlDrftUsr1, "PnlDrftUsr1")
        Me.PnlDrftUsr1.Name = "PnlDrftUsr1"
        '
        'ChkBxXonCY
        '
        Me.ChkBxXonCY.AllowDrop = True
        resources.ApplyResources(Me.ChkBxXonCY, "ChkBxXonCY")
        Me.ChkBxXonCY.Name = "ChkBxXonCY"
        '
        'CboBxUsrAsyMap
        '
        Me.CboBxUsrAsyMap.BackColor = System.Drawing.SystemColors.Window
        Me.CboBxUsrAsyMap.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboBxUsrAsyMap.FormattingEnabled = True
        resources.ApplyResources(Me.CboBxUsrAsyMap, "CboBxUsrAsyMap")
        Me.CboBxUsrAsyMap.Name = "CboBxUsrAsyMap"
        '
        'CboBxUsrSilkMap
        '
        Me.CboBxUsrSilkMap.BackColor = System.Drawing.SystemColors.Window
        Me.CboBxUsrSilkMap.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboBxUsrSilkMap.FormattingEnabled = True
        resources.ApplyResources(Me.CboBxUsrSilkMap, "CboBxUsrSilkMap")
        Me.CboBxUsrSilkMap.Name = "CboBxUsrSilkMap"
        '
        'TabPageEnviron
        '
        Me.TabPageEnviron.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageEnviron.Controls.Add(Me.GrpBxGlobalStg)
        Me.TabPageEnviron.Controls.Add(Me.LblSfxChar)
        Me.TabPageEnviron.Controls.Add(Me.LblNameSuffix)
        Me.TabPageEnviron.Controls.Add(Me.LblGlbEnv)
        Me.TabPageEnviron.Controls.Add(Me.CboBxGlbEnv)
        Me.TabPageEnviron.Controls.Add(Me.TxtBxGlblEnvSfx)
        resources.ApplyResources(Me.TabPageEnviron, "TabPageEnviron")
        Me.TabPageEnviron.Name = "TabPageEnviron"
        '
        'GrpBxGlobalStg
        '
        Me.GrpBxGlobalStg.Controls.Add(Me.PnlGlobalStg)
        resources.ApplyResources(Me.GrpBxGlobalStg, "GrpBxGlobalStg")
        Me.GrpBxGlobalStg.Name = "GrpBxGlobalStg"
        Me.GrpBxGlobalStg.TabStop = False
        '
        'PnlGlobalStg
        '
        Me.PnlGlobalStg.Controls.Add(Me.Label1)
        Me.PnlGlobalStg.Controls.Add(Me.Label8)
        Me.PnlGlobalStg.Controls.Add(Me.TextBox1)
        Me.PnlGlobalStg.Controls.Add(Me.TextBox9)
        Me.PnlGlobalStg.Controls.Add(Me.Label7)
        Me.PnlGlobalStg.Controls.Add(Me.Label9)
        Me.PnlGlobalStg.Controls.Add(Me.Label12)
        Me.PnlGlobalStg.Controls.Add(Me.Label11)
        Me.PnlGlobalStg.Controls.Add(Me.Label10)
        Me.PnlGlobalStg.Controls.Add(Me.ComboBox1)
        Me.PnlGlobalStg.Controls.Add(Me.TextBox12)
        Me.PnlGlobalStg.Controls.Add(Me.TextBox14)
        Me.PnlGlobalStg.Controls.Add(Me.TextBox16)
        Me.PnlGlobalStg.Controls.Add(Me.Label13)
        Me.PnlGlobalStg.Controls.Add(Me.TextBox7)
        Me.PnlGlobalStg.Controls.Add(Me.ComboBox2)
        resources.ApplyResources(Me.PnlGlobalStg, "PnlGlobalStg")
        Me.PnlGlobalStg.Name = "PnlGlobalStg"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Help
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.SystemColors.MenuText
        Me.Label1.Name = "Label1"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Help
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label8.Name = "Label8"
        '
        'Label7
        '
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Help
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label9
        '
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Help
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label12
        '
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Help
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'Label11
        '
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Help
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Label10
        '
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Help
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'ComboBox1
        '
        Me.ComboBox1.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBox1, "ComboBox1")
        Me.ComboBox1.Items.AddRange(New Object() {resources.GetString("ComboBox1.Items"), resources.GetString("ComboBox1.Items1")})
        Me.ComboBox1.Name = "ComboBox1"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label13.Name = "Label13"
        '
        'ComboBox2
        '
        Me.ComboBox2.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBox2, "ComboBox2")
        Me.ComboBox2.Name = "ComboBox2"
        '
        'LblSfxChar
        '
        Me.LblSfxChar.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblSfxChar, "LblSfxChar")
        Me.LblSfxChar.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LblSfxChar.Name = "LblSfxChar"
        '
        'LblNameSuffix
        '
        Me.LblNameSuffix.BackColor = System.Drawing.SystemColors.Control
        Me.LblNameSuffix.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblNameSuffix, "LblNameSuffix")
        Me.LblNameSuffix.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LblNameSuffix.Name = "LblNameSuffix"
        '
        'LblGlbEnv
        '
        Me.LblGlbEnv.BackColor = System.Drawing.SystemColors.Control
        Me.LblGlbEnv.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblGlbEnv, "LblGlbEnv")
        Me.LblGlbEnv.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LblGlbEnv.Name = "LblGlbEnv"
        '
        'CboBxGlbEnv
        '
        Me.CboBxGlbEnv.BackColor = System.Drawing.SystemColors.Window
        Me.CboBxGlbEnv.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CboBxGlbEnv, "CboBxGlbEnv")
        Me.CboBxGlbEnv.Name = "CboBxGlbEnv"
        '
        'TxtBxGlblEnvSfx
        '
        Me.TxtBxGlblEnvSfx.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.TxtBxGlblEnvSfx, "TxtBxGlblEnvSfx")
        Me.TxtBxGlblEnvSfx.Name = "TxtBxGlblEnvSfx"
        '
        'TabPageFabLvl
        '
        Me.TabPageFabLvl.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageFabLvl.Controls.Add(Me.LblFabLvlChars)
        Me.TabPageFabLvl.Controls.Add(Me.lblGlbFabLvlSfx)
        Me.TabPageFabLvl.Controls.Add(Me.LblGlbFabLvl)
        Me.TabPageFabLvl.Controls.Add(Me.CboBxGlblFabLvl)
        Me.TabPageFabLvl.Controls.Add(Me.TxtBxGlblFabLvlSfx)
        resources.ApplyResources(Me.TabPageFabLvl, "TabPageFabLvl")
        Me.TabPageFabLvl.Name = "TabPageFabLvl"
        '
        'LblFabLvlChars
        '
        Me.LblFabLvlChars.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblFabLvlChars, "LblFabLvlChars")
        Me.LblFabLvlChars.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LblFabLvlChars.Name = "LblFabLvlChars"
        '
        'lblGlbFabLvlSfx
        '
        Me.lblGlbFabLvlSfx.BackColor = System.Drawing.SystemColors.Control
        Me.lblGlbFabLvlSfx.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lblGlbFabLvlSfx, "lblGlbFabLvlSfx")
        Me.lblGlbFabLvlSfx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblGlbFabLvlSfx.Name = "lblGlbFabLvlSfx"
        '
        'LblGlbFabLvl
        '
        Me.LblGlbFabLvl.BackColor = System.Drawing.SystemColors.Control
        Me.LblGlbFabLvl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblGlbFabLvl, "LblGlbFabLvl")
        Me.LblGlbFabLvl.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LblGlbFabLvl.Name = "LblGlbFabLvl"
        '
        'CboBxGlblFabLvl
        '
        Me.CboBxGlblFabLvl.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.CboBxGlblFabLvl.BackColor = System.Drawing.SystemColors.Window
        Me.CboBxGlblFabLvl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CboBxGlblFabLvl, "CboBxGlblFabLvl")
        Me.CboBxGlblFabLvl.Name = "CboBxGlblFabLvl"
        '
        'TxtBxGlblFabLvlSfx
        '
        Me.TxtBxGlblFabLvlSfx.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.TxtBxGlblFabLvlSfx, "TxtBxGlblFabLvlSfx")
        Me.TxtBxGlblFabLvlSfx.Name = "TxtBxGlblFabLvlSfx"
        '
        'ChkBxHinName
        '
        resources.ApplyResources(Me.ChkBxHinName, "ChkBxHinName")
        Me.ChkBxHinName.Name = "ChkBxHinName"
        '
        'PnlGlblInfo
        '
        Me.PnlGlblInfo.Controls.Add(Me.LblGlblInfoHdr)
        Me.PnlGlblInfo.Controls.Add(Me.LblGlblInfo)
        Me.PnlGlblInfo.Controls.Add(Me.PctrBxGlbInfo)
        resources.ApplyResources(Me.PnlGlblInfo, "PnlGlblInfo")
        Me.PnlGlblInfo.Name = "PnlGlblInfo"
        '
        'LblGlblInfoHdr
        '
        Me.LblGlblInfoHdr.BackColor = System.Drawing.Color.LemonChiffon
        resources.ApplyResources(Me.LblGlblInfoHdr, "LblGlblInfoHdr")
        Me.LblGlblInfoHdr.ForeColor = System.Drawing.Color.Blue
        Me.LblGlblInfoHdr.MaximumSize = New System.Drawing.Size(180, 26)
        Me.LblGlblInfoHdr.MinimumSize = New System.Drawing.Size(180, 13)
        Me.LblGlblInfoHdr.Name = "LblGlblInfoHdr"
        '
        'LblGlblInfo
        '
        Me.LblGlblInfo.BackColor = System.Drawing.Color.LemonChiffon
        resources.ApplyResources(Me.LblGlblInfo, "LblGlblInfo")
        Me.LblGlblInfo.MaximumSize = New System.Drawing.Size(180, 162)
        Me.LblGlblInfo.MinimumSize = New System.Drawing.Size(180, 149)
        Me.LblGlblInfo.Name = "LblGlblInfo"
        '
        'PctrBxGlbInfo
        '
        Me.PctrBxGlbInfo.BackColor = System.Drawing.Color.White
        Me.PctrBxGlbInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PctrBxGlbInfo, "PctrBxGlbInfo")
        Me.PctrBxGlbInfo.Name = "PctrBxGlbInfo"
        Me.PctrBxGlbInfo.TabStop = False
        '
        'GrpBxXCAM
        '
        resources.ApplyResources(Me.GrpBxXCAM, "GrpBxXCAM")
        Me.GrpBxXCAM.Controls.Add(Me.TxtXCAMPMT)
        Me.GrpBxXCAM.Controls.Add(Me.TxtXCAMCY)
        Me.GrpBxXCAM.Controls.Add(Me.TxtXCAM3D)
        Me.GrpBxXCAM.Controls.Add(Me.TxtXCAMSMT)
        Me.GrpBxXCAM.Controls.Add(Me.TxtXCAMSMB)
        Me.GrpBxXCAM.Controls.Add(Me.LblXCAM3D)
        Me.GrpBxXCAM.Controls.Add(Me.LblXCAMCY)
        Me.GrpBxXCAM.Controls.Add(Me.LblXCAMADT)
        Me.GrpBxXCAM.Controls.Add(Me.LblXCAMSST)
        Me.GrpBxXCAM.Controls.Add(Me.LblXCAMPMT)
        Me.GrpBxXCAM.Controls.Add(Me.LblXCAMSSB)
        Me.GrpBxXCAM.Controls.Add(Me.LblXCAMSMT)
        Me.GrpBxXCAM.Controls.Add(Me.TxtBxXCAMDir)
        Me.GrpBxXCAM.Controls.Add(Me.BtnXCAMDir)
        Me.GrpBxXCAM.Controls.Add(Me.Label48)
        Me.GrpBxXCAM.Controls.Add(Me.TxtXCAMADT)
        Me.GrpBxXCAM.Controls.Add(Me.TxtXCAMSST)
        Me.GrpBxXCAM.Name = "GrpBxXCAM"
        Me.GrpBxXCAM.TabStop = False
        '
        'TxtXCAMPMT
        '
        Me.TxtXCAMPMT.BackColor = System.Drawing.SystemColors.Control
        Me.TxtXCAMPMT.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtXCAMPMT, "TxtXCAMPMT")
        Me.TxtXCAMPMT.Name = "TxtXCAMPMT"
        '
        'TxtXCAMCY
        '
        Me.TxtXCAMCY.BackColor = System.Drawing.SystemColors.Control
        Me.TxtXCAMCY.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtXCAMCY, "TxtXCAMCY")
        Me.TxtXCAMCY.Name = "TxtXCAMCY"
        '
        'TxtXCAM3D
        '
        Me.TxtXCAM3D.BackColor = System.Drawing.SystemColors.Control
        Me.TxtXCAM3D.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtXCAM3D, "TxtXCAM3D")
        Me.TxtXCAM3D.Name = "TxtXCAM3D"
        '
        'TxtXCAMSMT
        '
        Me.TxtXCAMSMT.BackColor = System.Drawing.SystemColors.Control
        Me.TxtXCAMSMT.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtXCAMSMT, "TxtXCAMSMT")
        Me.TxtXCAMSMT.Name = "TxtXCAMSMT"
        '
        'TxtXCAMSMB
        '
        Me.TxtXCAMSMB.BackColor = System.Drawing.SystemColors.Control
        Me.TxtXCAMSMB.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtXCAMSMB, "TxtXCAMSMB")
        Me.TxtXCAMSMB.Name = "TxtXCAMSMB"
        '
        'LblXCAM3D
        '
        resources.ApplyResources(Me.LblXCAM3D, "LblXCAM3D")
        Me.LblXCAM3D.Name = "LblXCAM3D"
        '
        'LblXCAMCY
        '
        resources.ApplyResources(Me.LblXCAMCY, "LblXCAMCY")
        Me.LblXCAMCY.Name = "LblXCAMCY"
        '
        'LblXCAMADT
        '
        resources.ApplyResources(Me.LblXCAMADT, "LblXCAMADT")
        Me.LblXCAMADT.Name = "LblXCAMADT"
        '
        'LblXCAMSST
        '
        Me.LblXCAMSST.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.LblXCAMSST, "LblXCAMSST")
        Me.LblXCAMSST.Name = "LblXCAMSST"
        '
        'LblXCAMPMT
        '
        resources.ApplyResources(Me.LblXCAMPMT, "LblXCAMPMT")
        Me.LblXCAMPMT.Name = "LblXCAMPMT"
        '
        'LblXCAMSSB
        '
        resources.ApplyResources(Me.LblXCAMSSB, "LblXCAMSSB")
        Me.LblXCAMSSB.Name = "LblXCAMSSB"
        '
        'LblXCAMSMT
        '
        resources.ApplyResources(Me.LblXCAMSMT, "LblXCAMSMT")
        Me.LblXCAMSMT.Name = "LblXCAMSMT"
        '
        'BtnXCAMDir
        '
        resources.ApplyResources(Me.BtnXCAMDir, "BtnXCAMDir")
        Me.BtnXCAMDir.Name = "BtnXCAMDir"
        '
        'Label48
        '
        Me.Label48.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.Label48, "Label48")
        Me.Label48.Name = "Label48"
        '
        'TxtXCAMADT
        '
        Me.TxtXCAMADT.BackColor = System.Drawing.SystemColors.Control
        Me.TxtXCAMADT.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtXCAMADT, "TxtXCAMADT")
        Me.TxtXCAMADT.Name = "TxtXCAMADT"
        '
        'TxtXCAMSST
        '
        Me.TxtXCAMSST.BackColor = System.Drawing.SystemColors.Control
        Me.TxtXCAMSST.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtXCAMSST, "TxtXCAMSST")
        Me.TxtXCAMSST.Name = "TxtXCAMSST"
        '
        'GrpBxFiducial
        '
        resources.ApplyResources(Me.GrpBxFiducial, "GrpBxFiducial")
        Me.GrpBxFiducial.Controls.Add(Me.GrpBxFidDesigner)
        Me.GrpBxFiducial.Controls.Add(Me.GrpBxAddFid)
        Me.GrpBxFiducial.Name = "GrpBxFiducial"
        Me.GrpBxFiducial.TabStop = False
        '
        'GrpBxFidDesigner
        '
        Me.GrpBxFidDesigner.Controls.Add(Me.CboBxFidShp)
        Me.GrpBxFidDesigner.Controls.Add(Me.LblFidShp)
        Me.GrpBxFidDesigner.Controls.Add(Me.BtnFidRstrDflts)
        Me.GrpBxFidDesigner.Controls.Add(Me.CboBxFidRot)
        Me.GrpBxFidDesigner.Controls.Add(Me.PctrBxFid)
        Me.GrpBxFidDesigner.Controls.Add(Me.LblFidRot)
        Me.GrpBxFidDesigner.Controls.Add(Me.TxtBxFidKpOut)
        Me.GrpBxFidDesigner.Controls.Add(Me.LblFidLndSize)
        Me.GrpBxFidDesigner.Controls.Add(Me.LblFidKpOut)
        Me.GrpBxFidDesigner.Controls.Add(Me.TxtBxFidLndSize)
        Me.GrpBxFidDesigner.Controls.Add(Me.TxtBxFidMaskSize)
        Me.GrpBxFidDesigner.Controls.Add(Me.LblFidMaskSize)
        resources.ApplyResources(Me.GrpBxFidDesigner, "GrpBxFidDesigner")
        Me.GrpBxFidDesigner.Name = "GrpBxFidDesigner"
        Me.GrpBxFidDesigner.TabStop = False
        '
        'CboBxFidShp
        '
        Me.CboBxFidShp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboBxFidShp.FormattingEnabled = True
        Me.CboBxFidShp.Items.AddRange(New Object() {resources.GetString("CboBxFidShp.Items"), resources.GetString("CboBxFidShp.Items1")})
        resources.ApplyResources(Me.CboBxFidShp, "CboBxFidShp")
        Me.CboBxFidShp.Name = "CboBxFidShp"
        '
        'LblFidShp
        '
        resources.ApplyResources(Me.LblFidShp, "LblFidShp")
        Me.LblFidShp.Name = "LblFidShp"
        '
        'BtnFidRstrDflts
        '
        resources.ApplyResources(Me.BtnFidRstrDflts, "BtnFidRstrDflts")
        Me.BtnFidRstrDflts.Name = "BtnFidRstrDflts"
        Me.BtnFidRstrDflts.UseVisualStyleBackColor = True
        '
        'CboBxFidRot
        '
        Me.CboBxFidRot.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboBxFidRot.FormattingEnabled = True
        Me.CboBxFidRot.Items.AddRange(New Object() {resources.GetString("CboBxFidRot.Items"), resources.GetString("CboBxFidRot.Items1")})
        resources.ApplyResources(Me.CboBxFidRot, "CboBxFidRot")
        Me.CboBxFidRot.Name = "CboBxFidRot"
        '
        'PctrBxFid
        '
        Me.PctrBxFid.BackColor = System.Drawing.Color.White
        Me.PctrBxFid.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.PctrBxFid, "PctrBxFid")
        Me.PctrBxFid.Name = "PctrBxFid"
        Me.PctrBxFid.TabStop = False
        '
        'LblFidRot
        '
        resources.ApplyResources(Me.LblFidRot, "LblFidRot")
        Me.LblFidRot.Name = "LblFidRot"
        '
        'LblFidLndSize
        '
        resources.ApplyResources(Me.LblFidLndSize, "LblFidLndSize")
        Me.LblFidLndSize.Name = "LblFidLndSize"
        '
        'LblFidKpOut
        '
        resources.ApplyResources(Me.LblFidKpOut, "LblFidKpOut")
        Me.LblFidKpOut.Name = "LblFidKpOut"
        '
        'LblFidMaskSize
        '
        resources.ApplyResources(Me.LblFidMaskSize, "LblFidMaskSize")
        Me.LblFidMaskSize.Name = "LblFidMaskSize"
        '
        'GrpBxAddFid
        '
        Me.GrpBxAddFid.Controls.Add(Me.Label6)
        Me.GrpBxAddFid.Controls.Add(Me.LblQFPFidDflt)
        Me.GrpBxAddFid.Controls.Add(Me.LblBGAFidDflt)
        Me.GrpBxAddFid.Controls.Add(Me.LblDfltFid)
        Me.GrpBxAddFid.Controls.Add(Me.LblFidUsr)
        Me.GrpBxAddFid.Controls.Add(Me.TxtBxQFPFidUsr)
        Me.GrpBxAddFid.Controls.Add(Me.LblQFPFid)
        Me.GrpBxAddFid.Controls.Add(Me.TxtBxBGAFidUsr)
        Me.GrpBxAddFid.Controls.Add(Me.LblBGAFid)
        resources.ApplyResources(Me.GrpBxAddFid, "GrpBxAddFid")
        Me.GrpBxAddFid.Name = "GrpBxAddFid"
        Me.GrpBxAddFid.TabStop = False
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'LblQFPFidDflt
        '
        Me.LblQFPFidDflt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblQFPFidDflt, "LblQFPFidDflt")
        Me.LblQFPFidDflt.Name = "LblQFPFidDflt"
        '
        'LblBGAFidDflt
        '
        Me.LblBGAFidDflt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblBGAFidDflt, "LblBGAFidDflt")
        Me.LblBGAFidDflt.Name = "LblBGAFidDflt"
        '
        'LblDfltFid
        '
        resources.ApplyResources(Me.LblDfltFid, "LblDfltFid")
        Me.LblDfltFid.Name = "LblDfltFid"
        '
        'LblFidUsr
        '
        resources.ApplyResources(Me.LblFidUsr, "LblFidUsr")
        Me.LblFidUsr.Name = "LblFidUsr"
        '
        'LblQFPFid
        '
        resources.ApplyResources(Me.LblQFPFid, "LblQFPFid")
        Me.LblQFPFid.Name = "LblQFPFid"
        '
        'LblBGAFid
        '
        resources.ApplyResources(Me.LblBGAFid, "LblBGAFid")
        Me.LblBGAFid.Name = "LblBGAFid"
        '
        'GrpBxFiles
        '
        resources.ApplyResources(Me.GrpBxFiles, "GrpBxFiles")
        Me.GrpBxFiles.Controls.Add(Me.GrpBxCadDataCol)
        Me.GrpBxFiles.Controls.Add(Me.GrpBxLibFiles)
        Me.GrpBxFiles.Name = "GrpBxFiles"
        Me.GrpBxFiles.TabStop = False
        '
        'GrpBxCadDataCol
        '
        Me.GrpBxCadDataCol.Controls.Add(Me.PnlAttribBtns)
        Me.GrpBxCadDataCol.Controls.Add(Me.ListViewLibData)
        resources.ApplyResources(Me.GrpBxCadDataCol, "GrpBxCadDataCol")
        Me.GrpBxCadDataCol.Name = "GrpBxCadDataCol"
        Me.GrpBxCadDataCol.TabStop = False
        '
        'PnlAttribBtns
        '
        Me.PnlAttribBtns.Controls.Add(Me.BtnAddDat)
        Me.PnlAttribBtns.Controls.Add(Me.BtnUpDat)
        Me.PnlAttribBtns.Controls.Add(Me.BtnDnDat)
        Me.PnlAttribBtns.Controls.Add(Me.BtnModifyDat)
        Me.PnlAttribBtns.Controls.Add(Me.BtnRemoveDat)
        resources.ApplyResources(Me.PnlAttribBtns, "PnlAttribBtns")
        Me.PnlAttribBtns.Name = "PnlAttribBtns"
        '
        'BtnAddDat
        '
        resources.ApplyResources(Me.BtnAddDat, "BtnAddDat")
        Me.BtnAddDat.Name = "BtnAddDat"
        '
        'BtnUpDat
        '
        resources.ApplyResources(Me.BtnUpDat, "BtnUpDat")
        Me.BtnUpDat.Name = "BtnUpDat"
        '
        'BtnDnDat
        '
        resources.ApplyResources(Me.BtnDnDat, "BtnDnDat")
        Me.BtnDnDat.Name = "BtnDnDat"
        '
        'BtnModifyDat
        '
        resources.ApplyResources(Me.BtnModifyDat, "BtnModifyDat")
        Me.BtnModifyDat.Name = "BtnModifyDat"
        '
        'BtnRemoveDat
        '
        resources.ApplyResources(Me.BtnRemoveDat, "BtnRemoveDat")
        Me.BtnRemoveDat.Name = "BtnRemoveDat"
        '
        'ListViewLibData
        '
        resources.ApplyResources(Me.ListViewLibData, "ListViewLibData")
        Me.ListViewLibData.ContextMenuStrip = Me.CntxtMnuAttrib
        Me.ListViewLibData.LabelEdit = True
        Me.ListViewLibData.MultiSelect = False
        Me.ListViewLibData.Name = "ListViewLibData"
        Me.ListViewLibData.ShowGroups = False
        Me.ListViewLibData.UseCompatibleStateImageBehavior = False
        Me.ListViewLibData.View = System.Windows.Forms.View.List
        '
        'GrpBxLibFiles
        '
        Me.GrpBxLibFiles.Controls.Add(Me.BtnAddPlb)
        Me.GrpBxLibFiles.Controls.Add(Me.BtnUpPlb)
        Me.GrpBxLibFiles.Controls.Add(Me.BtnDownPlb)
        Me.GrpBxLibFiles.Controls.Add(Me.ListBoxLibFile)
        Me.GrpBxLibFiles.Controls.Add(Me.BtnRemovePlb)
        resources.ApplyResources(Me.GrpBxLibFiles, "GrpBxLibFiles")
        Me.GrpBxLibFiles.Name = "GrpBxLibFiles"
        Me.GrpBxLibFiles.TabStop = False
        '
        'BtnAddPlb
        '
        resources.ApplyResources(Me.BtnAddPlb, "BtnAddPlb")
        Me.BtnAddPlb.Name = "BtnAddPlb"
        '
        'BtnUpPlb
        '
        resources.ApplyResources(Me.BtnUpPlb, "BtnUpPlb")
        Me.BtnUpPlb.Name = "BtnUpPlb"
        '
        'BtnDownPlb
        '
        resources.ApplyResources(Me.BtnDownPlb, "BtnDownPlb")
        Me.BtnDownPlb.Name = "BtnDownPlb"
        '
        'ListBoxLibFile
        '
        resources.ApplyResources(Me.ListBoxLibFile, "ListBoxLibFile")
        Me.ListBoxLibFile.ContextMenuStrip = Me.CntxtMnuPlb
        Me.ListBoxLibFile.Name = "ListBoxLibFile"
        '
        'BtnRemovePlb
        '
        resources.ApplyResources(Me.BtnRemovePlb, "BtnRemovePlb")
        Me.BtnRemovePlb.Name = "BtnRemovePlb"
        '
        'GrpBxWizOpt
        '
        resources.ApplyResources(Me.GrpBxWizOpt, "GrpBxWizOpt")
        Me.GrpBxWizOpt.Controls.Add(Me.PanelCAD)
        Me.GrpBxWizOpt.Controls.Add(Me.LblWizAttrb)
        Me.GrpBxWizOpt.Controls.Add(Me.ChkBxEmailPlb)
        Me.GrpBxWizOpt.Controls.Add(Me.ChkBxWritePlb09)
        Me.GrpBxWizOpt.Controls.Add(Me.CboBxCADType)
        Me.GrpBxWizOpt.Controls.Add(Me.LblCadTool)
        Me.GrpBxWizOpt.Controls.Add(Me.ListViewWizAttrib)
        Me.GrpBxWizOpt.Name = "GrpBxWizOpt"
    End Sub
End Class
