' Turns the calculator preferences in UsrPref.Calc into markup-like text, with one Private
' function for each package group. Each function opens an element named by a DatId constant and
' puts the read and write library names inside that tag. It then adds one self-closing child for
' each entry of the group's proc array and closes the element. Child element names come from
' DfltPref, but every value comes from UsrPref, so both proc arrays have to be indexed the same
' way. The groups differ only in which keys they write: QFN and SON choose goal keys by index,
' SOFL and SOJ write only entry zero, and only QFN, QFP, SO and SON write a thermal tab name.
Partial Module Dat

#Region " LEADFRAME PUBLIC "
#End Region ' LEADFRAME PUBLIC

#Region " LSON "
#End Region ' LSON

#Region " MELF / MINIMELF PUBLIC "
#End Region ' MELF PUBLIC

#Region " QFN / SON / SOT PUBLIC "
#Region " QFN / SON / SOT PRIVATE "
#End Region ' QFN / SON / SOT PRIVATE

#Region " QFN / SON / SOT PROTECTED "
#End Region ' QFN / SON / SOT PROTECTED

#End Region ' QFN / SON / SOT PUBLIC

#Region " QUAD "
#Region " QUAD PRIVATE "
#Region " QUAD COMMON PRIVATE "
#Region " QUAD COMMON PRIVATE (Not to be edited) "
#End Region ' QUAD COMMON PRIVATE (Not to be edited) 

#End Region ' QUAD COMMON PRIVATE
#End Region ' QUAD PRIVATE

#End Region ' QUAD

#Region " RCNetwork PUBLIC "
#End Region ' RCNetwork PUBLIC

#Region " SQUARE "
#End Region ' SQUARE

#Region " SOD PUBLIC "
#Region " SOD PRIVATE "
#Region "SOD Private Common "
#End Region
#End Region

#End Region 

#Region " SOT SOJ Family PUBLIC "
#End Region ' SOT SOJ Family PUBLIC
#Region " SOT SOJ Family PRIVATE "
#End Region ' SOT SOJ Family PRIVATE

#Region " Qfn Preferences "
#End Region

#Region " QFN Preferences "
    ''' <summary>
    ''' Builds the QFN group text: an outer element with the library names, then one child per proc
    ''' entry in index order, then the closing tag. For a proc array whose upper bound is 3, the
    ''' result holds the opening tag, four self-closing children for indices 0 to 3, and the closing
    ''' tag.
    ''' </summary>
    Private Function AddQFNPreferences() As String
        Dim sPref As String
        Dim FamilyCnt As Integer

        ' The opening tag is left open on purpose, so the two library-name MakeLine results are
        ' appended inside the tag. The '>' is added only after the write-library line; putting it
        ' earlier would move those values out of the tag.
        sPref = "<" & DatId.QFN
        ' The read library name is written as text with no ToString call, unlike the per-entry
        ' values below.
        sPref &= MakeLine(DatId.DfltRLib, UsrPref.Calc.QFN.ReadFromLibraryName)
        sPref &= MakeLine(DatId.DfltWLib, UsrPref.Calc.QFN.WriteToLibraryName) & ">"

        ' The bound comes from the user array. UBound of an empty array is -1, so the loop is
        ' skipped and only the outer element with its library names is produced. A proc array that
        ' is Nothing makes UBound throw instead.
        For FamilyCnt = 0 To UBound(UsrPref.Calc.QFN.proc)
            ' The child's name is read from DfltPref, while all its values come from UsrPref at
            ' the same index. DfltPref.Calc.QFN.proc therefore needs at least as many entries as
            ' the user array, or this lookup goes out of range.
            sPref &= "<" & DfltPref.Calc.QFN.proc(FamilyCnt).Term
            ' Each value passes through its own ToString, so the stored text is whatever form that
            ' value's type gives. A Boolean, for example, becomes True or False.
            sPref &= MakeLine(DatId.UsrCalc, UsrPref.Calc.QFN.proc(FamilyCnt).Setting.IsDefault.ToString)
            sPref &= MakeLine(DatId.FabTol, UsrPref.Calc.QFN.proc(FamilyCnt).Setting.FabricationTolerance.ToString)
            sPref &= MakeLine(DatId.AsyTol, UsrPref.Calc.QFN.proc(FamilyCnt).Setting.AsyTol.ToString)
            sPref &= MakeLine(DatId.Crnd, UsrPref.Calc.QFN.proc(FamilyCnt).Setting.CornerRadius.ToString)
            sPref &= MakeLine(DatId.XYrnd, UsrPref.Calc.QFN.proc(FamilyCnt).Setting.XYrnd.ToString)
            sPref &= MakeLine(DatId.SmaskX, UsrPref.Calc.QFN.proc(FamilyCnt).Setting.SolderMaskX.ToString)
            sPref &= MakeLine(DatId.SmaskY, UsrPref.Calc.QFN.proc(FamilyCnt).Setting.SolderMaskY.ToString)
            ' The paste mask method is written alongside the X, Y and percentage values. Nothing
            ' here chooses between them, so all three are saved whichever method is set.
            sPref &= MakeLine(DatId.PmaskCal, UsrPref.Calc.QFN.proc(FamilyCnt).Setting.PasteMaskMethod.ToString)
            sPref &= MakeLine(DatId.PmaskXu, UsrPref.Calc.QFN.proc(FamilyCnt).Setting.PasteMaskX.ToString)
            sPref &= MakeLine(DatId.PmaskYu, UsrPref.Calc.QFN.proc(FamilyCnt).Setting.PasteMaskY.ToString)
            sPref &= MakeLine(DatId.Pmaskp, UsrPref.Calc.QFN.proc(FamilyCnt).Setting.PasteMaskProcentage.ToString)
            sPref &= MakeLine(DatId.PadShp, UsrPref.Calc.QFN.proc(FamilyCnt).Setting.PadShape.ToString)
            sPref &= MakeLine(DatId.Pin1Shp, UsrPref.Calc.QFN.proc(FamilyCnt).Setting.Pin1Shape.ToString)
            sPref &= MakeLine(DatId.TrimShp, UsrPref.Calc.QFN.proc(FamilyCnt).Setting.AutoTrimShape.ToString)
            sPref &= MakeLine(DatId.CrnrRad, UsrPref.Calc.QFN.proc(FamilyCnt).Setting.CornerRad.ToString)
            sPref &= MakeLine(DatId.LndOnAsy, UsrPref.Calc.QFN.proc(FamilyCnt).Setting.LandsOnAssembly.ToString)
            ' iEnv and Env.User are read straight from the proc entry rather than from its Setting
            ' member, unlike the values above.
            sPref &= MakeLine(DatId.LocEnv, UsrPref.Calc.QFN.proc(FamilyCnt).iEnv.ToString)
            sPref &= MakeLine(DatId.CYX, UsrPref.Calc.QFN.proc(FamilyCnt).Env.User.Courtyard.ToString)

            ' Here the thermal tab name comes before the goal values, while the QFP and SO writers
            ' put it last. Key order inside each tag follows the order of these calls.
            sPref &= MakeLine(DatId.ThermalTabName, UsrPref.Calc.QFN.proc(FamilyCnt).Setting.ThermalTabName.ToString)

            ' Entries 0 and 2 get separate toe, heel and side goals, and every other index gets a
            ' single periphery goal. With an upper bound of 3, entries 0 and 2 each write three
            ' goal keys, while entries 1 and 3 write only PphyGoal. A new entry's index decides
            ' which branch it takes.
            If FamilyCnt = 0 Or FamilyCnt = 2 Then
                sPref &= MakeLine(DatId.ToeGoal, UsrPref.Calc.QFN.proc(FamilyCnt).Env.User.Toe.ToString)
                sPref &= MakeLine(DatId.HeelGoal, UsrPref.Calc.QFN.proc(FamilyCnt).Env.User.Heel.ToString)
                sPref &= MakeLine(DatId.SideGoal, UsrPref.Calc.QFN.proc(FamilyCnt).Env.User.Side.ToString)
            Else
                ' Only Periphery is saved on this branch, so any Toe, Heel or Side values held by
                ' these entries are left out of the text.
                sPref &= MakeLine(DatId.PphyGoal, UsrPref.Calc.QFN.proc(FamilyCnt).Env.User.Periphery.ToString)
            End If

            ' Every child is self-closing because all of its data is carried inside the tag.
            sPref &= "/>"
        Next

        ' The closing tag uses the same DatId constant as the opening tag, so the two always match
        ' for this group.
        sPref &= "</" & DatId.QFN & ">"

        Return sPref
    End Function


#End Region ' QFN Preferences

#Region " QFP Preferences "
    ''' <summary>
    ''' Uses the same layout as the QFN writer, but there is no index branch: every QFP entry writes
    ''' toe, heel and side goals, and the thermal tab name is the last key in each child.
    ''' </summary>
    Private Function AddQFPPreferences() As String
        Dim sPref As String
        Dim FamilyCnt As Integer

        sPref = "<" & DatId.QFP
        sPref &= MakeLine(DatId.DfltRLib, UsrPref.Calc.QFP.ReadFromLibraryName)
        sPref &= MakeLine(DatId.DfltWLib, UsrPref.Calc.QFP.WriteToLibraryName) & ">"

        ' The same counter indexes both UsrPref and DfltPref, so the two QFP proc arrays must line
        ' up. An empty user array gives only the outer element.
        For FamilyCnt = 0 To UBound(UsrPref.Calc.QFP.proc)
            ' The tag name comes from the default preferences, so it stays the same even if the
            ' user entry at this index has been changed.
            sPref &= "<" & DfltPref.Calc.QFP.proc(FamilyCnt).Term
            sPref &= MakeLine(DatId.UsrCalc, UsrPref.Calc.QFP.proc(FamilyCnt).Setting.IsDefault.ToString)
            sPref &= MakeLine(DatId.FabTol, UsrPref.Calc.QFP.proc(FamilyCnt).Setting.FabricationTolerance.ToString)
            sPref &= MakeLine(DatId.AsyTol, UsrPref.Calc.QFP.proc(FamilyCnt).Setting.AsyTol.ToString)
            sPref &= MakeLine(DatId.Crnd, UsrPref.Calc.QFP.proc(FamilyCnt).Setting.CornerRadius.ToString)
            sPref &= MakeLine(DatId.XYrnd, UsrPref.Calc.QFP.proc(FamilyCnt).Setting.XYrnd.ToString)
            sPref &= MakeLine(DatId.SmaskX, UsrPref.Calc.QFP.proc(FamilyCnt).Setting.SolderMaskX.ToString)
            sPref &= MakeLine(DatId.SmaskY, UsrPref.Calc.QFP.proc(FamilyCnt).Setting.SolderMaskY.ToString)
            ' As in the QFN writer, the method and all three paste mask values are saved together.
            sPref &= MakeLine(DatId.PmaskCal, UsrPref.Calc.QFP.proc(FamilyCnt).Setting.PasteMaskMethod.ToString)
            sPref &= MakeLine(DatId.PmaskXu, UsrPref.Calc.QFP.proc(FamilyCnt).Setting.PasteMaskX.ToString)
            sPref &= MakeLine(DatId.PmaskYu, UsrPref.Calc.QFP.proc(FamilyCnt).Setting.PasteMaskY.ToString)
            sPref &= MakeLine(DatId.Pmaskp, UsrPref.Calc.QFP.proc(FamilyCnt).Setting.PasteMaskProcentage.ToString)
            sPref &= MakeLine(DatId.PadShp, UsrPref.Calc.QFP.proc(FamilyCnt).Setting.PadShape.ToString)
            sPref &= MakeLine(DatId.Pin1Shp, UsrPref.Calc.QFP.proc(FamilyCnt).Setting.Pin1Shape.ToString)
            sPref &= MakeLine(DatId.TrimShp, UsrPref.Calc.QFP.proc(FamilyCnt).Setting.AutoTrimShape.ToString)
            sPref &= MakeLine(DatId.CrnrRad, UsrPref.Calc.QFP.proc(FamilyCnt).Setting.CornerRad.ToString)
            sPref &= MakeLine(DatId.LndOnAsy, UsrPref.Calc.QFP.proc(FamilyCnt).Setting.LandsOnAssembly.ToString)
            sPref &= MakeLine(DatId.LocEnv, UsrPref.Calc.QFP.proc(FamilyCnt).iEnv.ToString)
            sPref &= MakeLine(DatId.CYX, UsrPref.Calc.QFP.proc(FamilyCnt).Env.User.Courtyard.ToString)
            ' No periphery goal is written for any QFP entry; only toe, heel and side are kept.
            sPref &= MakeLine(DatId.ToeGoal, UsrPref.Calc.QFP.proc(FamilyCnt).Env.User.Toe.ToString)
            sPref &= MakeLine(DatId.HeelGoal, UsrPref.Calc.QFP.proc(FamilyCnt).Env.User.Heel.ToString)
            sPref &= MakeLine(DatId.SideGoal, UsrPref.Calc.QFP.proc(FamilyCnt).Env.User.Side.ToString)
            ' Written after the goals, which reverses the position the QFN and SON writers give
            ' this key.
            sPref &= MakeLine(DatId.ThermalTabName, UsrPref.Calc.QFP.proc(FamilyCnt).Setting.ThermalTabName.ToString)
            sPref &= "/>"
        Next

        sPref &= "</" & DatId.QFP & ">"

        Return sPref
    End Function
#End Region ' QFP Preferences

#Region " SOIC Preferences "
    ''' <summary>
    ''' Writes the SO settings under the SOIC element name, so the text carries SOIC while the data
    ''' lives in UsrPref.Calc.SO. Apart from that, it matches the QFP writer key for key, thermal
    ''' tab name last included.
    ''' </summary>
    Private Function AddSOPreferences() As String
        Dim sPref As String
        Dim FamilyCnt As Integer

        ' The outer tag uses DatId.SOIC, and the closing tag below must use the same constant to
        ' stay paired.
        sPref = "<" & DatId.SOIC
        sPref &= MakeLine(DatId.DfltRLib, UsrPref.Calc.SO.ReadFromLibraryName)
        sPref &= MakeLine(DatId.DfltWLib, UsrPref.Calc.SO.WriteToLibraryName) & ">"

        ' Every SO entry is written. An empty array gives only the outer element with its two
        ' library names.
        For FamilyCnt = 0 To UBound(UsrPref.Calc.SO.proc)
            ' The element name is read from DfltPref.Calc.SO at the same index, so that array must
            ' be at least as long as the user array.
            sPref &= "<" & DfltPref.Calc.SO.proc(FamilyCnt).Term
            sPref &= MakeLine(DatId.UsrCalc, UsrPref.Calc.SO.proc(FamilyCnt).Setting.IsDefault.ToString)
            sPref &= MakeLine(DatId.FabTol, UsrPref.Calc.SO.proc(FamilyCnt).Setting.FabricationTolerance.ToString)
            sPref &= MakeLine(DatId.AsyTol, UsrPref.Calc.SO.proc(FamilyCnt).Setting.AsyTol.ToString)
            sPref &= MakeLine(DatId.Crnd, UsrPref.Calc.SO.proc(FamilyCnt).Setting.CornerRadius.ToString)
            sPref &= MakeLine(DatId.XYrnd, UsrPref.Calc.SO.proc(FamilyCnt).Setting.XYrnd.ToString)
            sPref &= MakeLine(DatId.SmaskX, UsrPref.Calc.SO.proc(FamilyCnt).Setting.SolderMaskX.ToString)
            sPref &= MakeLine(DatId.SmaskY, UsrPref.Calc.SO.proc(FamilyCnt).Setting.SolderMaskY.ToString)
            sPref &= MakeLine(DatId.PmaskCal, UsrPref.Calc.SO.proc(FamilyCnt).Setting.PasteMaskMethod.ToString)
            sPref &= MakeLine(DatId.PmaskXu, UsrPref.Calc.SO.proc(FamilyCnt).Setting.PasteMaskX.ToString)
            sPref &= MakeLine(DatId.PmaskYu, UsrPref.Calc.SO.proc(FamilyCnt).Setting.PasteMaskY.ToString)
            sPref &= MakeLine(DatId.Pmaskp, UsrPref.Calc.SO.proc(FamilyCnt).Setting.PasteMaskProcentage.ToString)
            sPref &= MakeLine(DatId.PadShp, UsrPref.Calc.SO.proc(FamilyCnt).Setting.PadShape.ToString)
            sPref &= MakeLine(DatId.Pin1Shp, UsrPref.Calc.SO.proc(FamilyCnt).Setting.Pin1Shape.ToString)
            sPref &= MakeLine(DatId.TrimShp, UsrPref.Calc.SO.proc(FamilyCnt).Setting.AutoTrimShape.ToString)
            sPref &= MakeLine(DatId.CrnrRad, UsrPref.Calc.SO.proc(FamilyCnt).Setting.CornerRad.ToString)
            sPref &= MakeLine(DatId.LndOnAsy, UsrPref.Calc.SO.proc(FamilyCnt).Setting.LandsOnAssembly.ToString)
            sPref &= MakeLine(DatId.LocEnv, UsrPref.Calc.SO.proc(FamilyCnt).iEnv.ToString)
            sPref &= MakeLine(DatId.CYX, UsrPref.Calc.SO.proc(FamilyCnt).Env.User.Courtyard.ToString)
            ' All SO entries write toe, heel and side goals. No entry writes a periphery goal.
            sPref &= MakeLine(DatId.ToeGoal, UsrPref.Calc.SO.proc(FamilyCnt).Env.User.Toe.ToString)
            sPref &= MakeLine(DatId.HeelGoal, UsrPref.Calc.SO.proc(FamilyCnt).Env.User.Heel.ToString)
            sPref &= MakeLine(DatId.SideGoal, UsrPref.Calc.SO.proc(FamilyCnt).Env.User.Side.ToString)
            ' The thermal tab name is the last key before the tag is closed.
            sPref &= MakeLine(DatId.ThermalTabName, UsrPref.Calc.SO.proc(FamilyCnt).Setting.ThermalTabName.ToString)
            sPref &= "/>"
        Next

        sPref &= "</" & DatId.SOIC & ">"

        Return sPref
    End Function

#End Region ' SOIC Preferences

#Region " SOFL Preferences "
    ''' <summary>
    ''' Writes only entry 0 of the SOFL proc array. There is no loop, so any later entries are never
    ''' written, and this group writes no thermal tab name.
    ''' </summary>
    Private Function AddSOFLPreferences() As String
        Dim sPref As String
        ' Fixed at 0. Both UsrPref.Calc.SOFL.proc and DfltPref.Calc.SOFL.proc must have at least
        ' one entry, or the first lookup goes out of range.
        Dim FamilyIdx As Integer = 0

        sPref = "<" & DatId.SOFL
        sPref &= MakeLine(DatId.DfltRLib, UsrPref.Calc.SOFL.ReadFromLibraryName)
        ' As in the other writers, the '>' is appended only after both library names, so they stay
        ' inside the opening tag.
        sPref &= MakeLine(DatId.DfltWLib, UsrPref.Calc.SOFL.WriteToLibraryName) & ">"

        ' Exactly one child element is produced, named by the default entry 0.
        sPref &= "<" & DfltPref.Calc.SOFL.proc(FamilyIdx).Term
        sPref &= MakeLine(DatId.UsrCalc, UsrPref.Calc.SOFL.proc(FamilyIdx).Setting.IsDefault.ToString)
        sPref &= MakeLine(DatId.FabTol, UsrPref.Calc.SOFL.proc(FamilyIdx).Setting.FabricationTolerance.ToString)
        sPref &= MakeLine(DatId.AsyTol, UsrPref.Calc.SOFL.proc(FamilyIdx).Setting.AsyTol.ToString)
        sPref &= MakeLine(DatId.Crnd, UsrPref.Calc.SOFL.proc(FamilyIdx).Setting.CornerRadius.ToString)
        sPref &= MakeLine(DatId.XYrnd, UsrPref.Calc.SOFL.proc(FamilyIdx).Setting.XYrnd.ToString)
        sPref &= MakeLine(DatId.SmaskX, UsrPref.Calc.SOFL.proc(FamilyIdx).Setting.SolderMaskX.ToString)
        sPref &= MakeLine(DatId.SmaskY, UsrPref.Calc.SOFL.proc(FamilyIdx).Setting.SolderMaskY.ToString)
        sPref &= MakeLine(DatId.PmaskCal, UsrPref.Calc.SOFL.proc(FamilyIdx).Setting.PasteMaskMethod.ToString)
        sPref &= MakeLine(DatId.PmaskXu, UsrPref.Calc.SOFL.proc(FamilyIdx).Setting.PasteMaskX.ToString)
        sPref &= MakeLine(DatId.PmaskYu, UsrPref.Calc.SOFL.proc(FamilyIdx).Setting.PasteMaskY.ToString)
        sPref &= MakeLine(DatId.Pmaskp, UsrPref.Calc.SOFL.proc(FamilyIdx).Setting.PasteMaskProcentage.ToString)
        sPref &= MakeLine(DatId.PadShp, UsrPref.Calc.SOFL.proc(FamilyIdx).Setting.PadShape.ToString)
        sPref &= MakeLine(DatId.Pin1Shp, UsrPref.Calc.SOFL.proc(FamilyIdx).Setting.Pin1Shape.ToString)
        sPref &= MakeLine(DatId.TrimShp, UsrPref.Calc.SOFL.proc(FamilyIdx).Setting.AutoTrimShape.ToString)
        sPref &= MakeLine(DatId.CrnrRad, UsrPref.Calc.SOFL.proc(FamilyIdx).Setting.CornerRad.ToString)
        sPref &= MakeLine(DatId.LndOnAsy, UsrPref.Calc.SOFL.proc(FamilyIdx).Setting.LandsOnAssembly.ToString)
        sPref &= MakeLine(DatId.LocEnv, UsrPref.Calc.SOFL.proc(FamilyIdx).iEnv.ToString)
        sPref &= MakeLine(DatId.CYX, UsrPref.Calc.SOFL.proc(FamilyIdx).Env.User.Courtyard.ToString)
        ' The single entry always gets toe, heel and side goals, with no periphery alternative.
        sPref &= MakeLine(DatId.ToeGoal, UsrPref.Calc.SOFL.proc(FamilyIdx).Env.User.Toe.ToString)
        sPref &= MakeLine(DatId.HeelGoal, UsrPref.Calc.SOFL.proc(FamilyIdx).Env.User.Heel.ToString)
        sPref &= MakeLine(DatId.SideGoal, UsrPref.Calc.SOFL.proc(FamilyIdx).Env.User.Side.ToString)
        ' This closes the only child, and the group's closing tag follows directly.
        sPref &= "/>"

        sPref &= "</" & DatId.SOFL & ">"

        Return sPref
    End Function

#End Region ' SOFL Preferences

#Region " SOD Preferences "
    ''' <summary>
    ''' Loops over every SOD entry and writes the same common settings and toe, heel and side goals
    ''' as the QFP writer, but no ThermalTabName key.
    ''' </summary>
    Private Function AddSODPreferences() As String
        Dim sPref As String
        Dim FamilyCnt As Integer


        sPref = "<" & DatId.SOD
        sPref &= MakeLine(DatId.DfltRLib, UsrPref.Calc.SOD.ReadFromLibraryName)
        sPref &= MakeLine(DatId.DfltWLib, UsrPref.Calc.SOD.WriteToLibraryName) & ">"

        ' Bounded by the user array. The DfltPref.Calc.SOD array indexed on the next line must
        ' have at least as many entries.
        For FamilyCnt = 0 To UBound(UsrPref.Calc.SOD.proc)
            sPref &= "<" & DfltPref.Calc.SOD.proc(FamilyCnt).Term
            sPref &= MakeLine(DatId.UsrCalc, UsrPref.Calc.SOD.proc(FamilyCnt).Setting.IsDefault.ToString)
            sPref &= MakeLine(DatId.FabTol, UsrPref.Calc.SOD.proc(FamilyCnt).Setting.FabricationTolerance.ToString)
            sPref &= MakeLine(DatId.AsyTol, UsrPref.Calc.SOD.proc(FamilyCnt).Setting.AsyTol.ToString)
            sPref &= MakeLine(DatId.Crnd, UsrPref.Calc.SOD.proc(FamilyCnt).Setting.CornerRadius.ToString)
            sPref &= MakeLine(DatId.XYrnd, UsrPref.Calc.SOD.proc(FamilyCnt).Setting.XYrnd.ToString)
            sPref &= MakeLine(DatId.SmaskX, UsrPref.Calc.SOD.proc(FamilyCnt).Setting.SolderMaskX.ToString)
            sPref &= MakeLine(DatId.SmaskY, UsrPref.Calc.SOD.proc(FamilyCnt).Setting.SolderMaskY.ToString)
            ' Method, X, Y and percentage paste mask values are all saved, with no selection
            ' between them.
            sPref &= MakeLine(DatId.PmaskCal, UsrPref.Calc.SOD.proc(FamilyCnt).Setting.PasteMaskMethod.ToString)
            sPref &= MakeLine(DatId.PmaskXu, UsrPref.Calc.SOD.proc(FamilyCnt).Setting.PasteMaskX.ToString)
            sPref &= MakeLine(DatId.PmaskYu, UsrPref.Calc.SOD.proc(FamilyCnt).Setting.PasteMaskY.ToString)
            sPref &= MakeLine(DatId.Pmaskp, UsrPref.Calc.SOD.proc(FamilyCnt).Setting.PasteMaskProcentage.ToString)
            sPref &= MakeLine(DatId.PadShp, UsrPref.Calc.SOD.proc(FamilyCnt).Setting.PadShape.ToString)
            sPref &= MakeLine(DatId.Pin1Shp, UsrPref.Calc.SOD.proc(FamilyCnt).Setting.Pin1Shape.ToString)
            sPref &= MakeLine(DatId.TrimShp, UsrPref.Calc.SOD.proc(FamilyCnt).Setting.AutoTrimShape.ToString)
            sPref &= MakeLine(DatId.CrnrRad, UsrPref.Calc.SOD.proc(FamilyCnt).Setting.CornerRad.ToString)
            sPref &= MakeLine(DatId.LndOnAsy, UsrPref.Calc.SOD.proc(FamilyCnt).Setting.LandsOnAssembly.ToString)
            sPref &= MakeLine(DatId.LocEnv, UsrPref.Calc.SOD.proc(FamilyCnt).iEnv.ToString)
            sPref &= MakeLine(DatId.CYX, UsrPref.Calc.SOD.proc(FamilyCnt).Env.User.Courtyard.ToString)
            ' Every SOD entry writes all three goals; there is no index-based branch here.
            sPref &= MakeLine(DatId.ToeGoal, UsrPref.Calc.SOD.proc(FamilyCnt).Env.User.Toe.ToString)
            sPref &= MakeLine(DatId.HeelGoal, UsrPref.Calc.SOD.proc(FamilyCnt).Env.User.Heel.ToString)
            sPref &= MakeLine(DatId.SideGoal, UsrPref.Calc.SOD.proc(FamilyCnt).Env.User.Side.ToString)
            ' Each child ends straight after the side goal because no thermal tab name follows for
            ' this group.
            sPref &= "/>"
        Next

        ' Closes the element opened with DatId.SOD at the start of the function.
        sPref &= "</" & DatId.SOD & ">"

        Return sPref
    End Function
#End Region 'SOD Preferences

#Region " SOJ Preferences "
    ''' <summary>
    ''' Writes only entry 0 of the SOJ proc array, key for key like the SOFL writer. Later entries
    ''' are not written, and no thermal tab name is included.
    ''' </summary>
    Private Function AddSOJPreferences() As String
        Dim sPref As String
        ' Fixed at 0, so both SOJ proc arrays need at least one entry, or the lookups below go out
        ' of range.
        Dim FamilyIdx As Integer = 0

        sPref = "<" & DatId.SOJ
        sPref &= MakeLine(DatId.DfltRLib, UsrPref.Calc.SOJ.ReadFromLibraryName)
        sPref &= MakeLine(DatId.DfltWLib, UsrPref.Calc.SOJ.WriteToLibraryName) & ">"

        ' Only one child is produced, named by the default entry 0.
        sPref &= "<" & DfltPref.Calc.SOJ.proc(FamilyIdx).Term
        sPref &= MakeLine(DatId.UsrCalc, UsrPref.Calc.SOJ.proc(FamilyIdx).Setting.IsDefault.ToString)
        sPref &= MakeLine(DatId.FabTol, UsrPref.Calc.SOJ.proc(FamilyIdx).Setting.FabricationTolerance.ToString)
        sPref &= MakeLine(DatId.AsyTol, UsrPref.Calc.SOJ.proc(FamilyIdx).Setting.AsyTol.ToString)
        sPref &= MakeLine(DatId.Crnd, UsrPref.Calc.SOJ.proc(FamilyIdx).Setting.CornerRadius.ToString)
        sPref &= MakeLine(DatId.XYrnd, UsrPref.Calc.SOJ.proc(FamilyIdx).Setting.XYrnd.ToString)
        sPref &= MakeLine(DatId.SmaskX, UsrPref.Calc.SOJ.proc(FamilyIdx).Setting.SolderMaskX.ToString)
        sPref &= MakeLine(DatId.SmaskY, UsrPref.Calc.SOJ.proc(FamilyIdx).Setting.SolderMaskY.ToString)
        sPref &= MakeLine(DatId.PmaskCal, UsrPref.Calc.SOJ.proc(FamilyIdx).Setting.PasteMaskMethod.ToString)
        sPref &= MakeLine(DatId.PmaskXu, UsrPref.Calc.SOJ.proc(FamilyIdx).Setting.PasteMaskX.ToString)
        sPref &= MakeLine(DatId.PmaskYu, UsrPref.Calc.SOJ.proc(FamilyIdx).Setting.PasteMaskY.ToString)
        sPref &= MakeLine(DatId.Pmaskp, UsrPref.Calc.SOJ.proc(FamilyIdx).Setting.PasteMaskProcentage.ToString)
        sPref &= MakeLine(DatId.PadShp, UsrPref.Calc.SOJ.proc(FamilyIdx).Setting.PadShape.ToString)
        sPref &= MakeLine(DatId.Pin1Shp, UsrPref.Calc.SOJ.proc(FamilyIdx).Setting.Pin1Shape.ToString)
        sPref &= MakeLine(DatId.TrimShp, UsrPref.Calc.SOJ.proc(FamilyIdx).Setting.AutoTrimShape.ToString)
        sPref &= MakeLine(DatId.CrnrRad, UsrPref.Calc.SOJ.proc(FamilyIdx).Setting.CornerRad.ToString)
        sPref &= MakeLine(DatId.LndOnAsy, UsrPref.Calc.SOJ.proc(FamilyIdx).Setting.LandsOnAssembly.ToString)
        sPref &= MakeLine(DatId.LocEnv, UsrPref.Calc.SOJ.proc(FamilyIdx).iEnv.ToString)
        sPref &= MakeLine(DatId.CYX, UsrPref.Calc.SOJ.proc(FamilyIdx).Env.User.Courtyard.ToString)
        ' The toe, heel and side goals are always written for this single entry.
        sPref &= MakeLine(DatId.ToeGoal, UsrPref.Calc.SOJ.proc(FamilyIdx).Env.User.Toe.ToString)
        sPref &= MakeLine(DatId.HeelGoal, UsrPref.Calc.SOJ.proc(FamilyIdx).Env.User.Heel.ToString)
        sPref &= MakeLine(DatId.SideGoal, UsrPref.Calc.SOJ.proc(FamilyIdx).Env.User.Side.ToString)
        ' This closes the only child before the group's closing tag.
        sPref &= "/>"

        sPref &= "</" & DatId.SOJ & ">"

        Return sPref
    End Function

#End Region ' SOJ Preferences

#Region " SON Preferences "
    ''' <summary>
    ''' Mirrors the QFN writer for the SON group. The thermal tab name comes before the goals,
    ''' entries 0 and 2 write toe, heel and side goals, and every other index writes a periphery
    ''' goal.
    ''' </summary>
    Private Function AddSONPreferences() As String
        Dim sPref As String
        Dim FamilyCnt As Integer

        sPref = "<" & DatId.SON
        sPref &= MakeLine(DatId.DfltRLib, UsrPref.Calc.SON.ReadFromLibraryName)
        ' The '>' closes the outer tag only after both library names have been added inside it.
        sPref &= MakeLine(DatId.DfltWLib, UsrPref.Calc.SON.WriteToLibraryName) & ">"
        ' An empty user array skips the loop, and a Nothing array makes UBound throw. The
        ' DfltPref.Calc.SON array must be at least as long as the user array.
        For FamilyCnt = 0 To UBound(UsrPref.Calc.SON.proc)
            sPref &= "<" & DfltPref.Calc.SON.proc(FamilyCnt).Term
            sPref &= MakeLine(DatId.UsrCalc, UsrPref.Calc.SON.proc(FamilyCnt).Setting.IsDefault.ToString)
            sPref &= MakeLine(DatId.FabTol, UsrPref.Calc.SON.proc(FamilyCnt).Setting.FabricationTolerance.ToString)
            sPref &= MakeLine(DatId.AsyTol, UsrPref.Calc.SON.proc(FamilyCnt).Setting.AsyTol.ToString)
            sPref &= MakeLine(DatId.Crnd, UsrPref.Calc.SON.proc(FamilyCnt).Setting.CornerRadius.ToString)
            sPref &= MakeLine(DatId.XYrnd, UsrPref.Calc.SON.proc(FamilyCnt).Setting.XYrnd.ToString)
            sPref &= MakeLine(DatId.SmaskX, UsrPref.Calc.SON.proc(FamilyCnt).Setting.SolderMaskX.ToString)
            sPref &= MakeLine(DatId.SmaskY, UsrPref.Calc.SON.proc(FamilyCnt).Setting.SolderMaskY.ToString)
            sPref &= MakeLine(DatId.PmaskCal, UsrPref.Calc.SON.proc(FamilyCnt).Setting.PasteMaskMethod.ToString)
            sPref &= MakeLine(DatId.PmaskXu, UsrPref.Calc.SON.proc(FamilyCnt).Setting.PasteMaskX.ToString)
            sPref &= MakeLine(DatId.PmaskYu, UsrPref.Calc.SON.proc(FamilyCnt).Setting.PasteMaskY.ToString)
            sPref &= MakeLine(DatId.Pmaskp, UsrPref.Calc.SON.proc(FamilyCnt).Setting.PasteMaskProcentage.ToString)
            sPref &= MakeLine(DatId.PadShp, UsrPref.Calc.SON.proc(FamilyCnt).Setting.PadShape.ToString)
            sPref &= MakeLine(DatId.Pin1Shp, UsrPref.Calc.SON.proc(FamilyCnt).Setting.Pin1Shape.ToString)
            sPref &= MakeLine(DatId.TrimShp, UsrPref.Calc.SON.proc(FamilyCnt).Setting.AutoTrimShape.ToString)
            sPref &= MakeLine(DatId.CrnrRad, UsrPref.Calc.SON.proc(FamilyCnt).Setting.CornerRad.ToString)
            sPref &= MakeLine(DatId.LndOnAsy, UsrPref.Calc.SON.proc(FamilyCnt).Setting.LandsOnAssembly.ToString)
            sPref &= MakeLine(DatId.LocEnv, UsrPref.Calc.SON.proc(FamilyCnt).iEnv.ToString)
            sPref &= MakeLine(DatId.CYX, UsrPref.Calc.SON.proc(FamilyCnt).Env.User.Courtyard.ToString)
            ' Written before the goal keys, matching the QFN writer's order rather than the QFP
            ' one.
            sPref &= MakeLine(DatId.ThermalTabName, UsrPref.Calc.SON.proc(FamilyCnt).Setting.ThermalTabName.ToString)

            ' Same index rule as the QFN writer. With an upper bound of 2, entries 0 and 2 write
            ' three goal keys and entry 1 writes only PphyGoal. A new entry's index decides which
            ' set of keys it gets.
            If FamilyCnt = 0 Or FamilyCnt = 2 Then
                sPref &= MakeLine(DatId.ToeGoal, UsrPref.Calc.SON.proc(FamilyCnt).Env.User.Toe.ToString)
                sPref &= MakeLine(DatId.HeelGoal, UsrPref.Calc.SON.proc(FamilyCnt).Env.User.Heel.ToString)
                sPref &= MakeLine(DatId.SideGoal, UsrPref.Calc.SON.proc(FamilyCnt).Env.User.Side.ToString)
            Else
                ' Only Periphery is kept for these indices; their Toe, Heel and Side values are
                ' not written.
                sPref &= MakeLine(DatId.PphyGoal, UsrPref.Calc.SON.proc(FamilyCnt).Env.User.Periphery.ToString)
            End If

            sPref &= "/>"
        Next

        sPref &= "</" & DatId.SON & ">"

        Return sPref
    End Function

#End Region ' SON Preferences

#Region " SOT Preferences "
    ''' <summary>
    ''' Loops over every SOT entry and writes the common settings and toe, heel and side goals,
    ''' matching the SOD writer key for key with no thermal tab name.
    ''' </summary>
    Private Function AddSOTPreferences() As String
        Dim sPref As String
        Dim FamilyCnt As Integer

        sPref = "<" & DatId.SOT
        sPref &= MakeLine(DatId.DfltRLib, UsrPref.Calc.SOT.ReadFromLibraryName)
        sPref &= MakeLine(DatId.DfltWLib, UsrPref.Calc.SOT.WriteToLibraryName) & ">"
        ' Bounded by the user array, so DfltPref.Calc.SOT.proc must have at least as many entries
        ' for the name lookup on the next line.
        For FamilyCnt = 0 To UBound(UsrPref.Calc.SOT.proc)
            sPref &= "<" & DfltPref.Calc.SOT.proc(FamilyCnt).Term
            sPref &= MakeLine(DatId.UsrCalc, UsrPref.Calc.SOT.proc(FamilyCnt).Setting.IsDefault.ToString)
            sPref &= MakeLine(DatId.FabTol, UsrPref.Calc.SOT.proc(FamilyCnt).Setting.FabricationTolerance.ToString)
            sPref &= MakeLine(DatId.AsyTol, UsrPref.Calc.SOT.proc(FamilyCnt).Setting.AsyTol.ToString)
            sPref &= MakeLine(DatId.Crnd, UsrPref.Calc.SOT.proc(FamilyCnt).Setting.CornerRadius.ToString)
            sPref &= MakeLine(DatId.XYrnd, UsrPref.Calc.SOT.proc(FamilyCnt).Setting.XYrnd.ToString)
            sPref &= MakeLine(DatId.SmaskX, UsrPref.Calc.SOT.proc(FamilyCnt).Setting.SolderMaskX.ToString)
            sPref &= MakeLine(DatId.SmaskY, UsrPref.Calc.SOT.proc(FamilyCnt).Setting.SolderMaskY.ToString)
            sPref &= MakeLine(DatId.PmaskCal, UsrPref.Calc.SOT.proc(FamilyCnt).Setting.PasteMaskMethod.ToString)
            sPref &= MakeLine(DatId.PmaskXu, UsrPref.Calc.SOT.proc(FamilyCnt).Setting.PasteMaskX.ToString)
            sPref &= MakeLine(DatId.PmaskYu, UsrPref.Calc.SOT.proc(FamilyCnt).Setting.PasteMaskY.ToString)
            sPref &= MakeLine(DatId.Pmaskp, UsrPref.Calc.SOT.proc(FamilyCnt).Setting.PasteMaskProcentage.ToString)
            sPref &= MakeLine(DatId.PadShp, UsrPref.Calc.SOT.proc(FamilyCnt).Setting.PadShape.ToString)
            sPref &= MakeLine(DatId.Pin1Shp, UsrPref.Calc.SOT.proc(FamilyCnt).Setting.Pin1Shape.ToString)
            sPref &= MakeLine(DatId.TrimShp, UsrPref.Calc.SOT.proc(FamilyCnt).Setting.AutoTrimShape.ToString)
            sPref &= MakeLine(DatId.CrnrRad, UsrPref.Calc.SOT.proc(FamilyCnt).Setting.CornerRad.ToString)
            sPref &= MakeLine(DatId.LndOnAsy, UsrPref.Calc.SOT.proc(FamilyCnt).Setting.LandsOnAssembly.ToString)
            ' The environment index and courtyard come from the proc entry itself, as in every
            ' other group.
            sPref &= MakeLine(DatId.LocEnv, UsrPref.Calc.SOT.proc(FamilyCnt).iEnv.ToString)
            sPref &= MakeLine(DatId.CYX, UsrPref.Calc.SOT.proc(FamilyCnt).Env.User.Courtyard.ToString)
            sPref &= MakeLine(DatId.ToeGoal, UsrPref.Calc.SOT.proc(FamilyCnt).Env.User.Toe.ToString)
            sPref &= MakeLine(DatId.HeelGoal, UsrPref.Calc.SOT.proc(FamilyCnt).Env.User.Heel.ToString)
            sPref &= MakeLine(DatId.SideGoal, UsrPref.Calc.SOT.proc(FamilyCnt).Env.User.Side.ToString)
            ' Each child closes straight after the side goal, since this group writes no thermal
            ' tab name.
            sPref &= "/>"
        Next

        ' Closes the outer element with the same DatId.SOT constant that opened it.
        sPref &= "</" & DatId.SOT & ">"

        Return sPref
    End Function
#End Region ' SOT Preferences


End Module
