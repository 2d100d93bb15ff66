' Loads the built-in BGA calculation defaults into the shared `DfltPref` structure, so later code
' can read them as the factory settings. `InitBGADflt` fills two parallel tables of twelve rows
' each under `DfltPref.Calc.BGA.proc`, indexed by ball size from 0.75 down to 0.15. Index 0 holds
' the round set and index 1 the nominal set. Every call rebuilds both tables from scratch with
' `ReDim`, so any earlier contents of these arrays are dropped. The module is declared `Partial`,
' so this routine shares the `Init` module namespace with other parts that set other component
' defaults.
#Region "Init"

Partial Module Init

#Region "Local Declarations"
#End Region

#Region "BGA Init"

    ''' <summary>
    ''' Writes only into `DfltPref.Calc.BGA` and takes no arguments, so it can be rerun to restore
    ''' the factory values. Each table is built in the same order: set `TableSize`, size the row
    ''' array from it, set the table's `Desc`, `Term` and `Dflt` flags, then fill rows in descending
    ''' ball size. That order matters, because the `ReDim` reads `TableSize`, and the row
    ''' assignments index into the array the `ReDim` just made.
    ''' </summary>
    Sub InitBGADflt()

        ' Row cursor shared by both tables. It counts 0 through 11 in the round table, is set back
        ' to 0, and counts 0 through 11 again in the nominal table. A given index therefore names
        ' the same ball size in both tables.
        Dim i As Integer

        ' The description is looked up from the component catalogue by type rather than
        ' hard-coded, so it follows whatever text `Components` returns for `CompType.BGA`.
        DfltPref.Calc.BGA.Desc = Components.GetDescByCompType(CompType.BGA)
        ' Both library defaults are taken from module-level values as they stand when this routine
        ' runs. If those values are set later, they will not show here unless the routine is
        ' called again.
        DfltPref.Calc.BGA.DfltRLib = DfltSM_GA_Lib
        DfltPref.Calc.BGA.DfltWLib = DfltUsrLib

        'Calculate
        ReDim DfltPref.Calc.BGA.proc(1)

        'Round
        DfltPref.Calc.BGA.proc(0).TableSize = 11
        ' VB `ReDim` takes an upper bound, so `TableSize` = 11 gives slots 0 through 11, which is
        ' twelve rows and exactly the twelve filled below. Raising `TableSize` without adding rows
        ' leaves trailing rows at default zero values. Adding a row without raising it makes the
        ' assignment at index 12 fail with an out-of-range error.
        ReDim DfltPref.Calc.BGA.proc(0).Proc(DfltPref.Calc.BGA.proc(0).TableSize)
        ' Tags this table with the `BGA0` lead type and the `TermBC` terminal id. The nominal
        ' table below uses `BGA1` and `TermBN`, so these pairs tell the two tables apart.
        DfltPref.Calc.BGA.proc(0).Desc = LeadType.BGA0
        DfltPref.Calc.BGA.proc(0).Term = DatId.TermBC
        ' Both tables are flagged as defaults, so neither is preferred over the other by this flag
        ' alone.
        DfltPref.Calc.BGA.proc(0).Dflt = True


        'DfltPref.Calc.BGA.proc(0).Table (default values)
        '
        'BallSize.(mm) BallAdj.(-.mm) LandVar.(-.mm) XYRnd.(mm) SMP_X.(mm) SMP_Y.(mm)  CY(X).(mm)
        '
        '    0.75        -25.00%      <================= Density Level C ======================>
        '    0.60        -25.00%      <================= Density Level C ======================>
        '    0.55        -25.00%      <================= Density Level C ======================>
        '    0.50        -20.00%      <================= Density Level B ======================>
        '    0.45        -20.00%      <================= Density Level B ======================>
        '    0.40        -20.00%      <================= Density Level B ======================>
        '    0.35        -20.00%      <================= Density Level B ======================>
        '    0.30        -20.00%      <================= Density Level A ======================>
        '    0.25        -20.00%      <================= QFQ 2013 =============================>
        '    0.20        -15.00%      <================= Density Level A ======================>.
        '    0.17        -15.00%      <================= Density Level A ======================>.
        '    0.15        -15.00%      <================= Density Level A ======================>.
        '-----------------------------------------------------------------------------------------
        '

        i = 0
        'Round header
        DfltPref.Calc.BGA.proc(0).Proc(i).BallSize = 0.75
        ' `BallAdj` is held as a whole-number percentage, so -25 matches the header's -25.00%. The
        ' round table uses negative values (-25, -20, -15), while the nominal table uses positive
        ' ones (15, 10, 5).
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.BallAdj = -25
        ' The plus tolerance is stored positive and the minus tolerance is stored already
        ' negative. A reader combining them adds both rather than subtracting the minus, for
        ' example 0.05 and -0.05 for this row.
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.LandVar.plus = 0.05
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.LandVar.minus = -0.05
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.XYrnd = 0.05
        ' `SolderMaskX`, `SolderMaskY` and `PasteMaskX` are zero in every row of both tables, so
        ' the defaults add no mask offset.
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.SolderMaskX = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.SolderMaskY = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.PasteMaskX = 0
        ' `CYX` steps down by ball size. It is 2 for the three largest balls (0.75, 0.6, 0.55), 1
        ' from 0.5 through 0.25, and 0.5 for the three smallest (0.2, 0.17, 0.15). This holds in
        ' both tables.
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.CYX = 2

        i += 1
        ' Rows are kept in strictly descending ball size. Index 1 is 0.6 here and in the nominal
        ' table, and any lookup that walks these rows sees them in this order.
        DfltPref.Calc.BGA.proc(0).Proc(i).BallSize = 0.6
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.BallAdj = -25
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.LandVar.plus = 0.05
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.LandVar.minus = -0.05
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.XYrnd = 0.05
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.SolderMaskX = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.SolderMaskY = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.PasteMaskX = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.CYX = 2

        i += 1
        DfltPref.Calc.BGA.proc(0).Proc(i).BallSize = 0.55
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.BallAdj = -25
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.LandVar.plus = 0.05
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.LandVar.minus = -0.05
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.XYrnd = 0.05
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.SolderMaskX = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.SolderMaskY = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.PasteMaskX = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.CYX = 2

        i += 1
        DfltPref.Calc.BGA.proc(0).Proc(i).BallSize = 0.5
        ' From the 0.5 mm row the ball adjustment eases to -20%, and `CYX` drops from 2 to 1 on
        ' this same row.
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.BallAdj = -20
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.LandVar.plus = 0.05
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.LandVar.minus = -0.05
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.XYrnd = 0.05
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.SolderMaskX = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.SolderMaskY = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.PasteMaskX = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.CYX = 1

        i += 1
        'BGA0 0.45 +/- 0.05
        DfltPref.Calc.BGA.proc(0).Proc(i).BallSize = 0.45
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.BallAdj = -20
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.LandVar.plus = 0.05
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.LandVar.minus = -0.05
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.XYrnd = 0.05
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.SolderMaskX = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.SolderMaskY = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.PasteMaskX = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.CYX = 1

        i += 1
        'BGA0 0.4 +/- 0.05
        DfltPref.Calc.BGA.proc(0).Proc(i).BallSize = 0.4
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.BallAdj = -20
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.LandVar.plus = 0.05
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.LandVar.minus = -0.05
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.XYrnd = 0.05
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.SolderMaskX = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.SolderMaskY = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.PasteMaskX = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.CYX = 1

        i += 1
        'BGA0 0.35 +/- 0.05
        DfltPref.Calc.BGA.proc(0).Proc(i).BallSize = 0.35
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.BallAdj = -20
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.LandVar.plus = 0.05
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.LandVar.minus = -0.05
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.XYrnd = 0.05
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.SolderMaskX = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.SolderMaskY = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.PasteMaskX = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.CYX = 1

        i += 1
        'BGA0 0.3 +0.0/-0.05
        DfltPref.Calc.BGA.proc(0).Proc(i).BallSize = 0.3
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.BallAdj = -20
        ' From this row the round table's land variance becomes one-sided: plus 0 and minus -0.05.
        ' The nominal table's 0.3 row keeps a symmetric ±0.05.
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.LandVar.plus = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.LandVar.minus = -0.05
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.XYrnd = 0.05
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.SolderMaskX = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.SolderMaskY = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.PasteMaskX = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.CYX = 1

        i += 1
        'BGA0 0.25 +0.0/-0.03    'QFQ 2013
        DfltPref.Calc.BGA.proc(0).Proc(i).BallSize = 0.25
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.BallAdj = -20
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.LandVar.plus = 0
        ' The 0.25 row narrows the minus tolerance to -0.03 with plus still 0, and its `XYrnd`
        ' falls from 0.05 to 0.01. The nominal 0.25 row also uses 0.01 but keeps ±0.05 land
        ' variance.
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.LandVar.minus = -0.03
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.XYrnd = 0.01
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.SolderMaskX = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.SolderMaskY = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.PasteMaskX = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.CYX = 1

        i += 1
        'BGA0 0.20 +/- 0.03
        DfltPref.Calc.BGA.proc(0).Proc(i).BallSize = 0.2
        ' From 0.2 mm down the ball adjustment eases again to -15%, and land variance becomes
        ' ±0.03.
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.BallAdj = -15
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.LandVar.plus = 0.03
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.LandVar.minus = -0.03
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.XYrnd = 0.01
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.SolderMaskX = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.SolderMaskY = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.PasteMaskX = 0
        ' `CYX` drops to 0.5 for this row and the two after it.
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.CYX = 0.5

        i += 1
        'BGA0 0.17 +/- 0.03
        DfltPref.Calc.BGA.proc(0).Proc(i).BallSize = 0.17
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.BallAdj = -15
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.LandVar.plus = 0.03
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.LandVar.minus = -0.03
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.XYrnd = 0.01
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.SolderMaskX = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.SolderMaskY = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.PasteMaskX = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.CYX = 0.5

        i += 1
        'BGA0 0.15 +0.02/-0.03
        DfltPref.Calc.BGA.proc(0).Proc(i).BallSize = 0.15
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.BallAdj = -15
        ' The smallest round row is asymmetric again, plus 0.02 against minus -0.03. The matching
        ' nominal row uses ±0.03.
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.LandVar.plus = 0.02
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.LandVar.minus = -0.03
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.XYrnd = 0.01
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.SolderMaskX = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.SolderMaskY = 0
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.PasteMaskX = 0
        ' `i` ends at 11 here, the last slot allowed by `TableSize`. A further row needs
        ' `TableSize` raised first.
        DfltPref.Calc.BGA.proc(0).Proc(i).Setting.CYX = 0.5

        'Nominal
        DfltPref.Calc.BGA.proc(1).TableSize = 11
        ' Sized the same way as the round table, giving twelve slots, 0 through 11. The fresh
        ' `ReDim` discards any rows left from an earlier call.
        ReDim DfltPref.Calc.BGA.proc(1).Proc(DfltPref.Calc.BGA.proc(1).TableSize)
        ' Tags the nominal table with `BGA1` and `TermBN`, distinct from the round table's `BGA0`
        ' and `TermBC`.
        DfltPref.Calc.BGA.proc(1).Desc = LeadType.BGA1
        DfltPref.Calc.BGA.proc(1).Term = DatId.TermBN
        DfltPref.Calc.BGA.proc(1).Dflt = True

        'DfltPref.Calc.BGA.proc(1).Table (default values)
        '
        'BallSize.(mm) BallAdj.(-.mm) LandVar.(-.mm) XYRnd.(mm) SMP_X.(mm) SMP_Y.(mm)  CY(X).(mm)
        '
        '    0.75          15.00%      <================= Density Level C ======================>
        '    0.60          15.00%      <================= Density Level C ======================>
        '    0.55          15.00%      <================= Density Level C ======================>
        '    0.50          10.00%      <================= Density Level B ======================>
        '    0.45          10.00%      <================= Density Level B ======================>
        '    0.40          10.00%      <================= Density Level B ======================>
        '    0.35          10.00%      <================= Density Level B ======================>
        '    0.30          10.00%      <================= Density Level A ======================>
        '    0.25          10.00%      <================= Density Level A ======================>
        '    0.20           5.00%      <================= Density Level A ======================>
        '    0.17           5.00%      <================= Density Level A ======================>
        '    0.15           5.00%      <================= Density Level A ======================>
        '-----------------------------------------------------------------------------------------
        '

        i = 0
        ' `i` was just set back to 0. This row and each one after it use the same ball size as the
        ' round-table row at the same index, so the two tables stay aligned index by index.
        DfltPref.Calc.BGA.proc(1).Proc(i).BallSize = 0.75
        ' The nominal table's adjustment is positive: 15 means +15.00% per the header above. It
        ' falls to 10 from 0.5 mm and to 5 from 0.2 mm.
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.BallAdj = 15
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.LandVar.plus = 0.05
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.LandVar.minus = -0.05
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.XYrnd = 0.05
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.SolderMaskX = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.SolderMaskY = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.PasteMaskX = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.CYX = 2

        i += 1
        DfltPref.Calc.BGA.proc(1).Proc(i).BallSize = 0.6
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.BallAdj = 15
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.LandVar.plus = 0.05
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.LandVar.minus = -0.05
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.XYrnd = 0.05
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.SolderMaskX = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.SolderMaskY = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.PasteMaskX = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.CYX = 2

        i += 1
        DfltPref.Calc.BGA.proc(1).Proc(i).BallSize = 0.55
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.BallAdj = 15
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.LandVar.plus = 0.05
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.LandVar.minus = -0.05
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.XYrnd = 0.05
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.SolderMaskX = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.SolderMaskY = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.PasteMaskX = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.CYX = 2

        i += 1
        DfltPref.Calc.BGA.proc(1).Proc(i).BallSize = 0.5
        ' First row at +10%. `CYX` also drops to 1 on this row, mirroring the round table's change
        ' at the same index.
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.BallAdj = 10
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.LandVar.plus = 0.05
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.LandVar.minus = -0.05
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.XYrnd = 0.05
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.SolderMaskX = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.SolderMaskY = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.PasteMaskX = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.CYX = 1

        i += 1
        'BGA1 0.45 +/- 0.05
        DfltPref.Calc.BGA.proc(1).Proc(i).BallSize = 0.45
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.BallAdj = 10
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.LandVar.plus = 0.05
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.LandVar.minus = -0.05
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.XYrnd = 0.05
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.SolderMaskX = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.SolderMaskY = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.PasteMaskX = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.CYX = 1

        i += 1
        'BGA1 0.4 +/- 0.05
        DfltPref.Calc.BGA.proc(1).Proc(i).BallSize = 0.4
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.BallAdj = 10
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.LandVar.plus = 0.05
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.LandVar.minus = -0.05
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.XYrnd = 0.05
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.SolderMaskX = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.SolderMaskY = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.PasteMaskX = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.CYX = 1

        i += 1
        'BGA1 0.35 +/- 0.05
        DfltPref.Calc.BGA.proc(1).Proc(i).BallSize = 0.35
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.BallAdj = 10
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.LandVar.plus = 0.05
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.LandVar.minus = -0.05
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.XYrnd = 0.05
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.SolderMaskX = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.SolderMaskY = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.PasteMaskX = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.CYX = 1

        i += 1
        'BGA1 0.3 +/- 0.05
        DfltPref.Calc.BGA.proc(1).Proc(i).BallSize = 0.3
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.BallAdj = 10
        ' Unlike the round table's one-sided +0/-0.05, the nominal 0.3 row keeps a symmetric ±0.05
        ' land variance.
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.LandVar.plus = 0.05
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.LandVar.minus = -0.05
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.XYrnd = 0.05
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.SolderMaskX = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.SolderMaskY = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.PasteMaskX = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.CYX = 1

        i += 1
        'BGA1 0.25 +/- 0.05
        DfltPref.Calc.BGA.proc(1).Proc(i).BallSize = 0.25
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.BallAdj = 10
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.LandVar.plus = 0.05
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.LandVar.minus = -0.05
        ' `XYrnd` drops to 0.01 from the 0.25 row onward while land variance stays ±0.05. This
        ' matches the round table's `XYrnd` step at the same index.
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.XYrnd = 0.01
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.SolderMaskX = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.SolderMaskY = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.PasteMaskX = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.CYX = 1

        i += 1
        'BGA1 0.20 +/- 0.03
        DfltPref.Calc.BGA.proc(1).Proc(i).BallSize = 0.2
        ' From 0.2 mm the adjustment is +5% and land variance narrows to ±0.03, with `CYX` set to
        ' 0.5.
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.BallAdj = 5
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.LandVar.plus = 0.03
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.LandVar.minus = -0.03
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.XYrnd = 0.01
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.SolderMaskX = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.SolderMaskY = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.PasteMaskX = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.CYX = 0.5

        i += 1
        'BGA1 0.17 +/- 0.03
        DfltPref.Calc.BGA.proc(1).Proc(i).BallSize = 0.17
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.BallAdj = 5
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.LandVar.plus = 0.03
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.LandVar.minus = -0.03
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.XYrnd = 0.01
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.SolderMaskX = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.SolderMaskY = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.PasteMaskX = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.CYX = 0.5

        i += 1
        'BGA1 0.15 +/- 0.03
        DfltPref.Calc.BGA.proc(1).Proc(i).BallSize = 0.15
        ' The last nominal row, at index 11, fills the final slot. Both tables now hold twelve
        ' fully set rows.
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.BallAdj = 5
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.LandVar.plus = 0.03
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.LandVar.minus = -0.03
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.XYrnd = 0.01
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.SolderMaskX = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.SolderMaskY = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.PasteMaskX = 0
        DfltPref.Calc.BGA.proc(1).Proc(i).Setting.CYX = 0.5

    End Sub

#End Region

End Module

#End Region
