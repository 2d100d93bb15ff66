' Calc builds its window here: FormatCalc fills the unit, layer, pad-shape and land-on-assembly
' lists, turns the default drawing layers on, and gives the context-menu items the same images as
' the toolbar buttons. It also hides the selection and modify tools, and picks the read and write
' libraries for the current component type from the user preferences. Each layer record in
' DispLyrs stores its own position in the toolbar layer list, and the context-menu layer list is
' copied from that list, so one index means the same layer in both. Layout is suspended for the
' whole run, and SetupForm is called last, after every list and default is in place.
Partial Public Class Calc
    Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Runs once to set up the form. The steps are ordered: the layer indices must be assigned before
  ''' the default selection is made, and every list must be filled before SetupForm runs.
  ''' </summary>
  Private Sub FormatCalc()
    Me.SuspendLayout()
    ' The order of these adds sets the index of each unit: 0 millimeters, 1 micrometers, 2 inches,
    ' 3 mils.
    CbobxUnits.Items.Add(My.Resources.Resources.Millimeters)
    CbobxUnits.Items.Add(My.Resources.Resources.Micrometers)
    CbobxUnits.Items.Add(My.Resources.Resources.Inches)
    CbobxUnits.Items.Add(My.Resources.Resources.Mils)

    ' Default visibility: only the top land, courtyard, top keep-out, component and goals layers
    ' start on, along with the dimension and pin-number overlays, while the grid starts off.
    DispLyrs.LandTop.IsOn = True
    DispLyrs.LandInner.IsOn = False
    DispLyrs.InnerPlaneAntipad.IsOn = False
    DispLyrs.InnerPlaneThermal.IsOn = False
    DispLyrs.LandBottom.IsOn = False
    DispLyrs.SolderMaskTop.IsOn = False
    DispLyrs.SolderMaskBottom.IsOn = False
    DispLyrs.PasteMaskTop.IsOn = False
    DispLyrs.PasteMaskBottom.IsOn = False
    DispLyrs.SilkscreenTop.IsOn = False
    DispLyrs.SilkscreenBottom.IsOn = False
    DispLyrs.AssemblyTop.IsOn = False
    DispLyrs.AssemblyBottom.IsOn = False
    DispLyrs.CourtYard.IsOn = True
    DispLyrs.BodyOutline3D.IsOn = False
    DispLyrs.KeepoutTop.IsOn = True
    DispLyrs.KeepOutInner.IsOn = False
    DispLyrs.KeepOutBottom.IsOn = False
    DispLyrs.Component.IsOn = True
    DispLyrs.Goals.IsOn = True
    DispLyrs.Dimensions = True
    DispLyrs.PinNumbers = True
    DispLyrs.Grid = False

    ' The list is emptied first so that the first Count read below is 0 and each stored Index is
    ' an exact list position.
    ToolStripCbobxLyrs.Items.Clear()

    ' Each layer reads Count before it is added, so its Index equals the position it is about to
    ' take. This gives LandTop 0, LandInner 1 and so on up to BodyOutline3D 12, Component 13 and
    ' Goals 14. PasteMaskBottom, SilkscreenBottom and the keep-out layers are never added, so
    ' their Index is not set here.
    DispLyrs.LandTop.Index = ToolStripCbobxLyrs.Items.Count
    DispLyrs.LandTop.Name = My.Resources.Resources.LandTop
    ToolStripCbobxLyrs.Items.Add(DispLyrs.LandTop.Name)

    DispLyrs.LandInner.Index = ToolStripCbobxLyrs.Items.Count
    DispLyrs.LandInner.Name = My.Resources.Resources.LandInner
    ToolStripCbobxLyrs.Items.Add(DispLyrs.LandInner.Name)

    DispLyrs.InnerPlaneAntipad.Index = ToolStripCbobxLyrs.Items.Count
    DispLyrs.InnerPlaneAntipad.Name = My.Resources.Resources.InnerPlaneAntipad
    ToolStripCbobxLyrs.Items.Add(DispLyrs.InnerPlaneAntipad.Name)

    DispLyrs.InnerPlaneThermal.Index = ToolStripCbobxLyrs.Items.Count
    DispLyrs.InnerPlaneThermal.Name = My.Resources.Resources.InnerPlaneThermal
    ToolStripCbobxLyrs.Items.Add(DispLyrs.InnerPlaneThermal.Name)

    DispLyrs.LandBottom.Index = ToolStripCbobxLyrs.Items.Count
    DispLyrs.LandBottom.Name = My.Resources.Resources.LandBottom
    ToolStripCbobxLyrs.Items.Add(DispLyrs.LandBottom.Name)

    DispLyrs.SolderMaskTop.Index = ToolStripCbobxLyrs.Items.Count
    DispLyrs.SolderMaskTop.Name = My.Resources.Resources.SolderMaskTop
    ToolStripCbobxLyrs.Items.Add(DispLyrs.SolderMaskTop.Name)

    DispLyrs.SolderMaskBottom.Index = ToolStripCbobxLyrs.Items.Count
    DispLyrs.SolderMaskBottom.Name = My.Resources.Resources.SolderMaskBottom
    ToolStripCbobxLyrs.Items.Add(DispLyrs.SolderMaskBottom.Name)

    DispLyrs.PasteMaskTop.Index = ToolStripCbobxLyrs.Items.Count
    DispLyrs.PasteMaskTop.Name = My.Resources.Resources.PasteMaskTop
    ToolStripCbobxLyrs.Items.Add(DispLyrs.PasteMaskTop.Name)

    DispLyrs.SilkscreenTop.Index = ToolStripCbobxLyrs.Items.Count
    DispLyrs.SilkscreenTop.Name = My.Resources.Resources.SilkscreenTop
    ToolStripCbobxLyrs.Items.Add(DispLyrs.SilkscreenTop.Name)

    DispLyrs.AssemblyTop.Index = ToolStripCbobxLyrs.Items.Count
    DispLyrs.AssemblyTop.Name = My.Resources.Resources.AssemblyTop
    ToolStripCbobxLyrs.Items.Add(DispLyrs.AssemblyTop.Name)

    DispLyrs.AssemblyBottom.Index = ToolStripCbobxLyrs.Items.Count
    DispLyrs.AssemblyBottom.Name = My.Resources.Resources.AssemblyBottom
    ToolStripCbobxLyrs.Items.Add(DispLyrs.AssemblyBottom.Name)

    DispLyrs.CourtYard.Index = ToolStripCbobxLyrs.Items.Count
    DispLyrs.CourtYard.Name = My.Resources.Resources.Courtyard
    ToolStripCbobxLyrs.Items.Add(DispLyrs.CourtYard.Name)

    DispLyrs.BodyOutline3D.Index = ToolStripCbobxLyrs.Items.Count
    DispLyrs.BodyOutline3D.Name = My.Resources.Resources.DOutline
    ToolStripCbobxLyrs.Items.Add(DispLyrs.BodyOutline3D.Name)


    DispLyrs.Component.Index = ToolStripCbobxLyrs.Items.Count
    DispLyrs.Component.Name = My.Resources.Resources.Component
    Dim i As Integer
    ' Count is read before Component is added, so DfltIndex is 13 and Component becomes the
    ' selected layer.
    Dim DfltIndex As Integer = ToolStripCbobxLyrs.Items.Count
    ToolStripCbobxLyrs.Items.Add(DispLyrs.Component.Name)

    DispLyrs.Goals.Index = ToolStripCbobxLyrs.Items.Count
    DispLyrs.Goals.Name = My.Resources.Resources.Goals
    ToolStripCbobxLyrs.Items.Add(DispLyrs.Goals.Name)

    ' With 15 entries, the drop-down shows the whole list without scrolling.
    ToolStripCbobxLyrs.MaxDropDownItems = ToolStripCbobxLyrs.Items.Count

    ' The context-menu list gets the same strings in the same order, so a selected index there
    ' names the same DispLyrs entry as in the toolbar list.
    For i = 0 To ToolStripCbobxLyrs.Items.Count - 1
      CntxtCbobxLayers.Items.Add(ToolStripCbobxLyrs.Items.Item(i).ToString)
    Next
    CntxtCbobxLayers.MaxDropDownItems = ToolStripCbobxLyrs.Items.Count
    ' Setting SelectedIndex raises the SelectedIndexChanged event of the combo box, so any handler
    ' attached to it already runs during setup.
    ToolStripCbobxLyrs.SelectedIndex = DfltIndex


    ' The context-menu items reuse the toolbar images, so each command looks the same in both
    ' places without separate image resources.
    CntxtMIFind.Image = ToolStripButtonFind.Image
    CntxtMIAdvisories.Image = ToolStripButtonWarn.Image
    CntxtMIViewAll.Image = ToolStripButtonViewAll.Image
    ZoomToolStripMenuItem.Image = ToolStripButtonZoom.Image
    PanToolStripMenuItem.Image = ToolStripButtonPan.Image
    ' PerformClick runs the Click handler of the Zoom button, so zoom is the active tool at start,
    ' just as if the user had clicked it.
    ToolStripButtonZoom.PerformClick()
    CntxtMISelectPins.Image = ToolStripButtonSel.Image
    CntxtMIPrint.Image = ToolStripBtnPrint.Image
    CntxtMIWizard.Image = ToolStripButtonWzrd.Image
    CntxtMILayers.Image = ToolStripButtonLyr.Image
    CntxtCbobxLayers.Image = ToolStripButtonLyr.Image
    CntxtMIHideSel.Image = ToolStripMIHide.Image
    CntxtMIDelSel.Image = ToolStripMIDel.Image
    CntxtMICancelSel.Image = ToolStripMICancel.Image
    CntxtMIRestoreSel.Image = ToolStripMIRestoreSel.Image
    CntxtMIRestoreAll.Image = ToolStripMIRestoreAll.Image
    CntxtMICCW.Image = ToolStripMICCW.Image
    CntxtMICW.Image = ToolStripMICW.Image
    ' The selection, modify and pin-order tools start hidden, along with their separators and
    ' matching context-menu entries. This method never shows them again.
    ToolStripSeparator7.Visible = False
    ToolStripButtonSel.Visible = False
    ToolStripDropDownButtonMod.Visible = False
    ToolStripDropDownButtonOrd.Visible = False
    ' The pin-order drop-down takes the counter-clockwise item's image as its icon, even though
    ' the button is hidden.
    ToolStripDropDownButtonOrd.Image = ToolStripMICCW.Image
    ToolStripMIPin1.Visible = False
    ToolStripMISetPol.Visible = False
    ToolStripModSep1.Visible = False
    ToolStripMIHide.Visible = False
    ToolStripMIDel.Visible = False
    ToolStripMICancel.Visible = False
    ToolStripModSep2.Visible = False
    ToolStripMIRestoreSel.Visible = False
    ToolStripMIRestoreAll.Visible = False
    CntxtMIAdvisories.Visible = False
    CntxtViewSep2.Visible = False
    CntxtViewSep3.Visible = False
    CntxtMISelectPins.Visible = False
    CntxtViewSep4.Visible = False
    CntxtMIPin1Sel.Visible = False
    CntxtMISetPol.Visible = False
    CntxtViewSep5.Visible = False
    CntxtMIHideSel.Visible = False
    CntxtMIDelSel.Visible = False
    CntxtMICancelSel.Visible = False
    CntxtViewSep6.Visible = False
    CntxtMIRestoreSel.Visible = False
    CntxtMIRestoreAll.Visible = False
    CntxtViewSep7.Visible = False
    CntxtMIPinOrder.Visible = False
    dfltlib = ""
    ' Calling Close does not leave this method, so every step below still runs.
    If CalcType Is Nothing Then Me.Close()

    HidePanels()

    'populate the pad shape box
    If strPadShp IsNot Nothing Then
      ' Only elements 0 to 2 of strPadShp are added, so the array must have at least three entries
      ' or the loop raises an index exception.
      CboBxPadShp.Items.Clear()
      For i = 0 To 2
        CboBxPadShp.Items.Add(strPadShp(i))
      Next
    End If

    ' The order of these adds gives index 0 None, 1 Filled and 2 Outline.
    DmnUDLndOnAsy.Items.Clear()
    DmnUDLndOnAsy.Items.Add(My.Resources.Resources.None)
    DmnUDLndOnAsy.Items.Add(My.Resources.Resources.Filled)
    DmnUDLndOnAsy.Items.Add(My.Resources.Resources.Outline)

    ' The library setup runs only when preference library files exist. EnableLoad is cleared while
    ' the library list is rebuilt and set again once the default library is selected.
    If UsrPref.Glbl.plbFiles IsNot Nothing Then
      EnableLoad = False
      Dim strDfltLib As String = ""

      ' Each component type is mapped to a preference group that holds a default library to read
      ' from and a library to save to. Several types share one group: CGA and LGA use LGA, CQFP
      ' uses QFP, CFP uses SO, SODFL and SOTFL use SOFL, the three SOT types use SOT, and HDR and
      ' the other through-hole connector types use PTHConnector. A type with no case here leaves
      ' strDfltLib empty and Save2Lib unchanged.
      Select Case CalcType
        Case CompType.BGA
          strDfltLib = UsrPref.Calc.BGA.DfltRLib
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.BGA.DfltWLib

        Case CompType.CGA, CompType.LGA
          strDfltLib = UsrPref.Calc.LGA.DfltRLib
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.LGA.DfltWLib

        Case CompType.CHPArray
          strDfltLib = UsrPref.Calc.CHPA.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.CHPA.WriteToLibraryName

        Case CompType.DFN
          strDfltLib = UsrPref.Calc.DFN.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.DFN.WriteToLibraryName

        Case CompType.DIOSV
          strDfltLib = UsrPref.Calc.DIOSV.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.DIOSV.WriteToLibraryName

        Case CompType.OSC
          strDfltLib = UsrPref.Calc.OSC.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.OSC.WriteToLibraryName

        Case CompType.TOtl
          strDfltLib = UsrPref.Calc.TOtl.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.TOtl.WriteToLibraryName

        Case CompType.CAE
          strDfltLib = UsrPref.Calc.CAE.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.CAE.WriteToLibraryName

        Case CompType.CHP
          strDfltLib = UsrPref.Calc.CHP.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.CHP.WriteToLibraryName

        Case CompType.XTL
          strDfltLib = UsrPref.Calc.XTL.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.XTL.WriteToLibraryName

        Case CompType.MLD
          strDfltLib = UsrPref.Calc.MLD.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.MLD.WriteToLibraryName

        Case CompType.MLF
          strDfltLib = UsrPref.Calc.MLF.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.MLF.WriteToLibraryName

        Case CompType.CQFP
          strDfltLib = UsrPref.Calc.QFP.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.QFP.WriteToLibraryName

        Case CompType.LCC
          strDfltLib = UsrPref.Calc.LCC.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.LCC.WriteToLibraryName

        Case CompType.PLC
          strDfltLib = UsrPref.Calc.PLC.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.PLC.WriteToLibraryName

        Case CompType.QFN
          strDfltLib = UsrPref.Calc.QFN.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.QFN.WriteToLibraryName

        Case CompType.QFP
          strDfltLib = UsrPref.Calc.QFP.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.QFP.WriteToLibraryName

        Case CompType.CFP
          strDfltLib = UsrPref.Calc.SO.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.SO.WriteToLibraryName

        Case CompType.SO
          strDfltLib = UsrPref.Calc.SO.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.SO.WriteToLibraryName

        Case CompType.SOD
          strDfltLib = UsrPref.Calc.SOD.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.SOD.WriteToLibraryName

        Case CompType.SODFL, CompType.SOTFL
          strDfltLib = UsrPref.Calc.SOFL.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.SOFL.WriteToLibraryName

        Case CompType.SOJ
          strDfltLib = UsrPref.Calc.SOJ.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.SOJ.WriteToLibraryName

        Case CompType.SON
          strDfltLib = UsrPref.Calc.SON.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.SON.WriteToLibraryName

        Case CompType.SOT23, CompType.SOT143, CompType.SOT223
          strDfltLib = UsrPref.Calc.SOT.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.SOT.WriteToLibraryName

        Case CompType.Axial
          strDfltLib = UsrPref.Calc.Axial.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.Axial.WriteToLibraryName

        Case CompType.DIP
          strDfltLib = UsrPref.Calc.DIP.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.DIP.WriteToLibraryName

        Case CompType.DIPS
          strDfltLib = UsrPref.Calc.DIPS.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.DIPS.WriteToLibraryName

        Case CompType.GEN, CompType.SHDR, CompType.DIN, CompType.DSUB, CompType.RJ, CompType.SMA, CompType.USB
          strDfltLib = UsrPref.Calc.PTHConnector.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.PTHConnector.WriteToLibraryName

        Case CompType.HDR
          strDfltLib = UsrPref.Calc.PTHConnector.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.PTHConnector.WriteToLibraryName

        Case CompType.SMTConnector
          strDfltLib = UsrPref.Calc.SMTConnector.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.SMTConnector.WriteToLibraryName

        Case CompType.MTG
          strDfltLib = UsrPref.Calc.MTG.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.MTG.WriteToLibraryName

        Case CompType.TH_OSC
          '     this is the calculator thru hole oscillator
          strDfltLib = UsrPref.Calc.ThOSC.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.ThOSC.WriteToLibraryName

        Case CompType.PGA
          strDfltLib = UsrPref.Calc.PGA.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.PGA.WriteToLibraryName

        Case CompType.Radial
          strDfltLib = UsrPref.Calc.Radial.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.Radial.WriteToLibraryName

        Case CompType.SIP
          strDfltLib = UsrPref.Calc.SIP.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.SIP.WriteToLibraryName

        Case CompType.TestPt
          strDfltLib = UsrPref.Calc.TestPt.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.TestPt.WriteToLibraryName

        Case CompType.TH_TO220
          strDfltLib = UsrPref.Calc.Th_TO220.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.Th_TO220.WriteToLibraryName

        Case CompType.TH_TOCyl
          strDfltLib = UsrPref.Calc.Th_TOCyl.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.Th_TOCyl.WriteToLibraryName

        Case CompType.Wire
          strDfltLib = UsrPref.Calc.Wire.ReadFromLibraryName
          ThisCalc.Usr.Save2Lib = UsrPref.Calc.Wire.WriteToLibraryName

      End Select

      CboBxLibFiles.Items.Clear()
      ' LibFiles keeps the full library entries in step with the combo box, which shows only names
      ' shortened by FitName to fit its width, so CboBxLibFiles index i matches LibFiles(i).
      LibFiles = New ArrayList

      If UsrPref.Glbl.plbFiles IsNot Nothing Then

        ' DfltIndex is reused here and reset from the layer index to 0, so the first library is
        ' selected when no entry matches the default.
        DfltIndex = 0
        ' UBound gives the last index, so an array of three files runs i from 0 to 2.
        For i = 0 To UBound(UsrPref.Glbl.plbFiles)
          CboBxLibFiles.Items.Add(FitName(UsrPref.Glbl.plbFiles(i), _
            CboBxLibFiles.Font, CboBxLibFiles.Width))
          LibFiles.Add(UsrPref.Glbl.plbFiles(i))
          'if we have a default library, check if item matches
          If strDfltLib IsNot Nothing AndAlso _
          UsrPref.Glbl.plbFiles(i).ToString.ToLower = strDfltLib.ToLower Then
            DfltIndex = i
          End If
        Next i
        ' plbFiles must hold at least one entry here, because setting index 0 on an empty combo
        ' box raises an exception.
        CboBxLibFiles.SelectedIndex = DfltIndex
      End If
      EnableLoad = True
    End If

    ' SetupForm runs after the lists, layer defaults and library selection are all in place.
    SetupForm()

    ' Layout resumes only after all the controls above have been filled and hidden, so the form
    ' lays itself out once rather than after each change.
    Me.ResumeLayout()
  End Sub

End Class
