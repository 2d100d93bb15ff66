Partial Class Calc
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Calc))
        '
        'PnlL1NomTol
        '
        resources.ApplyResources(Me.PnlL1NomTol, "PnlL1NomTol")
        Me.PnlL1NomTol.Name = "PnlL1NomTol"
        '
        'LblL1NomTol
        '
        Me.LblL1NomTol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblL1NomTol, "LblL1NomTol")
        Me.LblL1NomTol.Name = "LblL1NomTol"
        '
        'PnlW2NomTol
        '
        Me.PnlW2NomTol.Controls.Add(Me.TxtBxW2TolM)
        Me.PnlW2NomTol.Controls.Add(Me.TxtBxW2tolP)
        Me.PnlW2NomTol.Controls.Add(Me.LblW2NomTol)
        Me.PnlW2NomTol.Controls.Add(Me.TxtBxW2NomTol)
        resources.ApplyResources(Me.PnlW2NomTol, "PnlW2NomTol")
        Me.PnlW2NomTol.Name = "PnlW2NomTol"
        '
        'LblW2NomTol
        '
        Me.LblW2NomTol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblW2NomTol, "LblW2NomTol")
        Me.LblW2NomTol.Name = "LblW2NomTol"
        '
        'PnlTCNomTol
        '
        Me.PnlTCNomTol.Controls.Add(Me.TxtBxTCtolP)
        Me.PnlTCNomTol.Controls.Add(Me.TxtBxTCtolM)
        Me.PnlTCNomTol.Controls.Add(Me.LblTCNomTol)
        Me.PnlTCNomTol.Controls.Add(Me.TxtBxTCNomTol)
        resources.ApplyResources(Me.PnlTCNomTol, "PnlTCNomTol")
        Me.PnlTCNomTol.Name = "PnlTCNomTol"
        '
        'LblTCNomTol
        '
        Me.LblTCNomTol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblTCNomTol, "LblTCNomTol")
        Me.LblTCNomTol.Name = "LblTCNomTol"
        '
        'PnlTabRNomTol
        '
        Me.PnlTabRNomTol.Controls.Add(Me.TxtBxRttolP)
        Me.PnlTabRNomTol.Controls.Add(Me.TxtBxRttolM)
        Me.PnlTabRNomTol.Controls.Add(Me.LblTabRtNomTol)
        Me.PnlTabRNomTol.Controls.Add(Me.TxtBxTabRtNomTol)
        resources.ApplyResources(Me.PnlTabRNomTol, "PnlTabRNomTol")
        Me.PnlTabRNomTol.Name = "PnlTabRNomTol"
        '
        'LblTabRtNomTol
        '
        Me.LblTabRtNomTol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblTabRtNomTol, "LblTabRtNomTol")
        Me.LblTabRtNomTol.Name = "LblTabRtNomTol"
        '
        'PnlTabFNomTol
        '
        Me.PnlTabFNomTol.AllowDrop = True
        Me.PnlTabFNomTol.Controls.Add(Me.TxtBxFttolP)
        Me.PnlTabFNomTol.Controls.Add(Me.TxtBxFttolM)
        Me.PnlTabFNomTol.Controls.Add(Me.LblTabFtNomTol)
        Me.PnlTabFNomTol.Controls.Add(Me.TxtBxTabFtNomTol)
        resources.ApplyResources(Me.PnlTabFNomTol, "PnlTabFNomTol")
        Me.PnlTabFNomTol.Name = "PnlTabFNomTol"
        '
        'LblTabFtNomTol
        '
        Me.LblTabFtNomTol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblTabFtNomTol, "LblTabFtNomTol")
        Me.LblTabFtNomTol.Name = "LblTabFtNomTol"
        '
        'PnlT2NomTol
        '
        Me.PnlT2NomTol.Controls.Add(Me.TxtBxT2tolM)
        Me.PnlT2NomTol.Controls.Add(Me.TxtBxT2tolP)
        Me.PnlT2NomTol.Controls.Add(Me.LblT2NomTol)
        Me.PnlT2NomTol.Controls.Add(Me.TxtBxT2nom)
        resources.ApplyResources(Me.PnlT2NomTol, "PnlT2NomTol")
        Me.PnlT2NomTol.Name = "PnlT2NomTol"
        '
        'LblT2NomTol
        '
        Me.LblT2NomTol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblT2NomTol, "LblT2NomTol")
        Me.LblT2NomTol.Name = "LblT2NomTol"
        '
        'PnlT1NomTol
        '
        Me.PnlT1NomTol.Controls.Add(Me.TxtBxT1tolM)
        Me.PnlT1NomTol.Controls.Add(Me.TxtBxT1tolP)
        Me.PnlT1NomTol.Controls.Add(Me.LblT1NomTol)
        Me.PnlT1NomTol.Controls.Add(Me.TxtBxT1NomTol)
        resources.ApplyResources(Me.PnlT1NomTol, "PnlT1NomTol")
        Me.PnlT1NomTol.Name = "PnlT1NomTol"
        '
        'LblT1NomTol
        '
        Me.LblT1NomTol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblT1NomTol, "LblT1NomTol")
        Me.LblT1NomTol.Name = "LblT1NomTol"
        '
        'PnlT3NomTol
        '
        Me.PnlT3NomTol.Controls.Add(Me.TxtBxT3tolM)
        Me.PnlT3NomTol.Controls.Add(Me.TxtBxT3tolP)
        Me.PnlT3NomTol.Controls.Add(Me.LblT3NomTol)
        Me.PnlT3NomTol.Controls.Add(Me.TxtBxT3nom)
        resources.ApplyResources(Me.PnlT3NomTol, "PnlT3NomTol")
        Me.PnlT3NomTol.Name = "PnlT3NomTol"
        '
        'LblT3NomTol
        '
        Me.LblT3NomTol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblT3NomTol, "LblT3NomTol")
        Me.LblT3NomTol.Name = "LblT3NomTol"
        '
        'Pnld2NomTol
        '
        Me.Pnld2NomTol.Controls.Add(Me.TxtBxd2tolM)
        Me.Pnld2NomTol.Controls.Add(Me.TxtBxd2tolP)
        Me.Pnld2NomTol.Controls.Add(Me.Lbld2NomTol)
        Me.Pnld2NomTol.Controls.Add(Me.TxtBxd2NomTol)
        resources.ApplyResources(Me.Pnld2NomTol, "Pnld2NomTol")
        Me.Pnld2NomTol.Name = "Pnld2NomTol"
        '
        'Lbld2NomTol
        '
        Me.Lbld2NomTol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Lbld2NomTol, "Lbld2NomTol")
        Me.Lbld2NomTol.Name = "Lbld2NomTol"
        '
        'PnlD1NomTol
        '
        Me.PnlD1NomTol.Controls.Add(Me.TxtBxD1tolM)
        Me.PnlD1NomTol.Controls.Add(Me.TxtBxD1tolP)
        Me.PnlD1NomTol.Controls.Add(Me.LblD1NomTol)
        Me.PnlD1NomTol.Controls.Add(Me.TxtBxD1NomTol)
        resources.ApplyResources(Me.PnlD1NomTol, "PnlD1NomTol")
        Me.PnlD1NomTol.Name = "PnlD1NomTol"
        '
        'LblD1NomTol
        '
        Me.LblD1NomTol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblD1NomTol, "LblD1NomTol")
        Me.LblD1NomTol.Name = "LblD1NomTol"
        '
        'PnlMinMax
        '
        Me.PnlMinMax.BackColor = System.Drawing.SystemColors.Control
        Me.PnlMinMax.Controls.Add(Me.PnlLnom)
        Me.PnlMinMax.Controls.Add(Me.Pnlh2)
        Me.PnlMinMax.Controls.Add(Me.LblMax)
        Me.PnlMinMax.Controls.Add(Me.LblMin)
        Me.PnlMinMax.Controls.Add(Me.PnlH)
        Me.PnlMinMax.Controls.Add(Me.PnlB)
        Me.PnlMinMax.Controls.Add(Me.PnlL1)
        Me.PnlMinMax.Controls.Add(Me.PnlL2)
        Me.PnlMinMax.Controls.Add(Me.PnlS1)
        Me.PnlMinMax.Controls.Add(Me.PnlS2)
        Me.PnlMinMax.Controls.Add(Me.PnlT1)
        Me.PnlMinMax.Controls.Add(Me.PnlT3)
        Me.PnlMinMax.Controls.Add(Me.PnlT2)
        Me.PnlMinMax.Controls.Add(Me.PnlW1)
        Me.PnlMinMax.Controls.Add(Me.PnlW2)
        Me.PnlMinMax.Controls.Add(Me.PnlA)
        Me.PnlMinMax.Controls.Add(Me.Pnld2)
        Me.PnlMinMax.Controls.Add(Me.PnlD1)
        Me.PnlMinMax.Controls.Add(Me.PnlK)
        Me.PnlMinMax.Controls.Add(Me.PnlMinMaxNotSrchOpt)
        Me.PnlMinMax.Controls.Add(Me.PnlMinMaxOptional)
        Me.PnlMinMax.Controls.Add(Me.PnlTabR)
        Me.PnlMinMax.Controls.Add(Me.PnlTab)
        Me.PnlMinMax.Controls.Add(Me.PnlTabF)
        Me.PnlMinMax.Controls.Add(Me.PnlM)
        resources.ApplyResources(Me.PnlMinMax, "PnlMinMax")
        Me.PnlMinMax.Name = "PnlMinMax"
        '
        'PnlLnom
        '
        Me.PnlLnom.AllowDrop = True
        Me.PnlLnom.Controls.Add(Me.TxtBxLnom)
        Me.PnlLnom.Controls.Add(Me.LblLnom)
        resources.ApplyResources(Me.PnlLnom, "PnlLnom")
        Me.PnlLnom.Name = "PnlLnom"
        '
        'LblLnom
        '
        Me.LblLnom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblLnom, "LblLnom")
        Me.LblLnom.Name = "LblLnom"
        '
        'Pnlh2
        '
        Me.Pnlh2.Controls.Add(Me.TxtBxh2min)
        Me.Pnlh2.Controls.Add(Me.TxtBxh2max)
        Me.Pnlh2.Controls.Add(Me.Lblh2)
        resources.ApplyResources(Me.Pnlh2, "Pnlh2")
        Me.Pnlh2.Name = "Pnlh2"
        '
        'Lblh2
        '
        Me.Lblh2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Lblh2, "Lblh2")
        Me.Lblh2.Name = "Lblh2"
        '
        'LblMax
        '
        Me.LblMax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblMax, "LblMax")
        Me.LblMax.Name = "LblMax"
        '
        'LblMin
        '
        Me.LblMin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblMin, "LblMin")
        Me.LblMin.Name = "LblMin"
        '
        'PnlH
        '
        Me.PnlH.Controls.Add(Me.TxtBxHmin)
        Me.PnlH.Controls.Add(Me.TxtBxHmax)
        Me.PnlH.Controls.Add(Me.LblH)
        resources.ApplyResources(Me.PnlH, "PnlH")
        Me.PnlH.Name = "PnlH"
        '
        'LblH
        '
        Me.LblH.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblH, "LblH")
        Me.LblH.Name = "LblH"
        '
        'PnlB
        '
        Me.PnlB.Controls.Add(Me.TxtBxBmin)
        Me.PnlB.Controls.Add(Me.TxtBxBmax)
        Me.PnlB.Controls.Add(Me.LblB)
        resources.ApplyResources(Me.PnlB, "PnlB")
        Me.PnlB.Name = "PnlB"
        '
        'LblB
        '
        Me.LblB.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblB, "LblB")
        Me.LblB.Name = "LblB"
        '
        'PnlL1
        '
        Me.PnlL1.Controls.Add(Me.TxtBxL1max)
        Me.PnlL1.Controls.Add(Me.TxtBxL1min)
        Me.PnlL1.Controls.Add(Me.LblL1)
        resources.ApplyResources(Me.PnlL1, "PnlL1")
        Me.PnlL1.Name = "PnlL1"
        '
        'LblL1
        '
        Me.LblL1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblL1, "LblL1")
        Me.LblL1.Name = "LblL1"
        '
        'PnlL2
        '
        Me.PnlL2.Controls.Add(Me.TxtBxL2max)
        Me.PnlL2.Controls.Add(Me.TxtBxL2min)
        Me.PnlL2.Controls.Add(Me.LblL2)
        resources.ApplyResources(Me.PnlL2, "PnlL2")
        Me.PnlL2.Name = "PnlL2"
        '
        'LblL2
        '
        Me.LblL2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblL2, "LblL2")
        Me.LblL2.Name = "LblL2"
        '
        'PnlS1
        '
        Me.PnlS1.Controls.Add(Me.TxtBxS1max)
        Me.PnlS1.Controls.Add(Me.TxtBxS1min)
        Me.PnlS1.Controls.Add(Me.LblS1)
        resources.ApplyResources(Me.PnlS1, "PnlS1")
        Me.PnlS1.Name = "PnlS1"
        '
        'LblS1
        '
        Me.LblS1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblS1, "LblS1")
        Me.LblS1.Name = "LblS1"
        '
        'PnlS2
        '
        Me.PnlS2.Controls.Add(Me.TxtBxS2max)
        Me.PnlS2.Controls.Add(Me.LblS2)
        Me.PnlS2.Controls.Add(Me.TxtBxS2min)
        resources.ApplyResources(Me.PnlS2, "PnlS2")
        Me.PnlS2.Name = "PnlS2"
        '
        'LblS2
        '
        Me.LblS2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblS2, "LblS2")
        Me.LblS2.Name = "LblS2"
        '
        'PnlT1
        '
        Me.PnlT1.Controls.Add(Me.TxtBxT1max)
        Me.PnlT1.Controls.Add(Me.TxtBxT1min)
        Me.PnlT1.Controls.Add(Me.LblT1)
        resources.ApplyResources(Me.PnlT1, "PnlT1")
        Me.PnlT1.Name = "PnlT1"
        '
        'LblT1
        '
        Me.LblT1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblT1, "LblT1")
        Me.LblT1.Name = "LblT1"
        '
        'PnlT3
        '
        Me.PnlT3.Controls.Add(Me.LblT3)
        Me.PnlT3.Controls.Add(Me.TxtBxT3min)
        Me.PnlT3.Controls.Add(Me.TxtBxT3max)
        resources.ApplyResources(Me.PnlT3, "PnlT3")
        Me.PnlT3.Name = "PnlT3"
        '
        'LblT3
        '
        Me.LblT3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblT3, "LblT3")
        Me.LblT3.Name = "LblT3"
        '
        'PnlT2
        '
        Me.PnlT2.Controls.Add(Me.LblT2)
        Me.PnlT2.Controls.Add(Me.TxtBxT2min)
        Me.PnlT2.Controls.Add(Me.TxtBxT2max)
        resources.ApplyResources(Me.PnlT2, "PnlT2")
        Me.PnlT2.Name = "PnlT2"
        '
        'LblT2
        '
        Me.LblT2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblT2, "LblT2")
        Me.LblT2.Name = "LblT2"
        '
        'PnlW1
        '
        Me.PnlW1.Controls.Add(Me.TxtBxW1min)
        Me.PnlW1.Controls.Add(Me.TxtBxW1max)
        Me.PnlW1.Controls.Add(Me.LblW1)
        resources.ApplyResources(Me.PnlW1, "PnlW1")
        Me.PnlW1.Name = "PnlW1"
        '
        'LblW1
        '
        Me.LblW1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblW1, "LblW1")
        Me.LblW1.Name = "LblW1"
        '
        'PnlW2
        '
        Me.PnlW2.Controls.Add(Me.LblW2)
        Me.PnlW2.Controls.Add(Me.TxtBxW2min)
        Me.PnlW2.Controls.Add(Me.TxtBxW2max)
        resources.ApplyResources(Me.PnlW2, "PnlW2")
        Me.PnlW2.Name = "PnlW2"
        '
        'LblW2
        '
        Me.LblW2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblW2, "LblW2")
        Me.LblW2.Name = "LblW2"
        '
        'PnlA
        '
        Me.PnlA.Controls.Add(Me.TxtBxAmin)
        Me.PnlA.Controls.Add(Me.TxtBxAmax)
        Me.PnlA.Controls.Add(Me.LblA)
        resources.ApplyResources(Me.PnlA, "PnlA")
        Me.PnlA.Name = "PnlA"
        '
        'LblA
        '
        Me.LblA.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblA, "LblA")
        Me.LblA.Name = "LblA"
        '
        'Pnld2
        '
        Me.Pnld2.Controls.Add(Me.TxtBxd2min)
        Me.Pnld2.Controls.Add(Me.TxtBxd2max)
        Me.Pnld2.Controls.Add(Me.Lbld2)
        resources.ApplyResources(Me.Pnld2, "Pnld2")
        Me.Pnld2.Name = "Pnld2"
        '
        'Lbld2
        '
        Me.Lbld2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Lbld2, "Lbld2")
        Me.Lbld2.Name = "Lbld2"
        '
        'PnlD1
        '
        Me.PnlD1.Controls.Add(Me.TxtBxD1min)
        Me.PnlD1.Controls.Add(Me.TxtBxD1max)
        Me.PnlD1.Controls.Add(Me.LblD1)
        resources.ApplyResources(Me.PnlD1, "PnlD1")
        Me.PnlD1.Name = "PnlD1"
        '
        'LblD1
        '
        Me.LblD1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblD1, "LblD1")
        Me.LblD1.Name = "LblD1"
        '
        'PnlK
        '
        Me.PnlK.Controls.Add(Me.TxtBxKmax)
        Me.PnlK.Controls.Add(Me.TxtBxKmin)
        Me.PnlK.Controls.Add(Me.LblK)
        resources.ApplyResources(Me.PnlK, "PnlK")
        Me.PnlK.Name = "PnlK"
        '
        'LblK
        '
        Me.LblK.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblK, "LblK")
        Me.LblK.Name = "LblK"
        '
        'PnlMinMaxNotSrchOpt
        '
        Me.PnlMinMaxNotSrchOpt.Controls.Add(Me.LblMinMaxNotSrchOpt)
        resources.ApplyResources(Me.PnlMinMaxNotSrchOpt, "PnlMinMaxNotSrchOpt")
        Me.PnlMinMaxNotSrchOpt.Name = "PnlMinMaxNotSrchOpt"
        '
        'LblMinMaxNotSrchOpt
        '
        resources.ApplyResources(Me.LblMinMaxNotSrchOpt, "LblMinMaxNotSrchOpt")
        Me.LblMinMaxNotSrchOpt.Name = "LblMinMaxNotSrchOpt"
        '
        'PnlMinMaxOptional
        '
        Me.PnlMinMaxOptional.Controls.Add(Me.LblOptional)
        resources.ApplyResources(Me.PnlMinMaxOptional, "PnlMinMaxOptional")
        Me.PnlMinMaxOptional.Name = "PnlMinMaxOptional"
        '
        'LblOptional
        '
        resources.ApplyResources(Me.LblOptional, "LblOptional")
        Me.LblOptional.Name = "LblOptional"
        '
        'PnlTabR
        '
        Me.PnlTabR.Controls.Add(Me.TxtBxTabRt)
        Me.PnlTabR.Controls.Add(Me.LblTabRt)
        resources.ApplyResources(Me.PnlTabR, "PnlTabR")
        Me.PnlTabR.Name = "PnlTabR"
        '
        'LblTabRt
        '
        Me.LblTabRt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblTabRt, "LblTabRt")
        Me.LblTabRt.Name = "LblTabRt"
        '
        'PnlTab
        '
        Me.PnlTab.Controls.Add(Me.TxtBxTabWmin)
        Me.PnlTab.Controls.Add(Me.TxtBxTabWmax)
        Me.PnlTab.Controls.Add(Me.TxtBxTabTmax)
        Me.PnlTab.Controls.Add(Me.TxtBxTabTmin)
        Me.PnlTab.Controls.Add(Me.LblTabW)
        Me.PnlTab.Controls.Add(Me.LblTabT)
        resources.ApplyResources(Me.PnlTab, "PnlTab")
        Me.PnlTab.Name = "PnlTab"
        '
        'LblTabW
        '
        Me.LblTabW.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblTabW, "LblTabW")
        Me.LblTabW.Name = "LblTabW"
        '
        'LblTabT
        '
        Me.LblTabT.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblTabT, "LblTabT")
        Me.LblTabT.Name = "LblTabT"
        '
        'PnlTabF
        '
        Me.PnlTabF.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.PnlTabF.Controls.Add(Me.TxtBxTabFt)
        Me.PnlTabF.Controls.Add(Me.LblTabFt)
        resources.ApplyResources(Me.PnlTabF, "PnlTabF")
        Me.PnlTabF.Name = "PnlTabF"
        '
        'LblTabFt
        '
        Me.LblTabFt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblTabFt, "LblTabFt")
        Me.LblTabFt.Name = "LblTabFt"
        '
        'PnlM
        '
        Me.PnlM.Controls.Add(Me.TxtBxMmin)
        Me.PnlM.Controls.Add(Me.TxtBxMmax)
        Me.PnlM.Controls.Add(Me.LblM)
        resources.ApplyResources(Me.PnlM, "PnlM")
        Me.PnlM.Name = "PnlM"
        '
        'LblM
        '
        Me.LblM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblM, "LblM")
        Me.LblM.Name = "LblM"
        '
        'PnlGenericComp
        '
        Me.PnlGenericComp.Controls.Add(Me.PnlGenericBody)
        Me.PnlGenericComp.Controls.Add(Me.PnlGenericMtg)
        Me.PnlGenericComp.Controls.Add(Me.PnlGenericKey)
        Me.PnlGenericComp.Controls.Add(Me.PnlGenericTools)
        resources.ApplyResources(Me.PnlGenericComp, "PnlGenericComp")
        Me.PnlGenericComp.Name = "PnlGenericComp"
        '
        'PnlGenericBody
        '
        resources.ApplyResources(Me.PnlGenericBody, "PnlGenericBody")
        Me.PnlGenericBody.Controls.Add(Me.ChkBxGenericBody)
        Me.PnlGenericBody.Name = "PnlGenericBody"
        '
        'ChkBxGenericBody
        '
        resources.ApplyResources(Me.ChkBxGenericBody, "ChkBxGenericBody")
        Me.ChkBxGenericBody.Name = "ChkBxGenericBody"
        Me.ChkBxGenericBody.TabStop = False
        Me.ChkBxGenericBody.UseVisualStyleBackColor = True
        '
        'PnlGenericMtg
        '
        resources.ApplyResources(Me.PnlGenericMtg, "PnlGenericMtg")
        Me.PnlGenericMtg.Controls.Add(Me.ChkBxGenericMtg)
        Me.PnlGenericMtg.Name = "PnlGenericMtg"
        '
        'ChkBxGenericMtg
        '
        resources.ApplyResources(Me.ChkBxGenericMtg, "ChkBxGenericMtg")
        Me.ChkBxGenericMtg.Name = "ChkBxGenericMtg"
        Me.ChkBxGenericMtg.TabStop = False
        Me.ChkBxGenericMtg.UseVisualStyleBackColor = True
        '
        'PnlGenericKey
        '
        resources.ApplyResources(Me.PnlGenericKey, "PnlGenericKey")
        Me.PnlGenericKey.Controls.Add(Me.ChkBxGenericKey)
        Me.PnlGenericKey.Name = "PnlGenericKey"
        '
        'ChkBxGenericKey
        '
        resources.ApplyResources(Me.ChkBxGenericKey, "ChkBxGenericKey")
        Me.ChkBxGenericKey.Name = "ChkBxGenericKey"
        Me.ChkBxGenericKey.TabStop = False
        Me.ChkBxGenericKey.UseVisualStyleBackColor = True
        '
        'PnlGenericTools
        '
        Me.PnlGenericTools.Controls.Add(Me.PctrBxGeneric)
        Me.PnlGenericTools.Controls.Add(Me.LblGenericNotSrchOpt)
        Me.PnlGenericTools.Controls.Add(Me.ToolStripGenericComp)
        Me.PnlGenericTools.Controls.Add(Me.GrpBxGenericKey)
        Me.PnlGenericTools.Controls.Add(Me.GrpBxGenericBody)
        Me.PnlGenericTools.Controls.Add(Me.GrpBxGenericPins)
        Me.PnlGenericTools.Controls.Add(Me.GrpBxGenericMtg)
        resources.ApplyResources(Me.PnlGenericTools, "PnlGenericTools")
        Me.PnlGenericTools.Name = "PnlGenericTools"
        '
        'PctrBxGeneric
        '
        Me.PctrBxGeneric.BackColor = System.Drawing.Color.White
        Me.PctrBxGeneric.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PctrBxGeneric, "PctrBxGeneric")
        Me.PctrBxGeneric.Name = "PctrBxGeneric"
        Me.PctrBxGeneric.TabStop = False
        '
        'LblGenericNotSrchOpt
        '
        resources.ApplyResources(Me.LblGenericNotSrchOpt, "LblGenericNotSrchOpt")
        Me.LblGenericNotSrchOpt.Name = "LblGenericNotSrchOpt"
        '
        'ToolStripGenericComp
        '
        resources.ApplyResources(Me.ToolStripGenericComp, "ToolStripGenericComp")
        Me.ToolStripGenericComp.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripGenericComp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripBtnGenericPins, Me.ToolStripSepGenericBody, Me.ToolStripBtnGenericBody, Me.ToolStripSepGenericMtg, Me.ToolStripBtnGenericMtg, Me.ToolStripSepGenericKey, Me.ToolStripBtnGenericKey, Me.ToolStripSepGenericCompEnd})
        Me.ToolStripGenericComp.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.ToolStripGenericComp.Name = "ToolStripGenericComp"
        '
        'ToolStripBtnGenericPins
        '
        Me.ToolStripBtnGenericPins.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.ToolStripBtnGenericPins, "ToolStripBtnGenericPins")
        Me.ToolStripBtnGenericPins.Name = "ToolStripBtnGenericPins"
        '
        'ToolStripSepGenericBody
        '
        Me.ToolStripSepGenericBody.Name = "ToolStripSepGenericBody"
        resources.ApplyResources(Me.ToolStripSepGenericBody, "ToolStripSepGenericBody")
        '
        'ToolStripBtnGenericBody
        '
        Me.ToolStripBtnGenericBody.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.ToolStripBtnGenericBody, "ToolStripBtnGenericBody")
        Me.ToolStripBtnGenericBody.Name = "ToolStripBtnGenericBody"
        '
        'ToolStripSepGenericMtg
        '
        Me.ToolStripSepGenericMtg.Name = "ToolStripSepGenericMtg"
        resources.ApplyResources(Me.ToolStripSepGenericMtg, "ToolStripSepGenericMtg")
        '
        'ToolStripBtnGenericMtg
        '
        Me.ToolStripBtnGenericMtg.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.ToolStripBtnGenericMtg, "ToolStripBtnGenericMtg")
        Me.ToolStripBtnGenericMtg.Name = "ToolStripBtnGenericMtg"
        '
        'ToolStripSepGenericKey
        '
        Me.ToolStripSepGenericKey.Name = "ToolStripSepGenericKey"
        resources.ApplyResources(Me.ToolStripSepGenericKey, "ToolStripSepGenericKey")
        '
        'ToolStripBtnGenericKey
        '
        Me.ToolStripBtnGenericKey.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.ToolStripBtnGenericKey, "ToolStripBtnGenericKey")
        Me.ToolStripBtnGenericKey.Name = "ToolStripBtnGenericKey"
        '
        'ToolStripSepGenericCompEnd
        '
        Me.ToolStripSepGenericCompEnd.Name = "ToolStripSepGenericCompEnd"
        resources.ApplyResources(Me.ToolStripSepGenericCompEnd, "ToolStripSepGenericCompEnd")
        '
        'GrpBxGenericKey
        '
        resources.ApplyResources(Me.GrpBxGenericKey, "GrpBxGenericKey")
        Me.GrpBxGenericKey.Controls.Add(Me.LblGenericKeyBlank)
        Me.GrpBxGenericKey.Controls.Add(Me.PnlGenericKeyHolePatrn)
        Me.GrpBxGenericKey.Controls.Add(Me.PnlGenericKd2)
        Me.GrpBxGenericKey.Controls.Add(Me.PnlGenericKd1)
        Me.GrpBxGenericKey.Controls.Add(Me.PnlGenericK1b)
        Me.GrpBxGenericKey.Controls.Add(Me.PnlGenericK1a)
        Me.GrpBxGenericKey.Controls.Add(Me.PnlGenericKB)
        Me.GrpBxGenericKey.Controls.Add(Me.PnlGenericKA)
        Me.GrpBxGenericKey.Name = "GrpBxGenericKey"
        Me.GrpBxGenericKey.TabStop = False
        '
        'LblGenericKeyBlank
        '
        resources.ApplyResources(Me.LblGenericKeyBlank, "LblGenericKeyBlank")
        Me.LblGenericKeyBlank.Name = "LblGenericKeyBlank"
        '
        'PnlGenericKeyHolePatrn
        '
        resources.ApplyResources(Me.PnlGenericKeyHolePatrn, "PnlGenericKeyHolePatrn")
        Me.PnlGenericKeyHolePatrn.Controls.Add(Me.NumUDGenericKeyHolePatrn)
        Me.PnlGenericKeyHolePatrn.Controls.Add(Me.LblGenericKeyHolePatrnImage)
        Me.PnlGenericKeyHolePatrn.Controls.Add(Me.LblGenericKeyHolePatrn)
        Me.PnlGenericKeyHolePatrn.Name = "PnlGenericKeyHolePatrn"
        '
        'NumUDGenericKeyHolePatrn
        '
        resources.ApplyResources(Me.NumUDGenericKeyHolePatrn, "NumUDGenericKeyHolePatrn")
        Me.NumUDGenericKeyHolePatrn.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NumUDGenericKeyHolePatrn.Name = "NumUDGenericKeyHolePatrn"
        '
        'LblGenericKeyHolePatrn
        '
        resources.ApplyResources(Me.LblGenericKeyHolePatrn, "LblGenericKeyHolePatrn")
        Me.LblGenericKeyHolePatrn.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericKeyHolePatrn.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblGenericKeyHolePatrn.Name = "LblGenericKeyHolePatrn"
        '
        'PnlGenericKd2
        '
        resources.ApplyResources(Me.PnlGenericKd2, "PnlGenericKd2")
        Me.PnlGenericKd2.Controls.Add(Me.TxtBxGenericKd2)
        Me.PnlGenericKd2.Controls.Add(Me.LblGenericKd2)
        Me.PnlGenericKd2.Name = "PnlGenericKd2"
        '
        'LblGenericKd2
        '
        resources.ApplyResources(Me.LblGenericKd2, "LblGenericKd2")
        Me.LblGenericKd2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericKd2.Name = "LblGenericKd2"
        '
        'PnlGenericKd1
        '
        resources.ApplyResources(Me.PnlGenericKd1, "PnlGenericKd1")
        Me.PnlGenericKd1.Controls.Add(Me.TxtBxGenericKd1)
        Me.PnlGenericKd1.Controls.Add(Me.LblGenericKd1)
        Me.PnlGenericKd1.Name = "PnlGenericKd1"
        '
        'LblGenericKd1
        '
        resources.ApplyResources(Me.LblGenericKd1, "LblGenericKd1")
        Me.LblGenericKd1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericKd1.Name = "LblGenericKd1"
        '
        'PnlGenericK1b
        '
        Me.PnlGenericK1b.AllowDrop = True
        resources.ApplyResources(Me.PnlGenericK1b, "PnlGenericK1b")
        Me.PnlGenericK1b.Controls.Add(Me.TxtBxGenericK1b)
        Me.PnlGenericK1b.Controls.Add(Me.LblGenericK1b)
        Me.PnlGenericK1b.Name = "PnlGenericK1b"
        '
        'LblGenericK1b
        '
        resources.ApplyResources(Me.LblGenericK1b, "LblGenericK1b")
        Me.LblGenericK1b.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericK1b.Name = "LblGenericK1b"
        '
        'PnlGenericK1a
        '
        resources.ApplyResources(Me.PnlGenericK1a, "PnlGenericK1a")
        Me.PnlGenericK1a.Controls.Add(Me.TxtBxGenericK1a)
        Me.PnlGenericK1a.Controls.Add(Me.LblGenericK1a)
        Me.PnlGenericK1a.Name = "PnlGenericK1a"
        '
        'LblGenericK1a
        '
        resources.ApplyResources(Me.LblGenericK1a, "LblGenericK1a")
        Me.LblGenericK1a.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericK1a.Name = "LblGenericK1a"
        '
        'PnlGenericKB
        '
        resources.ApplyResources(Me.PnlGenericKB, "PnlGenericKB")
        Me.PnlGenericKB.Controls.Add(Me.TxtBxGenericKB)
        Me.PnlGenericKB.Controls.Add(Me.LblGenericKB)
        Me.PnlGenericKB.Name = "PnlGenericKB"
        '
        'LblGenericKB
        '
        resources.ApplyResources(Me.LblGenericKB, "LblGenericKB")
        Me.LblGenericKB.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericKB.Name = "LblGenericKB"
        '
        'PnlGenericKA
        '
        resources.ApplyResources(Me.PnlGenericKA, "PnlGenericKA")
        Me.PnlGenericKA.Controls.Add(Me.TxtBxGenericKA)
        Me.PnlGenericKA.Controls.Add(Me.LblGenericKA)
        Me.PnlGenericKA.Name = "PnlGenericKA"
        '
        'LblGenericKA
        '
        resources.ApplyResources(Me.LblGenericKA, "LblGenericKA")
        Me.LblGenericKA.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericKA.Name = "LblGenericKA"
        '
        'GrpBxGenericBody
        '
        resources.ApplyResources(Me.GrpBxGenericBody, "GrpBxGenericBody")
        Me.GrpBxGenericBody.Controls.Add(Me.LblGenericBodyBlank)
        Me.GrpBxGenericBody.Controls.Add(Me.PnlGenericAb)
        Me.GrpBxGenericBody.Controls.Add(Me.PnlGenericBa)
        Me.GrpBxGenericBody.Controls.Add(Me.PnlGenericB)
        Me.GrpBxGenericBody.Controls.Add(Me.PnlGenericA)
        Me.GrpBxGenericBody.Name = "GrpBxGenericBody"
        Me.GrpBxGenericBody.TabStop = False
        '
        'LblGenericBodyBlank
        '
        resources.ApplyResources(Me.LblGenericBodyBlank, "LblGenericBodyBlank")
        Me.LblGenericBodyBlank.Name = "LblGenericBodyBlank"
        '
        'PnlGenericAb
        '
        resources.ApplyResources(Me.PnlGenericAb, "PnlGenericAb")
        Me.PnlGenericAb.Controls.Add(Me.TxtBxGenericAb)
        Me.PnlGenericAb.Controls.Add(Me.LblGenericAb)
        Me.PnlGenericAb.Name = "PnlGenericAb"
        '
        'LblGenericAb
        '
        resources.ApplyResources(Me.LblGenericAb, "LblGenericAb")
        Me.LblGenericAb.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericAb.Name = "LblGenericAb"
        '
        'PnlGenericBa
        '
        resources.ApplyResources(Me.PnlGenericBa, "PnlGenericBa")
        Me.PnlGenericBa.Controls.Add(Me.TxtBxGenericBa)
        Me.PnlGenericBa.Controls.Add(Me.LblGenericBa)
        Me.PnlGenericBa.Name = "PnlGenericBa"
        '
        'LblGenericBa
        '
        resources.ApplyResources(Me.LblGenericBa, "LblGenericBa")
        Me.LblGenericBa.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericBa.Name = "LblGenericBa"
        '
        'PnlGenericB
        '
        resources.ApplyResources(Me.PnlGenericB, "PnlGenericB")
        Me.PnlGenericB.Controls.Add(Me.TxtBxGenericB)
        Me.PnlGenericB.Controls.Add(Me.LblGenericB)
        Me.PnlGenericB.Name = "PnlGenericB"
        '
        'LblGenericB
        '
        resources.ApplyResources(Me.LblGenericB, "LblGenericB")
        Me.LblGenericB.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericB.Name = "LblGenericB"
        '
        'PnlGenericA
        '
        Me.PnlGenericA.AllowDrop = True
        resources.ApplyResources(Me.PnlGenericA, "PnlGenericA")
        Me.PnlGenericA.Controls.Add(Me.TxtBxGenericA)
        Me.PnlGenericA.Controls.Add(Me.LblGenericA)
        Me.PnlGenericA.Name = "PnlGenericA"
        '
        'LblGenericA
        '
        resources.ApplyResources(Me.LblGenericA, "LblGenericA")
        Me.LblGenericA.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericA.Name = "LblGenericA"
        '
        'GrpBxGenericPins
        '
        resources.ApplyResources(Me.GrpBxGenericPins, "GrpBxGenericPins")
        Me.GrpBxGenericPins.Controls.Add(Me.PnlGenericCbo4)
        Me.GrpBxGenericPins.Controls.Add(Me.PnlGenericTtlPins)
        Me.GrpBxGenericPins.Controls.Add(Me.PnlGenericH)
        Me.GrpBxGenericPins.Controls.Add(Me.PnlGenericOSPins)
        Me.GrpBxGenericPins.Controls.Add(Me.PnlGenericPinPatrn)
        Me.GrpBxGenericPins.Controls.Add(Me.PnlGenericd)
        Me.GrpBxGenericPins.Controls.Add(Me.PnlGenericPins)
        Me.GrpBxGenericPins.Controls.Add(Me.PnlGenericCbo1)
        Me.GrpBxGenericPins.Controls.Add(Me.PnlGenericCbo3)
        Me.GrpBxGenericPins.Controls.Add(Me.PnlGenericCbo2)
        Me.GrpBxGenericPins.Name = "GrpBxGenericPins"
        Me.GrpBxGenericPins.TabStop = False
        '
        'PnlGenericCbo4
        '
        resources.ApplyResources(Me.PnlGenericCbo4, "PnlGenericCbo4")
        Me.PnlGenericCbo4.Controls.Add(Me.CboBxGeneric4)
        Me.PnlGenericCbo4.Controls.Add(Me.LblGenericCbo4)
        Me.PnlGenericCbo4.Name = "PnlGenericCbo4"
        '
        'CboBxGeneric4
        '
        Me.CboBxGeneric4.AllowDrop = True
        resources.ApplyResources(Me.CboBxGeneric4, "CboBxGeneric4")
        Me.CboBxGeneric4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboBxGeneric4.Items.AddRange(New Object() {resources.GetString("CboBxGeneric4.Items"), resources.GetString("CboBxGeneric4.Items1")})
        Me.CboBxGeneric4.Name = "CboBxGeneric4"
        '
        'LblGenericCbo4
        '
        resources.ApplyResources(Me.LblGenericCbo4, "LblGenericCbo4")
        Me.LblGenericCbo4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericCbo4.Name = "LblGenericCbo4"
        '
        'PnlGenericTtlPins
        '
        resources.ApplyResources(Me.PnlGenericTtlPins, "PnlGenericTtlPins")
        Me.PnlGenericTtlPins.Controls.Add(Me.TxtBxGenericTtlPins)
        Me.PnlGenericTtlPins.Controls.Add(Me.LblGenericTtlPins)
        Me.PnlGenericTtlPins.Name = "PnlGenericTtlPins"
        '
        'LblGenericTtlPins
        '
        resources.ApplyResources(Me.LblGenericTtlPins, "LblGenericTtlPins")
        Me.LblGenericTtlPins.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericTtlPins.Name = "LblGenericTtlPins"
        '
        'PnlGenericH
        '
        resources.ApplyResources(Me.PnlGenericH, "PnlGenericH")
        Me.PnlGenericH.Controls.Add(Me.TxtBxGenericH)
        Me.PnlGenericH.Controls.Add(Me.LblGenericH)
        Me.PnlGenericH.Name = "PnlGenericH"
        '
        'LblGenericH
        '
        resources.ApplyResources(Me.LblGenericH, "LblGenericH")
        Me.LblGenericH.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericH.Name = "LblGenericH"
        '
        'PnlGenericOSPins
        '
        Me.PnlGenericOSPins.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.PnlGenericOSPins.Controls.Add(Me.LblGenericOffsetPins)
        Me.PnlGenericOSPins.Controls.Add(Me.LblGenericPosOffset)
        Me.PnlGenericOSPins.Controls.Add(Me.CboBxGenericOSPins)
        Me.PnlGenericOSPins.Controls.Add(Me.TxtBxGenericPosOffset)
        resources.ApplyResources(Me.PnlGenericOSPins, "PnlGenericOSPins")
        Me.PnlGenericOSPins.Name = "PnlGenericOSPins"
        '
        'LblGenericOffsetPins
        '
        resources.ApplyResources(Me.LblGenericOffsetPins, "LblGenericOffsetPins")
        Me.LblGenericOffsetPins.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericOffsetPins.Name = "LblGenericOffsetPins"
        '
        'LblGenericPosOffset
        '
        resources.ApplyResources(Me.LblGenericPosOffset, "LblGenericPosOffset")
        Me.LblGenericPosOffset.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericPosOffset.Name = "LblGenericPosOffset"
        '
        'CboBxGenericOSPins
        '
        resources.ApplyResources(Me.CboBxGenericOSPins, "CboBxGenericOSPins")
        Me.CboBxGenericOSPins.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboBxGenericOSPins.Items.AddRange(New Object() {resources.GetString("CboBxGenericOSPins.Items"), resources.GetString("CboBxGenericOSPins.Items1"), resources.GetString("CboBxGenericOSPins.Items2")})
        Me.CboBxGenericOSPins.Name = "CboBxGenericOSPins"
        '
        'PnlGenericPinPatrn
        '
        resources.ApplyResources(Me.PnlGenericPinPatrn, "PnlGenericPinPatrn")
        Me.PnlGenericPinPatrn.Controls.Add(Me.NumUDGenericPinPatrn)
        Me.PnlGenericPinPatrn.Controls.Add(Me.LblGenericPinPatrnImage)
        Me.PnlGenericPinPatrn.Controls.Add(Me.LblGenericPinPatrn)
        Me.PnlGenericPinPatrn.Name = "PnlGenericPinPatrn"
        '
        'NumUDGenericPinPatrn
        '
        Me.NumUDGenericPinPatrn.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.NumUDGenericPinPatrn, "NumUDGenericPinPatrn")
        Me.NumUDGenericPinPatrn.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NumUDGenericPinPatrn.Name = "NumUDGenericPinPatrn"
        '
        'LblGenericPinPatrn
        '
        Me.LblGenericPinPatrn.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericPinPatrn.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.LblGenericPinPatrn, "LblGenericPinPatrn")
        Me.LblGenericPinPatrn.Name = "LblGenericPinPatrn"
        '
        'PnlGenericd
        '
        resources.ApplyResources(Me.PnlGenericd, "PnlGenericd")
        Me.PnlGenericd.Controls.Add(Me.TxtBxGenericd)
        Me.PnlGenericd.Controls.Add(Me.LblGenericd)
        Me.PnlGenericd.Name = "PnlGenericd"
        '
        'LblGenericd
        '
        resources.ApplyResources(Me.LblGenericd, "LblGenericd")
        Me.LblGenericd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericd.Name = "LblGenericd"
        '
        'PnlGenericPins
        '
        resources.ApplyResources(Me.PnlGenericPins, "PnlGenericPins")
        Me.PnlGenericPins.Controls.Add(Me.CboBxGenericPinNo)
        Me.PnlGenericPins.Controls.Add(Me.LblGenericPinNo)
        Me.PnlGenericPins.Controls.Add(Me.LblGenericCnt)
        Me.PnlGenericPins.Controls.Add(Me.TxtBxGenericRowPitch)
        Me.PnlGenericPins.Controls.Add(Me.LblGenericPos)
        Me.PnlGenericPins.Controls.Add(Me.TxtBxGenericPosPitch)
        Me.PnlGenericPins.Controls.Add(Me.LblGenericPitch)
        Me.PnlGenericPins.Controls.Add(Me.LblGenericRows)
        Me.PnlGenericPins.Controls.Add(Me.TxtBxGenericPosCnt)
        Me.PnlGenericPins.Controls.Add(Me.TxtBxGenericRowCnt)
        Me.PnlGenericPins.Name = "PnlGenericPins"
        '
        'CboBxGenericPinNo
        '
        resources.ApplyResources(Me.CboBxGenericPinNo, "CboBxGenericPinNo")
        Me.CboBxGenericPinNo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboBxGenericPinNo.Items.AddRange(New Object() {resources.GetString("CboBxGenericPinNo.Items"), resources.GetString("CboBxGenericPinNo.Items1")})
        Me.CboBxGenericPinNo.Name = "CboBxGenericPinNo"
        '
        'LblGenericPinNo
        '
        resources.ApplyResources(Me.LblGenericPinNo, "LblGenericPinNo")
        Me.LblGenericPinNo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericPinNo.Name = "LblGenericPinNo"
        '
        'LblGenericCnt
        '
        resources.ApplyResources(Me.LblGenericCnt, "LblGenericCnt")
        Me.LblGenericCnt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericCnt.Name = "LblGenericCnt"
        '
        'LblGenericPos
        '
        resources.ApplyResources(Me.LblGenericPos, "LblGenericPos")
        Me.LblGenericPos.AutoEllipsis = True
        Me.LblGenericPos.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericPos.Name = "LblGenericPos"
        '
        'LblGenericPitch
        '
        resources.ApplyResources(Me.LblGenericPitch, "LblGenericPitch")
        Me.LblGenericPitch.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericPitch.Name = "LblGenericPitch"
        '
        'LblGenericRows
        '
        resources.ApplyResources(Me.LblGenericRows, "LblGenericRows")
        Me.LblGenericRows.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericRows.Name = "LblGenericRows"
        '
        'PnlGenericCbo1
        '
        resources.ApplyResources(Me.PnlGenericCbo1, "PnlGenericCbo1")
        Me.PnlGenericCbo1.Controls.Add(Me.CboBxGeneric1)
        Me.PnlGenericCbo1.Controls.Add(Me.LblGenericCbo1)
        Me.PnlGenericCbo1.Name = "PnlGenericCbo1"
        '
        'CboBxGeneric1
        '
        Me.CboBxGeneric1.AllowDrop = True
        resources.ApplyResources(Me.CboBxGeneric1, "CboBxGeneric1")
        Me.CboBxGeneric1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboBxGeneric1.Items.AddRange(New Object() {resources.GetString("CboBxGeneric1.Items"), resources.GetString("CboBxGeneric1.Items1")})
        Me.CboBxGeneric1.Name = "CboBxGeneric1"
        '
        'LblGenericCbo1
        '
        resources.ApplyResources(Me.LblGenericCbo1, "LblGenericCbo1")
        Me.LblGenericCbo1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericCbo1.Name = "LblGenericCbo1"
        '
        'PnlGenericCbo3
        '
        resources.ApplyResources(Me.PnlGenericCbo3, "PnlGenericCbo3")
        Me.PnlGenericCbo3.Controls.Add(Me.CboBxGeneric3)
        Me.PnlGenericCbo3.Controls.Add(Me.LblGenericCbo3)
        Me.PnlGenericCbo3.Name = "PnlGenericCbo3"
        '
        'CboBxGeneric3
        '
        Me.CboBxGeneric3.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.CboBxGeneric3, "CboBxGeneric3")
        Me.CboBxGeneric3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboBxGeneric3.Items.AddRange(New Object() {resources.GetString("CboBxGeneric3.Items"), resources.GetString("CboBxGeneric3.Items1")})
        Me.CboBxGeneric3.Name = "CboBxGeneric3"
        '
        'LblGenericCbo3
        '
        resources.ApplyResources(Me.LblGenericCbo3, "LblGenericCbo3")
        Me.LblGenericCbo3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericCbo3.Name = "LblGenericCbo3"
        '
        'PnlGenericCbo2
        '
        resources.ApplyResources(Me.PnlGenericCbo2, "PnlGenericCbo2")
        Me.PnlGenericCbo2.Controls.Add(Me.LblGenericCbo2)
        Me.PnlGenericCbo2.Controls.Add(Me.CboBxGeneric2)
        Me.PnlGenericCbo2.Name = "PnlGenericCbo2"
        '
        'LblGenericCbo2
        '
        resources.ApplyResources(Me.LblGenericCbo2, "LblGenericCbo2")
        Me.LblGenericCbo2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericCbo2.Name = "LblGenericCbo2"
        '
        'CboBxGeneric2
        '
        Me.CboBxGeneric2.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        resources.ApplyResources(Me.CboBxGeneric2, "CboBxGeneric2")
        Me.CboBxGeneric2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboBxGeneric2.Items.AddRange(New Object() {resources.GetString("CboBxGeneric2.Items"), resources.GetString("CboBxGeneric2.Items1")})
        Me.CboBxGeneric2.Name = "CboBxGeneric2"
        '
        'GrpBxGenericMtg
        '
        resources.ApplyResources(Me.GrpBxGenericMtg, "GrpBxGenericMtg")
        Me.GrpBxGenericMtg.Controls.Add(Me.LblGenericMtgBlank)
        Me.GrpBxGenericMtg.Controls.Add(Me.PnlGenericMtgPinPatrn)
        Me.GrpBxGenericMtg.Controls.Add(Me.PnlGenericMd)
        Me.GrpBxGenericMtg.Controls.Add(Me.PnlGenericMtgPlate)
        Me.GrpBxGenericMtg.Controls.Add(Me.PnlGenericM1b)
        Me.GrpBxGenericMtg.Controls.Add(Me.PnlGenericM1a)
        Me.GrpBxGenericMtg.Controls.Add(Me.PnlGenericMB)
        Me.GrpBxGenericMtg.Controls.Add(Me.PnlGenericMA)
        Me.GrpBxGenericMtg.Name = "GrpBxGenericMtg"
        Me.GrpBxGenericMtg.TabStop = False
        '
        'LblGenericMtgBlank
        '
        resources.ApplyResources(Me.LblGenericMtgBlank, "LblGenericMtgBlank")
        Me.LblGenericMtgBlank.Name = "LblGenericMtgBlank"
        '
        'PnlGenericMtgPinPatrn
        '
        resources.ApplyResources(Me.PnlGenericMtgPinPatrn, "PnlGenericMtgPinPatrn")
        Me.PnlGenericMtgPinPatrn.Controls.Add(Me.NumUDGenericMtgHolePatrn)
        Me.PnlGenericMtgPinPatrn.Controls.Add(Me.LblGenericMtgHolePatrnImage)
        Me.PnlGenericMtgPinPatrn.Controls.Add(Me.LblGenericMtgHolePatrn)
        Me.PnlGenericMtgPinPatrn.Name = "PnlGenericMtgPinPatrn"
        '
        'NumUDGenericMtgHolePatrn
        '
        resources.ApplyResources(Me.NumUDGenericMtgHolePatrn, "NumUDGenericMtgHolePatrn")
        Me.NumUDGenericMtgHolePatrn.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumUDGenericMtgHolePatrn.Name = "NumUDGenericMtgHolePatrn"
        '
        'LblGenericMtgHolePatrn
        '
        resources.ApplyResources(Me.LblGenericMtgHolePatrn, "LblGenericMtgHolePatrn")
        Me.LblGenericMtgHolePatrn.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericMtgHolePatrn.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblGenericMtgHolePatrn.Name = "LblGenericMtgHolePatrn"
        '
        'PnlGenericMd
        '
        resources.ApplyResources(Me.PnlGenericMd, "PnlGenericMd")
        Me.PnlGenericMd.Controls.Add(Me.TxtBxGenericMd)
        Me.PnlGenericMd.Controls.Add(Me.LblGenericMd)
        Me.PnlGenericMd.Name = "PnlGenericMd"
        '
        'LblGenericMd
        '
        resources.ApplyResources(Me.LblGenericMd, "LblGenericMd")
        Me.LblGenericMd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericMd.Name = "LblGenericMd"
        '
        'PnlGenericMtgPlate
        '
        resources.ApplyResources(Me.PnlGenericMtgPlate, "PnlGenericMtgPlate")
        Me.PnlGenericMtgPlate.Controls.Add(Me.ChkBxGenericMtgPlate)
        Me.PnlGenericMtgPlate.Controls.Add(Me.LblGenericMtgPlate)
        Me.PnlGenericMtgPlate.Name = "PnlGenericMtgPlate"
        '
        'ChkBxGenericMtgPlate
        '
        resources.ApplyResources(Me.ChkBxGenericMtgPlate, "ChkBxGenericMtgPlate")
        Me.ChkBxGenericMtgPlate.Checked = True
        Me.ChkBxGenericMtgPlate.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkBxGenericMtgPlate.Name = "ChkBxGenericMtgPlate"
        Me.ChkBxGenericMtgPlate.UseVisualStyleBackColor = True
        '
        'LblGenericMtgPlate
        '
        resources.ApplyResources(Me.LblGenericMtgPlate, "LblGenericMtgPlate")
        Me.LblGenericMtgPlate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericMtgPlate.Name = "LblGenericMtgPlate"
        '
        'PnlGenericM1b
        '
        resources.ApplyResources(Me.PnlGenericM1b, "PnlGenericM1b")
        Me.PnlGenericM1b.Controls.Add(Me.TxtBxGenericM1b)
        Me.PnlGenericM1b.Controls.Add(Me.LblGenericM1b)
        Me.PnlGenericM1b.Name = "PnlGenericM1b"
        '
        'LblGenericM1b
        '
        resources.ApplyResources(Me.LblGenericM1b, "LblGenericM1b")
        Me.LblGenericM1b.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericM1b.Name = "LblGenericM1b"
        '
        'PnlGenericM1a
        '
        resources.ApplyResources(Me.PnlGenericM1a, "PnlGenericM1a")
        Me.PnlGenericM1a.Controls.Add(Me.TxtBxGenericM1a)
        Me.PnlGenericM1a.Controls.Add(Me.LblGenericM1a)
        Me.PnlGenericM1a.Name = "PnlGenericM1a"
        '
        'LblGenericM1a
        '
        resources.ApplyResources(Me.LblGenericM1a, "LblGenericM1a")
        Me.LblGenericM1a.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericM1a.Name = "LblGenericM1a"
        '
        'PnlGenericMB
        '
        resources.ApplyResources(Me.PnlGenericMB, "PnlGenericMB")
        Me.PnlGenericMB.Controls.Add(Me.TxtBxGenericMB)
        Me.PnlGenericMB.Controls.Add(Me.LblGenericMB)
        Me.PnlGenericMB.Name = "PnlGenericMB"
        '
        'LblGenericMB
        '
        resources.ApplyResources(Me.LblGenericMB, "LblGenericMB")
        Me.LblGenericMB.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericMB.Name = "LblGenericMB"
        '
        'PnlGenericMA
        '
        resources.ApplyResources(Me.PnlGenericMA, "PnlGenericMA")
        Me.PnlGenericMA.Controls.Add(Me.TxtBxGenericMA)
        Me.PnlGenericMA.Controls.Add(Me.LblGenericMA)
        Me.PnlGenericMA.Name = "PnlGenericMA"
        '
        'LblGenericMA
        '
        resources.ApplyResources(Me.LblGenericMA, "LblGenericMA")
        Me.LblGenericMA.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblGenericMA.Name = "LblGenericMA"
        '
        'LandPatternTab
        '
        Me.LandPatternTab.BackColor = System.Drawing.SystemColors.Control
        Me.LandPatternTab.Controls.Add(Me.PnlLandData)
        resources.ApplyResources(Me.LandPatternTab, "LandPatternTab")
        Me.LandPatternTab.Name = "LandPatternTab"
        '
        'PnlLandData
        '
        Me.PnlLandData.Controls.Add(Me.ChkBxAppendThermalName)
        Me.PnlLandData.Controls.Add(Me.BtnPadData)
        Me.PnlLandData.Controls.Add(Me.TxtBxLPName)
        Me.PnlLandData.Controls.Add(Me.LblLPName)
        Me.PnlLandData.Controls.Add(Me.GrpBxLandPtrn)
        resources.ApplyResources(Me.PnlLandData, "PnlLandData")
        Me.PnlLandData.Name = "PnlLandData"
        '
        'ChkBxAppendThermalName
        '
        resources.ApplyResources(Me.ChkBxAppendThermalName, "ChkBxAppendThermalName")
        Me.ChkBxAppendThermalName.Name = "ChkBxAppendThermalName"
        Me.ChkBxAppendThermalName.UseVisualStyleBackColor = True
        '
        'BtnPadData
        '
        resources.ApplyResources(Me.BtnPadData, "BtnPadData")
        Me.BtnPadData.Name = "BtnPadData"
        Me.BtnPadData.UseVisualStyleBackColor = True
        '
        'TxtBxLPName
        '
        Me.TxtBxLPName.AllowDrop = True
        Me.TxtBxLPName.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxLPName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        resources.ApplyResources(Me.TxtBxLPName, "TxtBxLPName")
        Me.TxtBxLPName.Name = "TxtBxLPName"
        Me.TxtBxLPName.TabStop = False
        '
        'LblLPName
        '
        resources.ApplyResources(Me.LblLPName, "LblLPName")
        Me.LblLPName.Name = "LblLPName"
        '
        'GrpBxLandPtrn
        '
        Me.GrpBxLandPtrn.Controls.Add(Me.PnlLPMtdH)
        Me.GrpBxLandPtrn.Controls.Add(Me.PnlLPSpokeW)
        Me.GrpBxLandPtrn.Controls.Add(Me.PnlLPAntiPad)
        Me.GrpBxLandPtrn.Controls.Add(Me.PnlLPThOD)
        Me.GrpBxLandPtrn.Controls.Add(Me.PnlLPTab)
        Me.GrpBxLandPtrn.Controls.Add(Me.PnlLPY1)
        Me.GrpBxLandPtrn.Controls.Add(Me.PnlLPR1)
        Me.GrpBxLandPtrn.Controls.Add(Me.PnlLPR2)
        Me.GrpBxLandPtrn.Controls.Add(Me.PnlLPV2)
        Me.GrpBxLandPtrn.Controls.Add(Me.PnlLPY2)
        Me.GrpBxLandPtrn.Controls.Add(Me.PnlLPX1)
        Me.GrpBxLandPtrn.Controls.Add(Me.PnlLPC1)
        Me.GrpBxLandPtrn.Controls.Add(Me.PnlLPC2)
        Me.GrpBxLandPtrn.Controls.Add(Me.PnlLPX2)
        Me.GrpBxLandPtrn.Controls.Add(Me.PnlLPHole)
        Me.GrpBxLandPtrn.Controls.Add(Me.PnlLPHoleY)
        Me.GrpBxLandPtrn.Controls.Add(Me.PnlLPThID)
        Me.GrpBxLandPtrn.Controls.Add(Me.PnlLPThIDY)
        Me.GrpBxLandPtrn.Controls.Add(Me.PnlLPThODY)
        Me.GrpBxLandPtrn.Controls.Add(Me.PnlLPAntiPadY)
        Me.GrpBxLandPtrn.Controls.Add(Me.PnlLPV1)
        resources.ApplyResources(Me.GrpBxLandPtrn, "GrpBxLandPtrn")
        Me.GrpBxLandPtrn.Name = "GrpBxLandPtrn"
        Me.GrpBxLandPtrn.TabStop = False
        '
        'PnlLPMtdH
        '
        Me.PnlLPMtdH.Controls.Add(Me.TxtLPMtdH)
        Me.PnlLPMtdH.Controls.Add(Me.LblLPMtdH)
        resources.ApplyResources(Me.PnlLPMtdH, "PnlLPMtdH")
        Me.PnlLPMtdH.Name = "PnlLPMtdH"
        '
        'TxtLPMtdH
        '
        Me.TxtLPMtdH.AutoEllipsis = True
        Me.TxtLPMtdH.BackColor = System.Drawing.SystemColors.Info
        Me.TxtLPMtdH.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtLPMtdH, "TxtLPMtdH")
        Me.TxtLPMtdH.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPMtdH.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPMtdH.Name = "TxtLPMtdH"
        '
        'LblLPMtdH
        '
        Me.LblLPMtdH.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblLPMtdH, "LblLPMtdH")
        Me.LblLPMtdH.Name = "LblLPMtdH"
        '
        'PnlLPSpokeW
        '
        Me.PnlLPSpokeW.Controls.Add(Me.TxtLPSpokeW)
        Me.PnlLPSpokeW.Controls.Add(Me.LblLPSpokeW)
        resources.ApplyResources(Me.PnlLPSpokeW, "PnlLPSpokeW")
        Me.PnlLPSpokeW.Name = "PnlLPSpokeW"
        '
        'TxtLPSpokeW
        '
        Me.TxtLPSpokeW.AutoEllipsis = True
        Me.TxtLPSpokeW.BackColor = System.Drawing.SystemColors.Info
        Me.TxtLPSpokeW.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtLPSpokeW, "TxtLPSpokeW")
        Me.TxtLPSpokeW.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPSpokeW.MinimumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPSpokeW.Name = "TxtLPSpokeW"
        '
        'LblLPSpokeW
        '
        Me.LblLPSpokeW.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblLPSpokeW, "LblLPSpokeW")
        Me.LblLPSpokeW.Name = "LblLPSpokeW"
        '
        'PnlLPAntiPad
        '
        Me.PnlLPAntiPad.Controls.Add(Me.TxtLPAntiPad)
        Me.PnlLPAntiPad.Controls.Add(Me.LblLPAntiPad)
        resources.ApplyResources(Me.PnlLPAntiPad, "PnlLPAntiPad")
        Me.PnlLPAntiPad.Name = "PnlLPAntiPad"
        '
        'TxtLPAntiPad
        '
        Me.TxtLPAntiPad.AutoEllipsis = True
        Me.TxtLPAntiPad.BackColor = System.Drawing.SystemColors.Info
        Me.TxtLPAntiPad.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtLPAntiPad, "TxtLPAntiPad")
        Me.TxtLPAntiPad.MaximumSize = New System.Drawing.Size(50, 20)
        Me.TxtLPAntiPad.MinimumSize = New System.Drawing.Size(50, 20)
    End Sub

End Class
