''' <summary>
''' The part's own user control, placed on XCAMDLL's control beside PrilaRo's; it adds no members.
''' </summary>
Public Class ConfigDLL
    Inherits System.Windows.Forms.UserControl

End Class
