<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ToolBarButton1 = New System.Windows.Forms.ToolBarButton()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonExit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripDropDownButtonLibMgr = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMISearch = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMIEditor = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDropDownButtonCalc = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolstripMISMDCalc = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolstripMIPTHCalc = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolstripMISMDConnCalc = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolstripMIPTHConnCalc = New System.Windows.Forms.ToolStripMenuItem()
        Me.HoleSizeCalculatorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HolePadStackCalculatorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolstripMIViaCalc = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolstripMIConvUnits = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonPref = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripDropDownButtonHelp = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolstripMIPgmHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolstripMIProdInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolstripMITutorials = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReleaseNotesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripTextBoxLicSearch = New System.Windows.Forms.ToolStripTextBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CntxtMILibrary = New System.Windows.Forms.ToolStripMenuItem()
        Me.CntxtMISearch = New System.Windows.Forms.ToolStripMenuItem()
        Me.CntxtMIEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.CntxtMICalc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CntxtMISMDCalc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CntxtMIPTHCalc = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConnectorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CntxtMIViaCalc = New System.Windows.Forms.ToolStripMenuItem()
        Me.CntxtMIConvUnits = New System.Windows.Forms.ToolStripMenuItem()
        Me.CntxtMIPref = New System.Windows.Forms.ToolStripMenuItem()
        Me.CntxtMIHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.CntxtMIPgmHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.CntxtMIProductInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.CntxtMIOnLineTutorial = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStrip1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolBarButton1
        '
        Me.ToolBarButton1.Name = "ToolBarButton1"
        Me.ToolBarButton1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonExit, Me.ToolStripSeparator1, Me.ToolStripDropDownButtonLibMgr, Me.ToolStripDropDownButtonCalc, Me.ToolStripSeparator2, Me.ToolStripButtonPref, Me.ToolStripSeparator3, Me.ToolStripDropDownButtonHelp, Me.ToolStripProgressBar1, Me.ToolStripTextBoxLicSearch})
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'ToolStripButtonExit
        '
        Me.ToolStripButtonExit.AutoToolTip = False
        resources.ApplyResources(Me.ToolStripButtonExit, "ToolStripButtonExit")
        Me.ToolStripButtonExit.Name = "ToolStripButtonExit"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'ToolStripDropDownButtonLibMgr
        '
        Me.ToolStripDropDownButtonLibMgr.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMISearch, Me.ToolStripMIEditor})
        resources.ApplyResources(Me.ToolStripDropDownButtonLibMgr, "ToolStripDropDownButtonLibMgr")
        Me.ToolStripDropDownButtonLibMgr.Name = "ToolStripDropDownButtonLibMgr"
        '
        'ToolStripMISearch
        '
        resources.ApplyResources(Me.ToolStripMISearch, "ToolStripMISearch")
        Me.ToolStripMISearch.Name = "ToolStripMISearch"
        '
        'ToolStripMIEditor
        '
        resources.ApplyResources(Me.ToolStripMIEditor, "ToolStripMIEditor")
        Me.ToolStripMIEditor.Name = "ToolStripMIEditor"
        '
        'ToolStripDropDownButtonCalc
        '
        Me.ToolStripDropDownButtonCalc.AutoToolTip = False
        Me.ToolStripDropDownButtonCalc.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolstripMISMDCalc, Me.ToolstripMIPTHCalc, Me.ToolstripMISMDConnCalc, Me.ToolstripMIPTHConnCalc, Me.HoleSizeCalculatorToolStripMenuItem, Me.HolePadStackCalculatorToolStripMenuItem, Me.ToolstripMIViaCalc, Me.ToolstripMIConvUnits})
        resources.ApplyResources(Me.ToolStripDropDownButtonCalc, "ToolStripDropDownButtonCalc")
        Me.ToolStripDropDownButtonCalc.Name = "ToolStripDropDownButtonCalc"
        '
        'ToolstripMISMDCalc
        '
        resources.ApplyResources(Me.ToolstripMISMDCalc, "ToolstripMISMDCalc")
        Me.ToolstripMISMDCalc.Name = "ToolstripMISMDCalc"
        '
        'ToolstripMIPTHCalc
        '
        resources.ApplyResources(Me.ToolstripMIPTHCalc, "ToolstripMIPTHCalc")
        Me.ToolstripMIPTHCalc.Name = "ToolstripMIPTHCalc"
        '
        'ToolstripMISMDConnCalc
        '
        resources.ApplyResources(Me.ToolstripMISMDConnCalc, "ToolstripMISMDConnCalc")
        Me.ToolstripMISMDConnCalc.Name = "ToolstripMISMDConnCalc"
        '
        'ToolstripMIPTHConnCalc
        '
        resources.ApplyResources(Me.ToolstripMIPTHConnCalc, "ToolstripMIPTHConnCalc")
        Me.ToolstripMIPTHConnCalc.Name = "ToolstripMIPTHConnCalc"
        '
        'HoleSizeCalculatorToolStripMenuItem
        '
        resources.ApplyResources(Me.HoleSizeCalculatorToolStripMenuItem, "HoleSizeCalculatorToolStripMenuItem")
        Me.HoleSizeCalculatorToolStripMenuItem.Name = "HoleSizeCalculatorToolStripMenuItem"
        '
        'HolePadStackCalculatorToolStripMenuItem
        '
        resources.ApplyResources(Me.HolePadStackCalculatorToolStripMenuItem, "HolePadStackCalculatorToolStripMenuItem")
        Me.HolePadStackCalculatorToolStripMenuItem.Name = "HolePadStackCalculatorToolStripMenuItem"
        '
        'ToolstripMIViaCalc
        '
        resources.ApplyResources(Me.ToolstripMIViaCalc, "ToolstripMIViaCalc")
        Me.ToolstripMIViaCalc.Name = "ToolstripMIViaCalc"
        '
        'ToolstripMIConvUnits
        '
        Me.ToolstripMIConvUnits.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolstripMIConvUnits, "ToolstripMIConvUnits")
        Me.ToolstripMIConvUnits.Name = "ToolstripMIConvUnits"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'ToolStripButtonPref
        '
        Me.ToolStripButtonPref.AutoToolTip = False
        resources.ApplyResources(Me.ToolStripButtonPref, "ToolStripButtonPref")
        Me.ToolStripButtonPref.Name = "ToolStripButtonPref"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'ToolStripDropDownButtonHelp
        '
        Me.ToolStripDropDownButtonHelp.AutoToolTip = False
        Me.ToolStripDropDownButtonHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolstripMIPgmHelp, Me.ToolstripMIProdInfo, Me.ToolstripMITutorials, Me.ReleaseNotesToolStripMenuItem, Me.ToolStripSeparator4, Me.AboutToolStripMenuItem})
        resources.ApplyResources(Me.ToolStripDropDownButtonHelp, "ToolStripDropDownButtonHelp")
        Me.ToolStripDropDownButtonHelp.Name = "ToolStripDropDownButtonHelp"
        '
        'ToolstripMIPgmHelp
        '
        resources.ApplyResources(Me.ToolstripMIPgmHelp, "ToolstripMIPgmHelp")
        Me.ToolstripMIPgmHelp.Name = "ToolstripMIPgmHelp"
        '
        'ToolstripMIProdInfo
        '
        resources.ApplyResources(Me.ToolstripMIProdInfo, "ToolstripMIProdInfo")
        Me.ToolstripMIProdInfo.Name = "ToolstripMIProdInfo"
        '
        'ToolstripMITutorials
        '
        resources.ApplyResources(Me.ToolstripMITutorials, "ToolstripMITutorials")
        Me.ToolstripMITutorials.Name = "ToolstripMITutorials"
        '
        'ReleaseNotesToolStripMenuItem
        '
        resources.ApplyResources(Me.ReleaseNotesToolStripMenuItem, "ReleaseNotesToolStripMenuItem")
        Me.ReleaseNotesToolStripMenuItem.Name = "ReleaseNotesToolStripMenuItem"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        resources.ApplyResources(Me.AboutToolStripMenuItem, "AboutToolStripMenuItem")
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        resources.ApplyResources(Me.ToolStripProgressBar1, "ToolStripProgressBar1")
        '
        'ToolStripTextBoxLicSearch
        '
        Me.ToolStripTextBoxLicSearch.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripTextBoxLicSearch.Name = "ToolStripTextBoxLicSearch"
        resources.ApplyResources(Me.ToolStripTextBoxLicSearch, "ToolStripTextBoxLicSearch")
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CntxtMILibrary, Me.CntxtMICalc, Me.CntxtMIPref, Me.CntxtMIHelp})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        '
        'CntxtMILibrary
        '
        Me.CntxtMILibrary.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CntxtMISearch, Me.CntxtMIEdit})
        resources.ApplyResources(Me.CntxtMILibrary, "CntxtMILibrary")
        Me.CntxtMILibrary.Name = "CntxtMILibrary"
        '
        'CntxtMISearch
        '
        resources.ApplyResources(Me.CntxtMISearch, "CntxtMISearch")
        Me.CntxtMISearch.Name = "CntxtMISearch"
        '
        'CntxtMIEdit
        '
        resources.ApplyResources(Me.CntxtMIEdit, "CntxtMIEdit")
        Me.CntxtMIEdit.Name = "CntxtMIEdit"
        '
        'CntxtMICalc
        '
        resources.ApplyResources(Me.CntxtMICalc, "CntxtMICalc")
        Me.CntxtMICalc.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CntxtMISMDCalc, Me.CntxtMIPTHCalc, Me.ConnectorsToolStripMenuItem, Me.CntxtMIViaCalc, Me.CntxtMIConvUnits})
        Me.CntxtMICalc.Name = "CntxtMICalc"
        '
        'CntxtMISMDCalc
        '
        resources.ApplyResources(Me.CntxtMISMDCalc, "CntxtMISMDCalc")
        Me.CntxtMISMDCalc.Name = "CntxtMISMDCalc"
        '
        'CntxtMIPTHCalc
        '
        resources.ApplyResources(Me.CntxtMIPTHCalc, "CntxtMIPTHCalc")
        Me.CntxtMIPTHCalc.Name = "CntxtMIPTHCalc"
        '
        'ConnectorsToolStripMenuItem
        '
        resources.ApplyResources(Me.ConnectorsToolStripMenuItem, "ConnectorsToolStripMenuItem")
        Me.ConnectorsToolStripMenuItem.Name = "ConnectorsToolStripMenuItem"
        '
        'CntxtMIViaCalc
        '
        resources.ApplyResources(Me.CntxtMIViaCalc, "CntxtMIViaCalc")
        Me.CntxtMIViaCalc.Name = "CntxtMIViaCalc"
        '
        'CntxtMIConvUnits
        '
        resources.ApplyResources(Me.CntxtMIConvUnits, "CntxtMIConvUnits")
        Me.CntxtMIConvUnits.Name = "CntxtMIConvUnits"
        '
        'CntxtMIPref
        '
        resources.ApplyResources(Me.CntxtMIPref, "CntxtMIPref")
        Me.CntxtMIPref.Name = "CntxtMIPref"
        '
        'CntxtMIHelp
        '
        Me.CntxtMIHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CntxtMIPgmHelp, Me.CntxtMIProductInfo, Me.CntxtMIOnLineTutorial})
        resources.ApplyResources(Me.CntxtMIHelp, "CntxtMIHelp")
        Me.CntxtMIHelp.Name = "CntxtMIHelp"
        '
        'CntxtMIPgmHelp
        '
        Me.CntxtMIPgmHelp.Name = "CntxtMIPgmHelp"
        resources.ApplyResources(Me.CntxtMIPgmHelp, "CntxtMIPgmHelp")
        '
        'CntxtMIProductInfo
        '
        Me.CntxtMIProductInfo.Name = "CntxtMIProductInfo"
        resources.ApplyResources(Me.CntxtMIProductInfo, "CntxtMIProductInfo")
        '
        'CntxtMIOnLineTutorial
        '
        Me.CntxtMIOnLineTutorial.Name = "CntxtMIOnLineTutorial"
        resources.ApplyResources(Me.CntxtMIOnLineTutorial, "CntxtMIOnLineTutorial")
        '
        'Form1
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Controls.Add(Me.ToolStrip1)
        Me.IsMdiContainer = True
        Me.Name = "Form1"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolBarButton1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonExit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripDropDownButtonCalc As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonPref As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolstripMISMDCalc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolstripMIPTHCalc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolstripMIViaCalc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolstripMIProdInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolstripMIPgmHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolstripMIConvUnits As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripDropDownButtonLibMgr As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripMISearch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMIEditor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolstripMITutorials As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CntxtMILibrary As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CntxtMISearch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CntxtMIEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CntxtMICalc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CntxtMIPref As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CntxtMIHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CntxtMISMDCalc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CntxtMIPTHCalc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CntxtMIConvUnits As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CntxtMIPgmHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CntxtMIProductInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CntxtMIOnLineTutorial As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CntxtMIViaCalc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolstripMIPTHConnCalc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConnectorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HoleSizeCalculatorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReleaseNotesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripTextBoxLicSearch As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents HolePadStackCalculatorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolstripMISMDConnCalc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripDropDownButtonHelp As System.Windows.Forms.ToolStripDropDownButton

End Class
