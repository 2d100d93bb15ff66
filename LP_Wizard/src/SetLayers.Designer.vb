<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetLayers
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SetLayers))
        Me.LblLyrDisp = New System.Windows.Forms.Label
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.ChkBxLyrGrid = New System.Windows.Forms.CheckBox
        Me.ChkBxLyrPinNos = New System.Windows.Forms.CheckBox
        Me.BtnLyrDispPinNo = New System.Windows.Forms.Button
        Me.BtnLyrDisp3D = New System.Windows.Forms.Button
        Me.BtnLyrDispKT = New System.Windows.Forms.Button
        Me.ChkBxLyrKT = New System.Windows.Forms.CheckBox
        Me.ChkBxLyrDimens = New System.Windows.Forms.CheckBox
        Me.ChkBxLyrPadB = New System.Windows.Forms.CheckBox
        Me.ChkBxLyrPadIP = New System.Windows.Forms.CheckBox
        Me.ChkBxLyrPadT = New System.Windows.Forms.CheckBox
        Me.ChkBxLyrGoals = New System.Windows.Forms.CheckBox
        Me.ChkBxLyrComp = New System.Windows.Forms.CheckBox
        Me.BtnLyrDispDimens = New System.Windows.Forms.Button
        Me.BtnLyrDispGoal = New System.Windows.Forms.Button
        Me.BtnLyrDispComp = New System.Windows.Forms.Button
        Me.BtnLyrDispBG = New System.Windows.Forms.Button
        Me.BtnLyrDispCY = New System.Windows.Forms.Button
        Me.BtnLyrDispAsyT = New System.Windows.Forms.Button
        Me.BtnLyrDispSilkT = New System.Windows.Forms.Button
        Me.BtnLyrDispPMT = New System.Windows.Forms.Button
        Me.BtnLyrDispSMB = New System.Windows.Forms.Button
        Me.BtnLyrDispSMT = New System.Windows.Forms.Button
        Me.BtnLyrDispPadB = New System.Windows.Forms.Button
        Me.BtnLyrDispPadIP = New System.Windows.Forms.Button
        Me.BtnLyrDispPadT = New System.Windows.Forms.Button
        Me.ChkBxLyrSMB = New System.Windows.Forms.CheckBox
        Me.LblLyrBG = New System.Windows.Forms.Label
        Me.LblLyrIncl = New System.Windows.Forms.Label
        Me.ChkBxLyrPMT = New System.Windows.Forms.CheckBox
        Me.ChkBxLyrSMT = New System.Windows.Forms.CheckBox
        Me.ChkBxLyrAsyT = New System.Windows.Forms.CheckBox
        Me.ChkBxLyrSilkT = New System.Windows.Forms.CheckBox
        Me.ChkBxLyrBdyOtl = New System.Windows.Forms.CheckBox
        Me.ChkBxLyrCY = New System.Windows.Forms.CheckBox
        Me.TxtBxGrid = New System.Windows.Forms.TextBox
        Me.BtnLyrDispHiLt = New System.Windows.Forms.Button
        Me.LblLyrHiLt = New System.Windows.Forms.Label
        Me.BtnLyrDispAsyB = New System.Windows.Forms.Button
        Me.ChkBxLyrAsyB = New System.Windows.Forms.CheckBox
        Me.ChkBxLyrPadIAP = New System.Windows.Forms.CheckBox
        Me.BtnLyrDispPadIAP = New System.Windows.Forms.Button
        Me.ChkBxLyrPadITh = New System.Windows.Forms.CheckBox
        Me.BtnLyrDispPadITh = New System.Windows.Forms.Button
        Me.BtnLyrDispKI = New System.Windows.Forms.Button
        Me.BtnLyrDispKB = New System.Windows.Forms.Button
        Me.ChkBxLyrKI = New System.Windows.Forms.CheckBox
        Me.ChkBxLyrKB = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'LblLyrDisp
        '
        resources.ApplyResources(Me.LblLyrDisp, "LblLyrDisp")
        Me.LblLyrDisp.Name = "LblLyrDisp"
        '
        'ColorDialog1
        '
        Me.ColorDialog1.SolidColorOnly = True
        '
        'ChkBxLyrGrid
        '
        resources.ApplyResources(Me.ChkBxLyrGrid, "ChkBxLyrGrid")
        Me.ChkBxLyrGrid.Name = "ChkBxLyrGrid"
        Me.ChkBxLyrGrid.UseVisualStyleBackColor = True
        '
        'ChkBxLyrPinNos
        '
        resources.ApplyResources(Me.ChkBxLyrPinNos, "ChkBxLyrPinNos")
        Me.ChkBxLyrPinNos.Name = "ChkBxLyrPinNos"
        Me.ChkBxLyrPinNos.UseVisualStyleBackColor = True
        '
        'BtnLyrDispPinNo
        '
        Me.BtnLyrDispPinNo.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.BtnLyrDispPinNo, "BtnLyrDispPinNo")
        Me.BtnLyrDispPinNo.Name = "BtnLyrDispPinNo"
        Me.BtnLyrDispPinNo.TabStop = False
        Me.BtnLyrDispPinNo.UseVisualStyleBackColor = False
        '
        'BtnLyrDisp3D
        '
        Me.BtnLyrDisp3D.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.BtnLyrDisp3D, "BtnLyrDisp3D")
        Me.BtnLyrDisp3D.Name = "BtnLyrDisp3D"
        Me.BtnLyrDisp3D.TabStop = False
        Me.BtnLyrDisp3D.UseVisualStyleBackColor = False
        '
        'BtnLyrDispKT
        '
        Me.BtnLyrDispKT.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.BtnLyrDispKT, "BtnLyrDispKT")
        Me.BtnLyrDispKT.Name = "BtnLyrDispKT"
        Me.BtnLyrDispKT.TabStop = False
        Me.BtnLyrDispKT.UseVisualStyleBackColor = False
        '
        'ChkBxLyrKT
        '
        resources.ApplyResources(Me.ChkBxLyrKT, "ChkBxLyrKT")
        Me.ChkBxLyrKT.Name = "ChkBxLyrKT"
        Me.ChkBxLyrKT.UseVisualStyleBackColor = True
        '
        'ChkBxLyrDimens
        '
        resources.ApplyResources(Me.ChkBxLyrDimens, "ChkBxLyrDimens")
        Me.ChkBxLyrDimens.Name = "ChkBxLyrDimens"
        Me.ChkBxLyrDimens.UseVisualStyleBackColor = True
        '
        'ChkBxLyrPadB
        '
        resources.ApplyResources(Me.ChkBxLyrPadB, "ChkBxLyrPadB")
        Me.ChkBxLyrPadB.Name = "ChkBxLyrPadB"
        Me.ChkBxLyrPadB.UseVisualStyleBackColor = True
        '
        'ChkBxLyrPadIP
        '
        resources.ApplyResources(Me.ChkBxLyrPadIP, "ChkBxLyrPadIP")
        Me.ChkBxLyrPadIP.Name = "ChkBxLyrPadIP"
        Me.ChkBxLyrPadIP.UseVisualStyleBackColor = True
        '
        'ChkBxLyrPadT
        '
        resources.ApplyResources(Me.ChkBxLyrPadT, "ChkBxLyrPadT")
        Me.ChkBxLyrPadT.Name = "ChkBxLyrPadT"
        Me.ChkBxLyrPadT.UseVisualStyleBackColor = True
        '
        'ChkBxLyrGoals
        '
        Me.ChkBxLyrGoals.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.ChkBxLyrGoals, "ChkBxLyrGoals")
        Me.ChkBxLyrGoals.Name = "ChkBxLyrGoals"
        Me.ChkBxLyrGoals.UseVisualStyleBackColor = True
        '
        'ChkBxLyrComp
        '
        resources.ApplyResources(Me.ChkBxLyrComp, "ChkBxLyrComp")
        Me.ChkBxLyrComp.Name = "ChkBxLyrComp"
        Me.ChkBxLyrComp.UseVisualStyleBackColor = True
        '
        'BtnLyrDispDimens
        '
        Me.BtnLyrDispDimens.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.BtnLyrDispDimens, "BtnLyrDispDimens")
        Me.BtnLyrDispDimens.Name = "BtnLyrDispDimens"
        Me.BtnLyrDispDimens.TabStop = False
        Me.BtnLyrDispDimens.UseVisualStyleBackColor = False
        '
        'BtnLyrDispGoal
        '
        Me.BtnLyrDispGoal.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.BtnLyrDispGoal, "BtnLyrDispGoal")
        Me.BtnLyrDispGoal.Name = "BtnLyrDispGoal"
        Me.BtnLyrDispGoal.TabStop = False
        Me.BtnLyrDispGoal.UseVisualStyleBackColor = False
        '
        'BtnLyrDispComp
        '
        Me.BtnLyrDispComp.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.BtnLyrDispComp, "BtnLyrDispComp")
        Me.BtnLyrDispComp.Name = "BtnLyrDispComp"
        Me.BtnLyrDispComp.TabStop = False
        Me.BtnLyrDispComp.UseVisualStyleBackColor = False
        '
        'BtnLyrDispBG
        '
        Me.BtnLyrDispBG.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.BtnLyrDispBG, "BtnLyrDispBG")
        Me.BtnLyrDispBG.Name = "BtnLyrDispBG"
        Me.BtnLyrDispBG.TabStop = False
        Me.BtnLyrDispBG.UseVisualStyleBackColor = False
        '
        'BtnLyrDispCY
        '
        Me.BtnLyrDispCY.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.BtnLyrDispCY, "BtnLyrDispCY")
        Me.BtnLyrDispCY.Name = "BtnLyrDispCY"
        Me.BtnLyrDispCY.TabStop = False
        Me.BtnLyrDispCY.UseVisualStyleBackColor = False
        '
        'BtnLyrDispAsyT
        '
        Me.BtnLyrDispAsyT.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.BtnLyrDispAsyT, "BtnLyrDispAsyT")
        Me.BtnLyrDispAsyT.Name = "BtnLyrDispAsyT"
        Me.BtnLyrDispAsyT.TabStop = False
        Me.BtnLyrDispAsyT.UseVisualStyleBackColor = False
        '
        'BtnLyrDispSilkT
        '
        Me.BtnLyrDispSilkT.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.BtnLyrDispSilkT, "BtnLyrDispSilkT")
        Me.BtnLyrDispSilkT.Name = "BtnLyrDispSilkT"
        Me.BtnLyrDispSilkT.TabStop = False
        Me.BtnLyrDispSilkT.UseVisualStyleBackColor = False
        '
        'BtnLyrDispPMT
        '
        Me.BtnLyrDispPMT.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.BtnLyrDispPMT, "BtnLyrDispPMT")
        Me.BtnLyrDispPMT.Name = "BtnLyrDispPMT"
        Me.BtnLyrDispPMT.TabStop = False
        Me.BtnLyrDispPMT.UseVisualStyleBackColor = False
        '
        'BtnLyrDispSMB
        '
        Me.BtnLyrDispSMB.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.BtnLyrDispSMB, "BtnLyrDispSMB")
        Me.BtnLyrDispSMB.Name = "BtnLyrDispSMB"
        Me.BtnLyrDispSMB.TabStop = False
        Me.BtnLyrDispSMB.UseVisualStyleBackColor = False
        '
        'BtnLyrDispSMT
        '
        Me.BtnLyrDispSMT.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.BtnLyrDispSMT, "BtnLyrDispSMT")
        Me.BtnLyrDispSMT.Name = "BtnLyrDispSMT"
        Me.BtnLyrDispSMT.TabStop = False
        Me.BtnLyrDispSMT.UseVisualStyleBackColor = False
        '
        'BtnLyrDispPadB
        '
        Me.BtnLyrDispPadB.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.BtnLyrDispPadB, "BtnLyrDispPadB")
        Me.BtnLyrDispPadB.Name = "BtnLyrDispPadB"
        Me.BtnLyrDispPadB.TabStop = False
        Me.BtnLyrDispPadB.UseVisualStyleBackColor = False
        '
        'BtnLyrDispPadIP
        '
        Me.BtnLyrDispPadIP.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.BtnLyrDispPadIP, "BtnLyrDispPadIP")
        Me.BtnLyrDispPadIP.Name = "BtnLyrDispPadIP"
        Me.BtnLyrDispPadIP.TabStop = False
        Me.BtnLyrDispPadIP.UseVisualStyleBackColor = False
        '
        'BtnLyrDispPadT
        '
        Me.BtnLyrDispPadT.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.BtnLyrDispPadT, "BtnLyrDispPadT")
        Me.BtnLyrDispPadT.Name = "BtnLyrDispPadT"
        Me.BtnLyrDispPadT.TabStop = False
        Me.BtnLyrDispPadT.UseVisualStyleBackColor = False
        '
        'ChkBxLyrSMB
        '
        resources.ApplyResources(Me.ChkBxLyrSMB, "ChkBxLyrSMB")
        Me.ChkBxLyrSMB.Name = "ChkBxLyrSMB"
        Me.ChkBxLyrSMB.UseVisualStyleBackColor = True
        '
        'LblLyrBG
        '
        resources.ApplyResources(Me.LblLyrBG, "LblLyrBG")
        Me.LblLyrBG.Name = "LblLyrBG"
        '
        'LblLyrIncl
        '
        resources.ApplyResources(Me.LblLyrIncl, "LblLyrIncl")
        Me.LblLyrIncl.Name = "LblLyrIncl"
        '
        'ChkBxLyrPMT
        '
        resources.ApplyResources(Me.ChkBxLyrPMT, "ChkBxLyrPMT")
        Me.ChkBxLyrPMT.Name = "ChkBxLyrPMT"
        Me.ChkBxLyrPMT.TabStop = False
        Me.ChkBxLyrPMT.UseVisualStyleBackColor = True
        '
        'ChkBxLyrSMT
        '
        resources.ApplyResources(Me.ChkBxLyrSMT, "ChkBxLyrSMT")
        Me.ChkBxLyrSMT.Name = "ChkBxLyrSMT"
        Me.ChkBxLyrSMT.TabStop = False
        Me.ChkBxLyrSMT.UseVisualStyleBackColor = True
        '
        'ChkBxLyrAsyT
        '
        resources.ApplyResources(Me.ChkBxLyrAsyT, "ChkBxLyrAsyT")
        Me.ChkBxLyrAsyT.Name = "ChkBxLyrAsyT"
        Me.ChkBxLyrAsyT.ThreeState = True
        Me.ChkBxLyrAsyT.UseVisualStyleBackColor = True
        '
        'ChkBxLyrSilkT
        '
        resources.ApplyResources(Me.ChkBxLyrSilkT, "ChkBxLyrSilkT")
        Me.ChkBxLyrSilkT.Name = "ChkBxLyrSilkT"
        Me.ChkBxLyrSilkT.TabStop = False
        Me.ChkBxLyrSilkT.ThreeState = True
        Me.ChkBxLyrSilkT.UseVisualStyleBackColor = True
        '
        'ChkBxLyrBdyOtl
        '
        resources.ApplyResources(Me.ChkBxLyrBdyOtl, "ChkBxLyrBdyOtl")
        Me.ChkBxLyrBdyOtl.Name = "ChkBxLyrBdyOtl"
        Me.ChkBxLyrBdyOtl.UseVisualStyleBackColor = True
        '
        'ChkBxLyrCY
        '
        resources.ApplyResources(Me.ChkBxLyrCY, "ChkBxLyrCY")
        Me.ChkBxLyrCY.Name = "ChkBxLyrCY"
        Me.ChkBxLyrCY.UseVisualStyleBackColor = True
        '
        'TxtBxGrid
        '
        Me.TxtBxGrid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtBxGrid, "TxtBxGrid")
        Me.TxtBxGrid.Name = "TxtBxGrid"
        '
        'BtnLyrDispHiLt
        '
        Me.BtnLyrDispHiLt.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.BtnLyrDispHiLt, "BtnLyrDispHiLt")
        Me.BtnLyrDispHiLt.Name = "BtnLyrDispHiLt"
        Me.BtnLyrDispHiLt.TabStop = False
        Me.BtnLyrDispHiLt.UseVisualStyleBackColor = False
        '
        'LblLyrHiLt
        '
        resources.ApplyResources(Me.LblLyrHiLt, "LblLyrHiLt")
        Me.LblLyrHiLt.Name = "LblLyrHiLt"
        '
        'BtnLyrDispAsyB
        '
        Me.BtnLyrDispAsyB.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.BtnLyrDispAsyB, "BtnLyrDispAsyB")
        Me.BtnLyrDispAsyB.Name = "BtnLyrDispAsyB"
        Me.BtnLyrDispAsyB.TabStop = False
        Me.BtnLyrDispAsyB.UseVisualStyleBackColor = False
        '
        'ChkBxLyrAsyB
        '
        resources.ApplyResources(Me.ChkBxLyrAsyB, "ChkBxLyrAsyB")
        Me.ChkBxLyrAsyB.Name = "ChkBxLyrAsyB"
        Me.ChkBxLyrAsyB.UseVisualStyleBackColor = True
        '
        'ChkBxLyrPadIAP
        '
        resources.ApplyResources(Me.ChkBxLyrPadIAP, "ChkBxLyrPadIAP")
        Me.ChkBxLyrPadIAP.Name = "ChkBxLyrPadIAP"
        Me.ChkBxLyrPadIAP.UseVisualStyleBackColor = True
        '
        'BtnLyrDispPadIAP
        '
        Me.BtnLyrDispPadIAP.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.BtnLyrDispPadIAP, "BtnLyrDispPadIAP")
        Me.BtnLyrDispPadIAP.Name = "BtnLyrDispPadIAP"
        Me.BtnLyrDispPadIAP.TabStop = False
        Me.BtnLyrDispPadIAP.UseVisualStyleBackColor = False
        '
        'ChkBxLyrPadITh
        '
        resources.ApplyResources(Me.ChkBxLyrPadITh, "ChkBxLyrPadITh")
        Me.ChkBxLyrPadITh.Name = "ChkBxLyrPadITh"
        Me.ChkBxLyrPadITh.UseVisualStyleBackColor = True
        '
        'BtnLyrDispPadITh
        '
        Me.BtnLyrDispPadITh.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.BtnLyrDispPadITh, "BtnLyrDispPadITh")
        Me.BtnLyrDispPadITh.Name = "BtnLyrDispPadITh"
        Me.BtnLyrDispPadITh.TabStop = False
        Me.BtnLyrDispPadITh.UseVisualStyleBackColor = False
        '
        'BtnLyrDispKI
        '
        Me.BtnLyrDispKI.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.BtnLyrDispKI, "BtnLyrDispKI")
        Me.BtnLyrDispKI.Name = "BtnLyrDispKI"
        Me.BtnLyrDispKI.TabStop = False
        Me.BtnLyrDispKI.UseVisualStyleBackColor = False
        '
        'BtnLyrDispKB
        '
        Me.BtnLyrDispKB.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.BtnLyrDispKB, "BtnLyrDispKB")
        Me.BtnLyrDispKB.Name = "BtnLyrDispKB"
        Me.BtnLyrDispKB.TabStop = False
        Me.BtnLyrDispKB.UseVisualStyleBackColor = False
        '
        'ChkBxLyrKI
        '
        resources.ApplyResources(Me.ChkBxLyrKI, "ChkBxLyrKI")
        Me.ChkBxLyrKI.Name = "ChkBxLyrKI"
        Me.ChkBxLyrKI.UseVisualStyleBackColor = True
        '
        'ChkBxLyrKB
        '
        resources.ApplyResources(Me.ChkBxLyrKB, "ChkBxLyrKB")
        Me.ChkBxLyrKB.Name = "ChkBxLyrKB"
        Me.ChkBxLyrKB.UseVisualStyleBackColor = True
        '
        'SetLayers
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ChkBxLyrKB)
        Me.Controls.Add(Me.ChkBxLyrKI)
        Me.Controls.Add(Me.BtnLyrDispKB)
        Me.Controls.Add(Me.BtnLyrDispKI)
        Me.Controls.Add(Me.ChkBxLyrPadITh)
        Me.Controls.Add(Me.BtnLyrDispPadITh)
        Me.Controls.Add(Me.ChkBxLyrPadIAP)
        Me.Controls.Add(Me.BtnLyrDispPadIAP)
        Me.Controls.Add(Me.BtnLyrDispAsyB)
        Me.Controls.Add(Me.ChkBxLyrAsyB)
        Me.Controls.Add(Me.BtnLyrDispHiLt)
        Me.Controls.Add(Me.LblLyrHiLt)
        Me.Controls.Add(Me.TxtBxGrid)
        Me.Controls.Add(Me.ChkBxLyrGrid)
        Me.Controls.Add(Me.ChkBxLyrPinNos)
        Me.Controls.Add(Me.BtnLyrDispPinNo)
        Me.Controls.Add(Me.BtnLyrDisp3D)
        Me.Controls.Add(Me.BtnLyrDispKT)
        Me.Controls.Add(Me.ChkBxLyrKT)
        Me.Controls.Add(Me.ChkBxLyrDimens)
        Me.Controls.Add(Me.ChkBxLyrPadB)
        Me.Controls.Add(Me.ChkBxLyrPadIP)
        Me.Controls.Add(Me.ChkBxLyrPadT)
        Me.Controls.Add(Me.ChkBxLyrGoals)
        Me.Controls.Add(Me.ChkBxLyrComp)
        Me.Controls.Add(Me.BtnLyrDispDimens)
        Me.Controls.Add(Me.BtnLyrDispGoal)
        Me.Controls.Add(Me.BtnLyrDispComp)
        Me.Controls.Add(Me.BtnLyrDispBG)
        Me.Controls.Add(Me.BtnLyrDispCY)
        Me.Controls.Add(Me.BtnLyrDispAsyT)
        Me.Controls.Add(Me.BtnLyrDispSilkT)
        Me.Controls.Add(Me.BtnLyrDispPMT)
        Me.Controls.Add(Me.BtnLyrDispSMB)
        Me.Controls.Add(Me.BtnLyrDispSMT)
        Me.Controls.Add(Me.BtnLyrDispPadB)
        Me.Controls.Add(Me.BtnLyrDispPadIP)
        Me.Controls.Add(Me.BtnLyrDispPadT)
        Me.Controls.Add(Me.ChkBxLyrSMB)
        Me.Controls.Add(Me.LblLyrBG)
        Me.Controls.Add(Me.LblLyrIncl)
        Me.Controls.Add(Me.ChkBxLyrPMT)
        Me.Controls.Add(Me.ChkBxLyrSMT)
        Me.Controls.Add(Me.ChkBxLyrAsyT)
        Me.Controls.Add(Me.ChkBxLyrSilkT)
        Me.Controls.Add(Me.ChkBxLyrBdyOtl)
        Me.Controls.Add(Me.ChkBxLyrCY)
        Me.Controls.Add(Me.LblLyrDisp)
        Me.MaximizeBox = False
        Me.Name = "SetLayers"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblLyrDisp As System.Windows.Forms.Label
    Friend WithEvents ChkBxLyrGrid As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxLyrPinNos As System.Windows.Forms.CheckBox
    Friend WithEvents BtnLyrDispPinNo As System.Windows.Forms.Button
    Friend WithEvents BtnLyrDisp3D As System.Windows.Forms.Button
    Friend WithEvents BtnLyrDispKT As System.Windows.Forms.Button
    Friend WithEvents ChkBxLyrKT As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxLyrDimens As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxLyrPadB As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxLyrPadIP As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxLyrPadT As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxLyrGoals As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxLyrComp As System.Windows.Forms.CheckBox
    Friend WithEvents BtnLyrDispDimens As System.Windows.Forms.Button
    Friend WithEvents BtnLyrDispGoal As System.Windows.Forms.Button
    Friend WithEvents BtnLyrDispComp As System.Windows.Forms.Button
    Friend WithEvents BtnLyrDispBG As System.Windows.Forms.Button
    Friend WithEvents BtnLyrDispCY As System.Windows.Forms.Button
    Friend WithEvents BtnLyrDispAsyT As System.Windows.Forms.Button
    Friend WithEvents BtnLyrDispSilkT As System.Windows.Forms.Button
    Friend WithEvents BtnLyrDispPMT As System.Windows.Forms.Button
    Friend WithEvents BtnLyrDispSMB As System.Windows.Forms.Button
    Friend WithEvents BtnLyrDispSMT As System.Windows.Forms.Button
    Friend WithEvents BtnLyrDispPadB As System.Windows.Forms.Button
    Friend WithEvents BtnLyrDispPadIP As System.Windows.Forms.Button
    Friend WithEvents BtnLyrDispPadT As System.Windows.Forms.Button
    Friend WithEvents ChkBxLyrSMB As System.Windows.Forms.CheckBox
    Friend WithEvents LblLyrBG As System.Windows.Forms.Label
    Friend WithEvents LblLyrIncl As System.Windows.Forms.Label
    Friend WithEvents ChkBxLyrPMT As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxLyrSMT As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxLyrAsyT As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxLyrSilkT As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxLyrBdyOtl As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxLyrCY As System.Windows.Forms.CheckBox
    Friend WithEvents TxtBxGrid As System.Windows.Forms.TextBox
    Friend WithEvents BtnLyrDispHiLt As System.Windows.Forms.Button
    Friend WithEvents LblLyrHiLt As System.Windows.Forms.Label
    Friend WithEvents BtnLyrDispAsyB As System.Windows.Forms.Button
    Friend WithEvents ChkBxLyrAsyB As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxLyrPadIAP As System.Windows.Forms.CheckBox
    Friend WithEvents BtnLyrDispPadIAP As System.Windows.Forms.Button
    Friend WithEvents ChkBxLyrPadITh As System.Windows.Forms.CheckBox
    Friend WithEvents BtnLyrDispPadITh As System.Windows.Forms.Button
    Friend WithEvents BtnLyrDispKI As System.Windows.Forms.Button
    Friend WithEvents BtnLyrDispKB As System.Windows.Forms.Button
    Friend WithEvents ChkBxLyrKI As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxLyrKB As System.Windows.Forms.CheckBox
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
End Class
