''' <summary>
''' The start-up splash screen My.Application shows (OnCreateSplashScreen) while Form1 loads:
''' the application's title, version and copyright from the assembly information.
''' </summary>
Public NotInheritable Class SplashScreen1
    Inherits System.Windows.Forms.Form

    Friend WithEvents ApplicationTitle As System.Windows.Forms.Label
    Friend WithEvents Version As System.Windows.Forms.Label
    Friend WithEvents Copyright As System.Windows.Forms.Label

    ''' <summary>
    ''' Builds all three labels and the window in code, so their positions and sizes are fixed here
    ''' rather than in a designer file.
    ''' </summary>
    Public Sub New()
        ApplicationTitle = New System.Windows.Forms.Label()
        Version = New System.Windows.Forms.Label()
        Copyright = New System.Windows.Forms.Label()
        ' Paired with ResumeLayout(False) at the end, so adding the controls does not trigger a
        ' layout pass for each one.
        SuspendLayout()
        ApplicationTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold)
        ApplicationTitle.Location = New System.Drawing.Point(12, 40)
        ApplicationTitle.Size = New System.Drawing.Size(396, 48)
        ApplicationTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        ApplicationTitle.Name = "ApplicationTitle"
        Version.Location = New System.Drawing.Point(12, 110)
        Version.Size = New System.Drawing.Size(396, 20)
        Version.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Version.Name = "Version"
        Copyright.Location = New System.Drawing.Point(12, 140)
        Copyright.Size = New System.Drawing.Size(396, 40)
        Copyright.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Copyright.Name = "Copyright"
        ' The labels sit at x 12 and are 396 wide, which leaves a 12-pixel margin on each side of
        ' the 420-wide client area.
        ClientSize = New System.Drawing.Size(420, 200)
        Controls.Add(ApplicationTitle)
        Controls.Add(Version)
        Controls.Add(Copyright)
        ' With no control box and no minimise or maximise buttons, the user cannot close or resize
        ' the window from its frame.
        ControlBox = False
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        Name = "SplashScreen1"
        ResumeLayout(False)
    End Sub

    Private Sub SplashScreen1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' An empty assembly title falls back to the assembly name without its extension.
        If My.Application.Info.Title <> "" Then
            ApplicationTitle.Text = My.Application.Info.Title
        Else
            ApplicationTitle.Text = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        ' The minor number is padded to two digits, so version 1.5 shows as "Version 1.05". Build
        ' and revision numbers are not shown.
        Version.Text = String.Format("Version {0}.{1:00}", My.Application.Info.Version.Major, My.Application.Info.Version.Minor)
        Copyright.Text = My.Application.Info.Copyright
    End Sub

End Class
