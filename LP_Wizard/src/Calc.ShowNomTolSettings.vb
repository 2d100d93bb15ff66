' Lays out the entry rows of the Calc form's PnlNomTol area and the rows of its settings group
' box, one panel at a time, stacking them downward. Each Show function takes the top-left point
' for its panel, moves the panel there, makes it visible and returns the point directly beneath
' it, so a caller chains calls by passing each result into the next. As a panel is placed, the
' height of its container (PnlNomTol, or PnlStgStg and GrpBxSettings) grows by the panel's height.
' TabIndex values for the panel and its text boxes come from successive incTabIndex calls, so call
' order fixes both vertical order and tab order. Several short wrappers only write a label caption
' before delegating to a shared placing function, and most entry rows set a matching member of
' Check to True.
Imports System.Drawing.Image
Imports System
Imports System.Globalization.CultureInfo
Imports System.Math
Imports System.ComponentModel.ByteConverter
Imports LP_Misc.Global_Objects

Partial Public Class Calc
    Inherits System.Windows.Forms.Form

#Region "Show Tabs Code "

    ''' <summary>
    ''' Places the L1 row at Loc and returns the point just below it. The result is built by
    ''' assigning X and Y of the function's implicit Point return value, which starts as (0,0). For
    ''' example, Loc (8, 40) with a panel 26 high moves the panel to (8, 40), returns (8, 66) and
    ''' makes PnlNomTol 26 taller. PnlNomTol.Height is only ever increased in this file, so a fresh
    ''' layout pass needs it reset first, or the new rows add onto the old height.
    ''' </summary>
    Private Function ShowL1nomtola(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        PnlL1NomTol.Location = New Point(Loc.X, Loc.Y)
        ShowL1nomtola.X = Loc.X
        ShowL1nomtola.Y = Loc.Y + PnlL1NomTol.Height
        PnlNomTol.Height += PnlL1NomTol.Height
        ' The panel takes its index before its text boxes, then the NomTol box, then tolM and
        ' tolP, which gives the tab order inside the row.
        PnlL1NomTol.TabIndex = incTabIndex()
        TxtBxL1NomTol.TabIndex = incTabIndex()
        TxtBxL1tolM.TabIndex = incTabIndex()
        TxtBxL1tolP.TabIndex = incTabIndex()
        ' TxtBxL1tolM and TxtBxL1tolP are enabled with the normal window background every time the
        ' row is shown, whatever state an earlier layout left them in. ShowMnomtol is the function
        ' here that disables and shades such boxes.
        TxtBxL1tolM.Enabled = True
        TxtBxL1tolM.BackColor = SystemColors.Window
        TxtBxL1tolP.Enabled = True
        TxtBxL1tolP.BackColor = SystemColors.Window

        PnlL1NomTol.Visible = True
        Check.L1 = True

    End Function

    ''' <summary>
    ''' Writes the L2 caption, then places the row through ShowL2noma and passes its returned point
    ''' straight back to the caller.
    ''' </summary>
    Private Function ShowL2nomtol(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        LblL2NomTol.Text = "L2"
        Check.L2 = True

        Return ShowL2noma(Loc)
    End Function
    ''' <summary>
    ''' Shared placing routine for the L2 row. Unlike ShowL1nomtola, it leaves the Enabled state and
    ''' colour of the L2 tolerance boxes as they are.
    ''' </summary>
    Private Function ShowL2noma(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        PnlL2NomTol.Location = New Point(Loc.X, Loc.Y)
        ShowL2noma.X = Loc.X
        ShowL2noma.Y = Loc.Y + PnlL2NomTol.Height
        PnlNomTol.Height += PnlL2NomTol.Height
        PnlL2NomTol.TabIndex = incTabIndex()
        TxtBxL2nom.TabIndex = incTabIndex()
        TxtBxL2TolM.TabIndex = incTabIndex()
        TxtBxL2TolP.TabIndex = incTabIndex()

        PnlL2NomTol.Visible = True
        Check.L2 = True

    End Function

    ''' <summary>
    ''' S and S1 share PnlS1NomTol. These two wrappers differ only in the caption written to
    ''' LblS1NomTol before ShowS1nomtola places the panel, so whichever one ran last decides the
    ''' label.
    ''' </summary>
    Private Function ShowSnomtol(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        LblS1NomTol.Text = "S"

        Return ShowS1nomtola(Loc)
    End Function
    Private Function ShowS1nomtol(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        LblS1NomTol.Text = "S1"

        Return ShowS1nomtola(Loc)
    End Function
    ''' <summary>
    ''' Same steps as ShowL1nomtola for the S1 panel, including re-enabling both tolerance boxes
    ''' with the window background.
    ''' </summary>
    Private Function ShowS1nomtola(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        PnlS1NomTol.Location = New Point(Loc.X, Loc.Y)
        ShowS1nomtola.X = Loc.X
        ShowS1nomtola.Y = Loc.Y + PnlS1NomTol.Height
        PnlNomTol.Height += PnlS1NomTol.Height
        PnlS1NomTol.TabIndex = incTabIndex()
        TxtBxS1NomTol.TabIndex = incTabIndex()
        TxtBxS1tolM.TabIndex = incTabIndex()
        TxtBxS1tolP.TabIndex = incTabIndex()
        TxtBxS1tolM.Enabled = True
        TxtBxS1tolM.BackColor = SystemColors.Window
        TxtBxS1tolP.Enabled = True
        TxtBxS1tolP.BackColor = SystemColors.Window

        PnlS1NomTol.Visible = True
        Check.S1 = True

    End Function

    ''' <summary>
    ''' Places the S2 row. Its tolerance boxes keep whatever Enabled state and colour they already
    ''' have.
    ''' </summary>
    Private Function ShowS2nomtol(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        PnlS2NomTol.Location = New Point(Loc.X, Loc.Y)
        ShowS2nomtol.X = Loc.X
        ShowS2nomtol.Y = Loc.Y + PnlS2NomTol.Height
        PnlNomTol.Height += PnlS2NomTol.Height
        PnlS2NomTol.TabIndex = incTabIndex()
        TxtBxS2nom.TabIndex = incTabIndex()
        TxtBxS2TolM.TabIndex = incTabIndex()
        TxtBxS2TolP.TabIndex = incTabIndex()

        PnlS2NomTol.Visible = True
        Check.S2 = True

    End Function
    ''' <summary>
    ''' T and T1 share PnlT1NomTol, and the caption is chosen here. The result is passed back by
    ''' assigning to the function name rather than with Return, which has the same effect.
    ''' </summary>
    Private Function ShowTnomtol(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        LblT1NomTol.Text = "T"
        ShowTnomtol = ShowT1nomtola(Loc)
    End Function
    Private Function ShowT1nomtol(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        LblT1NomTol.Text = "T1"
        Return ShowT1nomtola(Loc)
    End Function
    Private Function ShowT1nomtola(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        PnlT1NomTol.Location = New Point(Loc.X, Loc.Y)
        ShowT1nomtola.X = Loc.X
        ShowT1nomtola.Y = Loc.Y + PnlT1NomTol.Height
        PnlNomTol.Height += PnlT1NomTol.Height
        PnlT1NomTol.TabIndex = incTabIndex()
        TxtBxT1NomTol.TabIndex = incTabIndex()
        TxtBxT1tolM.TabIndex = incTabIndex()
        TxtBxT1tolP.TabIndex = incTabIndex()

        PnlT1NomTol.Visible = True
        Check.T1 = True

    End Function
    ''' <summary>
    ''' Builds the caption from opt before placing the row: opt True gives "~ T2" and False gives
    ''' "T2". The label is cleared first so that repeated layouts do not stack prefixes onto the old
    ''' text.
    ''' </summary>
    Private Function ShowT2nomtol(ByVal Loc As System.Drawing.Point, ByVal opt As Boolean) As System.Drawing.Point
        LblT2NomTol.Text = ""
        If opt Then LblT2NomTol.Text += "~ "
        LblT2NomTol.Text += "T2"

        PnlT2NomTol.Location = New Point(Loc.X, Loc.Y)
        ShowT2nomtol.X = Loc.X
        ShowT2nomtol.Y = Loc.Y + PnlT2NomTol.Height
        PnlNomTol.Height += PnlT2NomTol.Height
        PnlT2NomTol.TabIndex = incTabIndex()
        TxtBxT2nom.TabIndex = incTabIndex()
        TxtBxT2tolM.TabIndex = incTabIndex()
        TxtBxT2tolP.TabIndex = incTabIndex()

        PnlT2NomTol.Visible = True
        Check.T2 = True

    End Function
    ''' <summary>
    ''' Places the T3 row with the usual four tab indexes: panel, nominal box, tolM and tolP.
    ''' </summary>
    Private Function ShowT3nomtol(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        PnlT3NomTol.Location = New Point(Loc.X, Loc.Y)
        ShowT3nomtol.X = Loc.X
        ShowT3nomtol.Y = Loc.Y + PnlT3NomTol.Height
        PnlNomTol.Height += PnlT3NomTol.Height
        PnlT3NomTol.TabIndex = incTabIndex()
        TxtBxT3nom.TabIndex = incTabIndex()
        TxtBxT3tolM.TabIndex = incTabIndex()
        TxtBxT3tolP.TabIndex = incTabIndex()

        PnlT3NomTol.Visible = True
        Check.T3 = True

    End Function
    Private Function ShowD1nomtol(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        PnlD1NomTol.Location = New Point(Loc.X, Loc.Y)
        ShowD1nomtol.X = Loc.X
        ShowD1nomtol.Y = Loc.Y + PnlD1NomTol.Height
        PnlNomTol.Height += PnlD1NomTol.Height
        PnlD1NomTol.TabIndex = incTabIndex()
        TxtBxD1NomTol.TabIndex = incTabIndex()
        TxtBxD1tolM.TabIndex = incTabIndex()
        TxtBxD1tolP.TabIndex = incTabIndex()

        PnlD1NomTol.Visible = True
        Check.D1 = True

    End Function
    ''' <summary>
    ''' The d2 row has its own panel, boxes and Check member, separate from the D1 row above.
    ''' </summary>
    Private Function Showd2nomtol(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        Pnld2NomTol.Location = New Point(Loc.X, Loc.Y)
        Showd2nomtol.X = Loc.X
        Showd2nomtol.Y = Loc.Y + Pnld2NomTol.Height
        PnlNomTol.Height += Pnld2NomTol.Height
        Pnld2NomTol.TabIndex = incTabIndex()
        TxtBxd2NomTol.TabIndex = incTabIndex()
        TxtBxd2tolM.TabIndex = incTabIndex()
        TxtBxd2tolP.TabIndex = incTabIndex()

        Pnld2NomTol.Visible = True
        Check.d2 = True

    End Function
    ''' <summary>
    ''' Places the M row, then sets which of its two tolerance boxes can be edited: min controls
    ''' TxtBxMtolM and max controls TxtBxMtolP. A disabled box gets the GradientInactiveCaption
    ''' background so it looks shaded. For example, min True and max False leave TxtBxMtolM editable
    ''' with the window colour, while TxtBxMtolP is disabled and shaded.
    ''' </summary>
    Private Function ShowMnomtol(ByVal Loc As System.Drawing.Point, ByVal min As Boolean, _
                    ByVal max As Boolean) As System.Drawing.Point
        PnlMNomTol.Location = New Point(Loc.X, Loc.Y)
        ShowMnomtol.X = Loc.X
        ShowMnomtol.Y = Loc.Y + PnlMNomTol.Height
        PnlNomTol.Height += PnlMNomTol.Height
        PnlMNomTol.TabIndex = incTabIndex()
        TxtBxMNomTol.TabIndex = incTabIndex()
        TxtBxMtolM.TabIndex = incTabIndex()
        TxtBxMtolP.TabIndex = incTabIndex()

        PnlMNomTol.Visible = True
        Check.M = True

        TxtBxMtolM.Enabled = min
        If min Then
            TxtBxMtolM.BackColor = SystemColors.Window
        Else
            TxtBxMtolM.BackColor = SystemColors.GradientInactiveCaption
        End If
        TxtBxMtolP.Enabled = max
        If max Then
            TxtBxMtolP.BackColor = SystemColors.Window
        Else
            TxtBxMtolP.BackColor = SystemColors.GradientInactiveCaption
        End If

    End Function

    ''' <summary>
    ''' One panel holds two entry triplets, so six text boxes take consecutive tab indexes: the TabT
    ''' nominal and tolerances first, then the TabW ones.
    ''' </summary>
    Private Function ShowTabTWnomtol(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        PnlTabNomTol.Location = New Point(Loc.X, Loc.Y)
        ShowTabTWnomtol.X = Loc.X
        ShowTabTWnomtol.Y = Loc.Y + PnlTabNomTol.Height
        PnlNomTol.Height += PnlTabNomTol.Height
        PnlTabNomTol.TabIndex = incTabIndex()
        TxtBxTabTNomTol.TabIndex = incTabIndex()
        TxtBxTabTtolM.TabIndex = incTabIndex()
        TxtBxTabTtolP.TabIndex = incTabIndex()
        TxtBxTabWNomTol.TabIndex = incTabIndex()
        TxtBxTabWtolM.TabIndex = incTabIndex()
        TxtBxTabWtolP.TabIndex = incTabIndex()

        PnlTabNomTol.Visible = True
        Check.Tab = True

    End Function

    ''' <summary>
    ''' The F and R rows have a single text box each, so they use only two tab indexes, the panel
    ''' first and then the box.
    ''' </summary>
    Private Function ShowFnomtol(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        PnlTabFNomTol.Location = New Point(Loc.X, Loc.Y)
        ShowFnomtol.X = Loc.X
        ShowFnomtol.Y = Loc.Y + PnlTabFNomTol.Height
        PnlNomTol.Height += PnlTabFNomTol.Height
        PnlTabFNomTol.TabIndex = incTabIndex()
        TxtBxTabFtNomTol.TabIndex = incTabIndex()

        PnlTabFNomTol.Visible = True
        Check.TabF = True

    End Function
    Private Function ShowRnomtol(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        PnlTabRNomTol.Location = New Point(Loc.X, Loc.Y)
        ShowRnomtol.X = Loc.X
        ShowRnomtol.Y = Loc.Y + PnlTabRNomTol.Height
        PnlNomTol.Height += PnlTabRNomTol.Height
        PnlTabRNomTol.TabIndex = incTabIndex()
        TxtBxTabRtNomTol.TabIndex = incTabIndex()

        PnlTabRNomTol.Visible = True
        Check.TabR = True

    End Function


    ''' <summary>
    ''' W and W1 share PnlW1NomTol, and only the caption written to LblW1NomTol differs between
    ''' these wrappers.
    ''' </summary>
    Private Function ShowWnomtol(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        LblW1NomTol.Text = "W"
        Return ShowW1nomtola(Loc)
    End Function
    Private Function ShowW1nomtol(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        LblW1NomTol.Text = "W1"
        Return ShowW1nomtola(Loc)
    End Function
    Private Function ShowW1nomtola(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        PnlW1NomTol.Location = New Point(Loc.X, Loc.Y)
        ShowW1nomtola.X = Loc.X
        ShowW1nomtola.Y = Loc.Y + PnlW1NomTol.Height
        PnlNomTol.Height += PnlW1NomTol.Height
        PnlW1NomTol.TabIndex = incTabIndex()
        TxtBxW1nom.TabIndex = incTabIndex()
        TxtBxW1tolM.TabIndex = incTabIndex()
        TxtBxW1tolP.TabIndex = incTabIndex()

        PnlW1NomTol.Visible = True
        Check.W1 = True

    End Function
    ''' <summary>
    ''' Places the W2 row; its returned point is Loc moved down by PnlW2NomTol.Height.
    ''' </summary>
    Private Function ShowW2nomtol(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        PnlW2NomTol.Location = New Point(Loc.X, Loc.Y)
        ShowW2nomtol.X = Loc.X
        ShowW2nomtol.Y = Loc.Y + PnlW2NomTol.Height
        PnlNomTol.Height += PnlW2NomTol.Height
        PnlW2NomTol.TabIndex = incTabIndex()
        TxtBxW2NomTol.TabIndex = incTabIndex()
        TxtBxW2TolM.TabIndex = incTabIndex()
        TxtBxW2tolP.TabIndex = incTabIndex()
        PnlW2NomTol.Visible = True
        Check.W2 = True

    End Function
    ''' <summary>
    ''' "A" and "A,B" share PnlANomTol and Check.A; only the caption differs.
    ''' </summary>
    Private Function ShowAnomtol(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        LblANomTol.Text = "A"
        Return ShowAnomtola(Loc)
    End Function
    Private Function ShowABnomtol(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        LblANomTol.Text = "A,B"
        Return ShowAnomtola(Loc)
    End Function
    Private Function ShowAnomtola(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        PnlANomTol.Location = New Point(Loc.X, Loc.Y)
        ShowAnomtola.X = Loc.X
        ShowAnomtola.Y = Loc.Y + PnlANomTol.Height
        PnlNomTol.Height += PnlANomTol.Height
        PnlANomTol.TabIndex = incTabIndex()
        TxtBxANomTol.TabIndex = incTabIndex()
        TxtBxAtolM.TabIndex = incTabIndex()
        TxtBxAtolP.TabIndex = incTabIndex()

        PnlANomTol.Visible = True
        Check.A = True

    End Function
    ''' <summary>
    ''' The B row is placed independently of the "A,B" caption, so showing both stacks two panels.
    ''' </summary>
    Private Function ShowBnomtol(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        PnlBNomTol.Location = New Point(Loc.X, Loc.Y)
        ShowBnomtol.X = Loc.X
        ShowBnomtol.Y = Loc.Y + PnlBNomTol.Height
        PnlNomTol.Height += PnlBNomTol.Height
        PnlBNomTol.TabIndex = incTabIndex()
        TxtBxBNomTol.TabIndex = incTabIndex()
        TxtBxBtolM.TabIndex = incTabIndex()
        TxtBxBtolP.TabIndex = incTabIndex()

        PnlBNomTol.Visible = True
        Check.B = True

    End Function
    ''' <summary>
    ''' The H1 row uses PnlHNomTol and the TxtBxH boxes but records itself as Check.H1.
    ''' </summary>
    Private Function ShowH1nomtol(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        PnlHNomTol.Location = New Point(Loc.X, Loc.Y)
        ShowH1nomtol.X = Loc.X
        ShowH1nomtol.Y = Loc.Y + PnlHNomTol.Height
        PnlNomTol.Height += PnlHNomTol.Height
        PnlHNomTol.TabIndex = incTabIndex()
        TxtBxHnom.TabIndex = incTabIndex()
        TxtBxHtolM.TabIndex = incTabIndex()
        TxtBxHtolP.TabIndex = incTabIndex()

        PnlHNomTol.Visible = True
        Check.H1 = True

    End Function
    ''' <summary>
    ''' opt True gives the caption "* h" and False gives "h". Assigning the prefix instead of
    ''' appending it has the same result, because the text was just cleared.
    ''' </summary>
    Private Function Showh2nomtol(ByVal Loc As System.Drawing.Point, ByVal opt As Boolean) As System.Drawing.Point
        Lblh2NomTol.Text = ""
        If opt Then Lblh2NomTol.Text = "* "
        Lblh2NomTol.Text += "h"

        Pnlh2NomTol.Location = New Point(Loc.X, Loc.Y)
        Showh2nomtol.X = Loc.X
        Showh2nomtol.Y = Loc.Y + Pnlh2NomTol.Height
        PnlNomTol.Height += Pnlh2NomTol.Height
        Pnlh2NomTol.TabIndex = incTabIndex()
        TxtBxh2NomTol.TabIndex = incTabIndex()
        TxtBxh2tolM.TabIndex = incTabIndex()
        TxtBxh2tolP.TabIndex = incTabIndex()

        Pnlh2NomTol.Visible = True
        Check.h2 = True

    End Function
    ''' <summary>
    ''' opt True gives "* ~ K", otherwise the caption is "~ K". The "~ " part is always present.
    ''' </summary>
    Private Function ShowKnomtol(ByVal Loc As System.Drawing.Point, ByVal opt As Boolean) As System.Drawing.Point
        LblKNomTol.Text = ""
        If opt Then LblKNomTol.Text = "* "
        LblKNomTol.Text += "~ K"

        PnlKNomTol.Location = New Point(Loc.X, Loc.Y)
        ShowKnomtol.X = Loc.X
        ShowKnomtol.Y = Loc.Y + PnlKNomTol.Height
        PnlNomTol.Height += PnlKNomTol.Height
        PnlKNomTol.TabIndex = incTabIndex()
        TxtBxKNomTol.TabIndex = incTabIndex()
        TxtBxKtolM.TabIndex = incTabIndex()
        TxtBxKtolP.TabIndex = incTabIndex()

        PnlKNomTol.Visible = True
        Check.K = True

    End Function

    ''' <summary>
    ''' Adds PnlNomOptional to the stack and grows PnlNomTol in the same way as the entry rows, but
    ''' it assigns no tab indexes and sets no Check member.
    ''' </summary>
    Private Function ShowNomOptional(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        PnlNomOptional.Location = New Point(Loc.X, Loc.Y)
        ShowNomOptional.X = Loc.X
        ShowNomOptional.Y = Loc.Y + PnlNomOptional.Height
        PnlNomTol.Height += PnlNomOptional.Height

        PnlNomOptional.Visible = True

    End Function
    ''' <summary>
    ''' Same stacking as ShowNomOptional for PnlNomNotSrchOpt, again with no tab indexes and no
    ''' Check member.
    ''' </summary>
    Private Function ShowNomNotSrchOpt(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        PnlNomNotSrchOpt.Location = New Point(Loc.X, Loc.Y)
        ShowNomNotSrchOpt.X = Loc.X
        ShowNomNotSrchOpt.Y = Loc.Y + PnlNomNotSrchOpt.Height
        PnlNomTol.Height += PnlNomNotSrchOpt.Height

        PnlNomNotSrchOpt.Visible = True

    End Function

    ''' <summary>
    ''' Positions PnlMtgHole and returns the point below it, but leaves PnlNomTol's height and all
    ''' tab indexes unchanged; it still sets Check.MtgHole.
    ''' </summary>
    Private Function ShowMtgHole(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        PnlMtgHole.Location = New Point(Loc.X, Loc.Y)
        ShowMtgHole.X = Loc.X
        ShowMtgHole.Y = Loc.Y + PnlMtgHole.Height

        PnlMtgHole.Visible = True
        Check.MtgHole = True
    End Function

#Region "Settings Tab Code"

    ''' <summary>
    ''' Starts the settings layout. It assigns tab indexes to the group box, both radio buttons and
    ''' PnlStgData, sets PnlStgStg back to zero height, and sets GrpBxSettings to the radio button
    ''' height plus 32. The later settings functions only add to these two heights, so this has to
    ''' run first in a layout pass. For example, with a radio button 17 high and FabTol and AsyTol
    ''' panels 25 high each, the group box ends at 17 + 32 + 25 + 25 = 99. Loc is not used.
    ''' </summary>
    Private Function ShowStg(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        GrpBxSettings.TabIndex = incTabIndex()
        RadBtnStgDflt.TabIndex = incTabIndex()
        RadBtnStgUsr.TabIndex = incTabIndex()
        PnlStgData.TabIndex = incTabIndex()

        PnlStgStg.Height = 0
        GrpBxSettings.Height = RadBtnStgUsr.Height + 32

        GrpBxSettings.Visible = True

    End Function

    ''' <summary>
    ''' Each settings row grows both PnlStgStg and the enclosing GrpBxSettings by its own height, so
    ''' the group box keeps room for every row shown.
    ''' </summary>
    Private Function ShowFabTol(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        PnlFabTol.Location = New Point(Loc.X, Loc.Y)
        ShowFabTol.X = Loc.X
        ShowFabTol.Y = Loc.Y + PnlFabTol.Height
        PnlStgStg.Height += PnlFabTol.Height
        GrpBxSettings.Height += PnlFabTol.Height

        PnlFabTol.TabIndex = incTabIndex()
        TxtBxFabTol.TabIndex = incTabIndex()

        PnlFabTol.Visible = True

    End Function
    ''' <summary>
    ''' Places the AsyTol row with the same height and tab index steps as ShowFabTol.
    ''' </summary>
    Private Function ShowAsyTol(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        PnlAsyTol.Location = New Point(Loc.X, Loc.Y)
        ShowAsyTol.X = Loc.X
        ShowAsyTol.Y = Loc.Y + PnlAsyTol.Height
        PnlStgStg.Height += PnlAsyTol.Height
        GrpBxSettings.Height += PnlAsyTol.Height

        PnlAsyTol.TabIndex = incTabIndex()
        TxtBxAsyTol.TabIndex = incTabIndex()

        PnlAsyTol.Visible = True

    End Function

    ''' <summary>
    ''' Places the CRnd row; its single text box takes the tab index right after its panel.
    ''' </summary>
    Private Function ShowCrnd(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        PnlCRnd.Location = New Point(Loc.X, Loc.Y)
        ShowCrnd.X = Loc.X
        ShowCrnd.Y = Loc.Y + PnlCRnd.Height
        PnlStgStg.Height += PnlCRnd.Height
        GrpBxSettings.Height += PnlCRnd.Height

        PnlCRnd.TabIndex = incTabIndex()
        TxtBxCRnd.TabIndex = incTabIndex()

        PnlCRnd.Visible = True
    End Function

    ''' <summary>
    ''' Places the XYRnd row, adding its height to both PnlStgStg and GrpBxSettings.
    ''' </summary>
    Private Function ShowXYrnd(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        PnlXYRnd.Location = New Point(Loc.X, Loc.Y)
        ShowXYrnd.X = Loc.X
        ShowXYrnd.Y = Loc.Y + PnlXYRnd.Height
        PnlStgStg.Height += PnlXYRnd.Height
        GrpBxSettings.Height += PnlXYRnd.Height

        PnlXYRnd.TabIndex = incTabIndex()
        TxtBxXYRnd.TabIndex = incTabIndex()

        PnlXYRnd.Visible = True

    End Function

    ''' <summary>
    ''' SMask X and Y are two separate rows, each placed and sized with the same steps as the other
    ''' settings rows.
    ''' </summary>
    Private Function ShowSMaskX(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        PnlSmaskPMX.Location = New Point(Loc.X, Loc.Y)
        ShowSMaskX.X = Loc.X
        ShowSMaskX.Y = Loc.Y + PnlSmaskPMX.Height
        PnlStgStg.Height += PnlSmaskPMX.Height
        GrpBxSettings.Height += PnlSmaskPMX.Height

        PnlSmaskPMX.TabIndex = incTabIndex()
        TxtBxSMpmX.TabIndex = incTabIndex()

        PnlSmaskPMX.Visible = True
    End Function

    Private Function ShowSMaskY(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        PnlSmaskPMY.Location = New Point(Loc.X, Loc.Y)
        ShowSMaskY.X = Loc.X
        ShowSMaskY.Y = Loc.Y + PnlSmaskPMY.Height
        PnlStgStg.Height += PnlSmaskPMY.Height
        GrpBxSettings.Height += PnlSmaskPMY.Height

        PnlSmaskPMY.TabIndex = incTabIndex()
        TxtBxSMpmY.TabIndex = incTabIndex()

        PnlSmaskPMY.Visible = True

    End Function

    ''' <summary>
    ''' Places the PnlPMaskCal row, then uses DmnUDUsrPMCal's selection to choose the rows that
    ''' follow. With SelectedIndex 0, the percentage panel is hidden and the X and Y rows are
    ''' stacked below through ShowPMaskX and ShowPMaskY. With any other index, the X and Y panels
    ''' are hidden and the percentage row is placed instead. The function returns the point below
    ''' the last row it placed, not the point below PnlPMaskCal itself.
    ''' </summary>
    Private Function ShowPMaskCal(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        PnlPMaskCal.Location = New Point(Loc.X, Loc.Y)
        ShowPMaskCal.X = Loc.X
        ShowPMaskCal.Y = Loc.Y + PnlPMaskCal.Height
        PnlStgStg.Height += PnlPMaskCal.Height
        GrpBxSettings.Height += PnlPMaskCal.Height

        PnlPMaskCal.TabIndex = incTabIndex()
        DmnUDUsrPMCal.TabIndex = incTabIndex()

        PnlPMaskCal.Visible = True

        ' pLoc is not declared in this function, so this chain overwrites whatever value it held.
        ' It starts as the point just below PnlPMaskCal.
        pLoc = ShowPMaskCal
        If DmnUDUsrPMCal.SelectedIndex = 0 Then
            ' The panels not used for the current selection are hidden explicitly, since nothing
            ' else in this function clears a Visible flag left from an earlier pass.
            PnlPMaskPct.Visible = False
            pLoc = ShowPMaskX(pLoc)
            pLoc = ShowPMaskY(pLoc)
        Else
            PnlPmaskXPM.Visible = False
            PnlPmaskYPM.Visible = False
            pLoc = ShowPMaskP(pLoc)
        End If
        ' Replaces the point below PnlPMaskCal with the running position, so the caller continues
        ' below the X/Y rows or the percentage row.
        ShowPMaskCal = pLoc
    End Function

    ''' <summary>
    ''' Places the percentage row; like the other settings rows, it grows both PnlStgStg and
    ''' GrpBxSettings by its height.
    ''' </summary>
    Private Function ShowPMaskP(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        PnlPMaskPct.Location = New Point(Loc.X, Loc.Y)
        ShowPMaskP.X = Loc.X
        ShowPMaskP.Y = Loc.Y + PnlPMaskPct.Height
        PnlStgStg.Height += PnlPMaskPct.Height
        GrpBxSettings.Height += PnlPMaskPct.Height

        PnlPMaskPct.TabIndex = incTabIndex()
        TxtBxPmPpm.TabIndex = incTabIndex()

        PnlPMaskPct.Visible = True
    End Function
#End Region

#End Region


End Class
