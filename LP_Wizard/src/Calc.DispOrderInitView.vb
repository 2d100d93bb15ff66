Imports PCBMatrix
Imports System.Math
Imports System.Single
Imports System.Double
Imports LPCore
Imports LPCore.Data.Enums
Imports LPCore.Data.Structures
Partial Public Class Calc
    Inherits System.Windows.Forms.Form

#Region "Variables"


#End Region

#Region "Controls"

#End Region


#Region " Method Declarations"

    ''' <summary>
    '''  Draw Appropriate LandPattern once Calculation Valid
    ''' </summary>
    Private Sub SetDispOrder()

        ' Layers marked IsTop are appended in check order, and the other visible layers are
        ' inserted at index 0. The result is every IsOn layer in reverse check order, followed by
        ' every IsTop layer in check order. For example, Goals top, SilkTop on and LandTop on give
        ' LandTop, SilkTop, Goals. IsTop wins over IsOn, and a layer with neither flag is left
        ' out.
        DispOrder = New ArrayList

        If DispLyrs.Goals.IsTop Then
            DispOrder.Add(LayerNumber.Goal)
        ElseIf (DispLyrs.Goals.IsOn) Then
            DispOrder.Insert(0, LayerNumber.Goal)
        End If

        If DispLyrs.Component.IsTop Then
            DispOrder.Add(LayerNumber.Comp)
        ElseIf (DispLyrs.Component.IsOn) Then
            DispOrder.Insert(0, LayerNumber.Comp)
        End If

        If DispLyrs.KeepOutBottom.IsTop Then
            DispOrder.Add(LayerNumber.KB)
        ElseIf (DispLyrs.KeepOutBottom.IsOn) Then
            DispOrder.Insert(0, LayerNumber.KB)
        End If

        If DispLyrs.KeepOutInner.IsTop Then
            DispOrder.Add(LayerNumber.KI)
        ElseIf (DispLyrs.KeepOutInner.IsOn) Then
            DispOrder.Insert(0, LayerNumber.KI)
        End If

        If DispLyrs.KeepoutTop.IsTop Then
            DispOrder.Add(LayerNumber.KT)
        ElseIf (DispLyrs.KeepoutTop.IsOn) Then
            DispOrder.Insert(0, LayerNumber.KT)
        End If

        If DispLyrs.BodyOutline3D.IsTop Then
            DispOrder.Add(LayerNumber.Otl)
        ElseIf (DispLyrs.BodyOutline3D.IsOn) Then
            DispOrder.Insert(0, LayerNumber.Otl)
        End If

        If DispLyrs.CourtYard.IsTop Then
            DispOrder.Add(LayerNumber.CY)
        ElseIf (DispLyrs.CourtYard.IsOn) Then
            DispOrder.Insert(0, LayerNumber.CY)
        End If

        If DispLyrs.AssemblyTop.IsTop Then
            DispOrder.Add(LayerNumber.ADT)
        ElseIf (DispLyrs.AssemblyTop.IsOn) Then
            DispOrder.Insert(0, LayerNumber.ADT)
        End If

        If DispLyrs.AssemblyBottom.IsTop Then
            DispOrder.Add(LayerNumber.ADB)
        ElseIf (DispLyrs.AssemblyBottom.IsOn) Then
            DispOrder.Insert(0, LayerNumber.ADB)
        End If

        If DispLyrs.SilkscreenTop.IsTop Then
            DispOrder.Add(LayerNumber.SST)
        ElseIf (DispLyrs.SilkscreenTop.IsOn) Then
            DispOrder.Insert(0, LayerNumber.SST)
        End If

        If DispLyrs.PasteMaskTop.IsTop Then
            DispOrder.Add(LayerNumber.PMT)
        ElseIf (DispLyrs.PasteMaskTop.IsOn) Then
            DispOrder.Insert(0, LayerNumber.PMT)
        End If


        If DispLyrs.SolderMaskBottom.IsTop Then
            DispOrder.Add(LayerNumber.SMB)
        ElseIf (DispLyrs.SolderMaskBottom.IsOn) Then
            DispOrder.Insert(0, LayerNumber.SMB)
        End If

        If DispLyrs.SolderMaskTop.IsTop Then
            DispOrder.Add(LayerNumber.SMT)
        ElseIf (DispLyrs.SolderMaskTop.IsOn) Then
            DispOrder.Insert(0, LayerNumber.SMT)
        End If

        If DispLyrs.LandBottom.IsTop Then
            DispOrder.Add(LayerNumber.Bot)
        ElseIf (DispLyrs.LandBottom.IsOn) Then
            DispOrder.Insert(0, LayerNumber.Bot)
        End If

        If DispLyrs.InnerPlaneThermal.IsTop Then
            DispOrder.Add(LayerNumber.InrTh)
        ElseIf (DispLyrs.InnerPlaneThermal.IsOn) Then
            DispOrder.Insert(0, LayerNumber.InrTh)
        End If

        If DispLyrs.InnerPlaneAntipad.IsTop Then
            DispOrder.Add(LayerNumber.InrAP)
        ElseIf (DispLyrs.InnerPlaneAntipad.IsOn) Then
            DispOrder.Insert(0, LayerNumber.InrAP)
        End If

        If DispLyrs.LandInner.IsTop Then
            DispOrder.Add(LayerNumber.InrP)
        ElseIf (DispLyrs.LandInner.IsOn) Then
            DispOrder.Insert(0, LayerNumber.InrP)
        End If

        If DispLyrs.LandTop.IsTop Then
            DispOrder.Add(LayerNumber.Top)
        ElseIf (DispLyrs.LandTop.IsOn) Then
            DispOrder.Insert(0, LayerNumber.Top)
        End If

        ' DrawObjects uses the order of DispOrder, so moving an If block changes which layers
        ' paint over which.
        DrawObjects()      'draws the objects in z order
    End Sub

    ''' <summary>
    ''' Resets the pin tool options on the toolbar and in the context menu
    ''' </summary>
    Private Sub ResetPinToolOpt()
        ' Every pin command is disabled first, so only the conditions that follow can turn one
        ' back on.
        ToolStripMIPin1.Enabled = False
        CntxtMIPin1Sel.Enabled = False

        ToolStripMISetPol.Enabled = False
        CntxtMISetPol.Enabled = False

        ToolStripMIHide.Enabled = False
        CntxtMIHideSel.Enabled = False

        ToolStripMIDel.Enabled = False
        CntxtMIDelSel.Enabled = False

        ToolStripMICancel.Enabled = False
        CntxtMICancelSel.Enabled = False

        ToolStripMIRestoreSel.Enabled = False
        CntxtMIRestoreSel.Enabled = False

        ToolStripMIRestoreAll.Enabled = False
        CntxtMIRestoreAll.Enabled = False

        'If there are any hidden pins enable Restore All both on the top level toolbar in the
        'graphical display window and in the context menu
        If Globals.ThisDoc.Comp.Pins.Pin IsNot Nothing Then
            ' The loop starts at 1, so element 0 of the pin array is never checked. A Nothing
            ' array skips the check entirely.
            For i As Integer = 1 To UBound(Globals.ThisDoc.Comp.Pins.Pin)
                If Globals.ThisDoc.Comp.Pins.Pin(i).bShow = False Then
                    ' These empty cases mean grid array types never enable Restore All from here,
                    ' even when pins are hidden.
                    Select Case Globals.CalcType
                        Case Globals.CompType.BGA
                        Case Globals.CompType.CGA
                        Case Globals.CompType.LGA
                        Case Globals.CompType.PGA
                        Case Else
                            ToolStripMIRestoreAll.Enabled = True
                            CntxtMIRestoreAll.Enabled = True
                    End Select
                End If
            Next i
        End If
    End Sub

    ''' <summary>
    ''' If the selected pin is empty the user wanted to determine how many total pins does
    ''' the component has, so we can't draw the landpattern until then.
    ''' Otherwirse we have to find out which type of operation the user want to do on the pin
    ''' </summary>
    Private Sub PinsWasSelected(ByVal sender As Object, ByVal e As LPWControlLibrary.ViewPane.SelectedPinEventArgs) Handles PctrBxViewer.PinsSelected
        Dim i As Integer    'Number of Selected Pins
        Dim L As Integer    'Locally Pointer

        L = e.SelectedPin

        ' For grid array types the selection is not counted. Restore Selected, Delete and Cancel
        ' are enabled directly, and the other buttons keep their current state.
        If CalcType = CompType.BGA Or CalcType = CompType.CGA Or CalcType = CompType.LGA Or CalcType = CompType.PGA Then
            ToolStripMIRestoreSel.Enabled = True
            ToolStripMIDel.Enabled = True
            ToolStripMICancel.Enabled = True
            CntxtMIRestoreSel.Enabled = True
            CntxtMIDelSel.Enabled = True
            CntxtMICancelSel.Enabled = True

        Else
            ' Nothing changes when the pin at SelectedPin has an empty name, so the buttons keep
            ' their previous state.
            If LandPatrn.Pins(L).Name <> "" Then
                'first reset the ToolStripMenuItems and Toolstripbuttion on the main toolbar
                ResetPinToolOpt()
                i = 0
                '    Counts the number of pins selected
                For j As Integer = 1 To ThisDoc.Comp.Pins.SigPos
                    If LandPatrn.Pins(j).IsSelected = True Then
                        i = i + 1
                    End If

                    '        If at least one pin has been hidden or deleted show Restore All
                    '        button in the context menu and in the main toolbars
                    If LandPatrn.Pins(j).bShow = False Then
                        ToolStripMIRestoreAll.Enabled = True
                        CntxtMIRestoreAll.Enabled = True

                    End If
                Next j

                '    If at least one pin is selected show cancel action button in the
                '    context menu and in the main toolbars
                If i > 0 Then
                    ToolStripMICancel.Enabled = True
                    CntxtMICancelSel.Enabled = True
                    '        Enable "Set Pin 1" and "Set Polarity" buttons
                    '        For operation on the chosen pin
                    If i = 1 Then
                        If CalcType = CompType.SOT143 Then
                            ToolStripMISetPol.Enabled = True
                            CntxtMISetPol.Enabled = True
                            ToolStripMIPin1.Enabled = True
                            CntxtMIPin1Sel.Enabled = True
                        ElseIf ThisDoc.Comp.Pins.PinPol Then
                            ToolStripMISetPol.Enabled = True
                            CntxtMISetPol.Enabled = True
                        Else
                            ToolStripMIPin1.Enabled = True
                            CntxtMIPin1Sel.Enabled = True
                        End If
                    End If

                    ' SOD and SODFL never get Delete or Hide.
                    If Not (CalcType = CompType.SOD Or CalcType = CompType.SODFL) Then
                        ' ShowType 0 allows both Delete and Hide, 1 allows Delete only, and any
                        ' other value allows Hide only.
                        If ThisDoc.Comp.Pins.ShowType = 0 Then
                            '            Delete and Hide buttons both show
                            ToolStripMIDel.Enabled = True
                            CntxtMIDelSel.Enabled = True

                            ToolStripMIHide.Enabled = True
                            CntxtMIHideSel.Enabled = True
                        ElseIf ThisDoc.Comp.Pins.ShowType = 1 Then
                            '            Delete
                            ToolStripMIDel.Enabled = True
                            CntxtMIDelSel.Enabled = True

                        Else
                            '            Hide
                            ToolStripMIHide.Enabled = True
                            CntxtMIHideSel.Enabled = True
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' This recalcs the screen image if an recalc layout button is pressed
    ''' </summary>
    ''' <remarks>
    ''' The overridden version of the method performs the specific recalc.
    ''' By the end this routine recalcs the screen display.
    ''' </remarks>
    Private Sub UpdateLayout()
        ' The layout is only recalculated while the validity button is lime. In any other state
        ' the text boxes and buttons are left untouched.
        If PctrBxViewer.BtnDispValid.BackColor <> System.Drawing.Color.Lime Then
            Return
        End If

        ' A type not listed here is not recalculated, but the name, pin counts and buttons below
        ' are still refreshed.
        Select Case Globals.CalcType

            Case CompType.BGA, CompType.CGA, CompType.LGA
                Update_GALayout()
            Case CompType.CHPArray
                UpdateCHPALayout()
            Case CompType.DFN
                UpdateDFNLayout()
            Case CompType.DIOSV
                UpdateDIOSVLayout()
            Case CompType.OSC
                ' OSC body styles 0 and 4 share one calculation, 1 uses another, and every other
                ' value falls to the third.
                Select Case ThisDoc.Comp.Misc.BodyStyle
                    Case 0, 4
                        UpdateCCLayout()
                    Case 1
                        UpdateSCLayout()
                    Case Else
                        UpdateJLLayout()
                End Select
            Case CompType.TOtl
                TOCalc.UpdateTOLayout()
            Case CompType.CAE, CompType.XTL, CompType.CHP, CompType.MLD, CompType.MLF
                Update2PLayout()
            Case CompType.CQFP, CompType.QFP, CompType.LCC, CompType.PLC, CompType.QFN
                UpdateQuadLayout()
            Case CompType.CFP, CompType.SO, CompType.SOD, CompType.SOTFL, CompType.SOJ, CompType.SON, CompType.SOT23, CompType.SOT143, CompType.SOT223
                UpdateSOLayout()
            Case CompType.SODFL
                UpdateSODFLLayout()
            Case CompType.Axial
                UpdateAxLayout()
            Case CompType.DIP, CompType.SIP, CompType.DIPS, CompType.TH_OSC
                Update_IPLayout()
            Case CompType.HDR, CompType.GEN, CompType.SHDR, CompType.DIN, CompType.DSUB, CompType.RJ, CompType.SMA, CompType.USB
                UpdateHdrLayout()
            Case CompType.PGA
                UpdatePGALayout()
            Case CompType.Radial
                UpdateRadLayout()
            Case CompType.MTG, CompType.TestPt, CompType.Wire
                UpdateWireLayout()
            Case CompType.TH_TO220
                UpdateTh_TO220Layout()
            Case CompType.TH_TOCyl
                UpdateTh_TOCylLayout()
        End Select

        TxtBxLPName.Text = LandPatrn.Name
        ToolTip1.SetToolTip(TxtBxLPName, TxtBxLPName.Text)
        Me.Text = TitleCalc + TitleDesc + LandPatrn.Name
        TxtBxSigPins.Text = ThisDoc.Comp.Pins.SigTtl.ToString
        TxtBxGenericTtlPins.Text = TxtBxSigPins.Text
        TxtBx_GATtlPins.Text = ThisDoc.Comp.Pins.SigTtl.ToString
        ' The wizard is disabled first, so it stays off unless LoadLP returns False and the wizard
        ' license flag is set.
        ToolStripButtonWzrd.Enabled = False
        CntxtMIWizard.Enabled = False
        ' Every recalculation marks the part as unsaved. The field is an Integer, so False is
        ' stored as 0.
        PartSaved = False
        ' When LoadLP returns True, pin selection and printing are switched off.
        If LoadLP() = True Then
            ToolStripButtonSel.Enabled = False
            CntxtMISelectPins.Enabled = False

            ToolStripBtnPrint.Enabled = False
            CntxtMIPrint.Enabled = False
        Else
            ToolStripButtonSel.Enabled = True
            CntxtMISelectPins.Enabled = True

            ' With the license flag off, the print buttons keep whatever state they already had.
            If (License.Lic.Wzrd.En = True) Then
                ToolStripBtnPrint.Enabled = True
                CntxtMIPrint.Enabled = True

                ToolStripButtonWzrd.Enabled = True
                CntxtMIWizard.Enabled = True
            End If

        End If
    End Sub

    ''' <summary>
    '''This routine sets up the display scaling and calculates the maximum resizeable
    '''length the decimal string can be before it will intersect with the icon boxes.
    '''It then sets the maximum length for the decimal string.
    ''' </summary>
    ''' <remarks>
    ''' The DimCutoff is the offset distance used in DrawDimensions.
    ''' It is calculated according to the size of the main viewing window, so that
    ''' offset distance will remain constant with constant zoom value.
    '''  The original form's dimcutoff value is 32!
    ''' </remarks>
    Private Sub InitView()
        Dim Scale1 As Single    'scale for x direction
        Dim Scale2 As Single    'scale for y direction
        Dim OSX As Single
        Dim OSY As Single
        Dim Tmp As Single
        Dim Fid2Loc As sLoc

        ' This returns early until SetDispOrder has built DispOrder and the land pattern has pad
        ' stacks.
        If IsSthToDraw(LandPatrn) = False Then Exit Sub

        If (LandPatrn.Fiducials IsNot Nothing) Then
            ' This widens the extents so that a fiducial mirrored about the origin fits, using
            ' twice its offset plus the diameter of its Art(2) circle. For example, X = -3 and D =
            ' 1 give 7. The extents are only ever increased here, never reduced.
            Fid2Loc.X = 2 * Abs(LandPatrn.Fiducials(0).Loc.X) + LandPatrn.Fiducials(0).Art(2).Circ.D
            Fid2Loc.Y = 2 * Abs(LandPatrn.Fiducials(0).Loc.Y) + LandPatrn.Fiducials(0).Art(2).Circ.D

            If Fid2Loc.X > LandPatrn.Xtents.W Then
                LandPatrn.Xtents.W = Fid2Loc.X
            End If
            If Fid2Loc.Y > LandPatrn.Xtents.H Then
                LandPatrn.Xtents.H = Fid2Loc.Y
            End If

        End If
        'x and y max - by including the placement grid this is the aspect ratio for the cad system
        PctrBxViewer.ThisPicture.LPExtents.X = LandPatrn.Xtents.W + LandPatrn.Dimens.VE
        PctrBxViewer.ThisPicture.LPExtents.Y = LandPatrn.Xtents.H + LandPatrn.Dimens.VE

        'get value of display maximum by adding 0.66 * extents
        PctrBxViewer.ThisPicture.Max.X = PctrBxViewer.ThisPicture.LPExtents.X + CSng(0.66 * PctrBxViewer.ThisPicture.LPExtents.X)
        PctrBxViewer.ThisPicture.Max.Y = PctrBxViewer.ThisPicture.LPExtents.Y + CSng(0.66 * PctrBxViewer.ThisPicture.LPExtents.Y)

        If LandPatrn.Dimens.VE > 0 Then     'if there is a placement grid
            If PctrBxViewer.ThisPicture.Max.X > PctrBxViewer.ThisPicture.Max.Y Then
                ' When a placement grid is present, the margin is 1/18 of the larger display
                ' maximum, so 16.6 gives about 0.92. Without a grid, the views are not moved
                ' apart.
                Tmp = PctrBxViewer.ThisPicture.Max.X / 18
            Else
                Tmp = PctrBxViewer.ThisPicture.Max.Y / 18
            End If
        Else
            Tmp = 0
        End If
        OSX = LandPatrn.OriginOffset.X
        OSY = LandPatrn.OriginOffset.Y - LandPatrn.OriginOffset.X

        'get the pixels between the extremes of the pads(ViewPb.Max.x) and the placement grid,
        'set the origin of the top view
        PctrBxViewer.ThisPicture.OriginTop.X = CSng(LandPatrn.Dimens.VE / 2) + Tmp - OSX
        ' Expanding OSY gives OriginTop.Y = VE / 2 + Tmp - OriginOffset.Y, so the X offset cancels
        ' out of the Y origin. For example, VE 4, Tmp 1 and offset (0.5, 2) give X = 2.5 and Y =
        ' 1.
        PctrBxViewer.ThisPicture.OriginTop.Y = PctrBxViewer.ThisPicture.OriginTop.X - OSY

        PctrBxViewer.ThisPicture.OriginFrnt.X = PctrBxViewer.ThisPicture.OriginTop.X
        ' The front view is placed below the top view by half the Y extent plus the margin, and
        ' the side view is placed to the left by half the X extent.
        PctrBxViewer.ThisPicture.OriginFrnt.Y = -(PctrBxViewer.ThisPicture.LPExtents.Y / 2) - Tmp

        PctrBxViewer.ThisPicture.OriginSide.X = -(PctrBxViewer.ThisPicture.LPExtents.X / 2) - Tmp
        PctrBxViewer.ThisPicture.OriginSide.Y = PctrBxViewer.ThisPicture.OriginTop.Y

        'calculates the values of the Scale Factors for the picture boxes
        'calculates the value of the View Scale Factor to be the smaller scale factor
        Scale1 = PctrBxViewer.Width / PctrBxViewer.ThisPicture.Max.X
        Scale2 = PctrBxViewer.Height / PctrBxViewer.ThisPicture.Max.Y
        ' The smaller of the two scales is used so that the whole display maximum fits in both
        ' directions. For example, a 600 x 400 pane with a maximum of 16.6 x 8.3 gives 36.1 and
        ' 48.2, so 36.1 is used.
        If Scale1 < Scale2 Then
            PctrBxViewer.ThisPicture.DrawScale = Scale1
        Else
            PctrBxViewer.ThisPicture.DrawScale = Scale2
        End If

        PctrBxViewer.WindowSize.X = PctrBxViewer.Width
        PctrBxViewer.WindowSize.Y = PctrBxViewer.Height

        ' The half sizes are the centre point of the view pane in pixels.
        PctrBxViewer.WindowSize2.X = PctrBxViewer.Width / 2
        PctrBxViewer.WindowSize2.Y = PctrBxViewer.Height / 2

        'Calculates dimcutoff by taking half the maximum allowed size ( 64 * ViewScale)
        'and subtracting from it the offset (in pixels) of the original form.  This distance
        'is then converted to the scale of the current window by dividing by the scale
        'factor.
        DimCutoff = 32 / PctrBxViewer.ThisPicture.DrawScale

        ' DimSpace is measured in pixels and is left at zero when the component has no H1 height.
        ' It is an Integer, so the scaled result is rounded.
        If ThisDoc.Comp.Dimens.H1.max > 0 Then
            '(top view Y org - 1/2 (V2)) - (front view y org + VE)
            DimSpace = (PctrBxViewer.ThisPicture.OriginTop.Y - LandPatrn.Dimens.V2 / 2 - (PctrBxViewer.ThisPicture.OriginFrnt.Y + LandPatrn.Dimens.VE)) * PctrBxViewer.ThisPicture.DrawScale
        Else
            DimSpace = 0
        End If

    End Sub

    ''' <summary>
    ''' Checks whether there is a land pattern with pad stacks and a display order to draw
    ''' </summary>
    Private Function IsSthToDraw(ByRef LandPattern As sLandPat) As Boolean
        ' This returns False before SetDispOrder has run, because DispOrder is still Nothing, and
        ' also when there are no pad stacks.
        If LandPatrn Is Nothing OrElse LandPatrn.PadStacks Is Nothing OrElse DispOrder Is Nothing Then
            Return False
        End If
        Return True
    End Function

#End Region


End Class
