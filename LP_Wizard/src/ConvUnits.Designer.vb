<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConvUnits
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConvUnits))
        Me.TxtBxMetric = New System.Windows.Forms.TextBox()
        Me.LblMetric = New System.Windows.Forms.Label()
        Me.LblMils = New System.Windows.Forms.Label()
        Me.TxtBxMils = New System.Windows.Forms.TextBox()
        Me.LblInch = New System.Windows.Forms.Label()
        Me.TxtBxInch = New System.Windows.Forms.TextBox()
        Me.LblMicrons = New System.Windows.Forms.Label()
        Me.TxtBxMicron = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'TxtBxMetric
        '
        resources.ApplyResources(Me.TxtBxMetric, "TxtBxMetric")
        Me.TxtBxMetric.Name = "TxtBxMetric"
        '
        'LblMetric
        '
        resources.ApplyResources(Me.LblMetric, "LblMetric")
        Me.LblMetric.Name = "LblMetric"
        '
        'LblMils
        '
        resources.ApplyResources(Me.LblMils, "LblMils")
        Me.LblMils.Name = "LblMils"
        '
        'TxtBxMils
        '
        resources.ApplyResources(Me.TxtBxMils, "TxtBxMils")
        Me.TxtBxMils.Name = "TxtBxMils"
        '
        'LblInch
        '
        resources.ApplyResources(Me.LblInch, "LblInch")
        Me.LblInch.Name = "LblInch"
        '
        'TxtBxInch
        '
        resources.ApplyResources(Me.TxtBxInch, "TxtBxInch")
        Me.TxtBxInch.Name = "TxtBxInch"
        '
        'LblMicrons
        '
        resources.ApplyResources(Me.LblMicrons, "LblMicrons")
        Me.LblMicrons.Name = "LblMicrons"
        '
        'TxtBxMicron
        '
        resources.ApplyResources(Me.TxtBxMicron, "TxtBxMicron")
        Me.TxtBxMicron.Name = "TxtBxMicron"
        '
        'ConvUnits
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LblMicrons)
        Me.Controls.Add(Me.TxtBxMicron)
        Me.Controls.Add(Me.TxtBxInch)
        Me.Controls.Add(Me.LblMils)
        Me.Controls.Add(Me.TxtBxMils)
        Me.Controls.Add(Me.LblMetric)
        Me.Controls.Add(Me.TxtBxMetric)
        Me.Controls.Add(Me.LblInch)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConvUnits"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TxtBxMetric As System.Windows.Forms.TextBox
    Friend WithEvents LblMetric As System.Windows.Forms.Label
    Friend WithEvents LblMils As System.Windows.Forms.Label
    Friend WithEvents TxtBxMils As System.Windows.Forms.TextBox
    Friend WithEvents LblInch As System.Windows.Forms.Label
    Friend WithEvents TxtBxInch As System.Windows.Forms.TextBox
    Friend WithEvents LblMicrons As System.Windows.Forms.Label
    Friend WithEvents TxtBxMicron As System.Windows.Forms.TextBox
End Class
