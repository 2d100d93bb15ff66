Partial Public Class LibMgr
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LibMgr))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ButtonlibList = New System.Windows.Forms.Button()
        Me.LabelLibrary = New System.Windows.Forms.Label()
        Me.CboBxLibFiles = New System.Windows.Forms.ComboBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonClose = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripDropDownButtonSave = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMISave = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMISaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonFind = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonShowCat = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonShowAll = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonUndo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonRedo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonView = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonLink = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonArch = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripDropDownButtonTool = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMIVerify = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMIWzrd = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckOnLineLinksToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMIChk4Dup = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.LblPartCnt = New System.Windows.Forms.Label()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.PanelAll = New System.Windows.Forms.Panel()
        Me.PnlRight = New System.Windows.Forms.Panel()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.CntxtMIEdit = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CntxtMIView = New System.Windows.Forms.ToolStripMenuItem()
        Me.CntxtMIViewOnScreen = New System.Windows.Forms.ToolStripMenuItem()
        Me.CntxtMIViewOnLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.CntxtMIViewLocalArch = New System.Windows.Forms.ToolStripMenuItem()
        Me.CntxtMISep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CntxtMINew = New System.Windows.Forms.ToolStripMenuItem()
        Me.CntxtMINewRow = New System.Windows.Forms.ToolStripMenuItem()
        Me.CntxtMINewColumn = New System.Windows.Forms.ToolStripMenuItem()
        Me.CntxtMICopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.CntxtMIPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemAutoSizeCol = New System.Windows.Forms.ToolStripMenuItem()
        Me.CntxtMISep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CntxtMIDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.CntxtMIDeleteRow = New System.Windows.Forms.ToolStripMenuItem()
        Me.CntxtMIDeleteCol = New System.Windows.Forms.ToolStripMenuItem()
        Me.CntxtMISep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CntxtMITools = New System.Windows.Forms.ToolStripMenuItem()
        Me.CntxtMIToolsVerify = New System.Windows.Forms.ToolStripMenuItem()
        Me.CntxtMIToolsWizard = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckOnLineLinksToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CntxtMIToolsChkForDup = New System.Windows.Forms.ToolStripMenuItem()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.PnlLeft = New System.Windows.Forms.Panel()
        Me.LstBxCat = New System.Windows.Forms.ListBox()
        Me.BtnCatGo = New System.Windows.Forms.Button()
        Me.LblCategories = New System.Windows.Forms.Label()
        Me.ButtonCloseSearch = New System.Windows.Forms.Button()
        Me.LblNoParts = New System.Windows.Forms.Label()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PnlNoParts = New System.Windows.Forms.Panel()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.ToolStrip1.SuspendLayout()
        Me.PanelAll.SuspendLayout()
        Me.PnlRight.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CntxtMIEdit.SuspendLayout()
        Me.PnlLeft.SuspendLayout()
        Me.PnlNoParts.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonlibList
        '
        resources.ApplyResources(Me.ButtonlibList, "ButtonlibList")
        Me.ButtonlibList.Name = "ButtonlibList"
        Me.ButtonlibList.TabStop = False
        '
        'LabelLibrary
        '
        resources.ApplyResources(Me.LabelLibrary, "LabelLibrary")
        Me.LabelLibrary.Name = "LabelLibrary"
        '
        'CboBxLibFiles
        '
        resources.ApplyResources(Me.CboBxLibFiles, "CboBxLibFiles")
        Me.CboBxLibFiles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboBxLibFiles.Name = "CboBxLibFiles"
        Me.CboBxLibFiles.TabStop = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonClose, Me.ToolStripDropDownButtonSave, Me.ToolStripSeparator1, Me.ToolStripButtonFind, Me.ToolStripButtonShowCat, Me.ToolStripButtonShowAll, Me.ToolStripSeparator2, Me.ToolStripButtonUndo, Me.ToolStripButtonRedo, Me.ToolStripSeparator3, Me.ToolStripButtonView, Me.ToolStripButtonLink, Me.ToolStripButtonArch, Me.ToolStripSeparator6, Me.ToolStripDropDownButtonTool, Me.ToolStripProgressBar1})
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'ToolStripButtonClose
        '
        resources.ApplyResources(Me.ToolStripButtonClose, "ToolStripButtonClose")
        Me.ToolStripButtonClose.Name = "ToolStripButtonClose"
        '
        'ToolStripDropDownButtonSave
        '
        Me.ToolStripDropDownButtonSave.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMISave, Me.ToolStripMISaveAs})
        resources.ApplyResources(Me.ToolStripDropDownButtonSave, "ToolStripDropDownButtonSave")
        Me.ToolStripDropDownButtonSave.Name = "ToolStripDropDownButtonSave"
        '
        'ToolStripMISave
        '
        Me.ToolStripMISave.Name = "ToolStripMISave"
        resources.ApplyResources(Me.ToolStripMISave, "ToolStripMISave")
        '
        'ToolStripMISaveAs
        '
        Me.ToolStripMISaveAs.Name = "ToolStripMISaveAs"
        resources.ApplyResources(Me.ToolStripMISaveAs, "ToolStripMISaveAs")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'ToolStripButtonFind
        '
        resources.ApplyResources(Me.ToolStripButtonFind, "ToolStripButtonFind")
        Me.ToolStripButtonFind.Name = "ToolStripButtonFind"
        '
        'ToolStripButtonShowCat
        '
        resources.ApplyResources(Me.ToolStripButtonShowCat, "ToolStripButtonShowCat")
        Me.ToolStripButtonShowCat.Name = "ToolStripButtonShowCat"
        '
        'ToolStripButtonShowAll
        '
        resources.ApplyResources(Me.ToolStripButtonShowAll, "ToolStripButtonShowAll")
        Me.ToolStripButtonShowAll.Name = "ToolStripButtonShowAll"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'ToolStripButtonUndo
        '
        resources.ApplyResources(Me.ToolStripButtonUndo, "ToolStripButtonUndo")
        Me.ToolStripButtonUndo.Name = "ToolStripButtonUndo"
        '
        'ToolStripButtonRedo
        '
        resources.ApplyResources(Me.ToolStripButtonRedo, "ToolStripButtonRedo")
        Me.ToolStripButtonRedo.Name = "ToolStripButtonRedo"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'ToolStripButtonView
        '
        Me.ToolStripButtonView.AutoToolTip = False
        resources.ApplyResources(Me.ToolStripButtonView, "ToolStripButtonView")
        Me.ToolStripButtonView.Name = "ToolStripButtonView"
        '
        'ToolStripButtonLink
        '
        Me.ToolStripButtonLink.AutoToolTip = False
        resources.ApplyResources(Me.ToolStripButtonLink, "ToolStripButtonLink")
        Me.ToolStripButtonLink.Name = "ToolStripButtonLink"
        '
        'ToolStripButtonArch
        '
        Me.ToolStripButtonArch.AutoToolTip = False
        resources.ApplyResources(Me.ToolStripButtonArch, "ToolStripButtonArch")
        Me.ToolStripButtonArch.Name = "ToolStripButtonArch"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'ToolStripDropDownButtonTool
        '
        Me.ToolStripDropDownButtonTool.AutoToolTip = False
        Me.ToolStripDropDownButtonTool.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMIVerify, Me.ToolStripMIWzrd, Me.CheckOnLineLinksToolStripMenuItem, Me.ToolStripMIChk4Dup})
        resources.ApplyResources(Me.ToolStripDropDownButtonTool, "ToolStripDropDownButtonTool")
        Me.ToolStripDropDownButtonTool.Name = "ToolStripDropDownButtonTool"
        '
        'ToolStripMIVerify
        '
        resources.ApplyResources(Me.ToolStripMIVerify, "ToolStripMIVerify")
        Me.ToolStripMIVerify.Name = "ToolStripMIVerify"
        '
        'ToolStripMIWzrd
        '
        resources.ApplyResources(Me.ToolStripMIWzrd, "ToolStripMIWzrd")
        Me.ToolStripMIWzrd.Name = "ToolStripMIWzrd"
        '
        'CheckOnLineLinksToolStripMenuItem
        '
        resources.ApplyResources(Me.CheckOnLineLinksToolStripMenuItem, "CheckOnLineLinksToolStripMenuItem")
        Me.CheckOnLineLinksToolStripMenuItem.Name = "CheckOnLineLinksToolStripMenuItem"
        '
        'ToolStripMIChk4Dup
        '
        Me.ToolStripMIChk4Dup.Name = "ToolStripMIChk4Dup"
        resources.ApplyResources(Me.ToolStripMIChk4Dup, "ToolStripMIChk4Dup")
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        resources.ApplyResources(Me.ToolStripProgressBar1, "ToolStripProgressBar1")
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "")
        Me.ImageList2.Images.SetKeyName(1, "find.ico")
        '
        'LblPartCnt
        '
        resources.ApplyResources(Me.LblPartCnt, "LblPartCnt")
        Me.LblPartCnt.Name = "LblPartCnt"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "")
        Me.ImageList1.Images.SetKeyName(6, "")
        Me.ImageList1.Images.SetKeyName(7, "")
        Me.ImageList1.Images.SetKeyName(8, "")
        Me.ImageList1.Images.SetKeyName(9, "web_link.ico")
        Me.ImageList1.Images.SetKeyName(10, "")
        Me.ImageList1.Images.SetKeyName(11, "Tools.ico")
        '
        'OpenFileDialog1
        '
        '
        'PanelAll
        '
        resources.ApplyResources(Me.PanelAll, "PanelAll")
        Me.PanelAll.Controls.Add(Me.PnlRight)
        Me.PanelAll.Controls.Add(Me.Splitter1)
        Me.PanelAll.Controls.Add(Me.PnlLeft)
        Me.PanelAll.Name = "PanelAll"
        '
        'PnlRight
        '
        Me.PnlRight.Controls.Add(Me.DataGridView1)
        resources.ApplyResources(Me.PnlRight, "PnlRight")
        Me.PnlRight.Name = "PnlRight"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToOrderColumns = True
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridView1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.ContextMenuStrip = Me.CntxtMIEdit
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle2
        resources.ApplyResources(Me.DataGridView1, "DataGridView1")
        Me.DataGridView1.Name = "DataGridView1"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        '
        'CntxtMIEdit
        '
        Me.CntxtMIEdit.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.CntxtMIEdit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CntxtMIView, Me.CntxtMISep1, Me.CntxtMINew, Me.CntxtMICopy, Me.CntxtMIPaste, Me.ToolStripMenuItemAutoSizeCol, Me.CntxtMISep2, Me.CntxtMIDelete, Me.CntxtMISep3, Me.CntxtMITools})
        Me.CntxtMIEdit.Name = "ContextMenuStrip1"
        Me.CntxtMIEdit.ShowImageMargin = False
        resources.ApplyResources(Me.CntxtMIEdit, "CntxtMIEdit")
        '
        'CntxtMIView
        '
        Me.CntxtMIView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CntxtMIViewOnScreen, Me.CntxtMIViewOnLine, Me.CntxtMIViewLocalArch})
        Me.CntxtMIView.Name = "CntxtMIView"
        resources.ApplyResources(Me.CntxtMIView, "CntxtMIView")
        '
        'CntxtMIViewOnScreen
        '
        resources.ApplyResources(Me.CntxtMIViewOnScreen, "CntxtMIViewOnScreen")
        Me.CntxtMIViewOnScreen.Name = "CntxtMIViewOnScreen"
        '
        'CntxtMIViewOnLine
        '
        resources.ApplyResources(Me.CntxtMIViewOnLine, "CntxtMIViewOnLine")
        Me.CntxtMIViewOnLine.Name = "CntxtMIViewOnLine"
        '
        'CntxtMIViewLocalArch
        '
        resources.ApplyResources(Me.CntxtMIViewLocalArch, "CntxtMIViewLocalArch")
        Me.CntxtMIViewLocalArch.Name = "CntxtMIViewLocalArch"
        '
        'CntxtMISep1
        '
        Me.CntxtMISep1.Name = "CntxtMISep1"
        resources.ApplyResources(Me.CntxtMISep1, "CntxtMISep1")
        '
        'CntxtMINew
        '
        Me.CntxtMINew.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CntxtMINewRow, Me.CntxtMINewColumn})
        Me.CntxtMINew.Name = "CntxtMINew"
        resources.ApplyResources(Me.CntxtMINew, "CntxtMINew")
        '
        'CntxtMINewRow
        '
        Me.CntxtMINewRow.Name = "CntxtMINewRow"
        resources.ApplyResources(Me.CntxtMINewRow, "CntxtMINewRow")
        '
        'CntxtMINewColumn
        '
        Me.CntxtMINewColumn.Name = "CntxtMINewColumn"
        resources.ApplyResources(Me.CntxtMINewColumn, "CntxtMINewColumn")
        '
        'CntxtMICopy
        '
        Me.CntxtMICopy.Name = "CntxtMICopy"
        resources.ApplyResources(Me.CntxtMICopy, "CntxtMICopy")
        '
        'CntxtMIPaste
        '
        Me.CntxtMIPaste.Name = "CntxtMIPaste"
        resources.ApplyResources(Me.CntxtMIPaste, "CntxtMIPaste")
        '
        'ToolStripMenuItemAutoSizeCol
        '
        Me.ToolStripMenuItemAutoSizeCol.Name = "ToolStripMenuItemAutoSizeCol"
        resources.ApplyResources(Me.ToolStripMenuItemAutoSizeCol, "ToolStripMenuItemAutoSizeCol")
        '
        'CntxtMISep2
        '
        Me.CntxtMISep2.Name = "CntxtMISep2"
        resources.ApplyResources(Me.CntxtMISep2, "CntxtMISep2")
        '
        'CntxtMIDelete
        '
        Me.CntxtMIDelete.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CntxtMIDeleteRow, Me.CntxtMIDeleteCol})
        Me.CntxtMIDelete.Name = "CntxtMIDelete"
        resources.ApplyResources(Me.CntxtMIDelete, "CntxtMIDelete")
        '
        'CntxtMIDeleteRow
        '
        Me.CntxtMIDeleteRow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.CntxtMIDeleteRow.Name = "CntxtMIDeleteRow"
        resources.ApplyResources(Me.CntxtMIDeleteRow, "CntxtMIDeleteRow")
        '
        'CntxtMIDeleteCol
        '
        Me.CntxtMIDeleteCol.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.CntxtMIDeleteCol.Name = "CntxtMIDeleteCol"
        resources.ApplyResources(Me.CntxtMIDeleteCol, "CntxtMIDeleteCol")
        '
        'CntxtMISep3
        '
        Me.CntxtMISep3.Name = "CntxtMISep3"
        resources.ApplyResources(Me.CntxtMISep3, "CntxtMISep3")
        '
        'CntxtMITools
        '
        Me.CntxtMITools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CntxtMIToolsVerify, Me.CntxtMIToolsWizard, Me.CheckOnLineLinksToolStripMenuItem1, Me.CntxtMIToolsChkForDup})
        Me.CntxtMITools.Name = "CntxtMITools"
        resources.ApplyResources(Me.CntxtMITools, "CntxtMITools")
        '
        'CntxtMIToolsVerify
        '
        resources.ApplyResources(Me.CntxtMIToolsVerify, "CntxtMIToolsVerify")
        Me.CntxtMIToolsVerify.Name = "CntxtMIToolsVerify"
        '
        'CntxtMIToolsWizard
        '
        resources.ApplyResources(Me.CntxtMIToolsWizard, "CntxtMIToolsWizard")
        Me.CntxtMIToolsWizard.Name = "CntxtMIToolsWizard"
        '
        'CheckOnLineLinksToolStripMenuItem1
        '
        resources.ApplyResources(Me.CheckOnLineLinksToolStripMenuItem1, "CheckOnLineLinksToolStripMenuItem1")
        Me.CheckOnLineLinksToolStripMenuItem1.Name = "CheckOnLineLinksToolStripMenuItem1"
        '
        'CntxtMIToolsChkForDup
        '
        Me.CntxtMIToolsChkForDup.Name = "CntxtMIToolsChkForDup"
        resources.ApplyResources(Me.CntxtMIToolsChkForDup, "CntxtMIToolsChkForDup")
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.Splitter1, "Splitter1")
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.TabStop = False
        '
        'PnlLeft
        '
        Me.PnlLeft.Controls.Add(Me.LstBxCat)
        Me.PnlLeft.Controls.Add(Me.BtnCatGo)
        Me.PnlLeft.Controls.Add(Me.LblCategories)
        Me.PnlLeft.Controls.Add(Me.ButtonCloseSearch)
        resources.ApplyResources(Me.PnlLeft, "PnlLeft")
        Me.PnlLeft.Name = "PnlLeft"
        '
        'LstBxCat
        '
        resources.ApplyResources(Me.LstBxCat, "LstBxCat")
        Me.LstBxCat.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LstBxCat.FormattingEnabled = True
        Me.LstBxCat.Name = "LstBxCat"
        '
        'BtnCatGo
        '
        resources.ApplyResources(Me.BtnCatGo, "BtnCatGo")
        Me.BtnCatGo.Name = "BtnCatGo"
        Me.BtnCatGo.TabStop = False
        '
        'LblCategories
        '
        resources.ApplyResources(Me.LblCategories, "LblCategories")
        Me.LblCategories.Name = "LblCategories"
        '
        'ButtonCloseSearch
        '
        resources.ApplyResources(Me.ButtonCloseSearch, "ButtonCloseSearch")
        Me.ButtonCloseSearch.Name = "ButtonCloseSearch"
        Me.ButtonCloseSearch.TabStop = False
        '
        'LblNoParts
        '
        resources.ApplyResources(Me.LblNoParts, "LblNoParts")
        Me.LblNoParts.Name = "LblNoParts"
        '
        'SaveFileDialog1
        '
        '
        'PnlNoParts
        '
        resources.ApplyResources(Me.PnlNoParts, "PnlNoParts")
        Me.PnlNoParts.Controls.Add(Me.LblPartCnt)
        Me.PnlNoParts.Controls.Add(Me.LblNoParts)
        Me.PnlNoParts.Name = "PnlNoParts"
        '
        'ProgressBar1
        '
        resources.ApplyResources(Me.ProgressBar1, "ProgressBar1")
        Me.ProgressBar1.Name = "ProgressBar1"
        '
        'LibMgr
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PnlNoParts)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.PanelAll)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.CboBxLibFiles)
        Me.Controls.Add(Me.LabelLibrary)
        Me.Controls.Add(Me.ButtonlibList)
        Me.KeyPreview = True
        Me.Name = "LibMgr"
        Me.ShowInTaskbar = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.PanelAll.ResumeLayout(False)
        Me.PnlRight.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CntxtMIEdit.ResumeLayout(False)
        Me.PnlLeft.ResumeLayout(False)
        Me.PnlNoParts.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#Region "****PROPERTIES****"

    ''' <summary>
    ''' WithEvents lets handlers in this class bind to these dialogs' events with Handles clauses;
    ''' each field stays Nothing until a dialog is assigned.
    ''' </summary>
    Private WithEvents FindDLG As Find
    Private WithEvents CopyDLG As Ask2Copy
    Private WithEvents PRGSDLG As Progress

#End Region


#Region "****EVENTS****"

#End Region


#Region "****CONSTRUCTOR****"

    ''' <summary>
    ''' Starts the form with view, link, archive and tool commands off and an empty, headerless
    ''' grid.
    ''' </summary>
    Private Sub Init()
        ToolTip1 = New ToolTip(Me.components)

        ' Zero width plus a hidden splitter keeps the category pane fully out of view; both must
        ' change together to show it.
        PnlLeft.Width = 0
        Splitter1.Visible = False

        Call ResetUndo()
        ToolStripButtonView.Enabled = False
        ToolStripButtonLink.Enabled = False
        ToolStripButtonArch.Enabled = False
        ' The toolbar Tools drop-down and the grid's context Tools menu hold parallel items, so
        ' both are disabled here and must change together.
        ToolStripDropDownButtonTool.Enabled = False
        CntxtMITools.Enabled = False
        ProgressBar1.Visible = False
        ' The online-link check appears in both the toolbar and the context menus; the two items
        ' are switched off as a pair.
        CheckOnLineLinksToolStripMenuItem.Enabled = False
        CheckOnLineLinksToolStripMenuItem1.Enabled = False


        DataChanged = False
        UpdateLibList()
        PnlNoParts.Visible = False

        ' With no rows and hidden headers, the grid shows nothing until a library's columns and
        ' parts are loaded.
        DataGridView1.Rows.Clear()
        DataGridView1.ColumnHeadersVisible = False
        ' Runs after UpdateLibList, so the find dialog gets strCurLib as that call leaves it.
        FindRepl.strLook = strCurLib

    End Sub

#End Region


End Class
