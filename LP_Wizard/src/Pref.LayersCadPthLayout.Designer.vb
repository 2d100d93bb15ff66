Partial Class Pref
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim scrCellStyleUsr As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim plotDefaultCellStyle As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim screenDefaultCellStyle As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim rowcell As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim column0CellStyle As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim scrCellStyleDflt As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim plotCellStyleDflt As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dfltColumn1CellStyle As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Pref))
        '
        'LblLyrAsyB
        '
        Me.LblLyrAsyB.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.LblLyrAsyB, "LblLyrAsyB")
        Me.LblLyrAsyB.Name = "LblLyrAsyB"
        '
        'BtnLyrPtrAsyB
        '
        Me.BtnLyrPtrAsyB.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.BtnLyrPtrAsyB, "BtnLyrPtrAsyB")
        Me.BtnLyrPtrAsyB.Name = "BtnLyrPtrAsyB"
        Me.BtnLyrPtrAsyB.TabStop = False
        Me.BtnLyrPtrAsyB.UseVisualStyleBackColor = False
        '
        'BtnLyrDispAsyB
        '
        Me.BtnLyrDispAsyB.BackColor = System.Drawing.Color.Tomato
        resources.ApplyResources(Me.BtnLyrDispAsyB, "BtnLyrDispAsyB")
        Me.BtnLyrDispAsyB.Name = "BtnLyrDispAsyB"
        Me.BtnLyrDispAsyB.TabStop = False
        Me.BtnLyrDispAsyB.UseVisualStyleBackColor = False
        '
        'LblLyrTh
        '
        resources.ApplyResources(Me.LblLyrTh, "LblLyrTh")
        Me.LblLyrTh.Name = "LblLyrTh"
        '
        'BtnLyrPtrPadTh
        '
        Me.BtnLyrPtrPadTh.BackColor = System.Drawing.Color.Gray
        resources.ApplyResources(Me.BtnLyrPtrPadTh, "BtnLyrPtrPadTh")
        Me.BtnLyrPtrPadTh.Name = "BtnLyrPtrPadTh"
        Me.BtnLyrPtrPadTh.TabStop = False
        Me.BtnLyrPtrPadTh.UseVisualStyleBackColor = False
        '
        'BtnLyrDispPadTh
        '
        Me.BtnLyrDispPadTh.BackColor = System.Drawing.Color.Gray
        resources.ApplyResources(Me.BtnLyrDispPadTh, "BtnLyrDispPadTh")
        Me.BtnLyrDispPadTh.Name = "BtnLyrDispPadTh"
        Me.BtnLyrDispPadTh.TabStop = False
        Me.BtnLyrDispPadTh.UseVisualStyleBackColor = False
        '
        'LblLyrAP
        '
        resources.ApplyResources(Me.LblLyrAP, "LblLyrAP")
        Me.LblLyrAP.Name = "LblLyrAP"
        '
        'BtnLyrPtrPadAP
        '
        Me.BtnLyrPtrPadAP.BackColor = System.Drawing.Color.Gray
        resources.ApplyResources(Me.BtnLyrPtrPadAP, "BtnLyrPtrPadAP")
        Me.BtnLyrPtrPadAP.Name = "BtnLyrPtrPadAP"
        Me.BtnLyrPtrPadAP.TabStop = False
        Me.BtnLyrPtrPadAP.UseVisualStyleBackColor = False
        '
        'BtnLyrDispPadAP
        '
        Me.BtnLyrDispPadAP.BackColor = System.Drawing.Color.Gray
        resources.ApplyResources(Me.BtnLyrDispPadAP, "BtnLyrDispPadAP")
        Me.BtnLyrDispPadAP.Name = "BtnLyrDispPadAP"
        Me.BtnLyrDispPadAP.TabStop = False
        Me.BtnLyrDispPadAP.UseVisualStyleBackColor = False
        '
        'LblLyrHiLt
        '
        resources.ApplyResources(Me.LblLyrHiLt, "LblLyrHiLt")
        Me.LblLyrHiLt.Name = "LblLyrHiLt"
        '
        'BtnLyrDispHiLt
        '
        Me.BtnLyrDispHiLt.BackColor = System.Drawing.Color.Yellow
        resources.ApplyResources(Me.BtnLyrDispHiLt, "BtnLyrDispHiLt")
        Me.BtnLyrDispHiLt.Name = "BtnLyrDispHiLt"
        Me.BtnLyrDispHiLt.TabStop = False
        Me.BtnLyrDispHiLt.UseVisualStyleBackColor = False
        '
        'LblLyrPinNos
        '
        resources.ApplyResources(Me.LblLyrPinNos, "LblLyrPinNos")
        Me.LblLyrPinNos.Name = "LblLyrPinNos"
        '
        'LblLyrDimens
        '
        resources.ApplyResources(Me.LblLyrDimens, "LblLyrDimens")
        Me.LblLyrDimens.Name = "LblLyrDimens"
        '
        'LblLyrGoals
        '
        resources.ApplyResources(Me.LblLyrGoals, "LblLyrGoals")
        Me.LblLyrGoals.Name = "LblLyrGoals"
        '
        'LblLyrComp
        '
        resources.ApplyResources(Me.LblLyrComp, "LblLyrComp")
        Me.LblLyrComp.Name = "LblLyrComp"
        '
        'LblLyrKptT
        '
        resources.ApplyResources(Me.LblLyrKptT, "LblLyrKptT")
        Me.LblLyrKptT.Name = "LblLyrKptT"
        '
        'LblLyr3D
        '
        resources.ApplyResources(Me.LblLyr3D, "LblLyr3D")
        Me.LblLyr3D.Name = "LblLyr3D"
        '
        'LblLyrCY
        '
        resources.ApplyResources(Me.LblLyrCY, "LblLyrCY")
        Me.LblLyrCY.Name = "LblLyrCY"
        '
        'LblLyrADT
        '
        resources.ApplyResources(Me.LblLyrADT, "LblLyrADT")
        Me.LblLyrADT.Name = "LblLyrADT"
        '
        'LblLyrSST
        '
        resources.ApplyResources(Me.LblLyrSST, "LblLyrSST")
        Me.LblLyrSST.Name = "LblLyrSST"
        '
        'LblLyrPMT
        '
        resources.ApplyResources(Me.LblLyrPMT, "LblLyrPMT")
        Me.LblLyrPMT.Name = "LblLyrPMT"
        '
        'LblLyrSMB
        '
        resources.ApplyResources(Me.LblLyrSMB, "LblLyrSMB")
        Me.LblLyrSMB.Name = "LblLyrSMB"
        '
        'LblLyrSMT
        '
        resources.ApplyResources(Me.LblLyrSMT, "LblLyrSMT")
        Me.LblLyrSMT.Name = "LblLyrSMT"
        '
        'LblLyrLandB
        '
        resources.ApplyResources(Me.LblLyrLandB, "LblLyrLandB")
        Me.LblLyrLandB.Name = "LblLyrLandB"
        '
        'LblLyrIP
        '
        resources.ApplyResources(Me.LblLyrIP, "LblLyrIP")
        Me.LblLyrIP.Name = "LblLyrIP"
        '
        'LblLyrTop
        '
        resources.ApplyResources(Me.LblLyrTop, "LblLyrTop")
        Me.LblLyrTop.Name = "LblLyrTop"
        '
        'BtnLyrPtrPinNo
        '
        Me.BtnLyrPtrPinNo.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.BtnLyrPtrPinNo, "BtnLyrPtrPinNo")
        Me.BtnLyrPtrPinNo.Name = "BtnLyrPtrPinNo"
        Me.BtnLyrPtrPinNo.TabStop = False
        Me.BtnLyrPtrPinNo.UseVisualStyleBackColor = False
        '
        'BtnLyrDispPinNo
        '
        Me.BtnLyrDispPinNo.BackColor = System.Drawing.Color.Cyan
        resources.ApplyResources(Me.BtnLyrDispPinNo, "BtnLyrDispPinNo")
        Me.BtnLyrDispPinNo.Name = "BtnLyrDispPinNo"
        Me.BtnLyrDispPinNo.TabStop = False
        Me.BtnLyrDispPinNo.UseVisualStyleBackColor = False
        '
        'BtnLyrPtr3D
        '
        Me.BtnLyrPtr3D.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.BtnLyrPtr3D, "BtnLyrPtr3D")
        Me.BtnLyrPtr3D.Name = "BtnLyrPtr3D"
        Me.BtnLyrPtr3D.TabStop = False
        Me.BtnLyrPtr3D.UseVisualStyleBackColor = False
        '
        'BtnLyrDisp3D
        '
        Me.BtnLyrDisp3D.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.BtnLyrDisp3D, "BtnLyrDisp3D")
        Me.BtnLyrDisp3D.Name = "BtnLyrDisp3D"
        Me.BtnLyrDisp3D.TabStop = False
        Me.BtnLyrDisp3D.UseVisualStyleBackColor = False
        '
        'BtnLyrPtrKT
        '
        Me.BtnLyrPtrKT.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.BtnLyrPtrKT, "BtnLyrPtrKT")
        Me.BtnLyrPtrKT.Name = "BtnLyrPtrKT"
        Me.BtnLyrPtrKT.TabStop = False
        Me.BtnLyrPtrKT.UseVisualStyleBackColor = False
        '
        'BtnLyrDispKT
        '
        Me.BtnLyrDispKT.BackColor = System.Drawing.Color.Cyan
        resources.ApplyResources(Me.BtnLyrDispKT, "BtnLyrDispKT")
        Me.BtnLyrDispKT.Name = "BtnLyrDispKT"
        Me.BtnLyrDispKT.TabStop = False
        Me.BtnLyrDispKT.UseVisualStyleBackColor = False
        '
        'BtnLyrPtrDimens
        '
        Me.BtnLyrPtrDimens.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.BtnLyrPtrDimens, "BtnLyrPtrDimens")
        Me.BtnLyrPtrDimens.Name = "BtnLyrPtrDimens"
        Me.BtnLyrPtrDimens.TabStop = False
        Me.BtnLyrPtrDimens.UseVisualStyleBackColor = False
        '
        'BtnLyrPtrGoal
        '
        Me.BtnLyrPtrGoal.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.BtnLyrPtrGoal, "BtnLyrPtrGoal")
        Me.BtnLyrPtrGoal.Name = "BtnLyrPtrGoal"
        Me.BtnLyrPtrGoal.TabStop = False
        Me.BtnLyrPtrGoal.UseVisualStyleBackColor = False
        '
        'BtnLyrPtrComp
        '
        Me.BtnLyrPtrComp.BackColor = System.Drawing.Color.Gray
        resources.ApplyResources(Me.BtnLyrPtrComp, "BtnLyrPtrComp")
        Me.BtnLyrPtrComp.Name = "BtnLyrPtrComp"
        Me.BtnLyrPtrComp.TabStop = False
        Me.BtnLyrPtrComp.UseVisualStyleBackColor = False
        '
        'BtnLyrPtrBG
        '
        Me.BtnLyrPtrBG.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.BtnLyrPtrBG, "BtnLyrPtrBG")
        Me.BtnLyrPtrBG.Name = "BtnLyrPtrBG"
        Me.BtnLyrPtrBG.TabStop = False
        Me.BtnLyrPtrBG.UseVisualStyleBackColor = False
        '
        'BtnLyrPtrCY
        '
        Me.BtnLyrPtrCY.BackColor = System.Drawing.Color.Gray
        resources.ApplyResources(Me.BtnLyrPtrCY, "BtnLyrPtrCY")
        Me.BtnLyrPtrCY.Name = "BtnLyrPtrCY"
        Me.BtnLyrPtrCY.TabStop = False
        Me.BtnLyrPtrCY.UseVisualStyleBackColor = False
        '
        'BtnLyrPtrAsyT
        '
        Me.BtnLyrPtrAsyT.BackColor = System.Drawing.Color.Gray
        resources.ApplyResources(Me.BtnLyrPtrAsyT, "BtnLyrPtrAsyT")
        Me.BtnLyrPtrAsyT.Name = "BtnLyrPtrAsyT"
        Me.BtnLyrPtrAsyT.TabStop = False
        Me.BtnLyrPtrAsyT.UseVisualStyleBackColor = False
        '
        'BtnLyrPtrSilkT
        '
        Me.BtnLyrPtrSilkT.BackColor = System.Drawing.Color.Gray
        resources.ApplyResources(Me.BtnLyrPtrSilkT, "BtnLyrPtrSilkT")
        Me.BtnLyrPtrSilkT.Name = "BtnLyrPtrSilkT"
        Me.BtnLyrPtrSilkT.TabStop = False
        Me.BtnLyrPtrSilkT.UseVisualStyleBackColor = False
        '
        'BtnLyrPtrPMT
        '
        Me.BtnLyrPtrPMT.BackColor = System.Drawing.Color.Silver
        resources.ApplyResources(Me.BtnLyrPtrPMT, "BtnLyrPtrPMT")
        Me.BtnLyrPtrPMT.Name = "BtnLyrPtrPMT"
        Me.BtnLyrPtrPMT.TabStop = False
        Me.BtnLyrPtrPMT.UseVisualStyleBackColor = False
        '
        'BtnLyrPtrSMB
        '
        Me.BtnLyrPtrSMB.BackColor = System.Drawing.Color.Silver
        resources.ApplyResources(Me.BtnLyrPtrSMB, "BtnLyrPtrSMB")
        Me.BtnLyrPtrSMB.Name = "BtnLyrPtrSMB"
        Me.BtnLyrPtrSMB.TabStop = False
        Me.BtnLyrPtrSMB.UseVisualStyleBackColor = False
        '
        'BtnLyrPtrSMT
        '
        Me.BtnLyrPtrSMT.BackColor = System.Drawing.Color.Silver
        resources.ApplyResources(Me.BtnLyrPtrSMT, "BtnLyrPtrSMT")
        Me.BtnLyrPtrSMT.Name = "BtnLyrPtrSMT"
        Me.BtnLyrPtrSMT.TabStop = False
        Me.BtnLyrPtrSMT.UseVisualStyleBackColor = False
        '
        'BtnLyrPtrPadB
        '
        Me.BtnLyrPtrPadB.BackColor = System.Drawing.Color.Gray
        resources.ApplyResources(Me.BtnLyrPtrPadB, "BtnLyrPtrPadB")
        Me.BtnLyrPtrPadB.Name = "BtnLyrPtrPadB"
        Me.BtnLyrPtrPadB.TabStop = False
        Me.BtnLyrPtrPadB.UseVisualStyleBackColor = False
        '
        'BtnLyrPtrPadIP
        '
        Me.BtnLyrPtrPadIP.BackColor = System.Drawing.Color.Gray
        resources.ApplyResources(Me.BtnLyrPtrPadIP, "BtnLyrPtrPadIP")
        Me.BtnLyrPtrPadIP.Name = "BtnLyrPtrPadIP"
        Me.BtnLyrPtrPadIP.TabStop = False
        Me.BtnLyrPtrPadIP.UseVisualStyleBackColor = False
        '
        'BtnLyrPtrPadT
        '
        Me.BtnLyrPtrPadT.BackColor = System.Drawing.Color.Gray
        resources.ApplyResources(Me.BtnLyrPtrPadT, "BtnLyrPtrPadT")
        Me.BtnLyrPtrPadT.Name = "BtnLyrPtrPadT"
        Me.BtnLyrPtrPadT.TabStop = False
        Me.BtnLyrPtrPadT.UseVisualStyleBackColor = False
        '
        'BtnLyrDispDimens
        '
        Me.BtnLyrDispDimens.BackColor = System.Drawing.Color.Cyan
        resources.ApplyResources(Me.BtnLyrDispDimens, "BtnLyrDispDimens")
        Me.BtnLyrDispDimens.Name = "BtnLyrDispDimens"
        Me.BtnLyrDispDimens.TabStop = False
        Me.BtnLyrDispDimens.UseVisualStyleBackColor = False
        '
        'BtnLyrDispGoal
        '
        Me.BtnLyrDispGoal.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.BtnLyrDispGoal, "BtnLyrDispGoal")
        Me.BtnLyrDispGoal.Name = "BtnLyrDispGoal"
        Me.BtnLyrDispGoal.TabStop = False
        Me.BtnLyrDispGoal.UseVisualStyleBackColor = False
        '
        'BtnLyrDispComp
        '
        Me.BtnLyrDispComp.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        resources.ApplyResources(Me.BtnLyrDispComp, "BtnLyrDispComp")
        Me.BtnLyrDispComp.Name = "BtnLyrDispComp"
        Me.BtnLyrDispComp.TabStop = False
        Me.BtnLyrDispComp.UseVisualStyleBackColor = False
        '
        'BtnLyrDispBG
        '
        Me.BtnLyrDispBG.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.BtnLyrDispBG, "BtnLyrDispBG")
        Me.BtnLyrDispBG.Name = "BtnLyrDispBG"
        Me.BtnLyrDispBG.TabStop = False
        Me.BtnLyrDispBG.UseVisualStyleBackColor = False
        '
        'BtnLyrDispCY
        '
        Me.BtnLyrDispCY.BackColor = System.Drawing.Color.Fuchsia
        resources.ApplyResources(Me.BtnLyrDispCY, "BtnLyrDispCY")
        Me.BtnLyrDispCY.Name = "BtnLyrDispCY"
        Me.BtnLyrDispCY.TabStop = False
        Me.BtnLyrDispCY.UseVisualStyleBackColor = False
        '
        'BtnLyrDispAsyT
        '
        Me.BtnLyrDispAsyT.BackColor = System.Drawing.Color.Gold
        resources.ApplyResources(Me.BtnLyrDispAsyT, "BtnLyrDispAsyT")
        Me.BtnLyrDispAsyT.Name = "BtnLyrDispAsyT"
        Me.BtnLyrDispAsyT.TabStop = False
        Me.BtnLyrDispAsyT.UseVisualStyleBackColor = False
        '
        'BtnLyrDispSilkT
        '
        Me.BtnLyrDispSilkT.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.BtnLyrDispSilkT, "BtnLyrDispSilkT")
        Me.BtnLyrDispSilkT.Name = "BtnLyrDispSilkT"
        Me.BtnLyrDispSilkT.TabStop = False
        Me.BtnLyrDispSilkT.UseVisualStyleBackColor = False
        '
        'BtnLyrDispPMT
        '
        Me.BtnLyrDispPMT.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.BtnLyrDispPMT, "BtnLyrDispPMT")
        Me.BtnLyrDispPMT.Name = "BtnLyrDispPMT"
        Me.BtnLyrDispPMT.TabStop = False
        Me.BtnLyrDispPMT.UseVisualStyleBackColor = False
        '
        'BtnLyrDispSMB
        '
        Me.BtnLyrDispSMB.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.BtnLyrDispSMB, "BtnLyrDispSMB")
        Me.BtnLyrDispSMB.Name = "BtnLyrDispSMB"
        Me.BtnLyrDispSMB.TabStop = False
        Me.BtnLyrDispSMB.UseVisualStyleBackColor = False
        '
        'BtnLyrDispSMT
        '
        Me.BtnLyrDispSMT.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.BtnLyrDispSMT, "BtnLyrDispSMT")
        Me.BtnLyrDispSMT.Name = "BtnLyrDispSMT"
        Me.BtnLyrDispSMT.TabStop = False
        Me.BtnLyrDispSMT.UseVisualStyleBackColor = False
        '
        'BtnLyrDispPadB
        '
        Me.BtnLyrDispPadB.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.BtnLyrDispPadB, "BtnLyrDispPadB")
        Me.BtnLyrDispPadB.Name = "BtnLyrDispPadB"
        Me.BtnLyrDispPadB.TabStop = False
        Me.BtnLyrDispPadB.UseVisualStyleBackColor = False
        '
        'BtnLyrDispPadIP
        '
        Me.BtnLyrDispPadIP.BackColor = System.Drawing.Color.Gray
        resources.ApplyResources(Me.BtnLyrDispPadIP, "BtnLyrDispPadIP")
        Me.BtnLyrDispPadIP.Name = "BtnLyrDispPadIP"
        Me.BtnLyrDispPadIP.TabStop = False
        Me.BtnLyrDispPadIP.UseVisualStyleBackColor = False
        '
        'BtnLyrDispPadT
        '
        Me.BtnLyrDispPadT.BackColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.BtnLyrDispPadT, "BtnLyrDispPadT")
        Me.BtnLyrDispPadT.Name = "BtnLyrDispPadT"
        Me.BtnLyrDispPadT.TabStop = False
        Me.BtnLyrDispPadT.UseVisualStyleBackColor = False
        '
        'LblLyrBG
        '
        resources.ApplyResources(Me.LblLyrBG, "LblLyrBG")
        Me.LblLyrBG.Name = "LblLyrBG"
        '
        'LblLyrPrint
        '
        resources.ApplyResources(Me.LblLyrPrint, "LblLyrPrint")
        Me.LblLyrPrint.Name = "LblLyrPrint"
        '
        'LblLyrDisp
        '
        resources.ApplyResources(Me.LblLyrDisp, "LblLyrDisp")
        Me.LblLyrDisp.Name = "LblLyrDisp"
        '
        'LblLyrIncl
        '
        resources.ApplyResources(Me.LblLyrIncl, "LblLyrIncl")
        Me.LblLyrIncl.Name = "LblLyrIncl"
        '
        'GrpBxOcadPcb
        '
        resources.ApplyResources(Me.GrpBxOcadPcb, "GrpBxOcadPcb")
        Me.GrpBxOcadPcb.Controls.Add(Me.ChkBxOcadPcbNoGraph)
        Me.GrpBxOcadPcb.Controls.Add(Me.BtnOrPDflts)
        Me.GrpBxOcadPcb.Controls.Add(Me.TxtBxOrP3D)
        Me.GrpBxOcadPcb.Controls.Add(Me.TxtBxOrPCY)
        Me.GrpBxOcadPcb.Controls.Add(Me.TxtBxOrPADT)
        Me.GrpBxOcadPcb.Controls.Add(Me.TxtBxOrPSST)
        Me.GrpBxOcadPcb.Controls.Add(Me.TxtBxOrPPMT)
        Me.GrpBxOcadPcb.Controls.Add(Me.TxtBxOrPSMB)
        Me.GrpBxOcadPcb.Controls.Add(Me.TxtBxOrPSMT)
        Me.GrpBxOcadPcb.Controls.Add(Me.LblOrP3D)
        Me.GrpBxOcadPcb.Controls.Add(Me.LblOrPCY)
        Me.GrpBxOcadPcb.Controls.Add(Me.LblOrPADT)
        Me.GrpBxOcadPcb.Controls.Add(Me.LblOrPSST)
        Me.GrpBxOcadPcb.Controls.Add(Me.LblOrPPMT)
        Me.GrpBxOcadPcb.Controls.Add(Me.LblOrPSMB)
        Me.GrpBxOcadPcb.Controls.Add(Me.LblOrPSMT)
        Me.GrpBxOcadPcb.Controls.Add(Me.TxtBxOcadPcbScr)
        Me.GrpBxOcadPcb.Controls.Add(Me.BtnOcadPcbScr)
        Me.GrpBxOcadPcb.Controls.Add(Me.Label5)
        Me.GrpBxOcadPcb.Controls.Add(Me.ChkBxOcadPcbRunBat)
        Me.GrpBxOcadPcb.Controls.Add(Me.CboBxOcadPCBVer)
        Me.GrpBxOcadPcb.Controls.Add(Me.LblOcadPcbVer)
        Me.GrpBxOcadPcb.Name = "GrpBxOcadPcb"
        Me.GrpBxOcadPcb.TabStop = False
        '
        'ChkBxOcadPcbNoGraph
        '
        resources.ApplyResources(Me.ChkBxOcadPcbNoGraph, "ChkBxOcadPcbNoGraph")
        Me.ChkBxOcadPcbNoGraph.Name = "ChkBxOcadPcbNoGraph"
        Me.ChkBxOcadPcbNoGraph.TabStop = False
        Me.ChkBxOcadPcbNoGraph.UseVisualStyleBackColor = True
        '
        'BtnOrPDflts
        '
        Me.BtnOrPDflts.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.BtnOrPDflts.AllowDrop = True
        resources.ApplyResources(Me.BtnOrPDflts, "BtnOrPDflts")
        Me.BtnOrPDflts.Name = "BtnOrPDflts"
        Me.BtnOrPDflts.TabStop = False
        Me.BtnOrPDflts.UseVisualStyleBackColor = True
        '
        'TxtBxOrP3D
        '
        resources.ApplyResources(Me.TxtBxOrP3D, "TxtBxOrP3D")
        Me.TxtBxOrP3D.Name = "TxtBxOrP3D"
        '
        'TxtBxOrPCY
        '
        resources.ApplyResources(Me.TxtBxOrPCY, "TxtBxOrPCY")
        Me.TxtBxOrPCY.Name = "TxtBxOrPCY"
        '
        'TxtBxOrPADT
        '
        resources.ApplyResources(Me.TxtBxOrPADT, "TxtBxOrPADT")
        Me.TxtBxOrPADT.Name = "TxtBxOrPADT"
        '
        'TxtBxOrPSST
        '
        resources.ApplyResources(Me.TxtBxOrPSST, "TxtBxOrPSST")
        Me.TxtBxOrPSST.Name = "TxtBxOrPSST"
        '
        'TxtBxOrPPMT
        '
        resources.ApplyResources(Me.TxtBxOrPPMT, "TxtBxOrPPMT")
        Me.TxtBxOrPPMT.Name = "TxtBxOrPPMT"
        '
        'TxtBxOrPSMB
        '
        resources.ApplyResources(Me.TxtBxOrPSMB, "TxtBxOrPSMB")
        Me.TxtBxOrPSMB.Name = "TxtBxOrPSMB"
        '
        'TxtBxOrPSMT
        '
        resources.ApplyResources(Me.TxtBxOrPSMT, "TxtBxOrPSMT")
        Me.TxtBxOrPSMT.Name = "TxtBxOrPSMT"
        '
        'LblOrP3D
        '
        resources.ApplyResources(Me.LblOrP3D, "LblOrP3D")
        Me.LblOrP3D.Name = "LblOrP3D"
        '
        'LblOrPCY
        '
        resources.ApplyResources(Me.LblOrPCY, "LblOrPCY")
        Me.LblOrPCY.Name = "LblOrPCY"
        '
        'LblOrPADT
        '
        resources.ApplyResources(Me.LblOrPADT, "LblOrPADT")
        Me.LblOrPADT.Name = "LblOrPADT"
        '
        'LblOrPSST
        '
        Me.LblOrPSST.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.LblOrPSST, "LblOrPSST")
        Me.LblOrPSST.Name = "LblOrPSST"
        '
        'LblOrPPMT
        '
        resources.ApplyResources(Me.LblOrPPMT, "LblOrPPMT")
        Me.LblOrPPMT.Name = "LblOrPPMT"
        '
        'LblOrPSMB
        '
        resources.ApplyResources(Me.LblOrPSMB, "LblOrPSMB")
        Me.LblOrPSMB.Name = "LblOrPSMB"
        '
        'LblOrPSMT
        '
        resources.ApplyResources(Me.LblOrPSMT, "LblOrPSMT")
        Me.LblOrPSMT.Name = "LblOrPSMT"
        '
        'BtnOcadPcbScr
        '
        resources.ApplyResources(Me.BtnOcadPcbScr, "BtnOcadPcbScr")
        Me.BtnOcadPcbScr.Name = "BtnOcadPcbScr"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'ChkBxOcadPcbRunBat
        '
        resources.ApplyResources(Me.ChkBxOcadPcbRunBat, "ChkBxOcadPcbRunBat")
        Me.ChkBxOcadPcbRunBat.Name = "ChkBxOcadPcbRunBat"
        Me.ChkBxOcadPcbRunBat.TabStop = False
        Me.ChkBxOcadPcbRunBat.UseVisualStyleBackColor = True
        '
        'CboBxOcadPCBVer
        '
        Me.CboBxOcadPCBVer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CboBxOcadPCBVer, "CboBxOcadPCBVer")
        Me.CboBxOcadPCBVer.Name = "CboBxOcadPCBVer"
        '
        'LblOcadPcbVer
        '
        resources.ApplyResources(Me.LblOcadPcbVer, "LblOcadPcbVer")
        Me.LblOcadPcbVer.Name = "LblOcadPcbVer"
        '
        'GrpBxAllegro
        '
        resources.ApplyResources(Me.GrpBxAllegro, "GrpBxAllegro")
        Me.GrpBxAllegro.Controls.Add(Me.ChkBxAllNoGraph)
        Me.GrpBxAllegro.Controls.Add(Me.BtnAllDflts)
        Me.GrpBxAllegro.Controls.Add(Me.ChkBxAllFileCase)
        Me.GrpBxAllegro.Controls.Add(Me.LblAll3D)
        Me.GrpBxAllegro.Controls.Add(Me.LblAllCY)
        Me.GrpBxAllegro.Controls.Add(Me.LblAllADT)
        Me.GrpBxAllegro.Controls.Add(Me.LblAllSST)
        Me.GrpBxAllegro.Controls.Add(Me.LblAllPMT)
        Me.GrpBxAllegro.Controls.Add(Me.LblAllSMB)
        Me.GrpBxAllegro.Controls.Add(Me.LblAllSMT)
        Me.GrpBxAllegro.Controls.Add(Me.TxtBxAllScr)
        Me.GrpBxAllegro.Controls.Add(Me.BtnAllScr)
        Me.GrpBxAllegro.Controls.Add(Me.Label16)
        Me.GrpBxAllegro.Controls.Add(Me.ChkBxAllRunBat)
        Me.GrpBxAllegro.Controls.Add(Me.CboBxAllVer)
        Me.GrpBxAllegro.Controls.Add(Me.Label18)
        Me.GrpBxAllegro.Controls.Add(Me.TxtBxAll3D)
        Me.GrpBxAllegro.Controls.Add(Me.TxtBxAllCY)
        Me.GrpBxAllegro.Controls.Add(Me.TxtBxAllADT)
        Me.GrpBxAllegro.Controls.Add(Me.TxtBxAllSST)
        Me.GrpBxAllegro.Controls.Add(Me.TxtBxAllPMT)
        Me.GrpBxAllegro.Controls.Add(Me.TxtBxAllSMB)
        Me.GrpBxAllegro.Controls.Add(Me.TxtBxAllSMT)
        Me.GrpBxAllegro.Name = "GrpBxAllegro"
        Me.GrpBxAllegro.TabStop = False
        '
        'ChkBxAllNoGraph
        '
        resources.ApplyResources(Me.ChkBxAllNoGraph, "ChkBxAllNoGraph")
        Me.ChkBxAllNoGraph.Name = "ChkBxAllNoGraph"
        Me.ChkBxAllNoGraph.TabStop = False
        Me.ChkBxAllNoGraph.UseVisualStyleBackColor = True
        '
        'BtnAllDflts
        '
        Me.BtnAllDflts.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.BtnAllDflts.AllowDrop = True
        resources.ApplyResources(Me.BtnAllDflts, "BtnAllDflts")
        Me.BtnAllDflts.Name = "BtnAllDflts"
        Me.BtnAllDflts.TabStop = False
        Me.BtnAllDflts.UseVisualStyleBackColor = True
        '
        'ChkBxAllFileCase
        '
        resources.ApplyResources(Me.ChkBxAllFileCase, "ChkBxAllFileCase")
        Me.ChkBxAllFileCase.Name = "ChkBxAllFileCase"
        Me.ChkBxAllFileCase.TabStop = False
        Me.ChkBxAllFileCase.UseVisualStyleBackColor = True
        '
        'LblAll3D
        '
        resources.ApplyResources(Me.LblAll3D, "LblAll3D")
        Me.LblAll3D.Name = "LblAll3D"
        '
        'LblAllCY
        '
        resources.ApplyResources(Me.LblAllCY, "LblAllCY")
        Me.LblAllCY.Name = "LblAllCY"
        '
        'LblAllADT
        '
        resources.ApplyResources(Me.LblAllADT, "LblAllADT")
        Me.LblAllADT.Name = "LblAllADT"
        '
        'LblAllSST
        '
        Me.LblAllSST.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.LblAllSST, "LblAllSST")
        Me.LblAllSST.Name = "LblAllSST"
        '
        'LblAllPMT
        '
        resources.ApplyResources(Me.LblAllPMT, "LblAllPMT")
        Me.LblAllPMT.Name = "LblAllPMT"
        '
        'LblAllSMB
        '
        resources.ApplyResources(Me.LblAllSMB, "LblAllSMB")
        Me.LblAllSMB.Name = "LblAllSMB"
        '
        'LblAllSMT
        '
        resources.ApplyResources(Me.LblAllSMT, "LblAllSMT")
        Me.LblAllSMT.Name = "LblAllSMT"
        '
        'BtnAllScr
        '
        resources.ApplyResources(Me.BtnAllScr, "BtnAllScr")
        Me.BtnAllScr.Name = "BtnAllScr"
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'ChkBxAllRunBat
        '
        resources.ApplyResources(Me.ChkBxAllRunBat, "ChkBxAllRunBat")
        Me.ChkBxAllRunBat.Name = "ChkBxAllRunBat"
        Me.ChkBxAllRunBat.TabStop = False
        Me.ChkBxAllRunBat.UseVisualStyleBackColor = True
        '
        'CboBxAllVer
        '
        Me.CboBxAllVer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CboBxAllVer, "CboBxAllVer")
        Me.CboBxAllVer.Name = "CboBxAllVer"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'TxtBxAll3D
        '
        resources.ApplyResources(Me.TxtBxAll3D, "TxtBxAll3D")
        Me.TxtBxAll3D.Name = "TxtBxAll3D"
        '
        'TxtBxAllCY
        '
        resources.ApplyResources(Me.TxtBxAllCY, "TxtBxAllCY")
        Me.TxtBxAllCY.Name = "TxtBxAllCY"
        Me.TxtBxAllCY.ReadOnly = True
        '
        'TxtBxAllADT
        '
        resources.ApplyResources(Me.TxtBxAllADT, "TxtBxAllADT")
        Me.TxtBxAllADT.Name = "TxtBxAllADT"
        '
        'TxtBxAllSST
        '
        resources.ApplyResources(Me.TxtBxAllSST, "TxtBxAllSST")
        Me.TxtBxAllSST.Name = "TxtBxAllSST"
        '
        'TxtBxAllPMT
        '
        resources.ApplyResources(Me.TxtBxAllPMT, "TxtBxAllPMT")
        Me.TxtBxAllPMT.Name = "TxtBxAllPMT"
        '
        'TxtBxAllSMB
        '
        resources.ApplyResources(Me.TxtBxAllSMB, "TxtBxAllSMB")
        Me.TxtBxAllSMB.Name = "TxtBxAllSMB"
        '
        'TxtBxAllSMT
        '
        resources.ApplyResources(Me.TxtBxAllSMT, "TxtBxAllSMT")
        Me.TxtBxAllSMT.Name = "TxtBxAllSMT"
        '
        'GrpBxCalcPref
        '
        Me.GrpBxCalcPref.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.GrpBxCalcPref, "GrpBxCalcPref")
        Me.GrpBxCalcPref.Controls.Add(Me.LblWriteLibrary)
        Me.GrpBxCalcPref.Controls.Add(Me.CboBxWriteLibrary)
        Me.GrpBxCalcPref.Controls.Add(Me.LblReadLibrary)
        Me.GrpBxCalcPref.Controls.Add(Me.CboBxReadLibrary)
        Me.GrpBxCalcPref.Controls.Add(Me.LblIPCLeadType)
        Me.GrpBxCalcPref.Controls.Add(Me.PnlStgInfo)
        Me.GrpBxCalcPref.Controls.Add(Me.CboBxIPCLeadSubType)
        Me.GrpBxCalcPref.Controls.Add(Me.PnlSMStg)
        Me.GrpBxCalcPref.Controls.Add(Me.Pnl_GAStg)
        Me.GrpBxCalcPref.Controls.Add(Me.PnlPthStg)
        Me.GrpBxCalcPref.Name = "GrpBxCalcPref"
        Me.GrpBxCalcPref.TabStop = False
        '
        'LblWriteLibrary
        '
        Me.LblWriteLibrary.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.LblWriteLibrary, "LblWriteLibrary")
        Me.LblWriteLibrary.Name = "LblWriteLibrary"
        '
        'CboBxWriteLibrary
        '
        Me.CboBxWriteLibrary.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.CboBxWriteLibrary, "CboBxWriteLibrary")
        Me.CboBxWriteLibrary.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboBxWriteLibrary.Name = "CboBxWriteLibrary"
        '
        'LblReadLibrary
        '
        resources.ApplyResources(Me.LblReadLibrary, "LblReadLibrary")
        Me.LblReadLibrary.Name = "LblReadLibrary"
        '
        'CboBxReadLibrary
        '
        Me.CboBxReadLibrary.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.CboBxReadLibrary, "CboBxReadLibrary")
        Me.CboBxReadLibrary.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboBxReadLibrary.Name = "CboBxReadLibrary"
        '
        'LblIPCLeadType
        '
        resources.ApplyResources(Me.LblIPCLeadType, "LblIPCLeadType")
        Me.LblIPCLeadType.Name = "LblIPCLeadType"
        '
        'PnlStgInfo
        '
        Me.PnlStgInfo.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.PnlStgInfo, "PnlStgInfo")
        Me.PnlStgInfo.Controls.Add(Me.LblStgInfoHdr)
        Me.PnlStgInfo.Controls.Add(Me.LblStgInfo)
        Me.PnlStgInfo.Controls.Add(Me.PcturBxStgInfo)
        Me.PnlStgInfo.Name = "PnlStgInfo"
        '
        'LblStgInfoHdr
        '
        Me.LblStgInfoHdr.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.LblStgInfoHdr.BackColor = System.Drawing.Color.LemonChiffon
        resources.ApplyResources(Me.LblStgInfoHdr, "LblStgInfoHdr")
        Me.LblStgInfoHdr.ForeColor = System.Drawing.Color.Blue
        Me.LblStgInfoHdr.MaximumSize = New System.Drawing.Size(180, 26)
        Me.LblStgInfoHdr.MinimumSize = New System.Drawing.Size(180, 13)
        Me.LblStgInfoHdr.Name = "LblStgInfoHdr"
        '
        'LblStgInfo
        '
        Me.LblStgInfo.BackColor = System.Drawing.Color.LemonChiffon
        resources.ApplyResources(Me.LblStgInfo, "LblStgInfo")
        Me.LblStgInfo.MaximumSize = New System.Drawing.Size(180, 162)
        Me.LblStgInfo.MinimumSize = New System.Drawing.Size(180, 149)
        Me.LblStgInfo.Name = "LblStgInfo"
        '
        'PcturBxStgInfo
        '
        Me.PcturBxStgInfo.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.PcturBxStgInfo, "PcturBxStgInfo")
        Me.PcturBxStgInfo.Name = "PcturBxStgInfo"
        Me.PcturBxStgInfo.TabStop = False
        '
        'CboBxIPCLeadSubType
        '
        Me.CboBxIPCLeadSubType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboBxIPCLeadSubType.Items.AddRange(New Object() {resources.GetString("CboBxIPCLeadSubType.Items"), resources.GetString("CboBxIPCLeadSubType.Items1")})
        resources.ApplyResources(Me.CboBxIPCLeadSubType, "CboBxIPCLeadSubType")
        Me.CboBxIPCLeadSubType.Name = "CboBxIPCLeadSubType"
        '
        'PnlSMStg
        '
        resources.ApplyResources(Me.PnlSMStg, "PnlSMStg")
        CType(Me.PnlSMStg, System.Windows.Forms.Control).Name = "PnlSMStg"
        '
        'Pnl_GAStg
        '
        Me.Pnl_GAStg.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.Pnl_GAStg, "Pnl_GAStg")
        Me.Pnl_GAStg.Controls.Add(Me.RadBtnStg_GADflt)
        Me.Pnl_GAStg.Controls.Add(Me.RadBtnStg_GAUsr)
        Me.Pnl_GAStg.Controls.Add(Me.TabControlBGATables)
        Me.Pnl_GAStg.Name = "Pnl_GAStg"
        '
        'RadBtnStg_GADflt
        '
        resources.ApplyResources(Me.RadBtnStg_GADflt, "RadBtnStg_GADflt")
        Me.RadBtnStg_GADflt.Name = "RadBtnStg_GADflt"
        '
        'RadBtnStg_GAUsr
        '
        resources.ApplyResources(Me.RadBtnStg_GAUsr, "RadBtnStg_GAUsr")
        Me.RadBtnStg_GAUsr.Name = "RadBtnStg_GAUsr"
        '
        'TabControlBGATables
        '
        resources.ApplyResources(Me.TabControlBGATables, "TabControlBGATables")
        Me.TabControlBGATables.Controls.Add(Me.TabPageUsr)
        Me.TabControlBGATables.Controls.Add(Me.TabPageDflt)
        Me.TabControlBGATables.Name = "TabControlBGATables"
        Me.TabControlBGATables.SelectedIndex = 0
        '
        'TabPageUsr
        '
        Me.TabPageUsr.Controls.Add(Me.DGVBGAUsr)
        resources.ApplyResources(Me.TabPageUsr, "TabPageUsr")
        Me.TabPageUsr.Name = "TabPageUsr"
        Me.TabPageUsr.UseVisualStyleBackColor = True
        '
        'DGVBGAUsr
        '
        Me.DGVBGAUsr.AllowUserToAddRows = False
        Me.DGVBGAUsr.AllowUserToDeleteRows = False
        Me.DGVBGAUsr.AllowUserToResizeColumns = False
        Me.DGVBGAUsr.AllowUserToResizeRows = False
        resources.ApplyResources(Me.DGVBGAUsr, "DGVBGAUsr")
        scrCellStyleUsr.Alignment = System.Windows.Forms.DataGridViewContentAlignment.BottomCenter
        scrCellStyleUsr.BackColor = System.Drawing.SystemColors.Control
        scrCellStyleUsr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        scrCellStyleUsr.ForeColor = System.Drawing.SystemColors.WindowText
        scrCellStyleUsr.SelectionBackColor = System.Drawing.SystemColors.Highlight
        scrCellStyleUsr.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        scrCellStyleUsr.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVBGAUsr.ColumnHeadersDefaultCellStyle = scrCellStyleUsr
        Me.DGVBGAUsr.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DGVBGAUsr.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column0, Me.Column3, Me.Column4, Me.Column5, Me.Column6, Me.Column7, Me.Column8, Me.Column9})
        plotDefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        plotDefaultCellStyle.BackColor = System.Drawing.SystemColors.Window
        plotDefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        plotDefaultCellStyle.ForeColor = System.Drawing.SystemColors.ControlText
        plotDefaultCellStyle.SelectionBackColor = System.Drawing.SystemColors.Highlight
        plotDefaultCellStyle.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        plotDefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGVBGAUsr.DefaultCellStyle = plotDefaultCellStyle
        Me.DGVBGAUsr.MultiSelect = False
        Me.DGVBGAUsr.Name = "DGVBGAUsr"
        screenDefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        screenDefaultCellStyle.BackColor = System.Drawing.SystemColors.Control
        screenDefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        screenDefaultCellStyle.ForeColor = System.Drawing.SystemColors.WindowText
        screenDefaultCellStyle.SelectionBackColor = System.Drawing.SystemColors.Highlight
        screenDefaultCellStyle.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        screenDefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVBGAUsr.RowHeadersDefaultCellStyle = screenDefaultCellStyle
        Me.DGVBGAUsr.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        rowcell.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DGVBGAUsr.RowsDefaultCellStyle = rowcell
        Me.DGVBGAUsr.RowTemplate.Height = 24
        '
        'Column0
        '
        column0CellStyle.NullValue = Nothing
        Me.Column0.DefaultCellStyle = column0CellStyle
        Me.Column0.DividerWidth = 2
        Me.Column0.Frozen = True
        resources.ApplyResources(Me.Column0, "Column0")
        Me.Column0.Name = "Column0"
        Me.Column0.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'Column3
        '
        resources.ApplyResources(Me.Column3, "Column3")
        Me.Column3.Name = "Column3"
        Me.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column4
        '
        resources.ApplyResources(Me.Column4, "Column4")
        Me.Column4.Name = "Column4"
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column5
        '
        resources.ApplyResources(Me.Column5, "Column5")
        Me.Column5.Name = "Column5"
        Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column6
        '
        resources.ApplyResources(Me.Column6, "Column6")
        Me.Column6.Name = "Column6"
        Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column7
        '
        resources.ApplyResources(Me.Column7, "Column7")
        Me.Column7.Name = "Column7"
        Me.Column7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column8
        '
        resources.ApplyResources(Me.Column8, "Column8")
        Me.Column8.Name = "Column8"
        Me.Column8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column9
        '
        resources.ApplyResources(Me.Column9, "Column9")
        Me.Column9.Name = "Column9"
        Me.Column9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TabPageDflt
        '
        Me.TabPageDflt.Controls.Add(Me.DGVBGADflt)
        resources.ApplyResources(Me.TabPageDflt, "TabPageDflt")
        Me.TabPageDflt.Name = "TabPageDflt"
        Me.TabPageDflt.UseVisualStyleBackColor = True
        '
        'DGVBGADflt
        '
        Me.DGVBGADflt.AllowUserToAddRows = False
        Me.DGVBGADflt.AllowUserToDeleteRows = False
        Me.DGVBGADflt.AllowUserToResizeColumns = False
        Me.DGVBGADflt.AllowUserToResizeRows = False
        scrCellStyleDflt.Alignment = System.Windows.Forms.DataGridViewContentAlignment.BottomCenter
        scrCellStyleDflt.BackColor = System.Drawing.SystemColors.Control
        scrCellStyleDflt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        scrCellStyleDflt.ForeColor = System.Drawing.SystemColors.WindowText
        scrCellStyleDflt.SelectionBackColor = System.Drawing.SystemColors.Highlight
        scrCellStyleDflt.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        scrCellStyleDflt.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVBGADflt.ColumnHeadersDefaultCellStyle = scrCellStyleDflt
        resources.ApplyResources(Me.DGVBGADflt, "DGVBGADflt")
        Me.DGVBGADflt.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DGVBGADflt.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn9, Me.DataGridViewTextBoxColumn10})
        plotCellStyleDflt.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        plotCellStyleDflt.BackColor = System.Drawing.SystemColors.Window
        plotCellStyleDflt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        plotCellStyleDflt.ForeColor = System.Drawing.SystemColors.ControlText
        plotCellStyleDflt.SelectionBackColor = System.Drawing.SystemColors.Highlight
        plotCellStyleDflt.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        plotCellStyleDflt.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGVBGADflt.DefaultCellStyle = plotCellStyleDflt
        Me.DGVBGADflt.Name = "DGVBGADflt"
        Me.DGVBGADflt.ReadOnly = True
        Me.DGVBGADflt.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGVBGADflt.RowTemplate.Height = 24
        '
        'DataGridViewTextBoxColumn1
        '
        dfltColumn1CellStyle.NullValue = Nothing
        Me.DataGridViewTextBoxColumn1.DefaultCellStyle = dfltColumn1CellStyle
        Me.DataGridViewTextBoxColumn1.DividerWidth = 2
        Me.DataGridViewTextBoxColumn1.Frozen = True
        resources.ApplyResources(Me.DataGridViewTextBoxColumn1, "DataGridViewTextBoxColumn1")
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn4
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn4, "DataGridViewTextBoxColumn4")
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn5
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn5, "DataGridViewTextBoxColumn5")
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn6
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn6, "DataGridViewTextBoxColumn6")
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        Me.DataGridViewTextBoxColumn6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn7
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn7, "DataGridViewTextBoxColumn7")
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.ReadOnly = True
        Me.DataGridViewTextBoxColumn7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn8
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn8, "DataGridViewTextBoxColumn8")
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.ReadOnly = True
        Me.DataGridViewTextBoxColumn8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn9
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn9, "DataGridViewTextBoxColumn9")
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.ReadOnly = True
        Me.DataGridViewTextBoxColumn9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn10
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn10, "DataGridViewTextBoxColumn10")
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        Me.DataGridViewTextBoxColumn10.ReadOnly = True
        Me.DataGridViewTextBoxColumn10.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'PnlPthStg
        '
        Me.PnlPthStg.Controls.Add(Me.TabControlPTHStg)
        resources.ApplyResources(Me.PnlPthStg, "PnlPthStg")
        Me.PnlPthStg.Name = "PnlPthStg"
        '
        'TabControlPTHStg
        '
        Me.TabControlPTHStg.Controls.Add(Me.TabPagePTHStg)
        Me.TabControlPTHStg.Controls.Add(Me.TabPagePTHFabLvl)
        resources.ApplyResources(Me.TabControlPTHStg, "TabControlPTHStg")
        Me.TabControlPTHStg.Name = "TabControlPTHStg"
        Me.TabControlPTHStg.SelectedIndex = 0
        '
        'TabPagePTHStg
        '
        Me.TabPagePTHStg.BackColor = System.Drawing.SystemColors.Control
        Me.TabPagePTHStg.Controls.Add(Me.PnlPthCrnd)
        Me.TabPagePTHStg.Controls.Add(Me.PnlPthCrnrRad)
        Me.TabPagePTHStg.Controls.Add(Me.PnlPthPin1Shp)
        Me.TabPagePTHStg.Controls.Add(Me.RadBtnPthDfltStg)
        Me.TabPagePTHStg.Controls.Add(Me.RadBtnPthUsrStg)
        Me.TabPagePTHStg.Controls.Add(Me.PnlPthLndOnAsy)
        Me.TabPagePTHStg.Controls.Add(Me.PnlPthPadShp)
        Me.TabPagePTHStg.Controls.Add(Me.PnlPthOrigin)
        Me.TabPagePTHStg.Controls.Add(Me.PnlPthXYrnd)
        resources.ApplyResources(Me.TabPagePTHStg, "TabPagePTHStg")
        Me.TabPagePTHStg.Name = "TabPagePTHStg"
        '
        'PnlPthCrnd
        '
        Me.PnlPthCrnd.Controls.Add(Me.LblPthCRnd)
        Me.PnlPthCrnd.Controls.Add(Me.TxtBxPthUsrCrnd)
        Me.PnlPthCrnd.Controls.Add(Me.TxtBxPthDfltCRnd)
        resources.ApplyResources(Me.PnlPthCrnd, "PnlPthCrnd")
        Me.PnlPthCrnd.Name = "PnlPthCrnd"
        '
        'LblPthCRnd
        '
        Me.LblPthCRnd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPthCRnd, "LblPthCRnd")
        Me.LblPthCRnd.Name = "LblPthCRnd"
        '
        'TxtBxPthDfltCRnd
        '
        Me.TxtBxPthDfltCRnd.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxPthDfltCRnd, "TxtBxPthDfltCRnd")
        Me.TxtBxPthDfltCRnd.Name = "TxtBxPthDfltCRnd"
        Me.TxtBxPthDfltCRnd.ReadOnly = True
        Me.TxtBxPthDfltCRnd.TabStop = False
        '
        'PnlPthCrnrRad
        '
        Me.PnlPthCrnrRad.Controls.Add(Me.TxtBxPthUsrCrnrRad)
        Me.PnlPthCrnrRad.Controls.Add(Me.TxtBxPthDfltCrnrRad)
        Me.PnlPthCrnrRad.Controls.Add(Me.LblPthCrnrRad)
        resources.ApplyResources(Me.PnlPthCrnrRad, "PnlPthCrnrRad")
        Me.PnlPthCrnrRad.Name = "PnlPthCrnrRad"
        '
        'TxtBxPthDfltCrnrRad
        '
        Me.TxtBxPthDfltCrnrRad.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxPthDfltCrnrRad, "TxtBxPthDfltCrnrRad")
        Me.TxtBxPthDfltCrnrRad.Name = "TxtBxPthDfltCrnrRad"
        Me.TxtBxPthDfltCrnrRad.ReadOnly = True
        Me.TxtBxPthDfltCrnrRad.TabStop = False
        '
        'LblPthCrnrRad
        '
        Me.LblPthCrnrRad.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPthCrnrRad, "LblPthCrnrRad")
        Me.LblPthCrnrRad.Name = "LblPthCrnrRad"
        '
        'PnlPthPin1Shp
        '
        Me.PnlPthPin1Shp.Controls.Add(Me.CboBxPTHPin1Shp)
        Me.PnlPthPin1Shp.Controls.Add(Me.LblPthPin1Shp)
        Me.PnlPthPin1Shp.Controls.Add(Me.TxtBxPthDfltPin1Shp)
        resources.ApplyResources(Me.PnlPthPin1Shp, "PnlPthPin1Shp")
        Me.PnlPthPin1Shp.Name = "PnlPthPin1Shp"
        '
        'LblPthPin1Shp
        '
        Me.LblPthPin1Shp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPthPin1Shp, "LblPthPin1Shp")
        Me.LblPthPin1Shp.Name = "LblPthPin1Shp"
        '
        'TxtBxPthDfltPin1Shp
        '
        Me.TxtBxPthDfltPin1Shp.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxPthDfltPin1Shp, "TxtBxPthDfltPin1Shp")
        Me.TxtBxPthDfltPin1Shp.Name = "TxtBxPthDfltPin1Shp"
        Me.TxtBxPthDfltPin1Shp.ReadOnly = True
        Me.TxtBxPthDfltPin1Shp.TabStop = False
        '
        'RadBtnPthDfltStg
        '
        Me.RadBtnPthDfltStg.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.RadBtnPthDfltStg, "RadBtnPthDfltStg")
        Me.RadBtnPthDfltStg.Name = "RadBtnPthDfltStg"
        '
        'RadBtnPthUsrStg
        '
        resources.ApplyResources(Me.RadBtnPthUsrStg, "RadBtnPthUsrStg")
        Me.RadBtnPthUsrStg.Name = "RadBtnPthUsrStg"
        '
        'PnlPthLndOnAsy
        '
        Me.PnlPthLndOnAsy.Controls.Add(Me.CboBxPthLndOnAsy)
        Me.PnlPthLndOnAsy.Controls.Add(Me.TxtBxPthDFltLndOnAsy)
        Me.PnlPthLndOnAsy.Controls.Add(Me.LblPthLndOnAsy)
        resources.ApplyResources(Me.PnlPthLndOnAsy, "PnlPthLndOnAsy")
        Me.PnlPthLndOnAsy.Name = "PnlPthLndOnAsy"
        '
        'TxtBxPthDFltLndOnAsy
        '
        Me.TxtBxPthDFltLndOnAsy.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxPthDFltLndOnAsy, "TxtBxPthDFltLndOnAsy")
        Me.TxtBxPthDFltLndOnAsy.Name = "TxtBxPthDFltLndOnAsy"
        Me.TxtBxPthDFltLndOnAsy.ReadOnly = True
        Me.TxtBxPthDFltLndOnAsy.TabStop = False
        '
        'LblPthLndOnAsy
        '
        Me.LblPthLndOnAsy.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblPthLndOnAsy.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.LblPthLndOnAsy, "LblPthLndOnAsy")
        Me.LblPthLndOnAsy.Name = "LblPthLndOnAsy"
        '
        'PnlPthPadShp
        '
        Me.PnlPthPadShp.Controls.Add(Me.CboBxPTHPadShp)
        Me.PnlPthPadShp.Controls.Add(Me.LblPthPadShp)
        Me.PnlPthPadShp.Controls.Add(Me.TxtBxPthDfltPadShp)
        resources.ApplyResources(Me.PnlPthPadShp, "PnlPthPadShp")
        Me.PnlPthPadShp.Name = "PnlPthPadShp"
        '
        'LblPthPadShp
        '
        Me.LblPthPadShp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPthPadShp, "LblPthPadShp")
        Me.LblPthPadShp.Name = "LblPthPadShp"
        '
        'TxtBxPthDfltPadShp
        '
        Me.TxtBxPthDfltPadShp.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxPthDfltPadShp, "TxtBxPthDfltPadShp")
        Me.TxtBxPthDfltPadShp.Name = "TxtBxPthDfltPadShp"
        Me.TxtBxPthDfltPadShp.ReadOnly = True
        Me.TxtBxPthDfltPadShp.TabStop = False
        '
        'PnlPthOrigin
        '
        Me.PnlPthOrigin.Controls.Add(Me.CboBxPthOrigin)
        Me.PnlPthOrigin.Controls.Add(Me.LblPthOrigin)
        Me.PnlPthOrigin.Controls.Add(Me.TxtBxPthDfltOrigin)
        resources.ApplyResources(Me.PnlPthOrigin, "PnlPthOrigin")
        Me.PnlPthOrigin.Name = "PnlPthOrigin"
        '
        'LblPthOrigin
        '
        Me.LblPthOrigin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPthOrigin, "LblPthOrigin")
        Me.LblPthOrigin.Name = "LblPthOrigin"
        '
        'TxtBxPthDfltOrigin
        '
        Me.TxtBxPthDfltOrigin.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxPthDfltOrigin, "TxtBxPthDfltOrigin")
        Me.TxtBxPthDfltOrigin.Name = "TxtBxPthDfltOrigin"
        Me.TxtBxPthDfltOrigin.ReadOnly = True
        Me.TxtBxPthDfltOrigin.TabStop = False
        '
        'PnlPthXYrnd
        '
        Me.PnlPthXYrnd.Controls.Add(Me.TxtBxPthDfltSmaskXPM)
        Me.PnlPthXYrnd.Controls.Add(Me.TxtBxPthUsrXYRnd)
        Me.PnlPthXYrnd.Controls.Add(Me.TxtBxPthUsrSmaskPM)
        Me.PnlPthXYrnd.Controls.Add(Me.LblPthSMPM)
        Me.PnlPthXYrnd.Controls.Add(Me.LblPthXYRnd)
        Me.PnlPthXYrnd.Controls.Add(Me.TxtBxPthDfltXYRnd)
        resources.ApplyResources(Me.PnlPthXYrnd, "PnlPthXYrnd")
        Me.PnlPthXYrnd.Name = "PnlPthXYrnd"
        '
        'TxtBxPthDfltSmaskXPM
        '
        Me.TxtBxPthDfltSmaskXPM.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxPthDfltSmaskXPM, "TxtBxPthDfltSmaskXPM")
        Me.TxtBxPthDfltSmaskXPM.Name = "TxtBxPthDfltSmaskXPM"
        Me.TxtBxPthDfltSmaskXPM.ReadOnly = True
        Me.TxtBxPthDfltSmaskXPM.TabStop = False
        '
        'LblPthSMPM
        '
        Me.LblPthSMPM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPthSMPM, "LblPthSMPM")
        Me.LblPthSMPM.Name = "LblPthSMPM"
        '
        'LblPthXYRnd
        '
        Me.LblPthXYRnd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPthXYRnd, "LblPthXYRnd")
        Me.LblPthXYRnd.Name = "LblPthXYRnd"
        '
        'TxtBxPthDfltXYRnd
        '
        Me.TxtBxPthDfltXYRnd.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxPthDfltXYRnd, "TxtBxPthDfltXYRnd")
        Me.TxtBxPthDfltXYRnd.Name = "TxtBxPthDfltXYRnd"
        Me.TxtBxPthDfltXYRnd.ReadOnly = True
        Me.TxtBxPthDfltXYRnd.TabStop = False
        '
        'TabPagePTHFabLvl
        '
        Me.TabPagePTHFabLvl.BackColor = System.Drawing.SystemColors.Control
        Me.TabPagePTHFabLvl.Controls.Add(Me.RadBtnPthFabLvlProp)
        Me.TabPagePTHFabLvl.Controls.Add(Me.RadBtnPthFabLvlNom)
        Me.TabPagePTHFabLvl.Controls.Add(Me.RadBtnPthFabLvlUsr)
        Me.TabPagePTHFabLvl.Controls.Add(Me.RadBtnPthFabLvlMost)
        Me.TabPagePTHFabLvl.Controls.Add(Me.RadBtnPthFabLvlLeast)
        Me.TabPagePTHFabLvl.Controls.Add(Me.PnlPthCY)
        Me.TabPagePTHFabLvl.Controls.Add(Me.PnlPthSpoke)
        Me.TabPagePTHFabLvl.Controls.Add(Me.PnlPthOdOvrID)
        Me.TabPagePTHFabLvl.Controls.Add(Me.PnlPthFabAllow)
        Me.TabPagePTHFabLvl.Controls.Add(Me.PnlPthIdOvrHole)
        Me.TabPagePTHFabLvl.Controls.Add(Me.PnlPthHoleOvrLead)
        Me.TabPagePTHFabLvl.Controls.Add(Me.PnlPthAnnRng)
        resources.ApplyResources(Me.TabPagePTHFabLvl, "TabPagePTHFabLvl")
        Me.TabPagePTHFabLvl.Name = "TabPagePTHFabLvl"
        '
        'RadBtnPthFabLvlProp
        '
        resources.ApplyResources(Me.RadBtnPthFabLvlProp, "RadBtnPthFabLvlProp")
        Me.RadBtnPthFabLvlProp.Name = "RadBtnPthFabLvlProp"
        '
        'RadBtnPthFabLvlNom
        '
        resources.ApplyResources(Me.RadBtnPthFabLvlNom, "RadBtnPthFabLvlNom")
        Me.RadBtnPthFabLvlNom.Cursor = System.Windows.Forms.Cursors.Help
        Me.RadBtnPthFabLvlNom.Name = "RadBtnPthFabLvlNom"
        '
        'RadBtnPthFabLvlUsr
        '
        resources.ApplyResources(Me.RadBtnPthFabLvlUsr, "RadBtnPthFabLvlUsr")
        Me.RadBtnPthFabLvlUsr.Name = "RadBtnPthFabLvlUsr"
        '
        'RadBtnPthFabLvlMost
        '
        resources.ApplyResources(Me.RadBtnPthFabLvlMost, "RadBtnPthFabLvlMost")
        Me.RadBtnPthFabLvlMost.Cursor = System.Windows.Forms.Cursors.Help
        Me.RadBtnPthFabLvlMost.Name = "RadBtnPthFabLvlMost"
        '
        'RadBtnPthFabLvlLeast
        '
        resources.ApplyResources(Me.RadBtnPthFabLvlLeast, "RadBtnPthFabLvlLeast")
        Me.RadBtnPthFabLvlLeast.Cursor = System.Windows.Forms.Cursors.Help
        Me.RadBtnPthFabLvlLeast.Name = "RadBtnPthFabLvlLeast"
        '
        'PnlPthCY
        '
        Me.PnlPthCY.Controls.Add(Me.TxtBxPthCYL)
        Me.PnlPthCY.Controls.Add(Me.TxtBxPthCYM)
        Me.PnlPthCY.Controls.Add(Me.TxtBxPthCYU)
        Me.PnlPthCY.Controls.Add(Me.TxtBxPthCYN)
        Me.PnlPthCY.Controls.Add(Me.LblPthCY)
        resources.ApplyResources(Me.PnlPthCY, "PnlPthCY")
        Me.PnlPthCY.Name = "PnlPthCY"
        '
        'TxtBxPthCYL
        '
        Me.TxtBxPthCYL.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxPthCYL, "TxtBxPthCYL")
        Me.TxtBxPthCYL.Name = "TxtBxPthCYL"
        Me.TxtBxPthCYL.ReadOnly = True
        Me.TxtBxPthCYL.TabStop = False
        '
        'TxtBxPthCYM
        '
        Me.TxtBxPthCYM.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxPthCYM, "TxtBxPthCYM")
        Me.TxtBxPthCYM.Name = "TxtBxPthCYM"
        Me.TxtBxPthCYM.ReadOnly = True
        Me.TxtBxPthCYM.TabStop = False
        '
        'TxtBxPthCYN
        '
        Me.TxtBxPthCYN.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxPthCYN, "TxtBxPthCYN")
        Me.TxtBxPthCYN.Name = "TxtBxPthCYN"
        Me.TxtBxPthCYN.ReadOnly = True
        Me.TxtBxPthCYN.TabStop = False
        '
        'LblPthCY
        '
        Me.LblPthCY.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPthCY, "LblPthCY")
        Me.LblPthCY.Name = "LblPthCY"
        '
        'PnlPthSpoke
        '
        Me.PnlPthSpoke.Controls.Add(Me.TxtBxPthSpkPctU)
        Me.PnlPthSpoke.Controls.Add(Me.LblPthSpokeW)
        Me.PnlPthSpoke.Controls.Add(Me.TxtBxPthSpkPctL)
        Me.PnlPthSpoke.Controls.Add(Me.TxtBxPthSpkPctN)
        Me.PnlPthSpoke.Controls.Add(Me.TxtBxPthSpkPctM)
        resources.ApplyResources(Me.PnlPthSpoke, "PnlPthSpoke")
        Me.PnlPthSpoke.Name = "PnlPthSpoke"
        '
        'LblPthSpokeW
        '
        Me.LblPthSpokeW.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPthSpokeW, "LblPthSpokeW")
        Me.LblPthSpokeW.Name = "LblPthSpokeW"
        '
        'TxtBxPthSpkPctL
        '
        Me.TxtBxPthSpkPctL.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxPthSpkPctL, "TxtBxPthSpkPctL")
        Me.TxtBxPthSpkPctL.Name = "TxtBxPthSpkPctL"
        Me.TxtBxPthSpkPctL.ReadOnly = True
        Me.TxtBxPthSpkPctL.TabStop = False
        '
        'TxtBxPthSpkPctN
        '
        Me.TxtBxPthSpkPctN.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxPthSpkPctN, "TxtBxPthSpkPctN")
        Me.TxtBxPthSpkPctN.Name = "TxtBxPthSpkPctN"
        Me.TxtBxPthSpkPctN.ReadOnly = True
        Me.TxtBxPthSpkPctN.TabStop = False
        '
        'TxtBxPthSpkPctM
        '
        Me.TxtBxPthSpkPctM.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.TxtBxPthSpkPctM, "TxtBxPthSpkPctM")
        Me.TxtBxPthSpkPctM.Name = "TxtBxPthSpkPctM"
        Me.TxtBxPthSpkPctM.ReadOnly = True
        Me.TxtBxPthSpkPctM.TabStop = False
        '
        'PnlPthOdOvrID
        '
        Me.PnlPthOdOvrID.Controls.Add(Me.LblPthThOdOvrId)
        Me.PnlPthOdOvrID.Controls.Add(Me.TxtBxPthTHOdOvrIdU)
        Me.PnlPthOdOvrID.Controls.Add(Me.TxtBxPthTHOdOvrIdL)
        Me.PnlPthOdOvrID.Controls.Add(Me.TxtBxPthTHOdOvrIdN)
    End Sub

End Class
