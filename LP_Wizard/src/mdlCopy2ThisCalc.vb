' Copies settings from a source calculator structure, passed by value, into the global current
' calculator Globals.ThisCalc, one group per routine: environments, fabrication levels, process
' settings, rules and drafting values. Copy2ThisProc, Copy2ThisRule and Copy2ThisDraft write both
' the Usr and Dflt sides, each from the matching side of Tmpcalc, one field at a time.
' Copy2ThisEnv and Copy2ThisFabLvl fill only the Usr side, building it from Tmpcalc's defaults
' plus its user entry. Copy2ThisProc also chooses the environment and fabrication-level indices
' and suffixes, falling back to ThisDoc when Tmpcalc lacks that data. Its fallback writes into
' Usr.Proc.Env and Usr.Proc.FabLvls only when they already exist, so calling Copy2ThisEnv and
' Copy2ThisFabLvl first gives it a target.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module mdlCopy2ThisCalc
    ''' <summary>Subroutine to copy <seeale cref="Globals.sEnv">Env</seeale> definitions in to current calculator as;
    ''' Default and User <seeale cref="Globals.sEnv">Env</seeale>ironment definitions.
    ''' Basically creates two instances of partial <seeale cref="Globals.sProc">Proc</seeale>ess definitions which are independent.</summary>
    ''' <param name="Tmpcalc">ByVal as <seeale cref="Globals.sThisCalc">ThisCalc</seeale> partial component structure to read from.</param>
    Public Sub Copy2ThisEnv(ByVal Tmpcalc As Globals.sThisCalc)
        With Globals.ThisCalc
            ' The user environment set starts as a clone of Tmpcalc's default set, so the current
            ' calculator holds the object returned by Clone rather than Tmpcalc's reference. The
            ' default side of ThisCalc is not written here. If Clone does not return an
            ' SMDEnvironments, TryCast yields Nothing and the next line fails when it dereferences
            ' it.
            .Usr.Proc.Env = TryCast(Tmpcalc.Dflt.Proc.Env.Clone, LPCore.Data.SMDEnvironments)
            ' Must follow the line above, because it replaces the User item inside the freshly
            ' cloned set. It uses a clone of Tmpcalc's user item, so the result holds Tmpcalc's
            ' default entries plus its user entry.
            .Usr.Proc.Env.User = TryCast(Tmpcalc.Usr.Proc.Env.User.Clone, LPCore.Data.SMDEnvironmentItem)
        End With
    End Sub
    ''' <summary>Subroutine to copy <seeale cref="Globals.sFabVal">FabLvl</seeale> values in to current calculator as;
    ''' Default and User <seeale cref="Globals.sFabVal">FabLvl</seeale> values.
    ''' Basically creates two instances of <seeale cref="Globals.sFabVal">FabLvl</seeale> values which are independent.</summary>
    ''' <param name="Tmpcalc">ByVal as <seeale cref="Globals.sThisCalc">ThisCalc</seeale> partial component structure to read from.</param>
    Public Sub Copy2ThisFabLvl(ByVal Tmpcalc As Globals.sThisCalc)
        Dim Ndx As Integer
        With Globals.ThisCalc
            Ndx = UBound(Tmpcalc.Dflt.Proc.FabLvls)
            ' ReDim without Preserve gives a fresh array with the same upper bound as the default
            ' array, discarding whatever the current calculator held before.
            ReDim .Usr.Proc.FabLvls(UBound(Tmpcalc.Dflt.Proc.FabLvls))
            ' Indices from 0 to one below the upper bound come from the defaults. For example,
            ' with an upper bound of 4, entries 0 to 3 are copied from Tmpcalc.Dflt. With an upper
            ' bound of 0 the loop body never runs.
            For Ndx = 0 To UBound(Tmpcalc.Dflt.Proc.FabLvls) - 1
                .Usr.Proc.FabLvls(Ndx).AnnRng = Tmpcalc.Dflt.Proc.FabLvls(Ndx).AnnRng
                .Usr.Proc.FabLvls(Ndx).HoleOvrLead = Tmpcalc.Dflt.Proc.FabLvls(Ndx).HoleOvrLead
                .Usr.Proc.FabLvls(Ndx).FabAllow = Tmpcalc.Dflt.Proc.FabLvls(Ndx).FabAllow
                .Usr.Proc.FabLvls(Ndx).ThrmlIDOvrHole = Tmpcalc.Dflt.Proc.FabLvls(Ndx).ThrmlIDOvrHole
                .Usr.Proc.FabLvls(Ndx).ThrmlODOvrID = Tmpcalc.Dflt.Proc.FabLvls(Ndx).ThrmlODOvrID
                .Usr.Proc.FabLvls(Ndx).ThrmlSpokePct = Tmpcalc.Dflt.Proc.FabLvls(Ndx).ThrmlSpokePct
                .Usr.Proc.FabLvls(Ndx).CYX = Tmpcalc.Dflt.Proc.FabLvls(Ndx).CYX
            Next
            ' After the loop, Ndx equals the upper bound (4 in the example, 0 for a one-element
            ' array). The last slot therefore takes Tmpcalc's user fabrication level instead of
            ' the default one. Tmpcalc.Usr.Proc.FabLvls must reach that index.
            .Usr.Proc.FabLvls(Ndx).AnnRng = Tmpcalc.Usr.Proc.FabLvls(Ndx).AnnRng
            .Usr.Proc.FabLvls(Ndx).HoleOvrLead = Tmpcalc.Usr.Proc.FabLvls(Ndx).HoleOvrLead
            .Usr.Proc.FabLvls(Ndx).FabAllow = Tmpcalc.Usr.Proc.FabLvls(Ndx).FabAllow
            .Usr.Proc.FabLvls(Ndx).ThrmlIDOvrHole = Tmpcalc.Usr.Proc.FabLvls(Ndx).ThrmlIDOvrHole
            .Usr.Proc.FabLvls(Ndx).ThrmlODOvrID = Tmpcalc.Usr.Proc.FabLvls(Ndx).ThrmlODOvrID
            .Usr.Proc.FabLvls(Ndx).ThrmlSpokePct = Tmpcalc.Usr.Proc.FabLvls(Ndx).ThrmlSpokePct
            .Usr.Proc.FabLvls(Ndx).CYX = Tmpcalc.Usr.Proc.FabLvls(Ndx).CYX
        End With
    End Sub
    ''' <summary>Subroutine to copy <seeale cref="Globals.sProc">Proc</seeale>ess definitions in to current calculator as;
    ''' Default and User <seeale cref="Globals.sProc">Proc</seeale>ess definitions.
    ''' Basically creates two instances of partial <seeale cref="Globals.sProc">Proc</seeale>ess definitions which are independent.</summary>
    ''' <param name="Tmpcalc">ByVal as <seeale cref="Globals.sThisCalc">ThisCalc</seeale> partial component structure to read from.</param>
    Public Sub Copy2ThisProc(ByVal Tmpcalc As Globals.sThisCalc)
        Dim Ndx As Integer
        With Globals.ThisCalc
            ' User settings are copied field by field. IsDefault is copied here for the user side
            ' only; the default side gets it only in the BGA, LGA and CGA branch below.
            .Usr.Proc.Setting.IsDefault = Tmpcalc.Usr.Proc.Setting.IsDefault
            .Usr.Proc.Setting.FabricationTolerance = Tmpcalc.Usr.Proc.Setting.FabricationTolerance
            .Usr.Proc.Setting.AsyTol = Tmpcalc.Usr.Proc.Setting.AsyTol
            .Usr.Proc.Setting.CornerRadius = Tmpcalc.Usr.Proc.Setting.CornerRadius
            .Usr.Proc.Setting.XYrnd = Tmpcalc.Usr.Proc.Setting.XYrnd
            .Usr.Proc.Setting.SolderMaskX = Tmpcalc.Usr.Proc.Setting.SolderMaskX
            .Usr.Proc.Setting.SolderMaskY = Tmpcalc.Usr.Proc.Setting.SolderMaskY
            .Usr.Proc.Setting.PasteMaskMethod = Tmpcalc.Usr.Proc.Setting.PasteMaskMethod
            .Usr.Proc.Setting.PasteMaskX = Tmpcalc.Usr.Proc.Setting.PasteMaskX
            .Usr.Proc.Setting.PasteMaskY = Tmpcalc.Usr.Proc.Setting.PasteMaskY
            .Usr.Proc.Setting.PasteMaskProcentage = Tmpcalc.Usr.Proc.Setting.PasteMaskProcentage
            .Usr.Proc.Setting.Origin = Tmpcalc.Usr.Proc.Setting.Origin
            .Usr.Proc.Setting.PadShape = Tmpcalc.Usr.Proc.Setting.PadShape
            .Usr.Proc.Setting.Pin1Shape = Tmpcalc.Usr.Proc.Setting.Pin1Shape
            .Usr.Proc.Setting.AutoTrimShape = Tmpcalc.Usr.Proc.Setting.AutoTrimShape
            .Usr.Proc.Setting.CornerRad = Tmpcalc.Usr.Proc.Setting.CornerRad
            .Usr.Proc.Setting.LandsOnAssembly = Tmpcalc.Usr.Proc.Setting.LandsOnAssembly
            .Usr.Proc.Setting.ThermalTabName = Tmpcalc.Usr.Proc.Setting.ThermalTabName
            .Dflt.Proc.Setting.FabricationTolerance = Tmpcalc.Dflt.Proc.Setting.FabricationTolerance
            .Dflt.Proc.Setting.AsyTol = Tmpcalc.Dflt.Proc.Setting.AsyTol
            .Dflt.Proc.Setting.CornerRadius = Tmpcalc.Dflt.Proc.Setting.CornerRadius
            .Dflt.Proc.Setting.XYrnd = Tmpcalc.Dflt.Proc.Setting.XYrnd
            .Dflt.Proc.Setting.SolderMaskX = Tmpcalc.Dflt.Proc.Setting.SolderMaskX
            .Dflt.Proc.Setting.SolderMaskY = Tmpcalc.Dflt.Proc.Setting.SolderMaskY
            .Dflt.Proc.Setting.PasteMaskMethod = Tmpcalc.Dflt.Proc.Setting.PasteMaskMethod
            .Dflt.Proc.Setting.PasteMaskX = Tmpcalc.Dflt.Proc.Setting.PasteMaskX
            .Dflt.Proc.Setting.PasteMaskY = Tmpcalc.Dflt.Proc.Setting.PasteMaskY
            .Dflt.Proc.Setting.PasteMaskProcentage = Tmpcalc.Dflt.Proc.Setting.PasteMaskProcentage
            .Dflt.Proc.Setting.Origin = Tmpcalc.Dflt.Proc.Setting.Origin
            .Dflt.Proc.Setting.PadShape = Tmpcalc.Dflt.Proc.Setting.PadShape
            .Dflt.Proc.Setting.Pin1Shape = Tmpcalc.Dflt.Proc.Setting.Pin1Shape
            .Dflt.Proc.Setting.AutoTrimShape = Tmpcalc.Dflt.Proc.Setting.AutoTrimShape
            .Dflt.Proc.Setting.CornerRad = Tmpcalc.Dflt.Proc.Setting.CornerRad
            .Dflt.Proc.Setting.LandsOnAssembly = Tmpcalc.Dflt.Proc.Setting.LandsOnAssembly
            .Dflt.Proc.Setting.ThermalTabName = Tmpcalc.Dflt.Proc.Setting.ThermalTabName
            '
            Ndx = Tmpcalc.Usr.Proc.iEnv
            ' A negative environment index in Tmpcalc skips this whole block. The current
            ' calculator's environment index, suffix and ball settings are then left untouched.
            If (Ndx >= 0) Then
                ' Starts from the global preference values. Element 3 of eSufx is the entry taken,
                ' the same element Copy2ThisDocRules uses.
                .Usr.eSufx = UsrPref.Glbl.eSufx(3)
                .Usr.iEnv = UsrPref.Glbl.iEnv
                ' For BGA, LGA and CGA calculators, the ball size, ball adjustment, land variation
                ' and courtyard come from Tmpcalc for both sides. In that case the ThisDoc
                ' fallback below is not taken.
                If (CalcType = CompType.BGA) Or (CalcType = CompType.LGA) Or (CalcType = CompType.CGA) Then
                    .Usr.Proc.Setting.IsDefault = Tmpcalc.Usr.Proc.Setting.IsDefault
                    .Usr.Proc.BallSize = Tmpcalc.Usr.Proc.BallSize
                    .Usr.Proc.Setting.BallAdj = Tmpcalc.Usr.Proc.Setting.BallAdj
                    .Usr.Proc.Setting.LandVar.plus = Tmpcalc.Usr.Proc.Setting.LandVar.plus
                    .Usr.Proc.Setting.LandVar.minus = Tmpcalc.Usr.Proc.Setting.LandVar.minus
                    .Usr.Proc.Setting.CYX = Tmpcalc.Usr.Proc.Setting.CYX
                    .Dflt.Proc.Setting.IsDefault = Tmpcalc.Dflt.Proc.Setting.IsDefault
                    .Dflt.Proc.BallSize = Tmpcalc.Dflt.Proc.BallSize
                    .Dflt.Proc.Setting.BallAdj = Tmpcalc.Dflt.Proc.Setting.BallAdj
                    .Dflt.Proc.Setting.LandVar.plus = Tmpcalc.Dflt.Proc.Setting.LandVar.plus
                    .Dflt.Proc.Setting.LandVar.minus = Tmpcalc.Dflt.Proc.Setting.LandVar.minus
                    .Dflt.Proc.Setting.CYX = Tmpcalc.Dflt.Proc.Setting.CYX
                ElseIf (Tmpcalc.Dflt.Proc.Env Is Nothing) Or (Tmpcalc.Usr.Proc.Env Is Nothing) Then
                    Ndx = ThisDoc.Proc.iEnv
                    If Ndx >= 0 Then
                        ' The document's goal courtyard, toe, heel and side are written into the
                        ' current calculator's user environment at that index, but only when that
                        ' set exists. The suffix and index then come from ThisDoc instead of the
                        ' preferences.
                        If Not .Usr.Proc.Env Is Nothing Then
                            .Usr.Proc.Env.getByIndex(Ndx).Courtyard = ThisDoc.Proc.Goal.CYX
                            .Usr.Proc.Env.getByIndex(Ndx).Toe = ThisDoc.Proc.Goal.Toe
                            .Usr.Proc.Env.getByIndex(Ndx).Heel = ThisDoc.Proc.Goal.Heel
                            .Usr.Proc.Env.getByIndex(Ndx).Side = ThisDoc.Proc.Goal.Side
                        End If
                        .Usr.eSufx = ThisDoc.eSufx
                        .Usr.iEnv = ThisDoc.iEnv
                    End If
                End If
                ' Ndx is Tmpcalc's index unless the fallback replaced it. For example, Tmpcalc
                ' index 1 with no environment data and ThisDoc.Proc.iEnv 2 stores 2. A
                ' ThisDoc.Proc.iEnv of -1 stores -1 and keeps the preference suffix and index.
                .Usr.Proc.iEnv = Ndx
            End If
            '
            Ndx = Tmpcalc.Usr.Proc.iFabLvl
            ' The fabrication level follows the same pattern as the environment block above,
            ' without a component-type branch and with element 3 of fSufx as the preference
            ' suffix.
            If (Ndx >= 0) Then
                .Usr.fSufx = UsrPref.Glbl.fSufx(3)
                .Usr.iFabLvl = UsrPref.Glbl.iFabLvl
                If (Tmpcalc.Dflt.Proc.FabLvls Is Nothing) Or (Tmpcalc.Usr.Proc.FabLvls Is Nothing) Then
                    Ndx = ThisDoc.Proc.iFabLvl
                    ' Only document indices 0 to 3 are accepted. An index of 4 or more, or a
                    ' negative one, skips the copy and keeps the preference suffix and index, yet
                    ' it is still stored in Usr.Proc.iFabLvl below.
                    If ((Ndx < 4) And (Ndx > -1)) Then
                        If Not .Usr.Proc.FabLvls Is Nothing Then
                            .Usr.Proc.FabLvls(Ndx).AnnRng = ThisDoc.Proc.FabLvl.AnnRng
                            .Usr.Proc.FabLvls(Ndx).HoleOvrLead = ThisDoc.Proc.FabLvl.HoleOvrLead
                            .Usr.Proc.FabLvls(Ndx).FabAllow = ThisDoc.Proc.FabLvl.FabAllow
                            .Usr.Proc.FabLvls(Ndx).ThrmlIDOvrHole = ThisDoc.Proc.FabLvl.ThrmlIDOvrHole
                            .Usr.Proc.FabLvls(Ndx).ThrmlODOvrID = ThisDoc.Proc.FabLvl.ThrmlODOvrID
                            .Usr.Proc.FabLvls(Ndx).ThrmlSpokePct = ThisDoc.Proc.FabLvl.ThrmlSpokePct
                            .Usr.Proc.FabLvls(Ndx).CYX = ThisDoc.Proc.FabLvl.CYX
                        End If
                        .Usr.fSufx = ThisDoc.fSufx
                        .Usr.iFabLvl = ThisDoc.iFabLvl
                    End If
                End If
                .Usr.Proc.iFabLvl = Ndx
            End If
        End With
    End Sub
    ''' <summary>Subroutine to copy <seeale cref="Globals.sRule">Rule</seeale>s in to current calculator as;
    ''' Default and User <seeale cref="Globals.sRule">Rule</seeale>s.
    ''' Basically creates two instances of <seeale cref="Globals.sRule">Rule</seeale>s which are independent.</summary>
    ''' <param name="Tmpcalc">ByVal as <seeale cref="Globals.sThisCalc">ThisCalc</seeale> partial component structure to read from.</param>
    Public Sub Copy2ThisRule(ByVal Tmpcalc As Globals.sThisCalc)
        With Globals.ThisCalc
            ' The user and default rules are assigned field by field, so any rule field not listed
            ' here keeps its earlier value in the current calculator.
            .Usr.Rule.Dflt = Tmpcalc.Usr.Rule.Dflt
            .Usr.Rule.minG = Tmpcalc.Usr.Rule.minG
            .Usr.Rule.minGt = Tmpcalc.Usr.Rule.minGt
            .Usr.Rule.Silk2Pad = Tmpcalc.Usr.Rule.Silk2Pad
            .Usr.Rule.SMWebMin = Tmpcalc.Usr.Rule.SMWebMin
            .Usr.Rule.GangMskShp = Tmpcalc.Usr.Rule.GangMskShp
            .Usr.Rule.TrmAtK = Tmpcalc.Usr.Rule.TrmAtK
            .Dflt.Rule.Dflt = Tmpcalc.Dflt.Rule.Dflt
            .Dflt.Rule.minG = Tmpcalc.Dflt.Rule.minG
            .Dflt.Rule.minGt = Tmpcalc.Dflt.Rule.minGt
            .Dflt.Rule.Silk2Pad = Tmpcalc.Dflt.Rule.Silk2Pad
            .Dflt.Rule.SMWebMin = Tmpcalc.Dflt.Rule.SMWebMin
            .Dflt.Rule.GangMskShp = Tmpcalc.Dflt.Rule.GangMskShp
            .Dflt.Rule.TrmAtK = Tmpcalc.Dflt.Rule.TrmAtK
        End With
    End Sub
    ''' <summary>Subroutine to copy <seeale cref="Globals.sDraft">Draft</seeale>s in to current calculator as;
    ''' Default and User <seeale cref="Globals.sDraft">Draft</seeale>s.
    ''' Basically creates two instances of <seeale cref="Globals.sDraft">Draft</seeale>s which are independent.</summary>
    ''' <param name="Tmpcalc">ByVal as <seeale cref="Globals.sThisCalc">ThisCalc</seeale> partial component structure to read from.</param>
    Public Sub Copy2ThisDraft(ByVal Tmpcalc As Globals.sThisCalc)
        With Globals.ThisCalc
            ' The nested text settings SilkTxt and AssyTxt are copied member by member. The
            ' default block repeats the same fields from Tmpcalc.Dflt.
            .Usr.Draft.Dflt = Tmpcalc.Usr.Draft.Dflt
            .Usr.Draft.SilkLn = Tmpcalc.Usr.Draft.SilkLn
            .Usr.Draft.SilkTxt.H = Tmpcalc.Usr.Draft.SilkTxt.H
            .Usr.Draft.SilkTxt.Ratio = Tmpcalc.Usr.Draft.SilkTxt.Ratio
            .Usr.Draft.SilkMap = Tmpcalc.Usr.Draft.SilkMap
            .Usr.Draft.SilkRnd = Tmpcalc.Usr.Draft.SilkRnd
            .Usr.Draft.AsyLn = Tmpcalc.Usr.Draft.AsyLn
            .Usr.Draft.AssyTxt.Hmin = Tmpcalc.Usr.Draft.AssyTxt.Hmin
            .Usr.Draft.AssyTxt.Hmax = Tmpcalc.Usr.Draft.AssyTxt.Hmax
            .Usr.Draft.AssyTxt.Ratio = Tmpcalc.Usr.Draft.AssyTxt.Ratio
            .Usr.Draft.AssyMap = Tmpcalc.Usr.Draft.AssyMap
            .Usr.Draft.AssyRnd = Tmpcalc.Usr.Draft.AssyRnd
            .Usr.Draft.SmaskT = Tmpcalc.Usr.Draft.SmaskT
            .Usr.Draft.PmaskT = Tmpcalc.Usr.Draft.PmaskT
            .Usr.Draft.CyLn = Tmpcalc.Usr.Draft.CyLn
            .Usr.Draft.XonCY = Tmpcalc.Usr.Draft.XonCY
            .Usr.Draft.BdyOtl = Tmpcalc.Usr.Draft.BdyOtl
            .Dflt.Draft.Dflt = Tmpcalc.Dflt.Draft.Dflt
            .Dflt.Draft.SilkLn = Tmpcalc.Dflt.Draft.SilkLn
            .Dflt.Draft.SilkTxt.H = Tmpcalc.Dflt.Draft.SilkTxt.H
            .Dflt.Draft.SilkTxt.Ratio = Tmpcalc.Dflt.Draft.SilkTxt.Ratio
            .Dflt.Draft.SilkMap = Tmpcalc.Dflt.Draft.SilkMap
            .Dflt.Draft.SilkRnd = Tmpcalc.Dflt.Draft.SilkRnd
            .Dflt.Draft.AsyLn = Tmpcalc.Dflt.Draft.AsyLn
            .Dflt.Draft.AssyTxt.Hmin = Tmpcalc.Dflt.Draft.AssyTxt.Hmin
            .Dflt.Draft.AssyTxt.Hmax = Tmpcalc.Dflt.Draft.AssyTxt.Hmax
            .Dflt.Draft.AssyTxt.Ratio = Tmpcalc.Dflt.Draft.AssyTxt.Ratio
            .Dflt.Draft.AssyMap = Tmpcalc.Dflt.Draft.AssyMap
            .Dflt.Draft.AssyRnd = Tmpcalc.Dflt.Draft.AssyRnd
            .Dflt.Draft.SmaskT = Tmpcalc.Dflt.Draft.SmaskT
            .Dflt.Draft.PmaskT = Tmpcalc.Dflt.Draft.PmaskT
            .Dflt.Draft.CyLn = Tmpcalc.Dflt.Draft.CyLn
            .Dflt.Draft.XonCY = Tmpcalc.Dflt.Draft.XonCY
            .Dflt.Draft.BdyOtl = Tmpcalc.Dflt.Draft.BdyOtl
        End With
    End Sub
End Module
