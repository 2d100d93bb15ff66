' Copies preference values from a Globals.sPref passed by value into the global working document
' Globals.ThisDoc. One routine takes the drafting values; the other takes the rules, unit, name
' and the selected environment and fabrication-level settings. Each routine assigns fields one by
' one, so any field not listed keeps its previous value in ThisDoc.
Option Strict Off
Option Explicit On
'================================================================================
' Routines that copy Preference Rules, draft, process and etc into internal
' working structures (ThisDoc).
'================================================================================
Module mdlCopy2ThisDoc
    Public Sub Copy2ThisDocDraft(ByVal TmpPref As Globals.sPref)
        '--------------------------------------------------------------------------------
        '   Purpose: Copy the draft rules into current document.
        '--------------------------------------------------------------------------------
        With Globals.ThisDoc
            .Draft.Dflt = TmpPref.Draft.Dflt
            .Draft.SilkLn = TmpPref.Draft.SilkLn
            .Draft.SilkTxt.H = TmpPref.Draft.SilkTxt.H
            .Draft.SilkTxt.Ratio = TmpPref.Draft.SilkTxt.Ratio
            .Draft.SilkMap = TmpPref.Draft.SilkMap
            .Draft.SilkRnd = TmpPref.Draft.SilkRnd
            .Draft.AsyLn = TmpPref.Draft.AsyLn
            .Draft.AssyTxt.Hmin = TmpPref.Draft.AssyTxt.Hmin
            .Draft.AssyTxt.Hmax = TmpPref.Draft.AssyTxt.Hmax
            .Draft.AssyTxt.Ratio = TmpPref.Draft.AssyTxt.Ratio
            .Draft.AssyMap = TmpPref.Draft.AssyMap
            .Draft.AssyRnd = TmpPref.Draft.AssyRnd
            .Draft.SmaskT = TmpPref.Draft.SmaskT
            .Draft.PmaskT = TmpPref.Draft.PmaskT
            .Draft.CyLn = TmpPref.Draft.CyLn
            .Draft.XonCY = TmpPref.Draft.XonCY
            .Draft.BdyOtl = TmpPref.Draft.BdyOtl
        End With
    End Sub
    Public Sub Copy2ThisDocRules(ByVal TmpPref As Globals.sPref)
        '--------------------------------------------------------------------------------
        '   Purpose: Copy the preferences into working data structure. Everything except spec info.
        '--------------------------------------------------------------------------------
        With Globals.ThisDoc
            ' Only the current unit is taken from the preference unit settings.
            .Unit = TmpPref.Glbl.Unit.CurrentUnit
            .HinName = TmpPref.Glbl.HinName
            .Rule.Dflt = TmpPref.Rule.Dflt
            ' minGt is not among the rule fields copied into the document, unlike in
            ' Copy2ThisRule.
            .Rule.minG = TmpPref.Rule.minG
            .Rule.Silk2Pad = TmpPref.Rule.Silk2Pad
            .Rule.SMWebMin = TmpPref.Rule.SMWebMin
            .Rule.GangMskShp = TmpPref.Rule.GangMskShp
            .Rule.TrmAtK = TmpPref.Rule.TrmAtK
            ' These indices and suffixes are what Copy2ThisProc falls back to when a source
            ' calculator lacks environment or fabrication-level data. Element 3 of each suffix
            ' array is the one taken.
            .Proc.iEnv = TmpPref.Glbl.iEnv
            .eSufx = TmpPref.Glbl.eSufx(3)
            .Proc.iFabLvl = TmpPref.Glbl.iFabLvl
            .fSufx = TmpPref.Glbl.fSufx(3)
            .WarnUnsavedCalcExit = TmpPref.Glbl.WarnUnsavedCalcExit
        End With
    End Sub
End Module
