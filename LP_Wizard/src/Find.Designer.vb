<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Find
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Find))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonFind = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonRepl = New System.Windows.Forms.ToolStripButton()
        Me.Labelfind = New System.Windows.Forms.Label()
        Me.CboBxFind = New System.Windows.Forms.ComboBox()
        Me.PnlReplace = New System.Windows.Forms.Panel()
        Me.CboBxReplace = New System.Windows.Forms.ComboBox()
        Me.LblReplace = New System.Windows.Forms.Label()
        Me.PnlOpt = New System.Windows.Forms.Panel()
        Me.CboBxMatchAdvanced = New System.Windows.Forms.ComboBox()
        Me.ChkBxMatchAdvanced = New System.Windows.Forms.CheckBox()
        Me.BtnList = New System.Windows.Forms.Button()
        Me.ChkBxMatchWord = New System.Windows.Forms.CheckBox()
        Me.ChkBxMatchCase = New System.Windows.Forms.CheckBox()
        Me.BtnReplAll = New System.Windows.Forms.Button()
        Me.BtnRepl = New System.Windows.Forms.Button()
        Me.BtnFind = New System.Windows.Forms.Button()
        Me.CboBxLook = New System.Windows.Forms.ComboBox()
        Me.LblLook = New System.Windows.Forms.Label()
        Me.ToolStrip1.SuspendLayout()
        Me.PnlReplace.SuspendLayout()
        Me.PnlOpt.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonFind, Me.ToolStripSeparator1, Me.ToolStripButtonRepl})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.ShowItemToolTips = False
        '
        'ToolStripButtonFind
        '
        resources.ApplyResources(Me.ToolStripButtonFind, "ToolStripButtonFind")
        Me.ToolStripButtonFind.Name = "ToolStripButtonFind"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'ToolStripButtonRepl
        '
        resources.ApplyResources(Me.ToolStripButtonRepl, "ToolStripButtonRepl")
        Me.ToolStripButtonRepl.Name = "ToolStripButtonRepl"
        '
        'Labelfind
        '
        resources.ApplyResources(Me.Labelfind, "Labelfind")
        Me.Labelfind.Name = "Labelfind"
        '
        'CboBxFind
        '
        resources.ApplyResources(Me.CboBxFind, "CboBxFind")
        Me.CboBxFind.FormattingEnabled = True
        Me.CboBxFind.Name = "CboBxFind"
        '
        'PnlReplace
        '
        resources.ApplyResources(Me.PnlReplace, "PnlReplace")
        Me.PnlReplace.Controls.Add(Me.CboBxReplace)
        Me.PnlReplace.Controls.Add(Me.LblReplace)
        Me.PnlReplace.Name = "PnlReplace"
        '
        'CboBxReplace
        '
        resources.ApplyResources(Me.CboBxReplace, "CboBxReplace")
        Me.CboBxReplace.FormattingEnabled = True
        Me.CboBxReplace.Name = "CboBxReplace"
        '
        'LblReplace
        '
        resources.ApplyResources(Me.LblReplace, "LblReplace")
        Me.LblReplace.Name = "LblReplace"
        '
        'PnlOpt
        '
        resources.ApplyResources(Me.PnlOpt, "PnlOpt")
        Me.PnlOpt.Controls.Add(Me.CboBxMatchAdvanced)
        Me.PnlOpt.Controls.Add(Me.ChkBxMatchAdvanced)
        Me.PnlOpt.Controls.Add(Me.BtnList)
        Me.PnlOpt.Controls.Add(Me.ChkBxMatchWord)
        Me.PnlOpt.Controls.Add(Me.ChkBxMatchCase)
        Me.PnlOpt.Controls.Add(Me.BtnReplAll)
        Me.PnlOpt.Controls.Add(Me.BtnRepl)
        Me.PnlOpt.Controls.Add(Me.BtnFind)
        Me.PnlOpt.Controls.Add(Me.CboBxLook)
        Me.PnlOpt.Controls.Add(Me.LblLook)
        Me.PnlOpt.Name = "PnlOpt"
        '
        'CboBxMatchAdvanced
        '
        Me.CboBxMatchAdvanced.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CboBxMatchAdvanced, "CboBxMatchAdvanced")
        Me.CboBxMatchAdvanced.FormattingEnabled = True
        Me.CboBxMatchAdvanced.Items.AddRange(New Object() {resources.GetString("CboBxMatchAdvanced.Items"), resources.GetString("CboBxMatchAdvanced.Items1")})
        Me.CboBxMatchAdvanced.Name = "CboBxMatchAdvanced"
        '
        'ChkBxMatchAdvanced
        '
        resources.ApplyResources(Me.ChkBxMatchAdvanced, "ChkBxMatchAdvanced")
        Me.ChkBxMatchAdvanced.Name = "ChkBxMatchAdvanced"
        Me.ChkBxMatchAdvanced.UseVisualStyleBackColor = True
        '
        'BtnList
        '
        resources.ApplyResources(Me.BtnList, "BtnList")
        Me.BtnList.Name = "BtnList"
        Me.BtnList.UseVisualStyleBackColor = True
        '
        'ChkBxMatchWord
        '
        resources.ApplyResources(Me.ChkBxMatchWord, "ChkBxMatchWord")
        Me.ChkBxMatchWord.Name = "ChkBxMatchWord"
        Me.ChkBxMatchWord.UseVisualStyleBackColor = True
        '
        'ChkBxMatchCase
        '
        resources.ApplyResources(Me.ChkBxMatchCase, "ChkBxMatchCase")
        Me.ChkBxMatchCase.Name = "ChkBxMatchCase"
        Me.ChkBxMatchCase.UseVisualStyleBackColor = True
        '
        'BtnReplAll
        '
        resources.ApplyResources(Me.BtnReplAll, "BtnReplAll")
        Me.BtnReplAll.Name = "BtnReplAll"
        Me.BtnReplAll.UseVisualStyleBackColor = True
        '
        'BtnRepl
        '
        resources.ApplyResources(Me.BtnRepl, "BtnRepl")
        Me.BtnRepl.Name = "BtnRepl"
        Me.BtnRepl.UseVisualStyleBackColor = True
        '
        'BtnFind
        '
        resources.ApplyResources(Me.BtnFind, "BtnFind")
        Me.BtnFind.Name = "BtnFind"
        Me.BtnFind.UseVisualStyleBackColor = True
        '
        'CboBxLook
        '
        resources.ApplyResources(Me.CboBxLook, "CboBxLook")
        Me.CboBxLook.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboBxLook.FormattingEnabled = True
        Me.CboBxLook.Name = "CboBxLook"
        '
        'LblLook
        '
        resources.ApplyResources(Me.LblLook, "LblLook")
        Me.LblLook.Name = "LblLook"
        '
        'Find
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PnlReplace)
        Me.Controls.Add(Me.CboBxFind)
        Me.Controls.Add(Me.Labelfind)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.PnlOpt)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Find"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.PnlReplace.ResumeLayout(False)
        Me.PnlReplace.PerformLayout()
        Me.PnlOpt.ResumeLayout(False)
        Me.PnlOpt.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonFind As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonRepl As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Labelfind As System.Windows.Forms.Label
    Friend WithEvents CboBxFind As System.Windows.Forms.ComboBox
    Friend WithEvents PnlReplace As System.Windows.Forms.Panel
    Friend WithEvents CboBxReplace As System.Windows.Forms.ComboBox
    Friend WithEvents LblReplace As System.Windows.Forms.Label
    Friend WithEvents PnlOpt As System.Windows.Forms.Panel
    Friend WithEvents CboBxLook As System.Windows.Forms.ComboBox
    Friend WithEvents LblLook As System.Windows.Forms.Label
    Friend WithEvents BtnFind As System.Windows.Forms.Button
    Friend WithEvents ChkBxMatchWord As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxMatchCase As System.Windows.Forms.CheckBox
    Friend WithEvents BtnReplAll As System.Windows.Forms.Button
    Friend WithEvents BtnRepl As System.Windows.Forms.Button
    Friend WithEvents BtnList As System.Windows.Forms.Button
    Friend WithEvents CboBxMatchAdvanced As System.Windows.Forms.ComboBox
    Friend WithEvents ChkBxMatchAdvanced As System.Windows.Forms.CheckBox
End Class
