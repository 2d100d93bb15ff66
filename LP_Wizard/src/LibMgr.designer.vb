Partial Class LibMgr
    Inherits System.Windows.Forms.Form

    Friend WithEvents CntxtMINewRow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CntxtMINewColumn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CntxtMICopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButtonUndo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonRedo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CntxtMIPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CntxtMISep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CntxtMIDeleteRow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CntxtMIDeleteCol As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemAutoSizeCol As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButtonClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonShowAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents CntxtMIView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CntxtMIViewOnScreen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CntxtMIViewOnLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CntxtMIViewLocalArch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CntxtMISep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CntxtMISep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CntxtMITools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CntxtMIToolsVerify As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CntxtMIToolsWizard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripDropDownButtonSave As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripMISave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMISaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents ToolStripMIChk4Dup As ToolStripMenuItem
    Friend WithEvents CntxtMIToolsChkForDup As ToolStripMenuItem
    Friend WithEvents ToolStripProgressBar1 As ToolStripProgressBar
    Friend WithEvents Splitter1 As Splitter
    Friend WithEvents PnlLeft As Panel
    Friend WithEvents ButtonCloseSearch As Button
    Friend WithEvents LblCategories As Label
    Friend WithEvents BtnCatGo As Button
    Friend WithEvents ToolStripButtonShowCat As ToolStripButton
    Friend WithEvents PnlRight As Panel
    Friend WithEvents LstBxCat As System.Windows.Forms.ListBox
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents CheckOnLineLinksToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CheckOnLineLinksToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents CntxtMIDelete As ToolStripMenuItem
    Private BackgroundWorker As System.ComponentModel.BackgroundWorker
End Class
