Partial Class Pref
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code"

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Pref))
        Me.GrpBxWizOpt.TabStop = False
        resources.ApplyResources(Me.PanelCAD, "PanelCAD")
        Me.PanelCAD.Controls.Add(Me.TxtBxWizPlbFile)
        Me.PanelCAD.Controls.Add(Me.BtnBrowsePlb)
        Me.PanelCAD.Controls.Add(Me.LblWizPlbFile)
        Me.PanelCAD.Name = "PanelCAD"
        '
        'BtnBrowsePlb
        '
        resources.ApplyResources(Me.BtnBrowsePlb, "BtnBrowsePlb")
        Me.BtnBrowsePlb.Name = "BtnBrowsePlb"
        Me.BtnBrowsePlb.TabStop = False
        '
        'LblWizPlbFile
        '
        Me.LblWizPlbFile.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblWizPlbFile, "LblWizPlbFile")
        Me.LblWizPlbFile.Name = "LblWizPlbFile"
        '
        'LblWizAttrb
        '
        resources.ApplyResources(Me.LblWizAttrb, "LblWizAttrb")
        Me.LblWizAttrb.Name = "LblWizAttrb"
        '
        'ChkBxEmailPlb
        '
        resources.ApplyResources(Me.ChkBxEmailPlb, "ChkBxEmailPlb")
        Me.ChkBxEmailPlb.Name = "ChkBxEmailPlb"
        Me.ChkBxEmailPlb.TabStop = False
        '
        'ChkBxWritePlb09
        '
        resources.ApplyResources(Me.ChkBxWritePlb09, "ChkBxWritePlb09")
        Me.ChkBxWritePlb09.Name = "ChkBxWritePlb09"
        Me.ChkBxWritePlb09.TabStop = False
        '
        'CboBxCADType
        '
        Me.CboBxCADType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CboBxCADType, "CboBxCADType")
        Me.CboBxCADType.Name = "CboBxCADType"
        '
        'LblCadTool
        '
        resources.ApplyResources(Me.LblCadTool, "LblCadTool")
        Me.LblCadTool.Name = "LblCadTool"
        '
        'ListViewWizAttrib
        '
        resources.ApplyResources(Me.ListViewWizAttrib, "ListViewWizAttrib")
        Me.ListViewWizAttrib.CheckBoxes = True
        Me.ListViewWizAttrib.Items.AddRange(New System.Windows.Forms.ListViewItem() {CType(resources.GetObject("ListViewWizAttrib.Items"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("ListViewWizAttrib.Items1"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("ListViewWizAttrib.Items2"), System.Windows.Forms.ListViewItem)})
        Me.ListViewWizAttrib.LabelEdit = True
        Me.ListViewWizAttrib.MultiSelect = False
        Me.ListViewWizAttrib.Name = "ListViewWizAttrib"
        Me.ListViewWizAttrib.UseCompatibleStateImageBehavior = False
        Me.ListViewWizAttrib.View = System.Windows.Forms.View.List
        '
        'GrpBxExpedition
        '
        resources.ApplyResources(Me.GrpBxExpedition, "GrpBxExpedition")
        Me.GrpBxExpedition.Controls.Add(Me.TxtExpPMT)
        Me.GrpBxExpedition.Controls.Add(Me.TxtExpCY)
        Me.GrpBxExpedition.Controls.Add(Me.TxtExp3D)
        Me.GrpBxExpedition.Controls.Add(Me.TxtExpSMT)
        Me.GrpBxExpedition.Controls.Add(Me.TxtExpSMB)
        Me.GrpBxExpedition.Controls.Add(Me.LblExp3D)
        Me.GrpBxExpedition.Controls.Add(Me.LblExpCY)
        Me.GrpBxExpedition.Controls.Add(Me.LblExpADT)
        Me.GrpBxExpedition.Controls.Add(Me.LblExpSST)
        Me.GrpBxExpedition.Controls.Add(Me.LblExpPMT)
        Me.GrpBxExpedition.Controls.Add(Me.LblExpSMB)
        Me.GrpBxExpedition.Controls.Add(Me.LblExpSMT)
        Me.GrpBxExpedition.Controls.Add(Me.TxtBxExpDir)
        Me.GrpBxExpedition.Controls.Add(Me.BtnExpDir)
        Me.GrpBxExpedition.Controls.Add(Me.LblExpDir)
        Me.GrpBxExpedition.Controls.Add(Me.TxtExpADT)
        Me.GrpBxExpedition.Controls.Add(Me.TxtExpSST)
        Me.GrpBxExpedition.Name = "GrpBxExpedition"
        Me.GrpBxExpedition.TabStop = False
        '
        'TxtExpPMT
        '
        Me.TxtExpPMT.BackColor = System.Drawing.SystemColors.Control
        Me.TxtExpPMT.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtExpPMT, "TxtExpPMT")
        Me.TxtExpPMT.Name = "TxtExpPMT"
        '
        'TxtExpCY
        '
        Me.TxtExpCY.BackColor = System.Drawing.SystemColors.Control
        Me.TxtExpCY.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtExpCY, "TxtExpCY")
        Me.TxtExpCY.Name = "TxtExpCY"
        '
        'TxtExp3D
        '
        Me.TxtExp3D.BackColor = System.Drawing.SystemColors.Control
        Me.TxtExp3D.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtExp3D, "TxtExp3D")
        Me.TxtExp3D.Name = "TxtExp3D"
        '
        'TxtExpSMT
        '
        Me.TxtExpSMT.BackColor = System.Drawing.SystemColors.Control
        Me.TxtExpSMT.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtExpSMT, "TxtExpSMT")
        Me.TxtExpSMT.Name = "TxtExpSMT"
        '
        'TxtExpSMB
        '
        Me.TxtExpSMB.BackColor = System.Drawing.SystemColors.Control
        Me.TxtExpSMB.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtExpSMB, "TxtExpSMB")
        Me.TxtExpSMB.Name = "TxtExpSMB"
        '
        'LblExp3D
        '
        resources.ApplyResources(Me.LblExp3D, "LblExp3D")
        Me.LblExp3D.Name = "LblExp3D"
        '
        'LblExpCY
        '
        resources.ApplyResources(Me.LblExpCY, "LblExpCY")
        Me.LblExpCY.Name = "LblExpCY"
        '
        'LblExpADT
        '
        resources.ApplyResources(Me.LblExpADT, "LblExpADT")
        Me.LblExpADT.Name = "LblExpADT"
        '
        'LblExpSST
        '
        Me.LblExpSST.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.LblExpSST, "LblExpSST")
        Me.LblExpSST.Name = "LblExpSST"
        '
        'LblExpPMT
        '
        resources.ApplyResources(Me.LblExpPMT, "LblExpPMT")
        Me.LblExpPMT.Name = "LblExpPMT"
        '
        'LblExpSMB
        '
        resources.ApplyResources(Me.LblExpSMB, "LblExpSMB")
        Me.LblExpSMB.Name = "LblExpSMB"
        '
        'LblExpSMT
        '
        resources.ApplyResources(Me.LblExpSMT, "LblExpSMT")
        Me.LblExpSMT.Name = "LblExpSMT"
        '
        'BtnExpDir
        '
        resources.ApplyResources(Me.BtnExpDir, "BtnExpDir")
        Me.BtnExpDir.Name = "BtnExpDir"
        '
        'LblExpDir
        '
        Me.LblExpDir.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblExpDir, "LblExpDir")
        Me.LblExpDir.Name = "LblExpDir"
        '
        'TxtExpADT
        '
        Me.TxtExpADT.BackColor = System.Drawing.SystemColors.Control
        Me.TxtExpADT.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtExpADT, "TxtExpADT")
        Me.TxtExpADT.Name = "TxtExpADT"
        '
        'TxtExpSST
        '
        Me.TxtExpSST.BackColor = System.Drawing.SystemColors.Control
        Me.TxtExpSST.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtExpSST, "TxtExpSST")
        Me.TxtExpSST.Name = "TxtExpSST"
        '
        'GrpBxBsta
        '
        resources.ApplyResources(Me.GrpBxBsta, "GrpBxBsta")
        Me.GrpBxBsta.Controls.Add(Me.BtnBstaDflts)
        Me.GrpBxBsta.Controls.Add(Me.LblBstaBot)
        Me.GrpBxBsta.Controls.Add(Me.LblBstaTop)
        Me.GrpBxBsta.Controls.Add(Me.TxtBxBsta3D)
        Me.GrpBxBsta.Controls.Add(Me.TxtBxBstaCY)
        Me.GrpBxBsta.Controls.Add(Me.TxtBxBstaADT)
        Me.GrpBxBsta.Controls.Add(Me.TxtBxBstaSST)
        Me.GrpBxBsta.Controls.Add(Me.TxtBxBstaPMT)
        Me.GrpBxBsta.Controls.Add(Me.TxtBxBstaSMB)
        Me.GrpBxBsta.Controls.Add(Me.TxtBxBstaSMT)
        Me.GrpBxBsta.Controls.Add(Me.TxtBxBstaBot)
        Me.GrpBxBsta.Controls.Add(Me.TxtBxBstaTop)
        Me.GrpBxBsta.Controls.Add(Me.LblBsta3D)
        Me.GrpBxBsta.Controls.Add(Me.LblBstaCY)
        Me.GrpBxBsta.Controls.Add(Me.LblBstaADT)
        Me.GrpBxBsta.Controls.Add(Me.LblBstaSST)
        Me.GrpBxBsta.Controls.Add(Me.LblBstaPMT)
        Me.GrpBxBsta.Controls.Add(Me.LblBstaSMB)
        Me.GrpBxBsta.Controls.Add(Me.LblBstaSMT)
        Me.GrpBxBsta.Controls.Add(Me.TxtBxBstaDir)
        Me.GrpBxBsta.Controls.Add(Me.BtnBstaDir)
        Me.GrpBxBsta.Controls.Add(Me.LblBstaDir)
        Me.GrpBxBsta.Name = "GrpBxBsta"
        Me.GrpBxBsta.TabStop = False
        '
        'BtnBstaDflts
        '
        Me.BtnBstaDflts.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.BtnBstaDflts, "BtnBstaDflts")
        Me.BtnBstaDflts.Name = "BtnBstaDflts"
        Me.BtnBstaDflts.TabStop = False
        Me.BtnBstaDflts.UseVisualStyleBackColor = True
        '
        'LblBstaBot
        '
        resources.ApplyResources(Me.LblBstaBot, "LblBstaBot")
        Me.LblBstaBot.Name = "LblBstaBot"
        '
        'LblBstaTop
        '
        resources.ApplyResources(Me.LblBstaTop, "LblBstaTop")
        Me.LblBstaTop.Name = "LblBstaTop"
        '
        'LblBsta3D
        '
        resources.ApplyResources(Me.LblBsta3D, "LblBsta3D")
        Me.LblBsta3D.Name = "LblBsta3D"
        '
        'LblBstaCY
        '
        resources.ApplyResources(Me.LblBstaCY, "LblBstaCY")
        Me.LblBstaCY.Name = "LblBstaCY"
        '
        'LblBstaADT
        '
        resources.ApplyResources(Me.LblBstaADT, "LblBstaADT")
        Me.LblBstaADT.Name = "LblBstaADT"
        '
        'LblBstaSST
        '
        Me.LblBstaSST.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.LblBstaSST, "LblBstaSST")
        Me.LblBstaSST.Name = "LblBstaSST"
        '
        'LblBstaPMT
        '
        resources.ApplyResources(Me.LblBstaPMT, "LblBstaPMT")
        Me.LblBstaPMT.Name = "LblBstaPMT"
        '
        'LblBstaSMB
        '
        resources.ApplyResources(Me.LblBstaSMB, "LblBstaSMB")
        Me.LblBstaSMB.Name = "LblBstaSMB"
        '
        'LblBstaSMT
        '
        resources.ApplyResources(Me.LblBstaSMT, "LblBstaSMT")
        Me.LblBstaSMT.Name = "LblBstaSMT"
        '
        'BtnBstaDir
        '
        resources.ApplyResources(Me.BtnBstaDir, "BtnBstaDir")
        Me.BtnBstaDir.Name = "BtnBstaDir"
        '
        'LblBstaDir
        '
        Me.LblBstaDir.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblBstaDir, "LblBstaDir")
        Me.LblBstaDir.Name = "LblBstaDir"
        '
        'Pref
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PnlRight)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.PnlLeft)
        Me.Name = "Pref"
        Me.ShowInTaskbar = False
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpBxPasc.ResumeLayout(False)
        Me.GrpBxPasc.PerformLayout()
        Me.GRpBxPASCAlpha.ResumeLayout(False)
        Me.GrpBxPASCLyr.ResumeLayout(False)
        CType(Me.NumUDPascPTT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPascRDT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPasc3D, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPascCY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPascADB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPascADT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPascSSB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPascSMT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPascSST, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPascSMB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPascPMB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPascPMT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpBxPADS.ResumeLayout(False)
        Me.GrpBxPADS.PerformLayout()
        Me.GrpBxPadsAlpha.ResumeLayout(False)
        Me.GrpBxPadsLyr.ResumeLayout(False)
        CType(Me.NumUDPadsPTT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPadsRDT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPadsSMT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPadsSMB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPadsPMT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPadsPMB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPadsSST, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPadsSSB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPadsADT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPadsADB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPadsCY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPads3D, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpBxPadsAutoImp.ResumeLayout(False)
        Me.PnlPadsLibName.ResumeLayout(False)
        Me.PnlPadsLibName.PerformLayout()
        Me.CntxtMnuPlb.ResumeLayout(False)
        Me.CntxtMnuAttrib.ResumeLayout(False)
        Me.PnlLeft.ResumeLayout(False)
        Me.PnlRight.ResumeLayout(False)
        Me.PnlRight.PerformLayout()
        Me.GrpBxLayers.ResumeLayout(False)
        Me.GrpBxOcadPcb.ResumeLayout(False)
        Me.GrpBxOcadPcb.PerformLayout()
        Me.GrpBxAllegro.ResumeLayout(False)
        Me.GrpBxAllegro.PerformLayout()
        Me.GrpBxCalcPref.ResumeLayout(False)
        Me.GrpBxCalcPref.PerformLayout()
        Me.PnlStgInfo.ResumeLayout(False)
        CType(Me.PcturBxStgInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pnl_GAStg.ResumeLayout(False)
        Me.TabControlBGATables.ResumeLayout(False)
        Me.TabPageUsr.ResumeLayout(False)
        CType(Me.DGVBGAUsr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageDflt.ResumeLayout(False)
        CType(Me.DGVBGADflt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlPthStg.ResumeLayout(False)
        Me.TabControlPTHStg.ResumeLayout(False)
        Me.TabPagePTHStg.ResumeLayout(False)
        Me.PnlPthCrnd.ResumeLayout(False)
        Me.PnlPthCrnd.PerformLayout()
        Me.PnlPthCrnrRad.ResumeLayout(False)
        Me.PnlPthCrnrRad.PerformLayout()
        Me.PnlPthPin1Shp.ResumeLayout(False)
        Me.PnlPthPin1Shp.PerformLayout()
        Me.PnlPthLndOnAsy.ResumeLayout(False)
        Me.PnlPthLndOnAsy.PerformLayout()
        Me.PnlPthPadShp.ResumeLayout(False)
        Me.PnlPthPadShp.PerformLayout()
        Me.PnlPthOrigin.ResumeLayout(False)
        Me.PnlPthOrigin.PerformLayout()
        Me.PnlPthXYrnd.ResumeLayout(False)
        Me.PnlPthXYrnd.PerformLayout()
        Me.TabPagePTHFabLvl.ResumeLayout(False)
        Me.PnlPthCY.ResumeLayout(False)
        Me.PnlPthCY.PerformLayout()
        Me.PnlPthSpoke.ResumeLayout(False)
        Me.PnlPthSpoke.PerformLayout()
        Me.PnlPthOdOvrID.ResumeLayout(False)
        Me.PnlPthOdOvrID.PerformLayout()
        Me.PnlPthFabAllow.ResumeLayout(False)
        Me.PnlPthFabAllow.PerformLayout()
        Me.PnlPthIdOvrHole.ResumeLayout(False)
        Me.PnlPthIdOvrHole.PerformLayout()
        Me.PnlPthHoleOvrLead.ResumeLayout(False)
        Me.PnlPthHoleOvrLead.PerformLayout()
        Me.PnlPthAnnRng.ResumeLayout(False)
        Me.PnlPthAnnRng.PerformLayout()
        Me.GrpBxGlobal.ResumeLayout(False)
        Me.GrpBxGlobal.PerformLayout()
        Me.TabControlGlobal.ResumeLayout(False)
        Me.TabPageRules.ResumeLayout(False)
        Me.TabPageRules.PerformLayout()
        Me.TabPageDraft.ResumeLayout(False)
        Me.TabPageDraft.PerformLayout()
        Me.PnlDrftUsr1.ResumeLayout(False)
        Me.PnlDrftUsr1.PerformLayout()
        Me.TabPageEnviron.ResumeLayout(False)
        Me.TabPageEnviron.PerformLayout()
        Me.GrpBxGlobalStg.ResumeLayout(False)
        Me.PnlGlobalStg.ResumeLayout(False)
        Me.PnlGlobalStg.PerformLayout()
        Me.TabPageFabLvl.ResumeLayout(False)
        Me.TabPageFabLvl.PerformLayout()
        Me.PnlGlblInfo.ResumeLayout(False)
        CType(Me.PctrBxGlbInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpBxXCAM.ResumeLayout(False)
        Me.GrpBxXCAM.PerformLayout()
        Me.GrpBxFiducial.ResumeLayout(False)
        Me.GrpBxFidDesigner.ResumeLayout(False)
        Me.GrpBxFidDesigner.PerformLayout()
        CType(Me.PctrBxFid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpBxAddFid.ResumeLayout(False)
        Me.GrpBxAddFid.PerformLayout()
        Me.GrpBxFiles.ResumeLayout(False)
        Me.GrpBxCadDataCol.ResumeLayout(False)
        Me.PnlAttribBtns.ResumeLayout(False)
        Me.GrpBxLibFiles.ResumeLayout(False)
        Me.GrpBxWizOpt.ResumeLayout(False)
        Me.PanelCAD.ResumeLayout(False)
        Me.PanelCAD.PerformLayout()
        Me.GrpBxExpedition.ResumeLayout(False)
        Me.GrpBxExpedition.PerformLayout()
        Me.GrpBxBsta.ResumeLayout(False)
        Me.GrpBxBsta.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
