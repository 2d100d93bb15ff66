' Builds a fresh working calculation context for the current component and seeds the document's
' process settings and land-pattern goals from it. CreateNewBuild picks the default and user
' preference tables for the component type in CalcType, stores them in the shared TmpCalc, and
' hands off to CreateNew_GAProc for grid-array types or to CreateNewProc for all others.
' CreateNewProc then calls CreateNewEnv for SMT technology or CreateNewFabLvl otherwise, choosing
' goal values from either the default or user table. All routines share module-level state
' (TmpCalc, ThisDoc, DfltPref, UsrPref, MultiPtOpt), so TmpCalc must be filled before the helpers
' run.
Imports PCBMatrix
Imports LPWControlLibrary
Imports System.Data.OleDb
Imports LPCore

Partial Module Extract
	
	
	''' <summary>
	''' Returns 0 on success, -2 for an unsupported CalcType and -1 for any other exception that
	''' reaches this Try. Exceptions raised inside CreateNew_GAProc, CreateNewProc and CreateNewEnv
	''' are caught and reported inside those routines, so they do not change the result here: the
	''' build can still return 0 after one of them has failed partway.
	''' </summary>
	Friend Function CreateNewBuild As Integer
		' Preset to the failure code so any exception thrown before the success line leaves -1 as
		' the result.
		CreateNewBuild = -1
		Try
			Dim TmpBallType As Integer
               ' A new sThisCalc is made on every build, so no preference data from a previous
               ' component carries over into this one.
               TmpCalc = New sThisCalc
			Select Case CalcType
				Case CompType.BGA
					' For BGA the ball type from the document chooses which preference row set is
					' loaded, instead of the fixed index 0 used by LGA and CGA.
					TmpBallType = ThisDoc.Comp.Misc.BGABallType
					TmpCalc.Dflt._GAProc.Proc = DfltPref.Calc.BGA.proc(TmpBallType).Proc
                       TmpCalc.Usr._GAProc.Proc = UsrPref.Calc.BGA.proc(TmpBallType).Proc
                       TmpCalc.Usr._GAProc.Dflt = UsrPref.Calc.BGA.proc(TmpBallType).Dflt
                       ' The row index is found by matching the nominal ball diameter against the
                       ' default table when the user's Dflt flag is set, and against the user
                       ' table otherwise. CreateNew_GAProc later uses this same index on whichever
                       ' table its flag selects.
                       TmpCalc.Usr._GAProc.RowIdx = FindBallSize(If(TmpCalc.Usr._GAProc.Dflt, TmpCalc.Dflt._GAProc.Proc, TmpCalc.Usr._GAProc.Proc), ThisDoc.Comp.Dimens.Ball.nom)
					CreateNew_GAProc()
                   Case CompType.LGA
                       TmpBallType = 0
                       TmpCalc.Dflt._GAProc.Proc = DfltPref.Calc.LGA.proc(TmpBallType).Proc
                       TmpCalc.Usr._GAProc.Proc = UsrPref.Calc.LGA.proc(TmpBallType).Proc
                       TmpCalc.Usr._GAProc.Dflt = UsrPref.Calc.LGA.proc(TmpBallType).Dflt
                       ' Here the row index is always looked up in the user LGA table, whatever
                       ' the Dflt flag holds.
                       TmpCalc.Usr._GAProc.RowIdx = FindBallSize(UsrPref.Calc.LGA.proc(TmpBallType).Proc, ThisDoc.Comp.Dimens.Ball.nom)
                       CreateNew_GAProc()
                   Case CompType.CGA
                       TmpBallType = 0
                       TmpCalc.Dflt._GAProc.Proc = DfltPref.Calc.CGA.proc(TmpBallType).Proc
                       TmpCalc.Usr._GAProc.Proc = UsrPref.Calc.CGA.proc(TmpBallType).Proc
                       TmpCalc.Usr._GAProc.Dflt = UsrPref.Calc.CGA.proc(TmpBallType).Dflt
                       ' As with LGA, the nominal ball size is matched only against the user CGA
                       ' table.
                       TmpCalc.Usr._GAProc.RowIdx = FindBallSize(UsrPref.Calc.CGA.proc(TmpBallType).Proc, ThisDoc.Comp.Dimens.Ball.nom)
                       CreateNew_GAProc()
				Case CompType.CHPArray
					' From here on, every non-grid type copies a whole proc entry for both default
					' and user preferences. The entry index comes from an Asgn variable, from the
					' body style (for OSC), or is fixed at 0 where the type has a single entry.
					TmpBallType = AsgnCHPAProc
					TmpCalc.Dflt.Proc = DfltPref.Calc.CHPA.proc(TmpBallType)
					TmpCalc.Usr.Proc = UsrPref.Calc.CHPA.proc(TmpBallType)
					CreateNewProc()
				Case CompType.DFN
					TmpBallType = AsgnDFNProc
					TmpCalc.Dflt.Proc = DfltPref.Calc.DFN.proc(TmpBallType)
					TmpCalc.Usr.Proc = UsrPref.Calc.DFN.proc(TmpBallType)
					CreateNewProc()
				Case CompType.DIOSV
					TmpBallType = AsgnDIOSVProc
					TmpCalc.Dflt.Proc = DfltPref.Calc.DIOSV.proc(TmpBallType)
					TmpCalc.Usr.Proc = UsrPref.Calc.DIOSV.proc(TmpBallType)
					CreateNewProc()
				Case CompType.OSC
					TmpBallType = ThisDoc.Comp.Misc.BodyStyle
					TmpCalc.Dflt.Proc = DfltPref.Calc.OSC.proc(TmpBallType)
					TmpCalc.Usr.Proc = UsrPref.Calc.OSC.proc(TmpBallType)
					CreateNewProc()
				Case CompType.TOtl
					TmpBallType = AsgnTOProc
					TmpCalc.Dflt.Proc = DfltPref.Calc.TOtl.proc(TmpBallType)
					TmpCalc.Usr.Proc = UsrPref.Calc.TOtl.proc(TmpBallType)
					CreateNewProc()
				Case CompType.CAE
					TmpBallType = AsgnCAEProc
					TmpCalc.Dflt.Proc = DfltPref.Calc.CAE.proc(TmpBallType)
					TmpCalc.Usr.Proc = UsrPref.Calc.CAE.proc(TmpBallType)
					CreateNewProc()
				Case CompType.XTL
					TmpBallType = 0
					TmpCalc.Dflt.Proc = DfltPref.Calc.XTL.proc(TmpBallType)
					TmpCalc.Usr.Proc = UsrPref.Calc.XTL.proc(TmpBallType)
					CreateNewProc()

				Case CompType.CHP
					TmpBallType = AsgnCHPProc
					TmpCalc.Dflt.Proc = DfltPref.Calc.CHP.proc(TmpBallType)
					TmpCalc.Usr.Proc = UsrPref.Calc.CHP.proc(TmpBallType)
					CreateNewProc()
				Case CompType.MLD
					TmpBallType = 0
					TmpCalc.Dflt.Proc = DfltPref.Calc.MLD.proc(TmpBallType)
					TmpCalc.Usr.Proc = UsrPref.Calc.MLD.proc(TmpBallType)
					CreateNewProc()
				Case CompType.MLF
					TmpBallType = 0
					TmpCalc.Dflt.Proc = DfltPref.Calc.MLF.proc(TmpBallType)
					TmpCalc.Usr.Proc = UsrPref.Calc.MLF.proc(TmpBallType)
					CreateNewProc()
				Case CompType.CQFP
					' CQFP shares the QFP preference tables and the QFP index with the plain QFP
					' case below.
					TmpBallType = AsgnQFPProc
					TmpCalc.Dflt.Proc = DfltPref.Calc.QFP.proc(TmpBallType)
					TmpCalc.Usr.Proc = UsrPref.Calc.QFP.proc(TmpBallType)
					CreateNewProc()
				Case CompType.LCC
					TmpBallType = 0
					TmpCalc.Dflt.Proc = DfltPref.Calc.LCC.proc(TmpBallType)
					TmpCalc.Usr.Proc = UsrPref.Calc.LCC.proc(TmpBallType)
					CreateNewProc()
				Case CompType.PLC
                       TmpBallType = 0
                       TmpCalc.Dflt.Proc = DfltPref.Calc.PLC.proc(TmpBallType)
                       TmpCalc.Usr.Proc = UsrPref.Calc.PLC.proc(TmpBallType)
                       CreateNewProc()
                   Case CompType.QFP
					TmpBallType = AsgnQFPProc
					TmpCalc.Dflt.Proc = DfltPref.Calc.QFP.proc(TmpBallType)
					TmpCalc.Usr.Proc = UsrPref.Calc.QFP.proc(TmpBallType)
					CreateNewProc()
				Case CompType.QFN
					TmpBallType = AsgnQFNProc
					TmpCalc.Dflt.Proc = DfltPref.Calc.QFN.proc(TmpBallType)
					TmpCalc.Usr.Proc = UsrPref.Calc.QFN.proc(TmpBallType)
					CreateNewProc()
				Case CompType.CFP
					' CFP reuses the SO tables and the SO index, so it gets the same settings as
					' an SO part with the same index.
					TmpBallType = AsgnSOProc
					TmpCalc.Dflt.Proc = DfltPref.Calc.SO.proc(TmpBallType)
					TmpCalc.Usr.Proc = UsrPref.Calc.SO.proc(TmpBallType)
					CreateNewProc()
				Case CompType.SO
					TmpBallType = AsgnSOProc
					TmpCalc.Dflt.Proc = DfltPref.Calc.SO.proc(TmpBallType)
					TmpCalc.Usr.Proc = UsrPref.Calc.SO.proc(TmpBallType)
					CreateNewProc()
				Case CompType.SOD
					TmpBallType = AsgnSODProc
					TmpCalc.Dflt.Proc = DfltPref.Calc.SOD.proc(TmpBallType)
					TmpCalc.Usr.Proc = UsrPref.Calc.SOD.proc(TmpBallType)
					CreateNewProc()
				Case CompType.SOJ
					TmpBallType = 0
					TmpCalc.Dflt.Proc = DfltPref.Calc.SOJ.proc(TmpBallType)
					TmpCalc.Usr.Proc = UsrPref.Calc.SOJ.proc(TmpBallType)
					CreateNewProc()
				Case CompType.SON
					TmpBallType = AsgnSONProc
					TmpCalc.Dflt.Proc = DfltPref.Calc.SON.proc(TmpBallType)
					TmpCalc.Usr.Proc = UsrPref.Calc.SON.proc(TmpBallType)
					CreateNewProc()
				' The three SOT variants share the SOT tables but take their index from
				' AsgnSOProc, not from a SOT-specific variable.
				Case CompType.SOT23, CompType.SOT143, CompType.SOT223
					TmpBallType = AsgnSOProc
					TmpCalc.Dflt.Proc = DfltPref.Calc.SOT.proc(TmpBallType)
					TmpCalc.Usr.Proc = UsrPref.Calc.SOT.proc(TmpBallType)
					CreateNewProc()
				Case CompType.SODFL, CompType.SOTFL
                       TmpBallType = 0
                       TmpCalc.Dflt.Proc = DfltPref.Calc.SOFL.proc(TmpBallType)
                       TmpCalc.Usr.Proc = UsrPref.Calc.SOFL.proc(TmpBallType)
                       CreateNewProc()
                   Case CompType.Axial
                       TmpBallType = 0
                       TmpCalc.Dflt.Proc = DfltPref.Calc.Axial.proc(TmpBallType)
                       TmpCalc.Usr.Proc = UsrPref.Calc.Axial.proc(TmpBallType)
                       CreateNewProc()
                   Case CompType.DIP, CompType.DIPS, CompType.SIP
                       TmpBallType = 0
                       TmpCalc.Dflt.Proc = DfltPref.Calc.DIP.proc(TmpBallType)
                       TmpCalc.Usr.Proc = UsrPref.Calc.DIP.proc(TmpBallType)
                       CreateNewProc()
                   Case CompType.MTG
                       TmpBallType = 0
                       TmpCalc.Dflt.Proc = DfltPref.Calc.MTG.proc(TmpBallType)
                       TmpCalc.Usr.Proc = UsrPref.Calc.MTG.proc(TmpBallType)
                       CreateNewProc()
                   Case CompType.PGA
                       TmpBallType = 0
                       TmpCalc.Dflt.Proc = DfltPref.Calc.PGA.proc(TmpBallType)
                       TmpCalc.Usr.Proc = UsrPref.Calc.PGA.proc(TmpBallType)
                       CreateNewProc()
                   Case CompType.TH_OSC
                       TmpBallType = 0
                       TmpCalc.Dflt.Proc = DfltPref.Calc.ThOSC.proc(TmpBallType)
                       TmpCalc.Usr.Proc = UsrPref.Calc.ThOSC.proc(TmpBallType)
                       CreateNewProc()
                   Case CompType.Radial
                       TmpBallType = 0
                       TmpCalc.Dflt.Proc = DfltPref.Calc.Radial.proc(TmpBallType)
                       TmpCalc.Usr.Proc = UsrPref.Calc.Radial.proc(TmpBallType)
                       CreateNewProc()
                   Case CompType.TH_TO220
                       TmpBallType = 0
                       TmpCalc.Dflt.Proc = DfltPref.Calc.Th_TO220.proc(TmpBallType)
                       TmpCalc.Usr.Proc = UsrPref.Calc.Th_TO220.proc(TmpBallType)
                       CreateNewProc()
                   Case CompType.TH_TOCyl
                       TmpBallType = 0
                       TmpCalc.Dflt.Proc = DfltPref.Calc.Th_TOCyl.proc(TmpBallType)
                       TmpCalc.Usr.Proc = UsrPref.Calc.Th_TOCyl.proc(TmpBallType)
                       CreateNewProc()
                   Case CompType.TestPt
                       TmpBallType = 0
                       TmpCalc.Dflt.Proc = DfltPref.Calc.TestPt.proc(TmpBallType)
                       TmpCalc.Usr.Proc = UsrPref.Calc.TestPt.proc(TmpBallType)
                       CreateNewProc()
                   Case CompType.Wire
                       TmpBallType = 0
                       TmpCalc.Dflt.Proc = DfltPref.Calc.Wire.proc(TmpBallType)
                       TmpCalc.Usr.Proc = UsrPref.Calc.Wire.proc(TmpBallType)
                       CreateNewProc()
                   ' All listed connector types draw on the one PTHConnector table at index 0, so
                   ' they all receive the same settings.
                   Case CompType.DIN, CompType.DSUB, CompType.GEN, CompType.HDR, CompType.RJ, CompType.SHDR, CompType.SMA, CompType.USB
                       TmpBallType = 0
                       TmpCalc.Dflt.Proc = DfltPref.Calc.PTHConnector.proc(TmpBallType)
                       TmpCalc.Usr.Proc = UsrPref.Calc.PTHConnector.proc(TmpBallType)
                       CreateNewProc()

                   Case Else
					' The -2 is assigned before the throw, and the Catch block below does not
					' overwrite it, so the caller sees -2 rather than -1.
					CreateNewBuild = -2
					Throw New System.ArgumentException
			End Select
			' Rule and Draft preferences are filled only after the type-specific helpers have
			' returned, and before CreateNewGlbl is called.
			TmpCalc.Dflt.Rule = DfltPref.Rule
			TmpCalc.Usr.Rule = UsrPref.Rule
			TmpCalc.Dflt.Draft = DfltPref.Draft
			TmpCalc.Usr.Draft = UsrPref.Draft
               CreateNewGlbl()

               ' The land reference is replaced with a new sLandRef, clearing any reference left
               ' by an earlier build.
               ThisDoc.LandRef = New sLandRef
			
			CreateNewBuild = 0 ' success
		Catch ex As Exception
			ReportExceptionCatched(ex)
		End Try
		
	End Function
	
       ''' <summary>
       ''' Copies ten grid-array process settings into the document from one row of either the
       ''' default or user table, chosen by the user's Dflt flag. It requires CreateNewBuild to have
       ''' filled TmpCalc._GAProc, including RowIdx, first.
       ''' </summary>
       Friend Sub CreateNew_GAProc()
           Try
               ' The same row index is applied to both the default and user tables, so the tables
               ' must line up row for row by ball size. For example, RowIdx 2 reads row 2 of
               ' whichever table is chosen.
               Dim TmpTmplate As Integer = TmpCalc.Usr._GAProc.RowIdx

               ' The flag is stored in the document before the copy, so if a read fails midway,
               ' IsDefault and the fields already copied stay set and the rest keep their old
               ' values.
               ThisDoc.Proc.Setting.IsDefault = TmpCalc.Usr._GAProc.Dflt
               If ThisDoc.Proc.Setting.IsDefault Then
                   ThisDoc.Proc.Setting.BallAdj = TmpCalc.Dflt._GAProc.Proc(TmpTmplate).Setting.BallAdj
                   ThisDoc.Proc.Setting.FabricationTolerance = TmpCalc.Dflt._GAProc.Proc(TmpTmplate).Setting.FabricationTolerance
                   ThisDoc.Proc.Setting.AsyTol = TmpCalc.Dflt._GAProc.Proc(TmpTmplate).Setting.AsyTol
                   ThisDoc.Proc.Setting.LandVar.plus = TmpCalc.Dflt._GAProc.Proc(TmpTmplate).Setting.LandVar.plus
                   ThisDoc.Proc.Setting.LandVar.minus = TmpCalc.Dflt._GAProc.Proc(TmpTmplate).Setting.LandVar.minus
                   ThisDoc.Proc.Setting.XYrnd = TmpCalc.Dflt._GAProc.Proc(TmpTmplate).Setting.XYrnd
                   ThisDoc.Proc.Setting.SolderMaskX = TmpCalc.Dflt._GAProc.Proc(TmpTmplate).Setting.SolderMaskX
                   ThisDoc.Proc.Setting.SolderMaskY = TmpCalc.Dflt._GAProc.Proc(TmpTmplate).Setting.SolderMaskY
                   ThisDoc.Proc.Setting.PasteMaskX = TmpCalc.Dflt._GAProc.Proc(TmpTmplate).Setting.PasteMaskX
                   ThisDoc.Proc.Setting.CYX = TmpCalc.Dflt._GAProc.Proc(TmpTmplate).Setting.CYX
               Else
                   ThisDoc.Proc.Setting.BallAdj = TmpCalc.Usr._GAProc.Proc(TmpTmplate).Setting.BallAdj
                   ThisDoc.Proc.Setting.FabricationTolerance = TmpCalc.Usr._GAProc.Proc(TmpTmplate).Setting.FabricationTolerance
                   ThisDoc.Proc.Setting.AsyTol = TmpCalc.Usr._GAProc.Proc(TmpTmplate).Setting.AsyTol
                   ThisDoc.Proc.Setting.LandVar.plus = TmpCalc.Usr._GAProc.Proc(TmpTmplate).Setting.LandVar.plus
                   ThisDoc.Proc.Setting.LandVar.minus = TmpCalc.Usr._GAProc.Proc(TmpTmplate).Setting.LandVar.minus
                   ThisDoc.Proc.Setting.XYrnd = TmpCalc.Usr._GAProc.Proc(TmpTmplate).Setting.XYrnd
                   ThisDoc.Proc.Setting.SolderMaskX = TmpCalc.Usr._GAProc.Proc(TmpTmplate).Setting.SolderMaskX
                   ThisDoc.Proc.Setting.SolderMaskY = TmpCalc.Usr._GAProc.Proc(TmpTmplate).Setting.SolderMaskY
                   ThisDoc.Proc.Setting.PasteMaskX = TmpCalc.Usr._GAProc.Proc(TmpTmplate).Setting.PasteMaskX
                   ThisDoc.Proc.Setting.CYX = TmpCalc.Usr._GAProc.Proc(TmpTmplate).Setting.CYX
               End If
               ' The environment index is taken from TmpCalc.Usr.iEnv, not from the selected
               ' _GAProc row. Grid arrays do not go through CreateNewEnv, so MultiPtOpt is not
               ' consulted on this path.
               ThisDoc.iEnv = TmpCalc.Usr.iEnv

           Catch ex As Exception
               ReportExceptionCatched(ex)
           End Try
       End Sub

       ''' <summary>
       ''' Copies per-type process settings from the default or user proc entry, depending on the
       ''' user entry's IsDefault flag, and then sets the environment or fabrication level.
       ''' </summary>
       Friend Sub CreateNewProc()
           Try
               ' The user entry's flag decides the source even though the default entry also has
               ' its own IsDefault field.
               ThisDoc.Proc.Setting.IsDefault = TmpCalc.Usr.Proc.Setting.IsDefault
               If TmpCalc.Usr.Proc.Setting.IsDefault Then
                   ThisDoc.Proc.Setting.FabricationTolerance = TmpCalc.Dflt.Proc.Setting.FabricationTolerance
                   ThisDoc.Proc.Setting.AsyTol = TmpCalc.Dflt.Proc.Setting.AsyTol
                   ThisDoc.Proc.Setting.CornerRadius = TmpCalc.Dflt.Proc.Setting.CornerRadius
                   ThisDoc.Proc.Setting.XYrnd = TmpCalc.Dflt.Proc.Setting.XYrnd
                   ThisDoc.Proc.Setting.SolderMaskX = TmpCalc.Dflt.Proc.Setting.SolderMaskX
                   ThisDoc.Proc.Setting.SolderMaskY = TmpCalc.Dflt.Proc.Setting.SolderMaskY
                   ThisDoc.Proc.Setting.PasteMaskMethod = TmpCalc.Dflt.Proc.Setting.PasteMaskMethod
                   ThisDoc.Proc.Setting.PasteMaskX = TmpCalc.Dflt.Proc.Setting.PasteMaskX
                   ThisDoc.Proc.Setting.PasteMaskY = TmpCalc.Dflt.Proc.Setting.PasteMaskY
                   ThisDoc.Proc.Setting.PasteMaskProcentage = TmpCalc.Dflt.Proc.Setting.PasteMaskProcentage
                   ' Origin is copied only on the default branch. On the user branch,
                   ' ThisDoc.Proc.Setting.Origin keeps whatever value it already held.
                   ThisDoc.Proc.Setting.Origin = TmpCalc.Dflt.Proc.Setting.Origin
                   ThisDoc.Proc.Setting.PadShape = TmpCalc.Dflt.Proc.Setting.PadShape
                   ThisDoc.Proc.Setting.Pin1Shape = TmpCalc.Dflt.Proc.Setting.Pin1Shape
                   ThisDoc.Proc.Setting.AutoTrimShape = TmpCalc.Dflt.Proc.Setting.AutoTrimShape
                   ThisDoc.Proc.Setting.CornerRad = TmpCalc.Dflt.Proc.Setting.CornerRad
                   ThisDoc.Proc.Setting.LandsOnAssembly = TmpCalc.Dflt.Proc.Setting.LandsOnAssembly
               Else
                   ThisDoc.Proc.Setting.FabricationTolerance = TmpCalc.Usr.Proc.Setting.FabricationTolerance
                   ThisDoc.Proc.Setting.AsyTol = TmpCalc.Usr.Proc.Setting.AsyTol
                   ThisDoc.Proc.Setting.CornerRadius = TmpCalc.Usr.Proc.Setting.CornerRadius
                   ThisDoc.Proc.Setting.XYrnd = TmpCalc.Usr.Proc.Setting.XYrnd
                   ThisDoc.Proc.Setting.SolderMaskX = TmpCalc.Usr.Proc.Setting.SolderMaskX
                   ThisDoc.Proc.Setting.SolderMaskY = TmpCalc.Usr.Proc.Setting.SolderMaskY
                   ThisDoc.Proc.Setting.PasteMaskMethod = TmpCalc.Usr.Proc.Setting.PasteMaskMethod
                   ThisDoc.Proc.Setting.PasteMaskX = TmpCalc.Usr.Proc.Setting.PasteMaskX
                   ThisDoc.Proc.Setting.PasteMaskY = TmpCalc.Usr.Proc.Setting.PasteMaskY
                   ThisDoc.Proc.Setting.PasteMaskProcentage = TmpCalc.Usr.Proc.Setting.PasteMaskProcentage
                   ThisDoc.Proc.Setting.PadShape = TmpCalc.Usr.Proc.Setting.PadShape
                   ThisDoc.Proc.Setting.Pin1Shape = TmpCalc.Usr.Proc.Setting.Pin1Shape
                   ThisDoc.Proc.Setting.AutoTrimShape = TmpCalc.Usr.Proc.Setting.AutoTrimShape
                   ThisDoc.Proc.Setting.CornerRad = TmpCalc.Usr.Proc.Setting.CornerRad
                   ThisDoc.Proc.Setting.LandsOnAssembly = TmpCalc.Usr.Proc.Setting.LandsOnAssembly
               End If
               ' Technology 0 takes the SMT path through the environment goals, and every other
               ' value goes through the fabrication level. In both cases the index comes from the
               ' user proc entry, even when the default settings were copied above.
               Select Case ThisDoc.Technology
                   Case 0 ' SMT
                       CreateNewEnv(TmpCalc.Usr.Proc.iEnv)
                   Case Else
                       CreateNewFabLvl(TmpCalc.Usr.Proc.iFabLvl)
               End Select
           Catch ex As Exception
               ReportExceptionCatched(ex)
           End Try
       End Sub

	''' <summary>
	''' Sets ThisDoc.Proc.iEnv and the five land goals (courtyard, heel, toe, side, periphery) for
	''' the given environment index, unless a multiple-point option overrides that index. It
	''' requires TmpCalc.Usr.Proc and TmpCalc.Dflt.Proc to be set, so it only works after
	''' CreateNewBuild has loaded them.
	''' </summary>
	Friend Sub CreateNewEnv(iEnv As Integer)
           Try
               Dim tmpIDX As Integer
               ' A value of -1 in MPEnviron means no multiple-point solution is active, so the
               ' caller's index is used. Any other value replaces it. For example, iEnv 1 with
               ' MPEnviron 2 gives tmpIDX 2.
               If MultiPtOpt.MPEnviron = -1 Then ' no Multiple Points solution
                   tmpIDX = iEnv
               Else ' multiple point
                   tmpIDX = MultiPtOpt.MPEnviron
               End If
               ' The index actually used, possibly overridden, is what gets stored in the
               ' document, so later readers of ThisDoc.Proc.iEnv see the effective environment
               ' rather than the requested one.
               ThisDoc.Proc.iEnv = tmpIDX
			' Index 3 is the only one read from the user environment table, and every other index
			' reads the default table. For example, tmpIDX 3 takes its Heel from
			' TmpCalc.Usr.Proc.Env, while tmpIDX 1 takes it from TmpCalc.Dflt.Proc.Env.
			If tmpIDX = 3 Then
                   ThisDoc.Proc.Goal.CYX = TmpCalc.Usr.Proc.Env.getByIndex(tmpIDX).Courtyard
                   ThisDoc.Proc.Goal.Heel = TmpCalc.Usr.Proc.Env.getByIndex(tmpIDX).Heel
                   ThisDoc.Proc.Goal.Toe = TmpCalc.Usr.Proc.Env.getByIndex(tmpIDX).Toe
                   ThisDoc.Proc.Goal.Side = TmpCalc.Usr.Proc.Env.getByIndex(tmpIDX).Side
                   ThisDoc.Proc.Goal.Pphy = TmpCalc.Usr.Proc.Env.getByIndex(tmpIDX).Periphery
               Else
                   ' An index that getByIndex cannot resolve raises an exception that is reported
                   ' by the Catch below. Goals assigned before the failure keep their new values.
                   ThisDoc.Proc.Goal.CYX = TmpCalc.Dflt.Proc.Env.getByIndex(tmpIDX).Courtyard
                   ThisDoc.Proc.Goal.Heel = TmpCalc.Dflt.Proc.Env.getByIndex(tmpIDX).Heel
                   ThisDoc.Proc.Goal.Toe = TmpCalc.Dflt.Proc.Env.getByIndex(tmpIDX).Toe
                   ThisDoc.Proc.Goal.Side = TmpCalc.Dflt.Proc.Env.getByIndex(tmpIDX).Side
                   ThisDoc.Proc.Goal.Pphy = TmpCalc.Dflt.Proc.Env.getByIndex(tmpIDX).Periphery
               End If
           Catch ex As Exception
               ReportExceptionCatched(ex)
           End Try
	End Sub
	
	
End Module
