Partial Class Calc
    Inherits System.Windows.Forms.Form

    Friend WithEvents TxtBxHtolM As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxHtolP As System.Windows.Forms.TextBox
    Private WithEvents LblHnom As System.Windows.Forms.Label
    Friend WithEvents TxtBxHnom As System.Windows.Forms.TextBox
    Friend WithEvents PnlBNomTol As System.Windows.Forms.Panel
    Friend WithEvents TxtBxBtolM As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxBtolP As System.Windows.Forms.TextBox
    Private WithEvents LblBNomTol As System.Windows.Forms.Label
    Friend WithEvents TxtBxBNomTol As System.Windows.Forms.TextBox
    Friend WithEvents PnlANomTol As System.Windows.Forms.Panel
    Friend WithEvents TxtBxAtolM As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxAtolP As System.Windows.Forms.TextBox
    Private WithEvents LblANomTol As System.Windows.Forms.Label
    Friend WithEvents TxtBxANomTol As System.Windows.Forms.TextBox
    Friend WithEvents PnlW1NomTol As System.Windows.Forms.Panel
    Friend WithEvents TxtBxW1tolM As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxW1tolP As System.Windows.Forms.TextBox
    Private WithEvents LblW1NomTol As System.Windows.Forms.Label
    Friend WithEvents TxtBxW1nom As System.Windows.Forms.TextBox
    Friend WithEvents PnlS2NomTol As System.Windows.Forms.Panel
    Friend WithEvents TxtBxS2TolM As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxS2TolP As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxS2nom As System.Windows.Forms.TextBox
    Friend WithEvents LblS2NomTol As System.Windows.Forms.Label
    Friend WithEvents PnlL2NomTol As System.Windows.Forms.Panel
    Friend WithEvents TxtBxL2TolM As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxL2TolP As System.Windows.Forms.TextBox
    Friend WithEvents LblL2NomTol As System.Windows.Forms.Label
    Friend WithEvents TxtBxL2nom As System.Windows.Forms.TextBox
    Friend WithEvents PnlS1NomTol As System.Windows.Forms.Panel
    Friend WithEvents TxtBxS1tolM As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxS1tolP As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxS1NomTol As System.Windows.Forms.TextBox
    Private WithEvents LblS1NomTol As System.Windows.Forms.Label
    Friend WithEvents PnlL1NomTol As System.Windows.Forms.Panel
    Friend WithEvents TxtBxL1tolM As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxL1tolP As System.Windows.Forms.TextBox
    Private WithEvents LblL1NomTol As System.Windows.Forms.Label
    Friend WithEvents TxtBxL1NomTol As System.Windows.Forms.TextBox
    Friend WithEvents PnlW2NomTol As System.Windows.Forms.Panel
    Friend WithEvents TxtBxW2TolM As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxW2tolP As System.Windows.Forms.TextBox

End Class
