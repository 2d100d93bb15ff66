' Lays out a dimension-entry form by stacking optional input panels one under another. Each Show
' routine moves its panel to the given point, makes it visible, grows the enclosing header,
' min/max or nominal/tolerance container by the panel's height, and returns the point just below
' the panel so the caller can chain the next row. Tab indexes come from incTabIndex as each
' routine runs, so the order of calls sets both the vertical order and the keyboard tab order.
' Most routines also set a flag on Check for the fields shown. ShowMinMax and ShowNomTol reset
' their container's height, so each must run before the rows that go inside it.
Partial Public Class Calc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds the two pin-count boxes to the component header. The result is built in the implicit
    ''' function variable: X stays at Loc.X and Y moves down by the panel height. For example, Loc
    ''' (8,40) and a 24-pixel panel return (8,64), and PnlCompHdr grows by 24.
    ''' </summary>
    Private Function ShowL1L2Pins(ByVal Loc As Point) As Point
        PnlL1L2Pins.Location = New Point(Loc.X, Loc.Y)
        ShowL1L2Pins.X = Loc.X
        ShowL1L2Pins.Y = Loc.Y + PnlL1L2Pins.Height
        PnlCompHdr.Height += PnlL1L2Pins.Height
        ' The panel takes its index before its text boxes, so tabbing goes L1 pins and then L2
        ' pins, after whatever was shown earlier.
        PnlL1L2Pins.TabIndex = incTabIndex()
        TxtBxL1Pins.TabIndex = incTabIndex()
        TxtBxL2Pins.TabIndex = incTabIndex()
        PnlL1L2Pins.Visible = True
        ' Records that the pin-count fields are in use so later code can tell which inputs this
        ' layout exposes.
        Check.L1L2Pins = True
    End Function
    ''' <summary>
    ''' Header row with one total-pin box. It follows the same place, grow and return-next-point
    ''' pattern as the L1/L2 row.
    ''' </summary>
    Private Function ShowTtlPins(ByVal Loc As Point) As Point
        PnlTtlPins.Location = New Point(Loc.X, Loc.Y)
        ShowTtlPins.X = Loc.X
        ShowTtlPins.Y = Loc.Y + PnlTtlPins.Height
        PnlCompHdr.Height += PnlTtlPins.Height
        PnlTtlPins.TabIndex = incTabIndex()
        TxtBxSigPins.TabIndex = incTabIndex()
        PnlTtlPins.Visible = True
        Check.TtlPins = True
    End Function
    ''' <summary>
    ''' Header row for the alignment value. Its height is added to PnlCompHdr, not to PnlMinMax.
    ''' </summary>
    Private Function ShowAlign(ByVal Loc As Point) As Point
        PnlAlign.Location = New Point(Loc.X, Loc.Y)
        ShowAlign.X = Loc.X
        ShowAlign.Y = Loc.Y + PnlAlign.Height
        PnlCompHdr.Height += PnlAlign.Height
        PnlAlign.TabIndex = incTabIndex()
        TxtBxAlign.TabIndex = incTabIndex()
        PnlAlign.Visible = True
        Check.Align = True
    End Function
    ''' <summary>
    ''' Header row for the pull-back value. It adds to the component header height and sets
    ''' Check.PullBk.
    ''' </summary>
    Private Function ShowPullBk(ByVal Loc As Point) As Point
        PnlPullBk.Location = New Point(Loc.X, Loc.Y)
        ShowPullBk.X = Loc.X
        ShowPullBk.Y = Loc.Y + PnlPullBk.Height
        PnlCompHdr.Height += PnlPullBk.Height
        PnlPullBk.TabIndex = incTabIndex()
        TxtBxPullBk.TabIndex = incTabIndex()
        PnlPullBk.Visible = True
        Check.PullBk = True
    End Function
    ''' <summary>
    ''' Shows the exclude-tab panel in the header. No tab index is taken and no Check flag is set,
    ''' so the panel changes only the layout.
    ''' </summary>
    Private Function ShowXcludeTab(ByVal Loc As Point) As Point
        PnlXcludeTab.Location = New Point(Loc.X, Loc.Y)
        ShowXcludeTab.X = Loc.X
        ShowXcludeTab.Y = Loc.Y + PnlXcludeTab.Height
        PnlCompHdr.Height += PnlXcludeTab.Height
        PnlXcludeTab.Visible = True
    End Function
    ''' <summary>
    ''' Header row for the polarity angle. It adds its height to PnlCompHdr and claims two tab
    ''' indexes.
    ''' </summary>
    Private Function ShowPolAngle(ByVal Loc As Point) As Point
        PnlPolAngle.Location = New Point(Loc.X, Loc.Y)
        ShowPolAngle.X = Loc.X
        ShowPolAngle.Y = Loc.Y + PnlPolAngle.Height
        PnlCompHdr.Height += PnlPolAngle.Height
        PnlPolAngle.TabIndex = incTabIndex()
        TxtBxPolAngle.TabIndex = incTabIndex()
        PnlPolAngle.Visible = True
        Check.PolAngle = True
    End Function
    ''' <summary>
    ''' Header row for the TC nominal value. The flag it sets is Check.TC, not a name ending in nom.
    ''' </summary>
    Private Function ShowTCnom(ByVal Loc As Point) As Point
        PnlTCnom.Location = New Point(Loc.X, Loc.Y)
        ShowTCnom.X = Loc.X
        ShowTCnom.Y = Loc.Y + PnlTCnom.Height
        PnlCompHdr.Height += PnlTCnom.Height
        PnlTCnom.TabIndex = incTabIndex()
        TxtBxTCnom.TabIndex = incTabIndex()
        PnlTCnom.Visible = True
        Check.TC = True
    End Function
    ''' <summary>
    ''' Header row for the S nominal value. It follows the same layout and tab-order steps as the
    ''' other header rows.
    ''' </summary>
    Private Function ShowSnom(ByVal Loc As Point) As Point
        PnlSnom.Location = New Point(Loc.X, Loc.Y)
        ShowSnom.X = Loc.X
        ShowSnom.Y = Loc.Y + PnlSnom.Height
        PnlCompHdr.Height += PnlSnom.Height
        PnlSnom.TabIndex = incTabIndex()
        TxtBxSnom.TabIndex = incTabIndex()
        PnlSnom.Visible = True
        Check.Snom = True
    End Function
    ''' <summary>
    ''' Header row for the A2 nominal value. It adds to PnlCompHdr and sets Check.A2nom.
    ''' </summary>
    Private Function ShowA2nom(ByVal Loc As Point) As Point
        PnlA2nom.Location = New Point(Loc.X, Loc.Y)
        ShowA2nom.X = Loc.X
        ShowA2nom.Y = Loc.Y + PnlA2nom.Height
        PnlCompHdr.Height += PnlA2nom.Height
        PnlA2nom.TabIndex = incTabIndex()
        TxtBxA2nom.TabIndex = incTabIndex()
        PnlA2nom.Visible = True
        Check.A2nom = True
    End Function
  
    ''' <summary>
    ''' Header row for the B2 nominal value. It adds to PnlCompHdr and sets Check.B2nom.
    ''' </summary>
    Private Function ShowB2nom(ByVal Loc As Point) As Point
        PnlB2nom.Location = New Point(Loc.X, Loc.Y)
        ShowB2nom.X = Loc.X
        ShowB2nom.Y = Loc.Y + PnlB2nom.Height
        PnlCompHdr.Height += PnlB2nom.Height
        PnlB2nom.TabIndex = incTabIndex()
        TxtBxB2nom.TabIndex = incTabIndex()
        PnlB2nom.Visible = True
        Check.B2nom = True
    End Function
    ''' <summary>
    ''' Positions and shows PnlAltIn and returns the point below it. It does not change any
    ''' container height, tab index or Check flag.
    ''' </summary>
    Private Function ShowAltIn(ByVal Loc As Point) As Point
        PnlAltIn.Location = New Point(Loc.X, Loc.Y)
        ShowAltIn.X = Loc.X
        ShowAltIn.Y = Loc.Y + PnlAltIn.Height
        PnlAltIn.Visible = True
    End Function
    ''' <summary>
    ''' Starts the min/max block. PnlMinMax shrinks to the height of its LblMin header, and the
    ''' returned Y is that label height whatever Loc.Y is. Rows chained from this point therefore
    ''' stack just under the label, and each adds its height back onto PnlMinMax.
    ''' </summary>
    Private Function ShowMinMax(ByVal Loc As Point) As Point
        PnlMinMax.Location = New Point(Loc.X, Loc.Y)
        ShowMinMax.X = Loc.X
        ShowMinMax.Y = LblMin.Height
        PnlMinMax.Height = LblMin.Height
        PnlMinMax.TabIndex = incTabIndex()
        PnlMinMax.Visible = True
        ' Min/max entry is the alternative to nominal/tolerance entry; ShowNomTol sets this flag
        ' back to True.
        Check.NomTol = False
        PnlMinMax.TabIndex = incTabIndex()
    End Function
    ''' <summary>
    ''' Single nominal L row. It is counted in PnlMinMax's height and sets Check.L1nom, the same
    ''' flag ShowLnomOnly sets for its row.
    ''' </summary>
    Private Function ShowL1nom(ByVal Loc As Point) As Point
        PnlLnom.Location = New Point(Loc.X, Loc.Y)
        ShowL1nom.X = Loc.X
        ShowL1nom.Y = Loc.Y + PnlLnom.Height
        PnlMinMax.Height += PnlLnom.Height
        PnlLnom.TabIndex = incTabIndex()
        TxtBxLnom.TabIndex = incTabIndex()
        PnlLnom.Visible = True
        Check.L1nom = True
    End Function
    ''' <summary>
    ''' ShowL and ShowL1 differ only in the caption. Both go through ShowL1a, so they share PnlL1,
    ''' its boxes and Check.L1, and only one of them is meant for a given layout.
    ''' </summary>
    Private Function ShowL(ByVal Loc As Point) As Point
        LblL1.Text = "L"
        ShowL = ShowL1a(Loc)
    End Function
    Private Function ShowL1(ByVal Loc As Point) As Point
        LblL1.Text = "L1"
        ShowL1 = ShowL1a(Loc)
    End Function
    ''' <summary>
    ''' Shared body for the L/L1 row. It places the panel, adds its height to PnlMinMax and gives
    ''' tab indexes to the panel, then min, then max.
    ''' </summary>
    Private Function ShowL1a(ByVal Loc As Point) As Point
        PnlL1.Location = New Point(Loc.X, Loc.Y)
        ShowL1a.X = Loc.X
        ShowL1a.Y = Loc.Y + PnlL1.Height
        PnlMinMax.Height += PnlL1.Height
        PnlL1.TabIndex = incTabIndex()
        TxtBxL1min.TabIndex = incTabIndex()
        TxtBxL1max.TabIndex = incTabIndex()
        PnlL1.Visible = True
        Check.L1 = True
    End Function
    ''' <summary>
    ''' L2 min/max row. It is added below whatever point the previous row returned.
    ''' </summary>
    Private Function ShowL2(ByVal Loc As Point) As Point
        PnlL2.Location = New Point(Loc.X, Loc.Y)
        ShowL2.X = Loc.X
        ShowL2.Y = Loc.Y + PnlL2.Height
        PnlMinMax.Height += PnlL2.Height
        PnlL2.TabIndex = incTabIndex()
        TxtBxL2min.TabIndex = incTabIndex()
        TxtBxL2max.TabIndex = incTabIndex()
        PnlL2.Visible = True
        Check.L2 = True
    End Function
    ''' <summary>
    ''' Sets the caption to S or S1 before the shared ShowS1a body runs. Both captions use the same
    ''' panel and Check.S1.
    ''' </summary>
    Private Function ShowS(ByVal Loc As Point) As Point
        LblS1.Text = "S"
        ShowS = ShowS1a(Loc)
    End Function
    Private Function ShowS1(ByVal Loc As Point) As Point
        LblS1.Text = "S1"
        ShowS1 = ShowS1a(Loc)
    End Function
    ''' <summary>
    ''' Shared S/S1 row. Tab order goes panel, min box, max box, and the row adds its height to
    ''' PnlMinMax.
    ''' </summary>
    Private Function ShowS1a(ByVal Loc As Point) As Point
        PnlS1.Location = New Point(Loc.X, Loc.Y)
        ShowS1a.X = Loc.X
        ShowS1a.Y = Loc.Y + PnlS1.Height
        PnlMinMax.Height += PnlS1.Height
        PnlS1.TabIndex = incTabIndex()
        TxtBxS1min.TabIndex = incTabIndex()
        TxtBxS1max.TabIndex = incTabIndex()
        PnlS1.Visible = True
        Check.S1 = True
    End Function
    ''' <summary>
    ''' S2 min/max row. It follows the same pattern as S1 but has its own panel and flag.
    ''' </summary>
    Private Function ShowS2(ByVal Loc As Point) As Point
        PnlS2.Location = New Point(Loc.X, Loc.Y)
        ShowS2.X = Loc.X
        ShowS2.Y = Loc.Y + PnlS2.Height
        PnlMinMax.Height += PnlS2.Height
        PnlS2.TabIndex = incTabIndex()
        TxtBxS2min.TabIndex = incTabIndex()
        TxtBxS2max.TabIndex = incTabIndex()
        PnlS2.Visible = True
        Check.S2 = True
    End Function
    ''' <summary>
    ''' Same caption-then-delegate pattern as L and S. T and T1 both land on PnlT1.
    ''' </summary>
    Private Function ShowT(ByVal Loc As Point) As Point
        LblT1.Text = "T"
        ShowT = ShowT1a(Loc)
    End Function
    Private Function ShowT1(ByVal Loc As Point) As Point
        LblT1.Text = "T1"
        ShowT1 = ShowT1a(Loc)
    End Function
    ''' <summary>
    ''' Shared T/T1 row. It sets Check.T1 whichever caption was chosen.
    ''' </summary>
    Private Function ShowT1a(ByVal Loc As Point) As Point
        PnlT1.Location = New Point(Loc.X, Loc.Y)
        ShowT1a.X = Loc.X
        ShowT1a.Y = Loc.Y + PnlT1.Height
        PnlMinMax.Height += PnlT1.Height
        PnlT1.TabIndex = incTabIndex()
        TxtBxT1min.TabIndex = incTabIndex()
        TxtBxT1max.TabIndex = incTabIndex()
        PnlT1.Visible = True
        Check.T1 = True
    End Function
    ''' <summary>
    ''' Like the other rows, but opt marks the caption. For example, opt True gives "~ T2" and False
    ''' gives "T2".
    ''' </summary>
    Private Function ShowT2(ByVal Loc As Point, ByVal opt As Boolean) As Point
        ' Clears the caption first so that a repeated call does not stack extra "~ " prefixes.
        LblT2.Text = ""
        If opt = True Then
            LblT2.Text += "~ "
        End If
        LblT2.Text += "T2"
        PnlT2.Location = New Point(Loc.X, Loc.Y)
        ShowT2.X = Loc.X
        ShowT2.Y = Loc.Y + PnlT2.Height
        PnlMinMax.Height += PnlT2.Height
        PnlT2.TabIndex = incTabIndex()
        TxtBxT2min.TabIndex = incTabIndex()
        TxtBxT2max.TabIndex = incTabIndex()
        PnlT2.Visible = True
        Check.T2 = True
    End Function
    ''' <summary>
    ''' T3 min/max row. It grows PnlMinMax and sets Check.T3.
    ''' </summary>
    Private Function ShowT3(ByVal Loc As Point) As Point
        PnlT3.Location = New Point(Loc.X, Loc.Y)
        ShowT3.X = Loc.X
        ShowT3.Y = Loc.Y + PnlT3.Height
        PnlMinMax.Height += PnlT3.Height
        PnlT3.TabIndex = incTabIndex()
        TxtBxT3min.TabIndex = incTabIndex()
        TxtBxT3max.TabIndex = incTabIndex()
        PnlT3.Visible = True
        Check.T3 = True
    End Function
    
    ''' <summary>
    ''' Tab row with two min/max pairs. The four boxes get consecutive tab indexes: T min, T max, W
    ''' min, W max.
    ''' </summary>
    Private Function ShowTabTW(ByVal Loc As Point) As Point
        PnlTab.Location = New Point(Loc.X, Loc.Y)
        ShowTabTW.X = Loc.X
        ShowTabTW.Y = Loc.Y + PnlTab.Height
        PnlMinMax.Height += PnlTab.Height
        PnlTab.TabIndex = incTabIndex()
        TxtBxTabTmin.TabIndex = incTabIndex()
        TxtBxTabTmax.TabIndex = incTabIndex()
        TxtBxTabWmin.TabIndex = incTabIndex()
        TxtBxTabWmax.TabIndex = incTabIndex()
        PnlTab.Visible = True
        Check.Tab = True
    End Function
    ''' <summary>
    ''' Single-value F row for the tab. It takes two tab indexes, one for the panel and one for its
    ''' only box.
    ''' </summary>
    Private Function ShowF(ByVal Loc As Point) As Point
        PnlTabF.Location = New Point(Loc.X, Loc.Y)
        ShowF.X = Loc.X
        ShowF.Y = Loc.Y + PnlTabF.Height
        PnlMinMax.Height += PnlTabF.Height
        PnlTabF.TabIndex = incTabIndex()
        TxtBxTabFt.TabIndex = incTabIndex()
        PnlTabF.Visible = True
        Check.TabF = True
    End Function
    ''' <summary>
    ''' Single-value R row for the tab. It follows the same pattern as the F row and sets
    ''' Check.TabR.
    ''' </summary>
    Private Function ShowR(ByVal Loc As Point) As Point
        PnlTabR.Location = New Point(Loc.X, Loc.Y)
        ShowR.X = Loc.X
        ShowR.Y = Loc.Y + PnlTabR.Height
        PnlMinMax.Height += PnlTabR.Height
        PnlTabR.TabIndex = incTabIndex()
        TxtBxTabRt.TabIndex = incTabIndex()
        PnlTabR.Visible = True
        Check.TabR = True
    End Function
    ''' <summary>
    ''' Caption W or W1 is set here, and both use ShowW1a, so they share PnlW1 and Check.W1.
    ''' </summary>
    Private Function ShowW(ByVal Loc As Point) As Point
        LblW1.Text = "W"
        ShowW = ShowW1a(Loc)
    End Function
    Private Function ShowW1(ByVal Loc As Point) As Point
        LblW1.Text = "W1"
        ShowW1 = ShowW1a(Loc)
    End Function
    ''' <summary>
    ''' Shared W/W1 row. It adds its height to PnlMinMax and assigns tab indexes to the panel, min
    ''' box and max box.
    ''' </summary>
    Private Function ShowW1a(ByVal Loc As Point) As Point
        PnlW1.Location = New Point(Loc.X, Loc.Y)
        ShowW1a.X = Loc.X
        ShowW1a.Y = Loc.Y + PnlW1.Height
        PnlMinMax.Height += PnlW1.Height
        PnlW1.TabIndex = incTabIndex()
        TxtBxW1min.TabIndex = incTabIndex()
        TxtBxW1max.TabIndex = incTabIndex()
        PnlW1.Visible = True
        Check.W1 = True
    End Function
    ''' <summary>
    ''' W2 min/max row. It has its own panel and sets Check.W2.
    ''' </summary>
    Private Function ShowW2(ByVal Loc As Point) As Point
        PnlW2.Location = New Point(Loc.X, Loc.Y)
        ShowW2.X = Loc.X
        ShowW2.Y = Loc.Y + PnlW2.Height
        PnlMinMax.Height += PnlW2.Height
        PnlW2.TabIndex = incTabIndex()
        TxtBxW2min.TabIndex = incTabIndex()
        TxtBxW2max.TabIndex = incTabIndex()
        PnlW2.Visible = True
        Check.W2 = True
    End Function
    ''' <summary>
    ''' D1 min/max row. It follows the same stacking pattern as the other rows.
    ''' </summary>
    Private Function ShowD1(ByVal Loc As Point) As Point
        PnlD1.Location = New Point(Loc.X, Loc.Y)
        ShowD1.X = Loc.X
        ShowD1.Y = Loc.Y + PnlD1.Height
        PnlMinMax.Height += PnlD1.Height
        PnlD1.TabIndex = incTabIndex()
        TxtBxD1min.TabIndex = incTabIndex()
        TxtBxD1max.TabIndex = incTabIndex()
        PnlD1.Visible = True
        Check.D1 = True
    End Function
    ''' <summary>
    ''' d2 row, written with a lowercase d. It is separate from D1 and sets Check.d2.
    ''' </summary>
    Private Function Showd2(ByVal Loc As Point) As Point
        Pnld2.Location = New Point(Loc.X, Loc.Y)
        Showd2.X = Loc.X
        Showd2.Y = Loc.Y + Pnld2.Height
        PnlMinMax.Height += Pnld2.Height
        Pnld2.TabIndex = incTabIndex()
        TxtBxd2min.TabIndex = incTabIndex()
        TxtBxd2max.TabIndex = incTabIndex()
        Pnld2.Visible = True
        Check.d2 = True
    End Function
    ''' <summary>
    ''' M row where the min and max boxes can each be turned off. Both boxes still get tab indexes
    ''' whether or not they are enabled.
    ''' </summary>
    Private Function ShowM(ByVal Loc As Point, ByVal min As Boolean, ByVal max As Boolean) As Point
        PnlM.Location = New Point(Loc.X, Loc.Y)
        ShowM.X = Loc.X
        ShowM.Y = Loc.Y + PnlM.Height
        PnlMinMax.Height += PnlM.Height
        PnlM.TabIndex = incTabIndex()
        TxtBxMmin.TabIndex = incTabIndex()
        TxtBxMmax.TabIndex = incTabIndex()
        PnlM.Visible = True
        Check.M = True
        ' An enabled box gets the normal window colour. A disabled box is shaded with
        ' GradientInactiveCaption, the same shading ShowLnomOnly uses for its unused tolerance
        ' boxes.
        TxtBxMmin.Enabled = min
        If min Then
            TxtBxMmin.BackColor = SystemColors.Window
        Else
            TxtBxMmin.BackColor = SystemColors.GradientInactiveCaption
        End If
        TxtBxMmax.Enabled = max
        If max Then
            TxtBxMmax.BackColor = SystemColors.Window
        Else
            TxtBxMmax.BackColor = SystemColors.GradientInactiveCaption
        End If
    End Function
    ''' <summary>
    ''' Caption A or "A,B". With "A,B" one row stands for both dimensions, and only Check.A is set,
    ''' not Check.B.
    ''' </summary>
    Private Function ShowA(ByVal Loc As Point) As Point
        LblA.Text = "A"
        ShowA = ShowAa(Loc)
    End Function
    Private Function ShowAB(ByVal Loc As Point) As Point
        LblA.Text = "A,B"
        ShowAB = ShowAa(Loc)
    End Function
    ''' <summary>
    ''' Shared A/"A,B" row. It places PnlA and stacks it like the other min/max rows.
    ''' </summary>
    Private Function ShowAa(ByVal Loc As Point) As Point
        PnlA.Location = New Point(Loc.X, Loc.Y)
        ShowAa.X = Loc.X
        ShowAa.Y = Loc.Y + PnlA.Height
        PnlMinMax.Height += PnlA.Height
        PnlA.TabIndex = incTabIndex()
        TxtBxAmin.TabIndex = incTabIndex()
        TxtBxAmax.TabIndex = incTabIndex()
        PnlA.Visible = True
        Check.A = True
    End Function
    ''' <summary>
    ''' Separate B row with its own panel and Check.B. It is used when B is entered apart from A.
    ''' </summary>
    Private Function ShowB(ByVal Loc As Point) As Point
        PnlB.Location = New Point(Loc.X, Loc.Y)
        ShowB.X = Loc.X
        ShowB.Y = Loc.Y + PnlB.Height
        PnlMinMax.Height += PnlB.Height
        PnlB.TabIndex = incTabIndex()
        TxtBxBmin.TabIndex = incTabIndex()
        TxtBxBmax.TabIndex = incTabIndex()
        PnlB.Visible = True
        Check.B = True
    End Function
    ''' <summary>
    ''' H1 row. Its panel and boxes are named PnlH and TxtBxH without the 1.
    ''' </summary>
    Private Function ShowH1(ByVal Loc As Point) As Point
        PnlH.Location = New Point(Loc.X, Loc.Y)
        ShowH1.X = Loc.X
        ShowH1.Y = Loc.Y + PnlH.Height
        PnlMinMax.Height += PnlH.Height
        PnlH.TabIndex = incTabIndex()
        TxtBxHmin.TabIndex = incTabIndex()
        TxtBxHmax.TabIndex = incTabIndex()
        PnlH.Visible = True
        Check.H1 = True
    End Function
    ''' <summary>
    ''' h2 row whose caption reads h. When opt is True it is prefixed "* ", giving "* h".
    ''' </summary>
    Private Function Showh2(ByVal Loc As Point, ByVal opt As Boolean) As Point
        Lblh2.Text = ""
        If opt = True Then
            ' Assignment, not append, is enough here because the caption was cleared one line
            ' above.
            Lblh2.Text = "* "
        End If
        Lblh2.Text += "h"
        Pnlh2.Location = New Point(Loc.X, Loc.Y)
        Showh2.X = Loc.X
        Showh2.Y = Loc.Y + Pnlh2.Height
        PnlMinMax.Height += Pnlh2.Height
        Pnlh2.TabIndex = incTabIndex()
        TxtBxh2min.TabIndex = incTabIndex()
        TxtBxh2max.TabIndex = incTabIndex()
        Pnlh2.Visible = True
        Check.h2 = True
    End Function
    ''' <summary>
    ''' K row with the same optional "* " marker as h, so opt True shows "* K".
    ''' </summary>
    Private Function ShowK(ByVal Loc As Point, ByVal opt As Boolean) As Point
        LblK.Text = ""
        If opt = True Then
            LblK.Text = "* "
        End If
        LblK.Text += "K"
        PnlK.Location = New Point(Loc.X, Loc.Y)
        ShowK.X = Loc.X
        ShowK.Y = Loc.Y + PnlK.Height
        PnlMinMax.Height += PnlK.Height
        PnlK.TabIndex = incTabIndex()
        TxtBxKmin.TabIndex = incTabIndex()
        TxtBxKmax.TabIndex = incTabIndex()
        PnlK.Visible = True
        Check.K = True
    End Function
    ''' <summary>
    ''' Adds the optional min/max panel to PnlMinMax's height. It takes no tab index and sets no
    ''' Check flag.
    ''' </summary>
    Private Function ShowMinMaxOptional(ByVal Loc As Point) As Point
        PnlMinMaxOptional.Location = New Point(Loc.X, Loc.Y)
        ShowMinMaxOptional.X = Loc.X
        ShowMinMaxOptional.Y = Loc.Y + PnlMinMaxOptional.Height
        PnlMinMax.Height += PnlMinMaxOptional.Height
        PnlMinMaxOptional.Visible = True
    End Function
    ''' <summary>
    ''' Like the optional panel, but it also changes stacking order.
    ''' </summary>
    Private Function ShowMinMaxNotSrchOpt(ByVal Loc As Point) As Point
        PnlMinMaxNotSrchOpt.Location = New Point(Loc.X, Loc.Y)
        ShowMinMaxNotSrchOpt.X = Loc.X
        ShowMinMaxNotSrchOpt.Y = Loc.Y + PnlMinMaxNotSrchOpt.Height
        PnlMinMax.Height += PnlMinMaxNotSrchOpt.Height
        PnlMinMaxNotSrchOpt.Visible = True
        ' BringToFront puts this panel above sibling controls in z-order, so it is drawn over any
        ' of them it overlaps.
        PnlMinMaxNotSrchOpt.BringToFront()
    End Function
    ''' <summary>
    ''' Starts the nominal/tolerance block the way ShowMinMax starts the min/max block. The
    ''' container height resets to LblNom and the returned Y is that label height.
    ''' </summary>
    Private Function ShowNomTol(ByVal Loc As Point) As Point
        PnlNomTol.Location = New Point(Loc.X, Loc.Y)
        ShowNomTol.X = Loc.X
        ShowNomTol.Y = LblNom.Height
        PnlNomTol.Height = LblNom.Height
        PnlNomTol.TabIndex = incTabIndex()
        PnlNomTol.Visible = True
        ' Marks nominal/tolerance entry as the active mode, the opposite of ShowMinMax.
        Check.NomTol = True
    End Function
    ''' <summary>
    ''' Uses the nominal/tolerance L row for a nominal value only. The row is captioned L, and its
    ''' height is added to PnlNomTol.
    ''' </summary>
    Private Function ShowLnomOnly(ByVal Loc As Point) As Point
        LblL1NomTol.Text = "L"
        PnlL1NomTol.Location = New Point(Loc.X, Loc.Y)
        ShowLnomOnly.X = Loc.X
        ShowLnomOnly.Y = Loc.Y + PnlL1NomTol.Height
        PnlNomTol.Height += PnlL1NomTol.Height
        PnlL1NomTol.TabIndex = incTabIndex()
        TxtBxL1NomTol.TabIndex = incTabIndex()
        ' Both tolerance boxes are disabled and shaded, and neither gets a tab index, so tabbing
        ' moves from the nominal box straight to the next row.
        TxtBxL1tolM.Enabled = False
        TxtBxL1tolM.BackColor = SystemColors.GradientInactiveCaption
        TxtBxL1tolP.Enabled = False
        TxtBxL1tolP.BackColor = SystemColors.GradientInactiveCaption
        PnlL1NomTol.Visible = True
        ' Sets Check.L1nom rather than Check.L1, so this row counts as a nominal-only L entry.
        Check.L1nom = True
    End Function
    ''' <summary>
    ''' Sets the caption to L and marks Check.L1 before handing placement to ShowL1nomtola, whose
    ''' returned point is passed back to the caller.
    ''' </summary>
    Private Function ShowLnomtol(ByVal Loc As Point) As Point
        LblL1NomTol.Text = "L"
        Check.L1 = True
        ShowLnomtol = ShowL1nomtola(Loc)
    End Function
    ''' <summary>
    ''' Same as ShowLnomtol except for the caption L1. Both set Check.L1 and use the same
    ''' nominal/tolerance row.
    ''' </summary>
    Private Function ShowL1nomtol(ByVal Loc As Point) As Point
        LblL1NomTol.Text = "L1"
        Check.L1 = True
        ShowL1nomtol = ShowL1nomtola(Loc)
    End Function
End Class
