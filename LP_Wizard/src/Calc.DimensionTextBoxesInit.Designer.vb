Partial Class Calc
    Inherits System.Windows.Forms.Form

    'NOTE: The Windows Forms Designer requires the following procedure
    'It can be modified using the Windows Forms Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Calc))
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxW1tolP, CType(resources.GetObject("TxtBxW1tolP.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxW1tolP, "TxtBxW1tolP")
        Me.TxtBxW1tolP.Name = "TxtBxW1tolP"
        Me.TxtBxW1nom.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxW1nom, CType(resources.GetObject("TxtBxW1nom.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxW1nom, "TxtBxW1nom")
        Me.TxtBxW1nom.Name = "TxtBxW1nom"
        Me.TxtBxS2TolM.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxS2TolM, CType(resources.GetObject("TxtBxS2TolM.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxS2TolM, "TxtBxS2TolM")
        Me.TxtBxS2TolM.Name = "TxtBxS2TolM"
        Me.TxtBxS2TolP.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxS2TolP, CType(resources.GetObject("TxtBxS2TolP.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxS2TolP, "TxtBxS2TolP")
        Me.TxtBxS2TolP.Name = "TxtBxS2TolP"
        Me.TxtBxS2nom.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxS2nom, CType(resources.GetObject("TxtBxS2nom.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxS2nom, "TxtBxS2nom")
        Me.TxtBxS2nom.Name = "TxtBxS2nom"
        Me.TxtBxL2TolM.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxL2TolM, CType(resources.GetObject("TxtBxL2TolM.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxL2TolM, "TxtBxL2TolM")
        Me.TxtBxL2TolM.Name = "TxtBxL2TolM"
        Me.TxtBxL2TolP.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxL2TolP, CType(resources.GetObject("TxtBxL2TolP.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxL2TolP, "TxtBxL2TolP")
        Me.TxtBxL2TolP.Name = "TxtBxL2TolP"
        Me.TxtBxL2nom.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxL2nom, CType(resources.GetObject("TxtBxL2nom.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxL2nom, "TxtBxL2nom")
        Me.TxtBxL2nom.Name = "TxtBxL2nom"
        Me.TxtBxS1tolM.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxS1tolM, CType(resources.GetObject("TxtBxS1tolM.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxS1tolM, "TxtBxS1tolM")
        Me.TxtBxS1tolM.Name = "TxtBxS1tolM"
        Me.TxtBxS1tolP.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxS1tolP, CType(resources.GetObject("TxtBxS1tolP.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxS1tolP, "TxtBxS1tolP")
        Me.TxtBxS1tolP.Name = "TxtBxS1tolP"
        Me.TxtBxS1NomTol.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxS1NomTol, CType(resources.GetObject("TxtBxS1NomTol.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxS1NomTol, "TxtBxS1NomTol")
        Me.TxtBxS1NomTol.Name = "TxtBxS1NomTol"
        Me.TxtBxL1tolM.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxL1tolM, CType(resources.GetObject("TxtBxL1tolM.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxL1tolM, "TxtBxL1tolM")
        Me.TxtBxL1tolM.Name = "TxtBxL1tolM"
        Me.TxtBxL1tolP.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxL1tolP, CType(resources.GetObject("TxtBxL1tolP.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxL1tolP, "TxtBxL1tolP")
        Me.TxtBxL1tolP.Name = "TxtBxL1tolP"
        Me.TxtBxL1NomTol.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxL1NomTol, CType(resources.GetObject("TxtBxL1NomTol.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxL1NomTol, "TxtBxL1NomTol")
        Me.TxtBxL1NomTol.Name = "TxtBxL1NomTol"
        Me.TxtBxW2TolM.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxW2TolM, CType(resources.GetObject("TxtBxW2TolM.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxW2TolM, "TxtBxW2TolM")
        Me.TxtBxW2TolM.Name = "TxtBxW2TolM"
        Me.TxtBxW2tolP.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxW2tolP, CType(resources.GetObject("TxtBxW2tolP.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxW2tolP, "TxtBxW2tolP")
        Me.TxtBxW2tolP.Name = "TxtBxW2tolP"
        Me.TxtBxW2NomTol.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxW2NomTol, CType(resources.GetObject("TxtBxW2NomTol.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxW2NomTol, "TxtBxW2NomTol")
        Me.TxtBxW2NomTol.Name = "TxtBxW2NomTol"
        Me.TxtBxTCtolP.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxTCtolP, CType(resources.GetObject("TxtBxTCtolP.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxTCtolP, "TxtBxTCtolP")
        Me.TxtBxTCtolP.Name = "TxtBxTCtolP"
        Me.TxtBxTCtolP.TabStop = False
        Me.TxtBxTCtolM.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxTCtolM, CType(resources.GetObject("TxtBxTCtolM.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxTCtolM, "TxtBxTCtolM")
        Me.TxtBxTCtolM.Name = "TxtBxTCtolM"
        Me.TxtBxTCtolM.TabStop = False
        Me.TxtBxTCNomTol.AllowDrop = True
        Me.TxtBxTCNomTol.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxTCNomTol, CType(resources.GetObject("TxtBxTCNomTol.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxTCNomTol, "TxtBxTCNomTol")
        Me.TxtBxTCNomTol.Name = "TxtBxTCNomTol"
        Me.TxtBxRttolP.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxRttolP, CType(resources.GetObject("TxtBxRttolP.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxRttolP, "TxtBxRttolP")
        Me.TxtBxRttolP.Name = "TxtBxRttolP"
        Me.TxtBxRttolP.TabStop = False
        Me.TxtBxRttolM.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxRttolM, CType(resources.GetObject("TxtBxRttolM.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxRttolM, "TxtBxRttolM")
        Me.TxtBxRttolM.Name = "TxtBxRttolM"
        Me.TxtBxRttolM.TabStop = False
        Me.TxtBxTabRtNomTol.AllowDrop = True
        Me.TxtBxTabRtNomTol.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxTabRtNomTol, CType(resources.GetObject("TxtBxTabRtNomTol.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxTabRtNomTol, "TxtBxTabRtNomTol")
        Me.TxtBxTabRtNomTol.Name = "TxtBxTabRtNomTol"
        Me.TxtBxFttolP.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxFttolP, CType(resources.GetObject("TxtBxFttolP.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxFttolP, "TxtBxFttolP")
        Me.TxtBxFttolP.Name = "TxtBxFttolP"
        Me.TxtBxFttolP.TabStop = False
        Me.TxtBxFttolM.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxFttolM, CType(resources.GetObject("TxtBxFttolM.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxFttolM, "TxtBxFttolM")
        Me.TxtBxFttolM.Name = "TxtBxFttolM"
        Me.TxtBxFttolM.TabStop = False
        Me.TxtBxTabFtNomTol.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxTabFtNomTol, CType(resources.GetObject("TxtBxTabFtNomTol.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxTabFtNomTol, "TxtBxTabFtNomTol")
        Me.TxtBxTabFtNomTol.Name = "TxtBxTabFtNomTol"
        Me.TxtBxMtolM.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxMtolM, CType(resources.GetObject("TxtBxMtolM.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxMtolM, "TxtBxMtolM")
        Me.TxtBxMtolM.Name = "TxtBxMtolM"
        Me.TxtBxMtolP.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxMtolP, CType(resources.GetObject("TxtBxMtolP.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxMtolP, "TxtBxMtolP")
        Me.TxtBxMtolP.Name = "TxtBxMtolP"
        Me.TxtBxMNomTol.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxMNomTol, CType(resources.GetObject("TxtBxMNomTol.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxMNomTol, "TxtBxMNomTol")
        Me.TxtBxMNomTol.Name = "TxtBxMNomTol"
        Me.TxtBxT2tolM.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxT2tolM, CType(resources.GetObject("TxtBxT2tolM.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxT2tolM, "TxtBxT2tolM")
        Me.TxtBxT2tolM.Name = "TxtBxT2tolM"
        Me.TxtBxT2tolP.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxT2tolP, CType(resources.GetObject("TxtBxT2tolP.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxT2tolP, "TxtBxT2tolP")
        Me.TxtBxT2tolP.Name = "TxtBxT2tolP"
        Me.TxtBxT2nom.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxT2nom, CType(resources.GetObject("TxtBxT2nom.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxT2nom, "TxtBxT2nom")
        Me.TxtBxT2nom.Name = "TxtBxT2nom"
        Me.TxtBxT1tolM.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxT1tolM, CType(resources.GetObject("TxtBxT1tolM.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxT1tolM, "TxtBxT1tolM")
        Me.TxtBxT1tolM.Name = "TxtBxT1tolM"
        Me.TxtBxT1tolP.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxT1tolP, CType(resources.GetObject("TxtBxT1tolP.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxT1tolP, "TxtBxT1tolP")
        Me.TxtBxT1tolP.Name = "TxtBxT1tolP"
        Me.TxtBxT1NomTol.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxT1NomTol, CType(resources.GetObject("TxtBxT1NomTol.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxT1NomTol, "TxtBxT1NomTol")
        Me.TxtBxT1NomTol.Name = "TxtBxT1NomTol"
        Me.TxtBxT3tolM.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxT3tolM, CType(resources.GetObject("TxtBxT3tolM.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxT3tolM, "TxtBxT3tolM")
        Me.TxtBxT3tolM.Name = "TxtBxT3tolM"
        Me.TxtBxT3tolP.AcceptsReturn = True
        Me.TxtBxT3tolP.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxT3tolP, CType(resources.GetObject("TxtBxT3tolP.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxT3tolP, "TxtBxT3tolP")
        Me.TxtBxT3tolP.Name = "TxtBxT3tolP"
        Me.TxtBxT3tolP.ReadOnly = True
        Me.TxtBxT3tolP.TabStop = False
        Me.TxtBxT3nom.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxT3nom, CType(resources.GetObject("TxtBxT3nom.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxT3nom, "TxtBxT3nom")
        Me.TxtBxT3nom.Name = "TxtBxT3nom"
        Me.TxtBxd2tolM.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxd2tolM, CType(resources.GetObject("TxtBxd2tolM.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxd2tolM, "TxtBxd2tolM")
        Me.TxtBxd2tolM.Name = "TxtBxd2tolM"
        Me.TxtBxd2tolP.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxd2tolP, CType(resources.GetObject("TxtBxd2tolP.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxd2tolP, "TxtBxd2tolP")
        Me.TxtBxd2tolP.Name = "TxtBxd2tolP"
        Me.TxtBxd2NomTol.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxd2NomTol, CType(resources.GetObject("TxtBxd2NomTol.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxd2NomTol, "TxtBxd2NomTol")
        Me.TxtBxd2NomTol.Name = "TxtBxd2NomTol"
        Me.TxtBxD1tolM.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxD1tolM, CType(resources.GetObject("TxtBxD1tolM.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxD1tolM, "TxtBxD1tolM")
        Me.TxtBxD1tolM.Name = "TxtBxD1tolM"
        Me.TxtBxD1tolP.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxD1tolP, CType(resources.GetObject("TxtBxD1tolP.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxD1tolP, "TxtBxD1tolP")
        Me.TxtBxD1tolP.Name = "TxtBxD1tolP"
        Me.TxtBxD1NomTol.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxD1NomTol, CType(resources.GetObject("TxtBxD1NomTol.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxD1NomTol, "TxtBxD1NomTol")
        Me.TxtBxD1NomTol.Name = "TxtBxD1NomTol"
        Me.TxtBxSnom.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxSnom, CType(resources.GetObject("TxtBxSnom.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxSnom, "TxtBxSnom")
        Me.TxtBxSnom.Name = "TxtBxSnom"
        Me.TxtBxh2min.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.TxtBxh2min.ForeColor = System.Drawing.SystemColors.InactiveCaption
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxh2min, CType(resources.GetObject("TxtBxh2min.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxh2min, "TxtBxh2min")
        Me.TxtBxh2min.Name = "TxtBxh2min"
        Me.TxtBxh2min.ReadOnly = True
        Me.TxtBxh2min.TabStop = False
        Me.TxtBxh2max.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxh2max, CType(resources.GetObject("TxtBxh2max.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxh2max, "TxtBxh2max")
        Me.TxtBxh2max.Name = "TxtBxh2max"
        Me.TxtBxTabWmin.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.TxtBxTabWmin.ForeColor = System.Drawing.SystemColors.InactiveCaption
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxTabWmin, CType(resources.GetObject("TxtBxTabWmin.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxTabWmin, "TxtBxTabWmin")
        Me.TxtBxTabWmin.Name = "TxtBxTabWmin"
        Me.TxtBxTabWmin.ReadOnly = True
        Me.TxtBxTabWmin.TabStop = False
        Me.TxtBxTabWmax.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxTabWmax, CType(resources.GetObject("TxtBxTabWmax.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxTabWmax, "TxtBxTabWmax")
        Me.TxtBxTabWmax.Name = "TxtBxTabWmax"
        Me.TxtBxTabTmax.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxTabTmax, CType(resources.GetObject("TxtBxTabTmax.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxTabTmax, "TxtBxTabTmax")
        Me.TxtBxTabTmax.Name = "TxtBxTabTmax"
        Me.TxtBxTabTmin.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.TxtBxTabTmin.ForeColor = System.Drawing.SystemColors.InactiveCaption
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxTabTmin, CType(resources.GetObject("TxtBxTabTmin.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxTabTmin, "TxtBxTabTmin")
        Me.TxtBxTabTmin.Name = "TxtBxTabTmin"
        Me.TxtBxTabTmin.ReadOnly = True
        Me.TxtBxTabTmin.TabStop = False
        Me.TxtBxHmin.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.TxtBxHmin.ForeColor = System.Drawing.SystemColors.InactiveCaption
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxHmin, CType(resources.GetObject("TxtBxHmin.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxHmin, "TxtBxHmin")
        Me.TxtBxHmin.Name = "TxtBxHmin"
        Me.TxtBxHmin.ReadOnly = True
        Me.TxtBxHmin.TabStop = False
        Me.TxtBxHmax.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxHmax, CType(resources.GetObject("TxtBxHmax.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxHmax, "TxtBxHmax")
        Me.TxtBxHmax.Name = "TxtBxHmax"
        Me.TxtBxBmin.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxBmin, CType(resources.GetObject("TxtBxBmin.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxBmin, "TxtBxBmin")
        Me.TxtBxBmin.Name = "TxtBxBmin"
        Me.TxtBxBmax.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxBmax, CType(resources.GetObject("TxtBxBmax.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxBmax, "TxtBxBmax")
        Me.TxtBxBmax.Name = "TxtBxBmax"
        Me.TxtBxL1max.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxL1max, CType(resources.GetObject("TxtBxL1max.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxL1max, "TxtBxL1max")
        Me.TxtBxL1max.Name = "TxtBxL1max"
        Me.TxtBxL1min.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxL1min, CType(resources.GetObject("TxtBxL1min.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxL1min, "TxtBxL1min")
        Me.TxtBxL1min.Name = "TxtBxL1min"
        Me.TxtBxL2max.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxL2max, CType(resources.GetObject("TxtBxL2max.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxL2max, "TxtBxL2max")
        Me.TxtBxL2max.Name = "TxtBxL2max"
        Me.TxtBxL2min.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxL2min, CType(resources.GetObject("TxtBxL2min.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxL2min, "TxtBxL2min")
        Me.TxtBxL2min.Name = "TxtBxL2min"
        Me.TxtBxS1max.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxS1max, CType(resources.GetObject("TxtBxS1max.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxS1max, "TxtBxS1max")
        Me.TxtBxS1max.Name = "TxtBxS1max"
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxS1min, CType(resources.GetObject("TxtBxS1min.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxS1min, "TxtBxS1min")
        Me.TxtBxS1min.Name = "TxtBxS1min"
        Me.TxtBxS2max.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxS2max, CType(resources.GetObject("TxtBxS2max.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxS2max, "TxtBxS2max")
        Me.TxtBxS2max.Name = "TxtBxS2max"
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxS2min, CType(resources.GetObject("TxtBxS2min.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxS2min, "TxtBxS2min")
        Me.TxtBxS2min.Name = "TxtBxS2min"
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxT1max, CType(resources.GetObject("TxtBxT1max.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxT1max, "TxtBxT1max")
        Me.TxtBxT1max.Name = "TxtBxT1max"
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxT1min, CType(resources.GetObject("TxtBxT1min.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxT1min, "TxtBxT1min")
        Me.TxtBxT1min.Name = "TxtBxT1min"
        Me.TxtBxT3min.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxT3min, CType(resources.GetObject("TxtBxT3min.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxT3min, "TxtBxT3min")
        Me.TxtBxT3min.Name = "TxtBxT3min"
        Me.TxtBxT3max.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxT3max, CType(resources.GetObject("TxtBxT3max.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxT3max, "TxtBxT3max")
        Me.TxtBxT3max.Name = "TxtBxT3max"
        Me.TxtBxT3max.ReadOnly = True
        Me.TxtBxT3max.TabStop = False
        Me.TxtBxT2min.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxT2min, CType(resources.GetObject("TxtBxT2min.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxT2min, "TxtBxT2min")
        Me.TxtBxT2min.Name = "TxtBxT2min"
        Me.TxtBxT2max.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxT2max, CType(resources.GetObject("TxtBxT2max.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxT2max, "TxtBxT2max")
        Me.TxtBxT2max.Name = "TxtBxT2max"
        Me.TxtBxW1min.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxW1min, CType(resources.GetObject("TxtBxW1min.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxW1min, "TxtBxW1min")
        Me.TxtBxW1min.Name = "TxtBxW1min"
        Me.TxtBxW1max.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxW1max, CType(resources.GetObject("TxtBxW1max.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxW1max, "TxtBxW1max")
        Me.TxtBxW1max.Name = "TxtBxW1max"
        Me.TxtBxW2min.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxW2min, CType(resources.GetObject("TxtBxW2min.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxW2min, "TxtBxW2min")
        Me.TxtBxW2min.Name = "TxtBxW2min"
        Me.TxtBxW2max.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxW2max, CType(resources.GetObject("TxtBxW2max.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxW2max, "TxtBxW2max")
        Me.TxtBxW2max.Name = "TxtBxW2max"
        Me.TxtBxAmin.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxAmin, CType(resources.GetObject("TxtBxAmin.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxAmin, "TxtBxAmin")
        Me.TxtBxAmin.Name = "TxtBxAmin"
        Me.TxtBxAmax.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxAmax, CType(resources.GetObject("TxtBxAmax.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxAmax, "TxtBxAmax")
        Me.TxtBxAmax.Name = "TxtBxAmax"
        Me.TxtBxd2min.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxd2min, CType(resources.GetObject("TxtBxd2min.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxd2min, "TxtBxd2min")
        Me.TxtBxd2min.Name = "TxtBxd2min"
        Me.TxtBxd2max.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxd2max, CType(resources.GetObject("TxtBxd2max.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxd2max, "TxtBxd2max")
        Me.TxtBxd2max.Name = "TxtBxd2max"
        Me.TxtBxD1min.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxD1min, CType(resources.GetObject("TxtBxD1min.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxD1min, "TxtBxD1min")
        Me.TxtBxD1min.Name = "TxtBxD1min"
        Me.TxtBxD1max.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxD1max, CType(resources.GetObject("TxtBxD1max.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxD1max, "TxtBxD1max")
        Me.TxtBxD1max.Name = "TxtBxD1max"
        Me.TxtBxKmax.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.TxtBxKmax.ForeColor = System.Drawing.SystemColors.InactiveCaption
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxKmax, CType(resources.GetObject("TxtBxKmax.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxKmax, "TxtBxKmax")
        Me.TxtBxKmax.Name = "TxtBxKmax"
        Me.TxtBxKmax.ReadOnly = True
        Me.TxtBxKmax.TabStop = False
        Me.TxtBxKmin.AllowDrop = True
        Me.TxtBxKmin.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxKmin, CType(resources.GetObject("TxtBxKmin.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxKmin, "TxtBxKmin")
        Me.TxtBxKmin.Name = "TxtBxKmin"
        Me.TxtBxTabFt.AcceptsTab = True
        Me.TxtBxTabFt.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxTabFt, CType(resources.GetObject("TxtBxTabFt.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxTabFt, "TxtBxTabFt")
        Me.TxtBxTabFt.Name = "TxtBxTabFt"
        Me.TxtBxMmin.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxMmin, CType(resources.GetObject("TxtBxMmin.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxMmin, "TxtBxMmin")
        Me.TxtBxMmin.Name = "TxtBxMmin"
        Me.TxtBxMmax.AcceptsTab = True
        Me.TxtBxMmax.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxMmax, CType(resources.GetObject("TxtBxMmax.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxMmax, "TxtBxMmax")
        Me.TxtBxMmax.Name = "TxtBxMmax"
        Me.TxtBxMmax.TabStop = False
        Me.TxtBxTCnom.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxTCnom, CType(resources.GetObject("TxtBxTCnom.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxTCnom, "TxtBxTCnom")
        Me.TxtBxTCnom.Name = "TxtBxTCnom"
        Me.TxtBxTabRt.AcceptsTab = True
        Me.TxtBxTabRt.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxTabRt, CType(resources.GetObject("TxtBxTabRt.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxTabRt, "TxtBxTabRt")
        Me.TxtBxTabRt.Name = "TxtBxTabRt"
        Me.ErrorProvider1.SetIconPadding(Me.CboBxCompWireGa, CType(resources.GetObject("CboBxCompWireGa.IconPadding"), Integer))
        resources.ApplyResources(Me.CboBxCompWireGa, "CboBxCompWireGa")
        Me.CboBxCompWireGa.Items.AddRange(New Object() {resources.GetString("CboBxCompWireGa.Items"), resources.GetString("CboBxCompWireGa.Items1"), resources.GetString("CboBxCompWireGa.Items2"), resources.GetString("CboBxCompWireGa.Items3"), resources.GetString("CboBxCompWireGa.Items4"), resources.GetString("CboBxCompWireGa.Items5"), resources.GetString("CboBxCompWireGa.Items6"), resources.GetString("CboBxCompWireGa.Items7"), resources.GetString("CboBxCompWireGa.Items8"), resources.GetString("CboBxCompWireGa.Items9"), resources.GetString("CboBxCompWireGa.Items10"), resources.GetString("CboBxCompWireGa.Items11"), resources.GetString("CboBxCompWireGa.Items12"), resources.GetString("CboBxCompWireGa.Items13"), resources.GetString("CboBxCompWireGa.Items14"), resources.GetString("CboBxCompWireGa.Items15"), resources.GetString("CboBxCompWireGa.Items16"), resources.GetString("CboBxCompWireGa.Items17"), resources.GetString("CboBxCompWireGa.Items18"), resources.GetString("CboBxCompWireGa.Items19"), resources.GetString("CboBxCompWireGa.Items20"), resources.GetString("CboBxCompWireGa.Items21"), resources.GetString("CboBxCompWireGa.Items22"), resources.GetString("CboBxCompWireGa.Items23"), resources.GetString("CboBxCompWireGa.Items24"), resources.GetString("CboBxCompWireGa.Items25"), resources.GetString("CboBxCompWireGa.Items26"), resources.GetString("CboBxCompWireGa.Items27"), resources.GetString("CboBxCompWireGa.Items28"), resources.GetString("CboBxCompWireGa.Items29"), resources.GetString("CboBxCompWireGa.Items30"), resources.GetString("CboBxCompWireGa.Items31"), resources.GetString("CboBxCompWireGa.Items32"), resources.GetString("CboBxCompWireGa.Items33"), resources.GetString("CboBxCompWireGa.Items34")})
        Me.CboBxCompWireGa.Name = "CboBxCompWireGa"
        Me.TxtBxCompWireDia.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxCompWireDia, CType(resources.GetObject("TxtBxCompWireDia.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxCompWireDia, "TxtBxCompWireDia")
        Me.TxtBxCompWireDia.Name = "TxtBxCompWireDia"
        Me.LblPinPatrnImage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ErrorProvider1.SetIconPadding(Me.LblPinPatrnImage, CType(resources.GetObject("LblPinPatrnImage.IconPadding"), Integer))
        resources.ApplyResources(Me.LblPinPatrnImage, "LblPinPatrnImage")
        Me.LblPinPatrnImage.Name = "LblPinPatrnImage"
        Me.TxtBxSigPins.AcceptsTab = True
        Me.TxtBxSigPins.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxSigPins, CType(resources.GetObject("TxtBxSigPins.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxSigPins, "TxtBxSigPins")
        Me.TxtBxSigPins.Name = "TxtBxSigPins"
        Me.TxtBxSigPins.TabStop = False
        Me.TxtBxPitch.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPitch, CType(resources.GetObject("TxtBxPitch.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxPitch, "TxtBxPitch")
        Me.TxtBxPitch.Name = "TxtBxPitch"
        Me.TxtBxPinPkg.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPinPkg, CType(resources.GetObject("TxtBxPinPkg.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxPinPkg, "TxtBxPinPkg")
        Me.TxtBxPinPkg.Name = "TxtBxPinPkg"
        Me.TxtBxPinsB.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPinsB, CType(resources.GetObject("TxtBxPinsB.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxPinsB, "TxtBxPinsB")
        Me.TxtBxPinsB.Name = "TxtBxPinsB"
        Me.TxtBxPinsA.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPinsA, CType(resources.GetObject("TxtBxPinsA.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxPinsA, "TxtBxPinsA")
        Me.TxtBxPinsA.Name = "TxtBxPinsA"
        Me.TxtBxPullBk.AcceptsTab = True
        Me.TxtBxPullBk.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPullBk, CType(resources.GetObject("TxtBxPullBk.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxPullBk, "TxtBxPullBk")
        Me.TxtBxPullBk.Name = "TxtBxPullBk"
        Me.CboBxCompA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboBxCompA.FormattingEnabled = True
        Me.ErrorProvider1.SetIconPadding(Me.CboBxCompA, CType(resources.GetObject("CboBxCompA.IconPadding"), Integer))
        resources.ApplyResources(Me.CboBxCompA, "CboBxCompA")
        Me.CboBxCompA.Name = "CboBxCompA"
        Me.CboBxCompA.TabStop = False
        Me.CboBxComp2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboBxComp2.FormattingEnabled = True
        Me.ErrorProvider1.SetIconPadding(Me.CboBxComp2, CType(resources.GetObject("CboBxComp2.IconPadding"), Integer))
        resources.ApplyResources(Me.CboBxComp2, "CboBxComp2")
        Me.CboBxComp2.Name = "CboBxComp2"
        Me.CboBxComp1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboBxComp1.FormattingEnabled = True
        Me.ErrorProvider1.SetIconPadding(Me.CboBxComp1, CType(resources.GetObject("CboBxComp1.IconPadding"), Integer))
        resources.ApplyResources(Me.CboBxComp1, "CboBxComp1")
        Me.CboBxComp1.Name = "CboBxComp1"
        Me.CboBxCompB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboBxCompB.FormattingEnabled = True
        Me.ErrorProvider1.SetIconPadding(Me.CboBxCompB, CType(resources.GetObject("CboBxCompB.IconPadding"), Integer))
        resources.ApplyResources(Me.CboBxCompB, "CboBxCompB")
        Me.CboBxCompB.Name = "CboBxCompB"
        Me.CboBxCompB.TabStop = False
        Me.TxtBxL2Pins.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxL2Pins, CType(resources.GetObject("TxtBxL2Pins.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxL2Pins, "TxtBxL2Pins")
        Me.TxtBxL2Pins.Name = "TxtBxL2Pins"
        Me.TxtBxL1Pins.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxL1Pins, CType(resources.GetObject("TxtBxL1Pins.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxL1Pins, "TxtBxL1Pins")
        Me.TxtBxL1Pins.Name = "TxtBxL1Pins"
        Me.TxtBxBGABall.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxBGABall, CType(resources.GetObject("TxtBxBGABall.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxBGABall, "TxtBxBGABall")
        Me.TxtBxBGABall.Name = "TxtBxBGABall"
        Me.TxtBx_GARowPitch.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBx_GARowPitch, CType(resources.GetObject("TxtBx_GARowPitch.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBx_GARowPitch, "TxtBx_GARowPitch")
        Me.TxtBx_GARowPitch.Name = "TxtBx_GARowPitch"
        Me.TxtBx_GAColPitch.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBx_GAColPitch, CType(resources.GetObject("TxtBx_GAColPitch.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBx_GAColPitch, "TxtBx_GAColPitch")
        Me.TxtBx_GAColPitch.Name = "TxtBx_GAColPitch"
        Me.TxtBx_GARowCnt.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBx_GARowCnt.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.ErrorProvider1.SetIconPadding(Me.TxtBx_GARowCnt, CType(resources.GetObject("TxtBx_GARowCnt.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBx_GARowCnt, "TxtBx_GARowCnt")
        Me.TxtBx_GARowCnt.Name = "TxtBx_GARowCnt"
        Me.TxtBx_GAColCnt.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBx_GAColCnt.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.ErrorProvider1.SetIconPadding(Me.TxtBx_GAColCnt, CType(resources.GetObject("TxtBx_GAColCnt.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBx_GAColCnt, "TxtBx_GAColCnt")
        Me.TxtBx_GAColCnt.Name = "TxtBx_GAColCnt"
        Me.ErrorProvider1.SetIconPadding(Me.TxtBx_GATtlPins, CType(resources.GetObject("TxtBx_GATtlPins.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBx_GATtlPins, "TxtBx_GATtlPins")
        Me.TxtBx_GATtlPins.Name = "TxtBx_GATtlPins"
        Me.TxtBxAlign.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxAlign, CType(resources.GetObject("TxtBxAlign.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxAlign, "TxtBxAlign")
        Me.TxtBxAlign.Name = "TxtBxAlign"
        Me.TxtBxMtgSatViaOffset.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxMtgSatViaOffset, CType(resources.GetObject("TxtBxMtgSatViaOffset.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxMtgSatViaOffset, "TxtBxMtgSatViaOffset")
        Me.TxtBxMtgSatViaOffset.Name = "TxtBxMtgSatViaOffset"
        Me.TxtBxMtgSatViaDia.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxMtgSatViaDia, CType(resources.GetObject("TxtBxMtgSatViaDia.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxMtgSatViaDia, "TxtBxMtgSatViaDia")
        Me.TxtBxMtgSatViaDia.Name = "TxtBxMtgSatViaDia"
        Me.TxtBxMtgSatViaNo.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxMtgSatViaNo, CType(resources.GetObject("TxtBxMtgSatViaNo.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxMtgSatViaNo, "TxtBxMtgSatViaNo")
        Me.TxtBxMtgSatViaNo.Name = "TxtBxMtgSatViaNo"
        Me.TxtBxMtgAppDia.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxMtgAppDia, CType(resources.GetObject("TxtBxMtgAppDia.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxMtgAppDia, "TxtBxMtgAppDia")
        Me.TxtBxMtgAppDia.Name = "TxtBxMtgAppDia"
        Me.ErrorProvider1.SetIconPadding(Me.CboBxMtgAppProfile, CType(resources.GetObject("CboBxMtgAppProfile.IconPadding"), Integer))
        resources.ApplyResources(Me.CboBxMtgAppProfile, "CboBxMtgAppProfile")
        Me.CboBxMtgAppProfile.Items.AddRange(New Object() {resources.GetString("CboBxMtgAppProfile.Items"), resources.GetString("CboBxMtgAppProfile.Items1"), resources.GetString("CboBxMtgAppProfile.Items2"), resources.GetString("CboBxMtgAppProfile.Items3")})
        Me.CboBxMtgAppProfile.Name = "CboBxMtgAppProfile"
        Me.TxtBxMtgHdwrDia.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxMtgHdwrDia, CType(resources.GetObject("TxtBxMtgHdwrDia.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxMtgHdwrDia, "TxtBxMtgHdwrDia")
        Me.TxtBxMtgHdwrDia.Name = "TxtBxMtgHdwrDia"
        Me.CboBxMtgHdwrType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ErrorProvider1.SetIconPadding(Me.CboBxMtgHdwrType, CType(resources.GetObject("CboBxMtgHdwrType.IconPadding"), Integer))
        resources.ApplyResources(Me.CboBxMtgHdwrType, "CboBxMtgHdwrType")
        Me.CboBxMtgHdwrType.Items.AddRange(New Object() {resources.GetString("CboBxMtgHdwrType.Items"), resources.GetString("CboBxMtgHdwrType.Items1"), resources.GetString("CboBxMtgHdwrType.Items2"), resources.GetString("CboBxMtgHdwrType.Items3")})
        Me.CboBxMtgHdwrType.Name = "CboBxMtgHdwrType"
        Me.ErrorProvider1.SetIconPadding(Me.CboBxMtgHdwrSize, CType(resources.GetObject("CboBxMtgHdwrSize.IconPadding"), Integer))
        resources.ApplyResources(Me.CboBxMtgHdwrSize, "CboBxMtgHdwrSize")
        Me.CboBxMtgHdwrSize.Items.AddRange(New Object() {resources.GetString("CboBxMtgHdwrSize.Items"), resources.GetString("CboBxMtgHdwrSize.Items1"), resources.GetString("CboBxMtgHdwrSize.Items2"), resources.GetString("CboBxMtgHdwrSize.Items3"), resources.GetString("CboBxMtgHdwrSize.Items4"), resources.GetString("CboBxMtgHdwrSize.Items5"), resources.GetString("CboBxMtgHdwrSize.Items6"), resources.GetString("CboBxMtgHdwrSize.Items7"), resources.GetString("CboBxMtgHdwrSize.Items8"), resources.GetString("CboBxMtgHdwrSize.Items9"), resources.GetString("CboBxMtgHdwrSize.Items10"), resources.GetString("CboBxMtgHdwrSize.Items11"), resources.GetString("CboBxMtgHdwrSize.Items12"), resources.GetString("CboBxMtgHdwrSize.Items13"), resources.GetString("CboBxMtgHdwrSize.Items14"), resources.GetString("CboBxMtgHdwrSize.Items15"), resources.GetString("CboBxMtgHdwrSize.Items16"), resources.GetString("CboBxMtgHdwrSize.Items17"), resources.GetString("CboBxMtgHdwrSize.Items18"), resources.GetString("CboBxMtgHdwrSize.Items19"), resources.GetString("CboBxMtgHdwrSize.Items20"), resources.GetString("CboBxMtgHdwrSize.Items21"), resources.GetString("CboBxMtgHdwrSize.Items22")})
        Me.CboBxMtgHdwrSize.Name = "CboBxMtgHdwrSize"
        Me.TxtBxAsyTxtW.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxAsyTxtW, CType(resources.GetObject("TxtBxAsyTxtW.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxAsyTxtW, "TxtBxAsyTxtW")
        Me.TxtBxAsyTxtW.Name = "TxtBxAsyTxtW"
        Me.TxtBxSilkTxtW.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxSilkTxtW, CType(resources.GetObject("TxtBxSilkTxtW.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxSilkTxtW, "TxtBxSilkTxtW")
        Me.TxtBxSilkTxtW.Name = "TxtBxSilkTxtW"
        Me.TxtBxDrftPMTabPct.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxDrftPMTabPct, CType(resources.GetObject("TxtBxDrftPMTabPct.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxDrftPMTabPct, "TxtBxDrftPMTabPct")
        Me.TxtBxDrftPMTabPct.Name = "TxtBxDrftPMTabPct"
        Me.TxtBxDrftSMTabPM.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxDrftSMTabPM, CType(resources.GetObject("TxtBxDrftSMTabPM.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxDrftSMTabPM, "TxtBxDrftSMTabPM")
        Me.TxtBxDrftSMTabPM.Name = "TxtBxDrftSMTabPM"
        Me.TxtBxDrftBdyOtl.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxDrftBdyOtl, CType(resources.GetObject("TxtBxDrftBdyOtl.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxDrftBdyOtl, "TxtBxDrftBdyOtl")
        Me.TxtBxDrftBdyOtl.Name = "TxtBxDrftBdyOtl"
        Me.TxtBxDrftCyLn.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxDrftCyLn, CType(resources.GetObject("TxtBxDrftCyLn.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxDrftCyLn, "TxtBxDrftCyLn")
        Me.TxtBxDrftCyLn.Name = "TxtBxDrftCyLn"
        Me.TxtBxAsyTxtHmin.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxAsyTxtHmin, CType(resources.GetObject("TxtBxAsyTxtHmin.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxAsyTxtHmin, "TxtBxAsyTxtHmin")
        Me.TxtBxAsyTxtHmin.Name = "TxtBxAsyTxtHmin"
        Me.TxtBxAsyTxtHmax.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxAsyTxtHmax, CType(resources.GetObject("TxtBxAsyTxtHmax.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxAsyTxtHmax, "TxtBxAsyTxtHmax")
        Me.TxtBxAsyTxtHmax.Name = "TxtBxAsyTxtHmax"
        Me.TxtBxAsyLnW.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxAsyLnW, CType(resources.GetObject("TxtBxAsyLnW.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxAsyLnW, "TxtBxAsyLnW")
        Me.TxtBxAsyLnW.Name = "TxtBxAsyLnW"
        Me.TxtBxSilkTxtH.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxSilkTxtH, CType(resources.GetObject("TxtBxSilkTxtH.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxSilkTxtH, "TxtBxSilkTxtH")
        Me.TxtBxSilkTxtH.Name = "TxtBxSilkTxtH"
        Me.TxtBxSilkLnW.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxSilkLnW, CType(resources.GetObject("TxtBxSilkLnW.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxSilkLnW, "TxtBxSilkLnW")
        Me.TxtBxSilkLnW.Name = "TxtBxSilkLnW"
        Me.TxtBxTrmAtK.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.TxtBxTrmAtK.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxTrmAtK, CType(resources.GetObject("TxtBxTrmAtK.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxTrmAtK, "TxtBxTrmAtK")
        Me.TxtBxTrmAtK.Name = "TxtBxTrmAtK"
        Me.TxtBxWeb.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxWeb, CType(resources.GetObject("TxtBxWeb.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxWeb, "TxtBxWeb")
        Me.TxtBxWeb.Name = "TxtBxWeb"
        Me.TxtBxSilkPad.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxSilkPad, CType(resources.GetObject("TxtBxSilkPad.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxSilkPad, "TxtBxSilkPad")
        Me.TxtBxSilkPad.Name = "TxtBxSilkPad"
        Me.TxtBxMinG.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxMinG, CType(resources.GetObject("TxtBxMinG.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxMinG, "TxtBxMinG")
        Me.TxtBxMinG.Name = "TxtBxMinG"
        resources.ApplyResources(Me.LblGenericPinPatrnImage, "LblGenericPinPatrnImage")
        Me.LblGenericPinPatrnImage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ErrorProvider1.SetIconPadding(Me.LblGenericPinPatrnImage, CType(resources.GetObject("LblGenericPinPatrnImage.IconPadding"), Integer))
        Me.LblGenericPinPatrnImage.Name = "LblGenericPinPatrnImage"
        Me.TxtBxGenericd.AllowDrop = True
        resources.ApplyResources(Me.TxtBxGenericd, "TxtBxGenericd")
        Me.TxtBxGenericd.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxGenericd, CType(resources.GetObject("TxtBxGenericd.IconPadding"), Integer))
        Me.TxtBxGenericd.Name = "TxtBxGenericd"
        resources.ApplyResources(Me.TxtBxGenericPosOffset, "TxtBxGenericPosOffset")
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxGenericPosOffset, CType(resources.GetObject("TxtBxGenericPosOffset.IconPadding"), Integer))
        Me.TxtBxGenericPosOffset.Name = "TxtBxGenericPosOffset"
    End Sub

End Class
