Option Strict Off
Option Explicit On

Partial Module ModuleDualCalc
	
	Public Function AsgnSODProc() As Integer
        'purpose: assign appropriate solder on dap configuration
		Dim sDimens As Globals.sCompDimens = Calculations.CalcS(ThisDoc.Comp.Dimens.L1, ThisDoc.Comp.Dimens.T1)

		'set package A nominal dimension
		sDimens.A.nom = (ThisDoc.Comp.Dimens.A.min + ThisDoc.Comp.Dimens.A.max) / 2
		
		'solder on dap criteria:
		'   if min. S1 > A nom, or if T1 range is not below 0.5
		If sDimens.S1.min > sDimens.A.nom Or Not (sDimens.T1.range < 0.5) Then
			' Set 1 is chosen only when S1 min is at most A nom and the T1 range is under 0.5.
			iTerm = 0
		Else
			iTerm = 1
		End If
		
		'assign parameter set
		AsgnSODProc = iTerm
		
	End Function
	
	Public Function AsgnSONProc() As Integer
		
		'purpose: assign appropriate solder on nothing configuration
		If ThisDoc.Comp.Misc.LeadShp = 4 Then '3 lead dual tab component
			' Tab parts use sets 0 and 1; other lead shapes use 2 and 3.
			If ThisDoc.Comp.Misc.PullBack = False Then
				iTerm = 0
			Else
				iTerm = 1
			End If
		Else
			If ThisDoc.Comp.Misc.PullBack = False Then
				iTerm = 2
			Else
				iTerm = 3
			End If
		End If
		
		AsgnSONProc = iTerm
		
	End Function
End Module
