' Turns the user's calculator preferences for each package family into one tagged text fragment
' per family. Each function opens an element named by that family's DatId value and adds the read
' and write library names through MakeLine. It then adds one self-closed child element per process
' entry, taking the child's tag from DfltPref and all of its values from UsrPref. The CAE, DFN,
' DIOSV and CHP functions loop over their proc arrays, while XTL, MLD, MLF, LCC and PLC write
' index 0 only. The functions only read the module-level UsrPref and DfltPref, do not depend on
' each other or on call order, and return their strings for a caller to assemble.
#Region " Imports "
Imports System.Data.OleDb

Imports LP_Misc.LW_Misc
Imports LP_Wizard.Dat
Imports LPCore.LibPkg
Imports LP_Wizard.LibPkg
#End Region 'Imports 

Partial Module Dat

#Region "Constants/Variables"

#End Region 'Constants/Variables

#Region "Calculator Preferences"

  ''' <summary>
  ''' Builds the CAE element. The loop bound comes from UsrPref, but each child tag is read from
  ''' DfltPref at the same index, so DfltPref.Calc.CAE.proc must have at least as many entries as
  ''' the user array or the indexing throws. With a UBound of 2, three children are written, for
  ''' entries 0, 1 and 2, in array order.
  ''' </summary>
  Private Function AddCAEPreferences() As String
    Dim tData As String = "<" & DatId.CAE
    tData &= MakeLine(DatId.DfltRLib, UsrPref.Calc.CAE.ReadFromLibraryName)
    ' The ">" goes after the second MakeLine so both library names sit inside the parent's opening
    ' tag, before any child begins.
    tData &= MakeLine(DatId.DfltWLib, UsrPref.Calc.CAE.WriteToLibraryName) & ">"
    ' UBound of a zero-length array is -1, so an empty array skips the loop and leaves only the
    ' parent's opening and closing tags.
    For ii As Int32 = 0 To UBound(UsrPref.Calc.CAE.proc)
      ' The child's tag name is the default entry's Term, not a field of the user entry, so the
      ' user's values are labelled by the default process order.
      tData &= "<" & DfltPref.Calc.CAE.proc(ii).Term
      ' The order of the MakeLine calls below fixes the order of the fields in the text, so any
      ' reader that depends on position must follow the same sequence.
      tData &= MakeLine(DatId.UsrCalc, UsrPref.Calc.CAE.proc(ii).Setting.IsDefault.ToString)
      tData &= MakeLine(DatId.FabTol, UsrPref.Calc.CAE.proc(ii).Setting.FabricationTolerance.ToString)
      tData &= MakeLine(DatId.AsyTol, UsrPref.Calc.CAE.proc(ii).Setting.AsyTol.ToString)
      tData &= MakeLine(DatId.Crnd, UsrPref.Calc.CAE.proc(ii).Setting.CornerRadius.ToString)
      tData &= MakeLine(DatId.XYrnd, UsrPref.Calc.CAE.proc(ii).Setting.XYrnd.ToString)
      tData &= MakeLine(DatId.SmaskX, UsrPref.Calc.CAE.proc(ii).Setting.SolderMaskX.ToString)
      tData &= MakeLine(DatId.SmaskY, UsrPref.Calc.CAE.proc(ii).Setting.SolderMaskY.ToString)
      tData &= MakeLine(DatId.PmaskCal, UsrPref.Calc.CAE.proc(ii).Setting.PasteMaskMethod.ToString)
      tData &= MakeLine(DatId.PmaskXu, UsrPref.Calc.CAE.proc(ii).Setting.PasteMaskX.ToString)
      tData &= MakeLine(DatId.PmaskYu, UsrPref.Calc.CAE.proc(ii).Setting.PasteMaskY.ToString)
      tData &= MakeLine(DatId.Pmaskp, UsrPref.Calc.CAE.proc(ii).Setting.PasteMaskProcentage.ToString)
      tData &= MakeLine(DatId.CrnrRad, UsrPref.Calc.CAE.proc(ii).Setting.CornerRad.ToString)
      tData &= MakeLine(DatId.LndOnAsy, UsrPref.Calc.CAE.proc(ii).Setting.LandsOnAssembly.ToString)
      ' Besides the Setting fields, each child carries the entry's iEnv value and the four user
      ' goals from Env.User: courtyard, toe, heel and side.
      tData &= MakeLine(DatId.LocEnv, UsrPref.Calc.CAE.proc(ii).iEnv.ToString)
      tData &= MakeLine(DatId.CYX, UsrPref.Calc.CAE.proc(ii).Env.User.Courtyard.ToString)
      tData &= MakeLine(DatId.ToeGoal, UsrPref.Calc.CAE.proc(ii).Env.User.Toe.ToString)
      tData &= MakeLine(DatId.HeelGoal, UsrPref.Calc.CAE.proc(ii).Env.User.Heel.ToString)
      tData &= MakeLine(DatId.SideGoal, UsrPref.Calc.CAE.proc(ii).Env.User.Side.ToString)
      ' Each process child closes itself with "/>" and holds no nested content, so every value
      ' must travel inside the MakeLine output.
      tData &= "/>"
    Next ii
    ' The closing tag repeats DatId.CAE so the fragment can be matched with its opening tag when
    ' the pieces are joined.
    tData &= "</" & DatId.CAE & ">"
    Return tData
  End Function
  ''' <summary>
  ''' Builds the XTL element with the same field set as CAE, but without a loop. Because ii stays 0,
  ''' only the first process entry is written even if the array holds more, and both UsrPref and
  ''' DfltPref must hold at least one XTL entry.
  ''' </summary>
  Private Function AddXTLPreferences() As String
    Dim ii As Int32 = 0
    Dim tData As String = "<" & DatId.XTL
    tData &= MakeLine(DatId.DfltRLib, UsrPref.Calc.XTL.ReadFromLibraryName)
    tData &= MakeLine(DatId.DfltWLib, UsrPref.Calc.XTL.WriteToLibraryName) & ">"
    ' DfltPref supplies the tag name at index 0, matching the single user entry written below.
    tData &= "<" & DfltPref.Calc.XTL.proc(ii).Term
    tData &= MakeLine(DatId.UsrCalc, UsrPref.Calc.XTL.proc(ii).Setting.IsDefault.ToString)
    tData &= MakeLine(DatId.FabTol, UsrPref.Calc.XTL.proc(ii).Setting.FabricationTolerance.ToString)
    tData &= MakeLine(DatId.AsyTol, UsrPref.Calc.XTL.proc(ii).Setting.AsyTol.ToString)
    tData &= MakeLine(DatId.Crnd, UsrPref.Calc.XTL.proc(ii).Setting.CornerRadius.ToString)
    tData &= MakeLine(DatId.XYrnd, UsrPref.Calc.XTL.proc(ii).Setting.XYrnd.ToString)
    tData &= MakeLine(DatId.SmaskX, UsrPref.Calc.XTL.proc(ii).Setting.SolderMaskX.ToString)
    tData &= MakeLine(DatId.SmaskY, UsrPref.Calc.XTL.proc(ii).Setting.SolderMaskY.ToString)
    tData &= MakeLine(DatId.PmaskCal, UsrPref.Calc.XTL.proc(ii).Setting.PasteMaskMethod.ToString)
    tData &= MakeLine(DatId.PmaskXu, UsrPref.Calc.XTL.proc(ii).Setting.PasteMaskX.ToString)
    tData &= MakeLine(DatId.PmaskYu, UsrPref.Calc.XTL.proc(ii).Setting.PasteMaskY.ToString)
    tData &= MakeLine(DatId.Pmaskp, UsrPref.Calc.XTL.proc(ii).Setting.PasteMaskProcentage.ToString)
    tData &= MakeLine(DatId.CrnrRad, UsrPref.Calc.XTL.proc(ii).Setting.CornerRad.ToString)
    tData &= MakeLine(DatId.LndOnAsy, UsrPref.Calc.XTL.proc(ii).Setting.LandsOnAssembly.ToString)
    tData &= MakeLine(DatId.LocEnv, UsrPref.Calc.XTL.proc(ii).iEnv.ToString)
    tData &= MakeLine(DatId.CYX, UsrPref.Calc.XTL.proc(ii).Env.User.Courtyard.ToString)
    tData &= MakeLine(DatId.ToeGoal, UsrPref.Calc.XTL.proc(ii).Env.User.Toe.ToString)
    tData &= MakeLine(DatId.HeelGoal, UsrPref.Calc.XTL.proc(ii).Env.User.Heel.ToString)
    tData &= MakeLine(DatId.SideGoal, UsrPref.Calc.XTL.proc(ii).Env.User.Side.ToString)
    ' One child only, closed before the parent's closing tag.
    tData &= "/>"
    tData &= "</" & DatId.XTL & ">"
    Return tData
  End Function
  ''' <summary>
  ''' Builds the DFN element for every entry of UsrPref.Calc.DFN.proc. It has a smaller field set
  ''' than CAE: no LandsOnAssembly line, and no heel or side goals, so a reader must not expect
  ''' those ids inside DFN children.
  ''' </summary>
  Private Function AddDFNPreferences() As String
    Dim tData As String = "<" & DatId.DFN
    tData &= MakeLine(DatId.DfltRLib, UsrPref.Calc.DFN.ReadFromLibraryName)
    tData &= MakeLine(DatId.DfltWLib, UsrPref.Calc.DFN.WriteToLibraryName) & ">"
    ' As in CAE, the index drives both UsrPref and DfltPref, so the default array must be at least
    ' as long as the user array.
    For ii As Int32 = 0 To UBound(UsrPref.Calc.DFN.proc)
      tData &= "<" & DfltPref.Calc.DFN.proc(ii).Term
      tData &= MakeLine(DatId.UsrCalc, UsrPref.Calc.DFN.proc(ii).Setting.IsDefault.ToString)
      tData &= MakeLine(DatId.FabTol, UsrPref.Calc.DFN.proc(ii).Setting.FabricationTolerance.ToString)
      tData &= MakeLine(DatId.AsyTol, UsrPref.Calc.DFN.proc(ii).Setting.AsyTol.ToString)
      tData &= MakeLine(DatId.Crnd, UsrPref.Calc.DFN.proc(ii).Setting.CornerRadius.ToString)
      tData &= MakeLine(DatId.XYrnd, UsrPref.Calc.DFN.proc(ii).Setting.XYrnd.ToString)
      tData &= MakeLine(DatId.SmaskX, UsrPref.Calc.DFN.proc(ii).Setting.SolderMaskX.ToString)
      tData &= MakeLine(DatId.SmaskY, UsrPref.Calc.DFN.proc(ii).Setting.SolderMaskY.ToString)
      tData &= MakeLine(DatId.PmaskCal, UsrPref.Calc.DFN.proc(ii).Setting.PasteMaskMethod.ToString)
      tData &= MakeLine(DatId.PmaskXu, UsrPref.Calc.DFN.proc(ii).Setting.PasteMaskX.ToString)
      tData &= MakeLine(DatId.PmaskYu, UsrPref.Calc.DFN.proc(ii).Setting.PasteMaskY.ToString)
      tData &= MakeLine(DatId.Pmaskp, UsrPref.Calc.DFN.proc(ii).Setting.PasteMaskProcentage.ToString)
      tData &= MakeLine(DatId.CrnrRad, UsrPref.Calc.DFN.proc(ii).Setting.CornerRad.ToString)
      ' The environment index is still written even though only two environment values follow.
      tData &= MakeLine(DatId.LocEnv, UsrPref.Calc.DFN.proc(ii).iEnv.ToString)
      tData &= MakeLine(DatId.CYX, UsrPref.Calc.DFN.proc(ii).Env.User.Courtyard.ToString)
      ' The Periphery value from Env.User is written under the ToeGoal id, so a reader looking up
      ' ToeGoal in a DFN child receives the periphery setting.
      tData &= MakeLine(DatId.ToeGoal, UsrPref.Calc.DFN.proc(ii).Env.User.Periphery.ToString)
      tData &= "/>"
    Next ii
    ' Closes the DFN parent after all children, or directly after the opening tag when the array
    ' is empty.
    tData &= "</" & DatId.DFN & ">"
    Return tData
  End Function
  ''' <summary>
  ''' Builds the DIOSV element for every process entry. The fields match CAE except that no
  ''' LandsOnAssembly line is written, while courtyard, toe, heel and side goals are all kept.
  ''' </summary>
  Private Function AddDIOSVPreferences() As String
    Dim tData As String = "<" & DatId.DIOSV
    tData &= MakeLine(DatId.DfltRLib, UsrPref.Calc.DIOSV.ReadFromLibraryName)
    tData &= MakeLine(DatId.DfltWLib, UsrPref.Calc.DIOSV.WriteToLibraryName) & ">"
    ' An empty DIOSV array writes only the parent's opening and closing tags.
    For ii As Int32 = 0 To UBound(UsrPref.Calc.DIOSV.proc)
      tData &= "<" & DfltPref.Calc.DIOSV.proc(ii).Term
      tData &= MakeLine(DatId.UsrCalc, UsrPref.Calc.DIOSV.proc(ii).Setting.IsDefault.ToString)
      tData &= MakeLine(DatId.FabTol, UsrPref.Calc.DIOSV.proc(ii).Setting.FabricationTolerance.ToString)
      tData &= MakeLine(DatId.AsyTol, UsrPref.Calc.DIOSV.proc(ii).Setting.AsyTol.ToString)
      tData &= MakeLine(DatId.Crnd, UsrPref.Calc.DIOSV.proc(ii).Setting.CornerRadius.ToString)
      tData &= MakeLine(DatId.XYrnd, UsrPref.Calc.DIOSV.proc(ii).Setting.XYrnd.ToString)
      tData &= MakeLine(DatId.SmaskX, UsrPref.Calc.DIOSV.proc(ii).Setting.SolderMaskX.ToString)
      tData &= MakeLine(DatId.SmaskY, UsrPref.Calc.DIOSV.proc(ii).Setting.SolderMaskY.ToString)
      tData &= MakeLine(DatId.PmaskCal, UsrPref.Calc.DIOSV.proc(ii).Setting.PasteMaskMethod.ToString)
      tData &= MakeLine(DatId.PmaskXu, UsrPref.Calc.DIOSV.proc(ii).Setting.PasteMaskX.ToString)
      tData &= MakeLine(DatId.PmaskYu, UsrPref.Calc.DIOSV.proc(ii).Setting.PasteMaskY.ToString)
      tData &= MakeLine(DatId.Pmaskp, UsrPref.Calc.DIOSV.proc(ii).Setting.PasteMaskProcentage.ToString)
      ' Corner radius is followed directly by the environment fields here, because no LndOnAsy
      ' line appears in this family.
      tData &= MakeLine(DatId.CrnrRad, UsrPref.Calc.DIOSV.proc(ii).Setting.CornerRad.ToString)
      tData &= MakeLine(DatId.LocEnv, UsrPref.Calc.DIOSV.proc(ii).iEnv.ToString)
      tData &= MakeLine(DatId.CYX, UsrPref.Calc.DIOSV.proc(ii).Env.User.Courtyard.ToString)
      tData &= MakeLine(DatId.ToeGoal, UsrPref.Calc.DIOSV.proc(ii).Env.User.Toe.ToString)
      tData &= MakeLine(DatId.HeelGoal, UsrPref.Calc.DIOSV.proc(ii).Env.User.Heel.ToString)
      tData &= MakeLine(DatId.SideGoal, UsrPref.Calc.DIOSV.proc(ii).Env.User.Side.ToString)
      ' Closes the current child before the next loop pass starts another.
      tData &= "/>"
    Next ii
    tData &= "</" & DatId.DIOSV & ">"
    Return tData
  End Function
  ''' <summary>
  ''' Builds the CHP element with the same field list and order as CAE, looping over every user
  ''' entry and naming each child from the default entry at the same index.
  ''' </summary>
  Private Function AddCHPPreferences() As String
    Dim tData As String = "<" & DatId.CHP
    tData &= MakeLine(DatId.DfltRLib, UsrPref.Calc.CHP.ReadFromLibraryName)
    tData &= MakeLine(DatId.DfltWLib, UsrPref.Calc.CHP.WriteToLibraryName) & ">"
    For ii As Int32 = 0 To UBound(UsrPref.Calc.CHP.proc)
      tData &= "<" & DfltPref.Calc.CHP.proc(ii).Term
      tData &= MakeLine(DatId.UsrCalc, UsrPref.Calc.CHP.proc(ii).Setting.IsDefault.ToString)
      tData &= MakeLine(DatId.FabTol, UsrPref.Calc.CHP.proc(ii).Setting.FabricationTolerance.ToString)
      tData &= MakeLine(DatId.AsyTol, UsrPref.Calc.CHP.proc(ii).Setting.AsyTol.ToString)
      tData &= MakeLine(DatId.Crnd, UsrPref.Calc.CHP.proc(ii).Setting.CornerRadius.ToString)
      tData &= MakeLine(DatId.XYrnd, UsrPref.Calc.CHP.proc(ii).Setting.XYrnd.ToString)
      tData &= MakeLine(DatId.SmaskX, UsrPref.Calc.CHP.proc(ii).Setting.SolderMaskX.ToString)
      tData &= MakeLine(DatId.SmaskY, UsrPref.Calc.CHP.proc(ii).Setting.SolderMaskY.ToString)
      tData &= MakeLine(DatId.PmaskCal, UsrPref.Calc.CHP.proc(ii).Setting.PasteMaskMethod.ToString)
      tData &= MakeLine(DatId.PmaskXu, UsrPref.Calc.CHP.proc(ii).Setting.PasteMaskX.ToString)
      tData &= MakeLine(DatId.PmaskYu, UsrPref.Calc.CHP.proc(ii).Setting.PasteMaskY.ToString)
      tData &= MakeLine(DatId.Pmaskp, UsrPref.Calc.CHP.proc(ii).Setting.PasteMaskProcentage.ToString)
      tData &= MakeLine(DatId.CrnrRad, UsrPref.Calc.CHP.proc(ii).Setting.CornerRad.ToString)
      tData &= MakeLine(DatId.LndOnAsy, UsrPref.Calc.CHP.proc(ii).Setting.LandsOnAssembly.ToString)
      tData &= MakeLine(DatId.LocEnv, UsrPref.Calc.CHP.proc(ii).iEnv.ToString)
      tData &= MakeLine(DatId.CYX, UsrPref.Calc.CHP.proc(ii).Env.User.Courtyard.ToString)
      tData &= MakeLine(DatId.ToeGoal, UsrPref.Calc.CHP.proc(ii).Env.User.Toe.ToString)
      tData &= MakeLine(DatId.HeelGoal, UsrPref.Calc.CHP.proc(ii).Env.User.Heel.ToString)
      tData &= MakeLine(DatId.SideGoal, UsrPref.Calc.CHP.proc(ii).Env.User.Side.ToString)
      tData &= "/>"
    Next ii
    ' Ends the CHP parent element.
    tData &= "</" & DatId.CHP & ">"
    Return tData
  End Function
  ''' <summary>
  ''' Builds the MLD element from the first process entry alone, using the CAE field set. ii is
  ''' fixed at 0, so extra entries in the array are not written.
  ''' </summary>
  Private Function AddMLDPreferences() As String
    Dim ii As Int32 = 0
    Dim tData As String = "<" & DatId.MLD
    tData &= MakeLine(DatId.DfltRLib, UsrPref.Calc.MLD.ReadFromLibraryName)
    tData &= MakeLine(DatId.DfltWLib, UsrPref.Calc.MLD.WriteToLibraryName) & ">"
    ' Tag name and values both come from index 0, of DfltPref and UsrPref respectively.
    tData &= "<" & DfltPref.Calc.MLD.proc(ii).Term
    tData &= MakeLine(DatId.UsrCalc, UsrPref.Calc.MLD.proc(ii).Setting.IsDefault.ToString)
    tData &= MakeLine(DatId.FabTol, UsrPref.Calc.MLD.proc(ii).Setting.FabricationTolerance.ToString)
    tData &= MakeLine(DatId.AsyTol, UsrPref.Calc.MLD.proc(ii).Setting.AsyTol.ToString)
    tData &= MakeLine(DatId.Crnd, UsrPref.Calc.MLD.proc(ii).Setting.CornerRadius.ToString)
    tData &= MakeLine(DatId.XYrnd, UsrPref.Calc.MLD.proc(ii).Setting.XYrnd.ToString)
    tData &= MakeLine(DatId.SmaskX, UsrPref.Calc.MLD.proc(ii).Setting.SolderMaskX.ToString)
    tData &= MakeLine(DatId.SmaskY, UsrPref.Calc.MLD.proc(ii).Setting.SolderMaskY.ToString)
    tData &= MakeLine(DatId.PmaskCal, UsrPref.Calc.MLD.proc(ii).Setting.PasteMaskMethod.ToString)
    tData &= MakeLine(DatId.PmaskXu, UsrPref.Calc.MLD.proc(ii).Setting.PasteMaskX.ToString)
    tData &= MakeLine(DatId.PmaskYu, UsrPref.Calc.MLD.proc(ii).Setting.PasteMaskY.ToString)
    tData &= MakeLine(DatId.Pmaskp, UsrPref.Calc.MLD.proc(ii).Setting.PasteMaskProcentage.ToString)
    tData &= MakeLine(DatId.CrnrRad, UsrPref.Calc.MLD.proc(ii).Setting.CornerRad.ToString)
    tData &= MakeLine(DatId.LndOnAsy, UsrPref.Calc.MLD.proc(ii).Setting.LandsOnAssembly.ToString)
    tData &= MakeLine(DatId.LocEnv, UsrPref.Calc.MLD.proc(ii).iEnv.ToString)
    tData &= MakeLine(DatId.CYX, UsrPref.Calc.MLD.proc(ii).Env.User.Courtyard.ToString)
    tData &= MakeLine(DatId.ToeGoal, UsrPref.Calc.MLD.proc(ii).Env.User.Toe.ToString)
    tData &= MakeLine(DatId.HeelGoal, UsrPref.Calc.MLD.proc(ii).Env.User.Heel.ToString)
    tData &= MakeLine(DatId.SideGoal, UsrPref.Calc.MLD.proc(ii).Env.User.Side.ToString)
    tData &= "/>"
    ' Closes the MLD parent after its single child.
    tData &= "</" & DatId.MLD & ">"
    Return tData
  End Function
  ''' <summary>
  ''' Builds the MLF element in the same shape as MLD: a single child for index 0 with the full CAE
  ''' field list, including LandsOnAssembly and all four environment goals.
  ''' </summary>
  Private Function AddMLFPreferences() As String
    Dim ii As Int32 = 0
    Dim tData As String = "<" & DatId.MLF
    tData &= MakeLine(DatId.DfltRLib, UsrPref.Calc.MLF.ReadFromLibraryName)
    tData &= MakeLine(DatId.DfltWLib, UsrPref.Calc.MLF.WriteToLibraryName) & ">"
    ' Both preference arrays need an entry at index 0 for this line and the ones below.
    tData &= "<" & DfltPref.Calc.MLF.proc(ii).Term
    tData &= MakeLine(DatId.UsrCalc, UsrPref.Calc.MLF.proc(ii).Setting.IsDefault.ToString)
    tData &= MakeLine(DatId.FabTol, UsrPref.Calc.MLF.proc(ii).Setting.FabricationTolerance.ToString)
    tData &= MakeLine(DatId.AsyTol, UsrPref.Calc.MLF.proc(ii).Setting.AsyTol.ToString)
    tData &= MakeLine(DatId.Crnd, UsrPref.Calc.MLF.proc(ii).Setting.CornerRadius.ToString)
    tData &= MakeLine(DatId.XYrnd, UsrPref.Calc.MLF.proc(ii).Setting.XYrnd.ToString)
    tData &= MakeLine(DatId.SmaskX, UsrPref.Calc.MLF.proc(ii).Setting.SolderMaskX.ToString)
    tData &= MakeLine(DatId.SmaskY, UsrPref.Calc.MLF.proc(ii).Setting.SolderMaskY.ToString)
    tData &= MakeLine(DatId.PmaskCal, UsrPref.Calc.MLF.proc(ii).Setting.PasteMaskMethod.ToString)
    tData &= MakeLine(DatId.PmaskXu, UsrPref.Calc.MLF.proc(ii).Setting.PasteMaskX.ToString)
    tData &= MakeLine(DatId.PmaskYu, UsrPref.Calc.MLF.proc(ii).Setting.PasteMaskY.ToString)
    tData &= MakeLine(DatId.Pmaskp, UsrPref.Calc.MLF.proc(ii).Setting.PasteMaskProcentage.ToString)
    tData &= MakeLine(DatId.CrnrRad, UsrPref.Calc.MLF.proc(ii).Setting.CornerRad.ToString)
    tData &= MakeLine(DatId.LndOnAsy, UsrPref.Calc.MLF.proc(ii).Setting.LandsOnAssembly.ToString)
    tData &= MakeLine(DatId.LocEnv, UsrPref.Calc.MLF.proc(ii).iEnv.ToString)
    tData &= MakeLine(DatId.CYX, UsrPref.Calc.MLF.proc(ii).Env.User.Courtyard.ToString)
    tData &= MakeLine(DatId.ToeGoal, UsrPref.Calc.MLF.proc(ii).Env.User.Toe.ToString)
    tData &= MakeLine(DatId.HeelGoal, UsrPref.Calc.MLF.proc(ii).Env.User.Heel.ToString)
    tData &= MakeLine(DatId.SideGoal, UsrPref.Calc.MLF.proc(ii).Env.User.Side.ToString)
    tData &= "/>"
    ' Closes the MLF parent after its single child.
    tData &= "</" & DatId.MLF & ">"
    Return tData
  End Function
  ''' <summary>
  ''' Builds the LCC element from the first process entry only. It writes the CAE field set plus
  ''' three shape settings for pad shape, pin 1 shape and auto trim shape.
  ''' </summary>
  Private Function AddLCCPreferences() As String
    Dim ii As Int32 = 0
    Dim tData As String = "<" & DatId.LCC
    tData &= MakeLine(DatId.DfltRLib, UsrPref.Calc.LCC.ReadFromLibraryName)
    tData &= MakeLine(DatId.DfltWLib, UsrPref.Calc.LCC.WriteToLibraryName) & ">"
    ' Because ii never changes, the default entry's Term at index 0 names the single child.
    tData &= "<" & DfltPref.Calc.LCC.proc(ii).Term
    tData &= MakeLine(DatId.UsrCalc, UsrPref.Calc.LCC.proc(ii).Setting.IsDefault.ToString)
    tData &= MakeLine(DatId.FabTol, UsrPref.Calc.LCC.proc(ii).Setting.FabricationTolerance.ToString)
    tData &= MakeLine(DatId.AsyTol, UsrPref.Calc.LCC.proc(ii).Setting.AsyTol.ToString)
    tData &= MakeLine(DatId.Crnd, UsrPref.Calc.LCC.proc(ii).Setting.CornerRadius.ToString)
    tData &= MakeLine(DatId.XYrnd, UsrPref.Calc.LCC.proc(ii).Setting.XYrnd.ToString)
    tData &= MakeLine(DatId.SmaskX, UsrPref.Calc.LCC.proc(ii).Setting.SolderMaskX.ToString)
    tData &= MakeLine(DatId.SmaskY, UsrPref.Calc.LCC.proc(ii).Setting.SolderMaskY.ToString)
    tData &= MakeLine(DatId.PmaskCal, UsrPref.Calc.LCC.proc(ii).Setting.PasteMaskMethod.ToString)
    tData &= MakeLine(DatId.PmaskXu, UsrPref.Calc.LCC.proc(ii).Setting.PasteMaskX.ToString)
    tData &= MakeLine(DatId.PmaskYu, UsrPref.Calc.LCC.proc(ii).Setting.PasteMaskY.ToString)
    tData &= MakeLine(DatId.Pmaskp, UsrPref.Calc.LCC.proc(ii).Setting.PasteMaskProcentage.ToString)
    ' The three shape lines sit between paste-mask percentage and corner radius. A reader that
    ' relies on field order must expect them at this position only in the LCC and PLC children.
    tData &= MakeLine(DatId.PadShp, UsrPref.Calc.LCC.proc(ii).Setting.PadShape.ToString)
    tData &= MakeLine(DatId.Pin1Shp, UsrPref.Calc.LCC.proc(ii).Setting.Pin1Shape.ToString)
    tData &= MakeLine(DatId.TrimShp, UsrPref.Calc.LCC.proc(ii).Setting.AutoTrimShape.ToString)
    tData &= MakeLine(DatId.CrnrRad, UsrPref.Calc.LCC.proc(ii).Setting.CornerRad.ToString)
    tData &= MakeLine(DatId.LndOnAsy, UsrPref.Calc.LCC.proc(ii).Setting.LandsOnAssembly.ToString)
    tData &= MakeLine(DatId.LocEnv, UsrPref.Calc.LCC.proc(ii).iEnv.ToString)
    tData &= MakeLine(DatId.CYX, UsrPref.Calc.LCC.proc(ii).Env.User.Courtyard.ToString)
    tData &= MakeLine(DatId.ToeGoal, UsrPref.Calc.LCC.proc(ii).Env.User.Toe.ToString)
    tData &= MakeLine(DatId.HeelGoal, UsrPref.Calc.LCC.proc(ii).Env.User.Heel.ToString)
    tData &= MakeLine(DatId.SideGoal, UsrPref.Calc.LCC.proc(ii).Env.User.Side.ToString)
    tData &= "/>"
    ' Closes the LCC parent after its one child.
    tData &= "</" & DatId.LCC & ">"
    Return tData
  End Function
  ''' <summary>
  ''' Builds the PLC element with the same field list and order as LCC, for the first process entry
  ''' only.
  ''' </summary>
  Private Function AddPLCPreferences() As String
    Dim ii As Int32 = 0
    Dim tData As String = "<" & DatId.PLC
    tData &= MakeLine(DatId.DfltRLib, UsrPref.Calc.PLC.ReadFromLibraryName)
    tData &= MakeLine(DatId.DfltWLib, UsrPref.Calc.PLC.WriteToLibraryName) & ">"
    ' The literal index 0 here matches ii, which is set to 0 and never changed, so the tag name
    ' and values come from the same entry.
    tData &= "<" & DfltPref.Calc.PLC.proc(0).Term
    tData &= MakeLine(DatId.UsrCalc, UsrPref.Calc.PLC.proc(ii).Setting.IsDefault.ToString)
    tData &= MakeLine(DatId.FabTol, UsrPref.Calc.PLC.proc(ii).Setting.FabricationTolerance.ToString)
    tData &= MakeLine(DatId.AsyTol, UsrPref.Calc.PLC.proc(ii).Setting.AsyTol.ToString)
    tData &= MakeLine(DatId.Crnd, UsrPref.Calc.PLC.proc(ii).Setting.CornerRadius.ToString)
    tData &= MakeLine(DatId.XYrnd, UsrPref.Calc.PLC.proc(ii).Setting.XYrnd.ToString)
    tData &= MakeLine(DatId.SmaskX, UsrPref.Calc.PLC.proc(ii).Setting.SolderMaskX.ToString)
    tData &= MakeLine(DatId.SmaskY, UsrPref.Calc.PLC.proc(ii).Setting.SolderMaskY.ToString)
    tData &= MakeLine(DatId.PmaskCal, UsrPref.Calc.PLC.proc(ii).Setting.PasteMaskMethod.ToString)
    tData &= MakeLine(DatId.PmaskXu, UsrPref.Calc.PLC.proc(ii).Setting.PasteMaskX.ToString)
    tData &= MakeLine(DatId.PmaskYu, UsrPref.Calc.PLC.proc(ii).Setting.PasteMaskY.ToString)
    tData &= MakeLine(DatId.Pmaskp, UsrPref.Calc.PLC.proc(ii).Setting.PasteMaskProcentage.ToString)
    ' The shape settings appear in the same place as in LCC.
    tData &= MakeLine(DatId.PadShp, UsrPref.Calc.PLC.proc(ii).Setting.PadShape.ToString)
    tData &= MakeLine(DatId.Pin1Shp, UsrPref.Calc.PLC.proc(ii).Setting.Pin1Shape.ToString)
    tData &= MakeLine(DatId.TrimShp, UsrPref.Calc.PLC.proc(ii).Setting.AutoTrimShape.ToString)
    tData &= MakeLine(DatId.CrnrRad, UsrPref.Calc.PLC.proc(ii).Setting.CornerRad.ToString)
    tData &= MakeLine(DatId.LndOnAsy, UsrPref.Calc.PLC.proc(ii).Setting.LandsOnAssembly.ToString)
    tData &= MakeLine(DatId.LocEnv, UsrPref.Calc.PLC.proc(ii).iEnv.ToString)
    tData &= MakeLine(DatId.CYX, UsrPref.Calc.PLC.proc(ii).Env.User.Courtyard.ToString)
    tData &= MakeLine(DatId.ToeGoal, UsrPref.Calc.PLC.proc(ii).Env.User.Toe.ToString)
    tData &= MakeLine(DatId.HeelGoal, UsrPref.Calc.PLC.proc(ii).Env.User.Heel.ToString)
    tData &= MakeLine(DatId.SideGoal, UsrPref.Calc.PLC.proc(ii).Env.User.Side.ToString)
    tData &= "/>"
    ' Closes the PLC parent. As with every function here, the caller receives a complete parent
    ' element whose opening and closing tags match.
    tData &= "</" & DatId.PLC & ">"
    Return tData
  End Function
#End Region 'Calculator Preferences

End Module
