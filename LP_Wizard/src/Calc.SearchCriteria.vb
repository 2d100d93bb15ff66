' Reads the dimensions and options entered on the Calc form for one package family and passes each
' to Add2Srch with a fixed position number and cu or int as the third argument; the Axial and
' Radial subfamily IDs are passed with an empty string instead. Most routines are flat lists of
' such calls, so a family's layout is exactly the mapping of position to control written here, and
' the same control lands at different positions per family: TxtBxAmin goes to 14 for CFP, 16 for
' SO and 21 for QFN. No call is made for a position a routine leaves out. Several routines pick
' among layouts from a combo box index or CalcType and trace an error for a selection they do not
' handle. The only state they read is the form controls and CalcType, taken at the moment each
' call runs.
Partial Public Class Calc
    Inherits System.Windows.Forms.Form

#Region "Search Criteria routines"
    ''' <summary>
    ''' This layout starts with pitch at 5, one total pin count (PinPkg) at 6 and signal pins at 7.
    ''' Min/max pairs for L1, T1, W1, A and B follow, then Hmax and Kmin at 18 and 19.
    ''' </summary>
    Private Sub Add2SrchCFP()
        Add2Srch(5, TxtBxPitch.Text, cu)
        Add2Srch(6, TxtBxPinPkg.Text, int)
        Add2Srch(7, TxtBxSigPins.Text, int)
        Add2Srch(8, TxtBxL1min.Text, cu)
        Add2Srch(9, TxtBxL1max.Text, cu)
        Add2Srch(10, TxtBxT1min.Text, cu)
        Add2Srch(11, TxtBxT1max.Text, cu)
        Add2Srch(12, TxtBxW1min.Text, cu)
        Add2Srch(13, TxtBxW1max.Text, cu)
        Add2Srch(14, TxtBxAmin.Text, cu)
        Add2Srch(15, TxtBxAmax.Text, cu)
        Add2Srch(16, TxtBxBmin.Text, cu)
        Add2Srch(17, TxtBxBmax.Text, cu)
        Add2Srch(18, TxtBxHmax.Text, cu)
        Add2Srch(19, TxtBxKmin.Text, cu)
    End Sub
    ''' <summary>
    ''' Two pin counts, PinsA at 6 and PinsB at 7, move signal pins to 8 and every later field one
    ''' slot higher than in the CFP list. An extra L2 pair at 11 and 12 adds one more shift, so Kmin
    ''' ends at 22.
    ''' </summary>
    Private Sub Add2SrchCQFP()
        Add2Srch(5, TxtBxPitch.Text, cu)
        Add2Srch(6, TxtBxPinsA.Text, int)
        Add2Srch(7, TxtBxPinsB.Text, int)
        Add2Srch(8, TxtBxSigPins.Text, int)
        Add2Srch(9, TxtBxL1min.Text, cu)
        Add2Srch(10, TxtBxL1max.Text, cu)
        Add2Srch(11, TxtBxL2min.Text, cu)
        Add2Srch(12, TxtBxL2max.Text, cu)
        Add2Srch(13, TxtBxT1min.Text, cu)
        Add2Srch(14, TxtBxT1max.Text, cu)
        Add2Srch(15, TxtBxW1min.Text, cu)
        Add2Srch(16, TxtBxW1max.Text, cu)
        Add2Srch(17, TxtBxAmin.Text, cu)
        Add2Srch(18, TxtBxAmax.Text, cu)
        Add2Srch(19, TxtBxBmin.Text, cu)
        Add2Srch(20, TxtBxBmax.Text, cu)
        Add2Srch(21, TxtBxHmax.Text, cu)
        Add2Srch(22, TxtBxKmin.Text, cu)
    End Sub
    ''' <summary>
    ''' Same field order as the CQFP list, but every position is one higher, starting with pitch at
    ''' 6. A TabTmax/TabWmax pair at 18 and 19 sits between W1 and A, so A through Kmin land at 20
    ''' to 25, and nothing is sent below 6.
    ''' </summary>
    Private Sub Add2SrchQFP()
        Add2Srch(6, TxtBxPitch.Text, cu)
        Add2Srch(7, TxtBxPinsA.Text, int)
        Add2Srch(8, TxtBxPinsB.Text, int)
        Add2Srch(9, TxtBxSigPins.Text, int)
        Add2Srch(10, TxtBxL1min.Text, cu)
        Add2Srch(11, TxtBxL1max.Text, cu)
        Add2Srch(12, TxtBxL2min.Text, cu)
        Add2Srch(13, TxtBxL2max.Text, cu)
        Add2Srch(14, TxtBxT1min.Text, cu)
        Add2Srch(15, TxtBxT1max.Text, cu)
        Add2Srch(16, TxtBxW1min.Text, cu)
        Add2Srch(17, TxtBxW1max.Text, cu)
        Add2Srch(18, TxtBxTabTmax.Text, cu)
        Add2Srch(19, TxtBxTabWmax.Text, cu)
        Add2Srch(20, TxtBxAmin.Text, cu)
        Add2Srch(21, TxtBxAmax.Text, cu)
        Add2Srch(22, TxtBxBmin.Text, cu)
        Add2Srch(23, TxtBxBmax.Text, cu)
        Add2Srch(24, TxtBxHmax.Text, cu)
        Add2Srch(25, TxtBxKmin.Text, cu)
    End Sub
    ''' <summary>
    ''' Pin counts come from TxtBxL1Pins and TxtBxL2Pins, not the PinsA/PinsB boxes used by CQFP and
    ''' QFP. A T2 pair follows W1 at 17 and 18, and no A, B or Kmin values are sent, so Hmax is last
    ''' at 19.
    ''' </summary>
    Private Sub Add2SrchLCC()
        Add2Srch(5, TxtBxPitch.Text, cu)
        Add2Srch(6, TxtBxL1Pins.Text, int)
        Add2Srch(7, TxtBxL2Pins.Text, int)
        Add2Srch(8, TxtBxSigPins.Text, int)
        Add2Srch(9, TxtBxL1min.Text, cu)
        Add2Srch(10, TxtBxL1max.Text, cu)
        Add2Srch(11, TxtBxL2min.Text, cu)
        Add2Srch(12, TxtBxL2max.Text, cu)
        Add2Srch(13, TxtBxT1min.Text, cu)
        Add2Srch(14, TxtBxT1max.Text, cu)
        Add2Srch(15, TxtBxW1min.Text, cu)
        Add2Srch(16, TxtBxW1max.Text, cu)
        Add2Srch(17, TxtBxT2min.Text, cu)
        Add2Srch(18, TxtBxT2max.Text, cu)
        Add2Srch(19, TxtBxHmax.Text, cu)

    End Sub
    ''' <summary>
    ''' Nominal A2 and B2 values take 9 and 10 right after the pin counts. There is no T1 pair, so
    ''' W1 follows L2 directly at 15 and 16.
    ''' </summary>
    Private Sub Add2SrchPLC()
        Add2Srch(5, TxtBxPitch.Text, cu)
        Add2Srch(6, TxtBxPinsA.Text, int)
        Add2Srch(7, TxtBxPinsB.Text, int)
        Add2Srch(8, TxtBxSigPins.Text, int)
        Add2Srch(9, TxtBxA2nom.Text, cu)
        Add2Srch(10, TxtBxB2nom.Text, cu)
        Add2Srch(11, TxtBxL1min.Text, cu)
        Add2Srch(12, TxtBxL1max.Text, cu)
        Add2Srch(13, TxtBxL2min.Text, cu)
        Add2Srch(14, TxtBxL2max.Text, cu)
        Add2Srch(15, TxtBxW1min.Text, cu)
        Add2Srch(16, TxtBxW1max.Text, cu)
        Add2Srch(17, TxtBxAmin.Text, cu) 'Untested
        Add2Srch(18, TxtBxAmax.Text, cu)
        Add2Srch(19, TxtBxBmin.Text, cu)
        Add2Srch(20, TxtBxBmax.Text, cu)
        Add2Srch(21, TxtBxHmax.Text, cu)

    End Sub
    ''' <summary>
    ''' This layout has gaps where the lists above are contiguous: positions 2 to 5, 10, 13, 14 and
    ''' 17 to 20 are not sent, so T1 sits at 11 and 12, W1 at 15 and 16 and A at 21.
    ''' </summary>
    Private Sub Add2SrchQFN()
        ' SelectedIndex is sent as text. With no item chosen the value is "-1", and with the
        ' second item chosen it is "1".
        Add2Srch(1, CboBxComp1.SelectedIndex.ToString, int)
        Add2Srch(6, TxtBxPitch.Text, cu)
        Add2Srch(7, TxtBxPinsA.Text, int)
        Add2Srch(8, TxtBxPinsB.Text, int)
        Add2Srch(9, TxtBxSigPins.Text, int)
        Add2Srch(11, TxtBxT1min.Text, cu)
        Add2Srch(12, TxtBxT1max.Text, cu)
        Add2Srch(15, TxtBxW1min.Text, cu)
        Add2Srch(16, TxtBxW1max.Text, cu)
        Add2Srch(21, TxtBxAmin.Text, cu)
        Add2Srch(22, TxtBxAmax.Text, cu)
        Add2Srch(23, TxtBxBmin.Text, cu)
        Add2Srch(24, TxtBxBmax.Text, cu)
        Add2Srch(25, TxtBxHmax.Text, cu)
    End Sub
    ''' <summary>
    ''' Matches the CFP list through W1max at 13, then leaves 14 and 15 unsent, so A, B, Hmax and
    ''' Kmin sit two slots higher, at 16 to 21.
    ''' </summary>
    Private Sub Add2SrchSO()
        Add2Srch(5, TxtBxPitch.Text, cu)
        Add2Srch(6, TxtBxPinPkg.Text, int)
        Add2Srch(7, TxtBxSigPins.Text, int)
        Add2Srch(8, TxtBxL1min.Text, cu)
        Add2Srch(9, TxtBxL1max.Text, cu)
        Add2Srch(10, TxtBxT1min.Text, cu)
        Add2Srch(11, TxtBxT1max.Text, cu)
        Add2Srch(12, TxtBxW1min.Text, cu)
        Add2Srch(13, TxtBxW1max.Text, cu)
        Add2Srch(16, TxtBxAmin.Text, cu)
        Add2Srch(17, TxtBxAmax.Text, cu)
        Add2Srch(18, TxtBxBmin.Text, cu)
        Add2Srch(19, TxtBxBmax.Text, cu)
        Add2Srch(20, TxtBxHmax.Text, cu)
        Add2Srch(21, TxtBxKmin.Text, cu)
    End Sub
    Private Sub Add2SrchSOD()
        ' Family only has one style of diode in "regular" family
        ' so nothing specified in Cbo1 box (so Cbo2 is 1st in Srch)
        Add2Srch(2, TxtBxL1min.Text, cu)
        ' No pitch or pin-count fields are sent. The list holds only body and lead dimensions,
        ' from L1 at 2 through Kmin at 13.
        Add2Srch(3, TxtBxL1max.Text, cu)
        Add2Srch(4, TxtBxT1min.Text, cu)
        Add2Srch(5, TxtBxT1max.Text, cu)
        Add2Srch(6, TxtBxW1min.Text, cu)
        Add2Srch(7, TxtBxW1max.Text, cu)
        Add2Srch(8, TxtBxAmin.Text, cu)
        Add2Srch(9, TxtBxAmax.Text, cu)
        Add2Srch(10, TxtBxBmin.Text, cu)
        Add2Srch(11, TxtBxBmax.Text, cu)
        Add2Srch(12, TxtBxHmax.Text, cu)
        Add2Srch(13, TxtBxKmin.Text, cu)
    End Sub
    ''' <summary>
    ''' Same start as SOD, but T2 and W2 pairs at 8 to 11 push A, B and Hmax up four slots to 12
    ''' through 16. No Kmin is sent.
    ''' </summary>
    Private Sub Add2SrchSODFL()
        Add2Srch(2, TxtBxL1min.Text, cu)
        Add2Srch(3, TxtBxL1max.Text, cu)
        Add2Srch(4, TxtBxT1min.Text, cu)
        Add2Srch(5, TxtBxT1max.Text, cu)
        Add2Srch(6, TxtBxW1min.Text, cu)
        Add2Srch(7, TxtBxW1max.Text, cu)
        Add2Srch(8, TxtBxT2min.Text, cu)
        Add2Srch(9, TxtBxT2max.Text, cu)
        Add2Srch(10, TxtBxW2min.Text, cu)
        Add2Srch(11, TxtBxW2max.Text, cu)
        Add2Srch(12, TxtBxAmin.Text, cu)
        Add2Srch(13, TxtBxAmax.Text, cu)
        Add2Srch(14, TxtBxBmin.Text, cu)
        Add2Srch(15, TxtBxBmax.Text, cu)
        Add2Srch(16, TxtBxHmax.Text, cu)
    End Sub
    ''' <summary>
    ''' Identical to the CFP and SOT23 lists through Hmax at 18, with no Kmin after it.
    ''' </summary>
    Private Sub Add2SrchSOTFL()
        Add2Srch(5, TxtBxPitch.Text, cu)
        Add2Srch(6, TxtBxPinPkg.Text, int)
        Add2Srch(7, TxtBxSigPins.Text, int)
        Add2Srch(8, TxtBxL1min.Text, cu)
        Add2Srch(9, TxtBxL1max.Text, cu)
        Add2Srch(10, TxtBxT1min.Text, cu)
        Add2Srch(11, TxtBxT1max.Text, cu)
        Add2Srch(12, TxtBxW1min.Text, cu)
        Add2Srch(13, TxtBxW1max.Text, cu)
        Add2Srch(14, TxtBxAmin.Text, cu)
        Add2Srch(15, TxtBxAmax.Text, cu)
        Add2Srch(16, TxtBxBmin.Text, cu)
        Add2Srch(17, TxtBxBmax.Text, cu)
        Add2Srch(18, TxtBxHmax.Text, cu)
    End Sub
    ''' <summary>
    ''' A nominal A2 value at 8 takes the place of the T1 pair, so L1 starts at 9 and the list ends
    ''' with Hmax at 17.
    ''' </summary>
    Private Sub Add2SrchSOJ()
        Add2Srch(5, TxtBxPitch.Text, cu)
        Add2Srch(6, TxtBxPinPkg.Text, int)
        Add2Srch(7, TxtBxSigPins.Text, int)
        Add2Srch(8, TxtBxA2nom.Text, cu)
        Add2Srch(9, TxtBxL1min.Text, cu)
        Add2Srch(10, TxtBxL1max.Text, cu)
        Add2Srch(11, TxtBxW1min.Text, cu)
        Add2Srch(12, TxtBxW1max.Text, cu)
        Add2Srch(13, TxtBxAmin.Text, cu)
        Add2Srch(14, TxtBxAmax.Text, cu)
        Add2Srch(15, TxtBxBmin.Text, cu)
        Add2Srch(16, TxtBxBmax.Text, cu)
        Add2Srch(17, TxtBxHmax.Text, cu)
    End Sub
    ''' <summary>
    ''' Follows the same gapped pattern as QFN but one slot lower from position 7, since only one
    ''' pin count (PinPkg) is sent. Positions 2 to 5, 9, 12, 13 and 16 to 19 are not sent, so A
    ''' lands at 20 where QFN uses 21.
    ''' </summary>
    Private Sub Add2SrchSON()
        Add2Srch(1, CboBxComp1.SelectedIndex.ToString, int)
        Add2Srch(6, TxtBxPitch.Text, cu)
        Add2Srch(7, TxtBxPinPkg.Text, int)
        Add2Srch(8, TxtBxSigPins.Text, int)
        Add2Srch(10, TxtBxT1min.Text, cu)
        Add2Srch(11, TxtBxT1max.Text, cu)
        Add2Srch(14, TxtBxW1min.Text, cu)
        Add2Srch(15, TxtBxW1max.Text, cu)
        Add2Srch(20, TxtBxAmin.Text, cu)
        Add2Srch(21, TxtBxAmax.Text, cu)
        Add2Srch(22, TxtBxBmin.Text, cu)
        Add2Srch(23, TxtBxBmax.Text, cu)
        Add2Srch(24, TxtBxHmax.Text, cu)
    End Sub
    Private Sub Add2SrchSOT23() 'TO236, TO-236, SOT23 & TO-92
        ' SOT-23 three pin SOT-23 parts have a symmetric land
        ' configuration (i.e. the anode and cathode lands physical size
        ' have values that are very close) also it supports details
        ' which include type of material
        Add2Srch(5, TxtBxPitch.Text, cu)
        ' Positions and fields are the same as the CFP list, 5 through 19.
        Add2Srch(6, TxtBxPinPkg.Text, int)
        Add2Srch(7, TxtBxSigPins.Text, int)
        Add2Srch(8, TxtBxL1min.Text, cu)
        Add2Srch(9, TxtBxL1max.Text, cu)
        Add2Srch(10, TxtBxT1min.Text, cu)
        Add2Srch(11, TxtBxT1max.Text, cu)
        Add2Srch(12, TxtBxW1min.Text, cu)
        Add2Srch(13, TxtBxW1max.Text, cu)
        Add2Srch(14, TxtBxAmin.Text, cu)
        Add2Srch(15, TxtBxAmax.Text, cu)
        Add2Srch(16, TxtBxBmin.Text, cu)
        Add2Srch(17, TxtBxBmax.Text, cu)
        Add2Srch(18, TxtBxHmax.Text, cu)
        Add2Srch(19, TxtBxKmin.Text, cu)
    End Sub
    ''' <summary>
    ''' No pin counts are sent, and pitch starts at 4, one slot earlier than most lists. A W2 pair
    ''' at 11 and 12 sits between W1 and A.
    ''' </summary>
    Private Sub Add2SrchSOT143()
        Add2Srch(4, TxtBxPitch.Text, cu)
        Add2Srch(5, TxtBxL1min.Text, cu)
        Add2Srch(6, TxtBxL1max.Text, cu)
        Add2Srch(7, TxtBxT1min.Text, cu)
        Add2Srch(8, TxtBxT1max.Text, cu)
        Add2Srch(9, TxtBxW1min.Text, cu)
        Add2Srch(10, TxtBxW1max.Text, cu)
        Add2Srch(11, TxtBxW2min.Text, cu)
        Add2Srch(12, TxtBxW2max.Text, cu)
        Add2Srch(13, TxtBxAmin.Text, cu)
        Add2Srch(14, TxtBxAmax.Text, cu)
        Add2Srch(15, TxtBxBmin.Text, cu)
        Add2Srch(16, TxtBxBmax.Text, cu)
        Add2Srch(17, TxtBxHmax.Text, cu)
        Add2Srch(18, TxtBxKmin.Text, cu)
    End Sub
    ''' <summary>
    ''' Like the SOT23 list but with a W2 pair at 14 and 15, which moves A through Kmin to 16 to 21.
    ''' </summary>
    Private Sub Add2SrchSOT223()
        Add2Srch(5, TxtBxPitch.Text, cu)
        Add2Srch(6, TxtBxPinPkg.Text, int)
        Add2Srch(7, TxtBxSigPins.Text, int)
        Add2Srch(8, TxtBxL1min.Text, cu)
        Add2Srch(9, TxtBxL1max.Text, cu)
        Add2Srch(10, TxtBxT1min.Text, cu)
        Add2Srch(11, TxtBxT1max.Text, cu)
        Add2Srch(12, TxtBxW1min.Text, cu)
        Add2Srch(13, TxtBxW1max.Text, cu)
        Add2Srch(14, TxtBxW2min.Text, cu)
        Add2Srch(15, TxtBxW2max.Text, cu)
        Add2Srch(16, TxtBxAmin.Text, cu)
        Add2Srch(17, TxtBxAmax.Text, cu)
        Add2Srch(18, TxtBxBmin.Text, cu)
        Add2Srch(19, TxtBxBmax.Text, cu)
        Add2Srch(20, TxtBxHmax.Text, cu)
        Add2Srch(21, TxtBxKmin.Text, cu)
    End Sub
    Private Sub Add2SrchAxial()
        ' The subfamily ID for position 1 is found by matching the selected item's text against
        ' each Family entry's Desc. Calling ToString on SelectedItem needs an item to be selected.
        ' When no Desc matches, an error is traced, position 1 is skipped and the remaining fields
        ' are still sent.
        Select Case CboBxCompA.SelectedItem.ToString
            Case Family.CapNP.Desc : Add2Srch(1, Family.CapNP.AxID, "")
            Case Family.CapP.Desc : Add2Srch(1, Family.CapP.AxID, "")
            Case Family.Dio.Desc : Add2Srch(1, Family.Dio.AxID, "")
            Case Family.Fuse.Desc : Add2Srch(1, Family.Fuse.AxID, "")
            Case Family.Ind.Desc : Add2Srch(1, Family.Ind.AxID, "")
            Case Family.Res.Desc : Add2Srch(1, Family.Res.AxID, "")
            Case Else : Trace.TraceError("unexpected Axial subfamily detected:" + CboBxCompA.SelectedItem.ToString)
        End Select
        ' Positions 2 and 3 take the raw indexes of CboBxCompB and CboBxComp1 as text, so the
        ' order of items in those lists is what gets sent. Position 4 is not sent.
        Add2Srch(2, CboBxCompB.SelectedIndex.ToString, int)
        Add2Srch(3, CboBxComp1.SelectedIndex.ToString, int)
        Add2Srch(5, TxtBxL1min.Text, cu)
        Add2Srch(6, TxtBxL1max.Text, cu)
        Add2Srch(7, TxtBxD1min.Text, cu)
        Add2Srch(8, TxtBxD1max.Text, cu)
        Add2Srch(9, TxtBxd2min.Text, cu)
        Add2Srch(10, TxtBxd2max.Text, cu)
        Add2Srch(11, TxtBxHmax.Text, cu)
        Add2Srch(12, TxtBxMmin.Text, cu)
        Add2Srch(13, TxtBxh2max.Text, cu)
    End Sub
    Private Sub Add2Srch_IP()
        Add2Srch(5, TxtBxPitch.Text, cu)
        Add2Srch(6, TxtBxPinPkg.Text, int)
        Add2Srch(7, TxtBxSigPins.Text, int)
        ' CalcType picks between two layouts after the shared fields at 5 to 7. DIP inserts TCnom
        ' at 8, so each later field sits one slot higher than for SIP: T1min is at 9 for DIP and 8
        ' for SIP, and Kmin is at 19 versus 18. Any other CalcType sends only 5 to 7 and traces an
        ' error.
        Select Case CalcType
            Case CompType.DIP
                Add2Srch(8, TxtBxTCnom.Text, cu)
                Add2Srch(9, TxtBxT1min.Text, cu)
                Add2Srch(10, TxtBxT1max.Text, cu)
                Add2Srch(11, TxtBxW1min.Text, cu)
                Add2Srch(12, TxtBxW1max.Text, cu)
                Add2Srch(13, TxtBxAmin.Text, cu)
                Add2Srch(14, TxtBxAmax.Text, cu)
                Add2Srch(15, TxtBxBmin.Text, cu)
                Add2Srch(16, TxtBxBmax.Text, cu)
                Add2Srch(17, TxtBxHmax.Text, cu)
                Add2Srch(18, TxtBxh2max.Text, cu)
                Add2Srch(19, TxtBxKmin.Text, cu)
            Case CompType.SIP
                Add2Srch(8, TxtBxT1min.Text, cu)
                Add2Srch(9, TxtBxT1max.Text, cu)
                Add2Srch(10, TxtBxW1min.Text, cu)
                Add2Srch(11, TxtBxW1max.Text, cu)
                Add2Srch(12, TxtBxAmin.Text, cu)
                Add2Srch(13, TxtBxAmax.Text, cu)
                Add2Srch(14, TxtBxBmin.Text, cu)
                Add2Srch(15, TxtBxBmax.Text, cu)
                Add2Srch(16, TxtBxHmax.Text, cu)
                Add2Srch(17, TxtBxh2max.Text, cu)
                Add2Srch(18, TxtBxKmin.Text, cu)
            Case Else
                Trace.TraceError("unexpected family detected: " + CalcType.ToString)
        End Select
    End Sub

    ''' <summary>
    ''' Position 1 carries the CboBxCompA index, and the same index picks what follows. Socket sends
    ''' d2 at 12 and 13, header sends W1 there plus h2max at 19, and pins sends T1 at 10 and 11
    ''' ahead of W1. Socket and header send nothing at 10 or 11, and socket and pins send nothing at
    ''' 19.
    ''' </summary>
    Private Sub Add2SrchDIPS()
        Add2Srch(1, CboBxCompA.SelectedIndex, int)
        Add2Srch(6, TxtBxPitch.Text, cu)
        Add2Srch(7, TxtBxPinPkg.Text, int)
        Add2Srch(8, TxtBxSigPins.Text, int)
        Add2Srch(9, TxtBxTCnom.Text, cu)
        ' param  10 = Hood
        ' param 11 = L1
        Select Case CboBxCompA.SelectedIndex
            Case 0 ' socket
                Add2Srch(12, TxtBxd2min.Text, cu) ' A / dia2
                Add2Srch(13, TxtBxd2max.Text, cu) ' A / dia
                Add2Srch(14, TxtBxAmin.Text, cu)
                Add2Srch(15, TxtBxAmax.Text, cu)
                Add2Srch(16, TxtBxBmin.Text, cu)
                Add2Srch(17, TxtBxBmax.Text, cu)
                Add2Srch(18, TxtBxHmax.Text, cu)
                Add2Srch(20, TxtBxKmin.Text, cu)
            Case 1 ' header
                Add2Srch(12, TxtBxW1min.Text, cu)
                Add2Srch(13, TxtBxW1max.Text, cu)
                Add2Srch(14, TxtBxAmin.Text, cu)
                Add2Srch(15, TxtBxAmax.Text, cu)
                Add2Srch(16, TxtBxBmin.Text, cu)
                Add2Srch(17, TxtBxBmax.Text, cu)
                Add2Srch(18, TxtBxHmax.Text, cu)
                Add2Srch(19, TxtBxh2max.Text, cu)
                Add2Srch(20, TxtBxKmin.Text, cu)
            Case 2 ' pins
                Add2Srch(10, TxtBxT1min.Text, cu)
                Add2Srch(11, TxtBxT1max.Text, cu)
                Add2Srch(12, TxtBxW1min.Text, cu)
                Add2Srch(13, TxtBxW1max.Text, cu)
                Add2Srch(14, TxtBxAmin.Text, cu)
                Add2Srch(15, TxtBxAmax.Text, cu)
                Add2Srch(16, TxtBxBmin.Text, cu)
                Add2Srch(17, TxtBxBmax.Text, cu)
                Add2Srch(18, TxtBxHmax.Text, cu)
                ' param 19 = M
                Add2Srch(20, TxtBxKmin.Text, cu)
            ' Any index outside 0 to 2, including -1 when nothing is selected, sends only
            ' positions 1 and 6 to 9 and traces an error.
            Case Else : Trace.TraceError _
                ("unexpected Dual Inline Socket subfamily detected: " + CboBxCompA.SelectedIndex.ToString)
        End Select
    End Sub
    Private Sub Add2SrchMtg()
        ' Index 0, or -1 with nothing chosen, sends neither type nor size, so only position 6 is
        ' filled. From index 1 up, the index goes to 1 and the size text to 2. That text is passed
        ' with cu for index 1 and with int above it; for example, index 3 sends 3 at position 1
        ' and the size text at 2 with int.
        If CboBxMtgHdwrType.SelectedIndex > 0 Then
            Add2Srch(1, CboBxMtgHdwrType.SelectedIndex, int)
        End If
        If CboBxMtgHdwrType.SelectedIndex > 0 Then
            If CboBxMtgHdwrType.SelectedIndex = 1 Then  ' screw
                Add2Srch(2, CboBxMtgHdwrSize.Text, cu)
            Else ' push type fasteners have integers for size
                Add2Srch(2, CboBxMtgHdwrSize.Text, int)
            End If
        End If
        ' Position 6 is sent on every call, "1" when the box is ticked and "0" otherwise, so
        ' unlike positions 1 and 2 it does not depend on the hardware type.
        If ChkBxMtgHeadPlate.Checked = True Then
            Add2Srch(6, "1", int)
        Else : Add2Srch(6, "0", int)
        End If
    End Sub
    Private Sub Add2SrchTh_Osc()
        ' Follows the DIP branch of Add2Srch_IP through TCnom at 8. A d2 pair at 9 and 10 then
        ' replaces the T1 and W1 pairs, so A starts at 11 and Kmin ends at 16.
        Add2Srch(5, TxtBxPitch.Text, cu)
        Add2Srch(6, TxtBxPinPkg.Text, int)
        Add2Srch(7, TxtBxSigPins.Text, int)
        Add2Srch(8, TxtBxTCnom.Text, cu)
        Add2Srch(9, TxtBxd2min.Text, cu)
        Add2Srch(10, TxtBxd2max.Text, cu)
        Add2Srch(11, TxtBxAmin.Text, cu)
        Add2Srch(12, TxtBxAmax.Text, cu)
        Add2Srch(13, TxtBxBmin.Text, cu)
        Add2Srch(14, TxtBxBmax.Text, cu)
        Add2Srch(15, TxtBxHmax.Text, cu)
        Add2Srch(16, TxtBxKmin.Text, cu)
    End Sub
    Private Sub Add2SrchPGA()
        ' Grid layout: row and column pitch with their counts at 3 to 6 and the total pin count at
        ' 7, then A, B, Hmax and d2 ranges at 8 to 14. Positions 1 and 2 are not sent.
        Add2Srch(3, TxtBx_GARowPitch.Text, cu) ' E
        Add2Srch(4, TxtBx_GARowCnt.Text, int) ' Q/E Q-row count
        Add2Srch(5, TxtBx_GAColPitch.Text, cu) ' D
        Add2Srch(6, TxtBx_GAColCnt.Text, int) ' N/D N col cnt
        Add2Srch(7, TxtBx_GATtlPins.Text, int) ' N pins
        Add2Srch(8, TxtBxAmin.Text, cu) ' Bd x2
        Add2Srch(9, TxtBxAmax.Text, cu) ' Bd x2
        Add2Srch(10, TxtBxBmin.Text, cu) '' Bd z
        Add2Srch(11, TxtBxBmax.Text, cu) '' Bd z
        Add2Srch(12, TxtBxHmax.Text, cu) ' A2 Hmax
        Add2Srch(13, TxtBxd2min.Text, cu) ' b
        Add2Srch(14, TxtBxd2max.Text, cu) ' b
    End Sub
    Private Sub Add2SrchRadial()
        ' Works like Add2SrchAxial but reads each Family entry's RadID, and the families differ:
        ' Led is matched here, while Dio and Res are not and fall to the traced error.
        Select Case CboBxCompA.SelectedItem.ToString
            Case Family.CapNP.Desc : Add2Srch(1, Family.CapNP.RadID, "")
            Case Family.CapP.Desc : Add2Srch(1, Family.CapP.RadID, "")
            Case Family.Fuse.Desc : Add2Srch(1, Family.Fuse.RadID, "")
            Case Family.Ind.Desc : Add2Srch(1, Family.Ind.RadID, "")
            Case Family.Led.Desc : Add2Srch(1, Family.Led.RadID, "")
            Case Else : Trace.TraceError("unexpected Radial subfamily detected:" + CboBxCompA.SelectedItem.ToString)
        End Select
        ' W1nom at 4 is the first dimension here. Positions 9 and 10 hold B, sent only with A.
        Add2Srch(4, TxtBxW1nom.Text, cu)
        Add2Srch(5, TxtBxL1min.Text, cu)
        Add2Srch(6, TxtBxL1max.Text, cu)
        ' Index 0 sends the D1 range at 7 and 8. Every other index, including -1 when nothing is
        ' chosen, takes the Else branch and sends the A range there.
        If CboBxCompB.SelectedIndex = 0 Then
            Add2Srch(7, TxtBxD1min.Text, cu)
            Add2Srch(8, TxtBxD1max.Text, cu)
        Else
            Add2Srch(7, TxtBxAmin.Text, cu)
            Add2Srch(8, TxtBxAmax.Text, cu)
            Add2Srch(9, TxtBxBmin.Text, cu)
            Add2Srch(10, TxtBxBmax.Text, cu)
        End If
        Add2Srch(11, TxtBxd2min.Text, cu)
        Add2Srch(12, TxtBxd2max.Text, cu)
        Add2Srch(13, TxtBxHmax.Text, cu)
        Add2Srch(14, TxtBxKmin.Text, cu)

    End Sub
    Private Sub Add2SrchTP()
        ' The CboBxCompA index goes to position 1 and then picks the body-style layout. Round and
        ' castellated also send the CboBxComp1 index at 2, and round and rectangular send Hmax at
        ' 11.
        Add2Srch(1, CboBxCompA.SelectedIndex, int)
        Select Case CboBxCompA.SelectedIndex
            Case 0 '' round
                Add2Srch(2, CboBxComp1.SelectedIndex, int)
                Add2Srch(3, TxtBxD1min.Text, cu)
                Add2Srch(4, TxtBxD1max.Text, cu)
                Add2Srch(7, TxtBxd2min.Text, cu)
                Add2Srch(8, TxtBxd2max.Text, cu)
                Add2Srch(11, TxtBxHmax.Text, cu)
            Case 1 '' Rectangular
                Add2Srch(3, TxtBxAmin.Text, cu)
                Add2Srch(4, TxtBxAmax.Text, cu)
                Add2Srch(5, TxtBxBmin.Text, cu)
                Add2Srch(6, TxtBxBmax.Text, cu)
                Add2Srch(7, TxtBxT1min.Text, cu)
                Add2Srch(8, TxtBxT1max.Text, cu)
                Add2Srch(9, TxtBxW1min.Text, cu)
                Add2Srch(10, TxtBxW1max.Text, cu)
                Add2Srch(11, TxtBxHmax.Text, cu)
            Case 2 '' Castellated
                Add2Srch(2, CboBxComp1.SelectedIndex, int)
                Add2Srch(3, TxtBxAmin.Text, cu)
                Add2Srch(4, TxtBxAmax.Text, cu)
                Add2Srch(7, TxtBxd2min.Text, cu)
                Add2Srch(8, TxtBxd2max.Text, cu)
            Case Else
                Trace.TraceError("unexpected TestPoint body style detected:" + Convert.ToString(CboBxCompA.SelectedItem))
        End Select
        ' This runs after the Select for every index, including one that only traced an error, so
        ' Hmax is sent at 12 in all cases and twice for round and rectangular.
        Add2Srch(12, TxtBxHmax.Text, cu)
    End Sub
    Private Sub Add2SrchTh_TO220()
        ' note that Body style is covered with CboBxComp1
        ' J or G shape is covered with Style
        ' Array (Cbo2) consists only of "T" or "C"
        ' For TO-3 (param 6 = A/D ratio) no values are put in the search
        Add2Srch(5, CboBxCompA.SelectedIndex, int)
        ' The CboBxCompA index goes to 5, and the pin count goes to 7 ahead of the nominal L and S
        ' values at 9 and 10; position 8 is not sent. Fields through Mmax at 23 are sent for any
        ' index. Index 0 then adds the d2 range at 24 and 25, and index 1 adds Kmin at 26.
        Add2Srch(6, TxtBxPitch.Text, cu)
        ' Param 7 = Cbo3  order changed with 8 to pin and then pitch (>7 are VB entry numbers 
        ' Param 8 = Cbo4  while all prior numbers are LPlace entry numbers.
        Add2Srch(7, TxtBxPinPkg.Text, int)
        ' Param 9 = ML     
        Add2Srch(9, TxtBxLnom.Text, cu)
        ' Param 10 = MS
        Add2Srch(10, TxtBxSnom.Text, cu)
        Add2Srch(11, TxtBxT1min.Text, cu)
        Add2Srch(12, TxtBxT1max.Text, cu)
        Add2Srch(13, TxtBxW1min.Text, cu)
        Add2Srch(14, TxtBxW1max.Text, cu)
        Add2Srch(15, TxtBxT2min.Text, cu)
        Add2Srch(16, TxtBxT2max.Text, cu)
        Add2Srch(17, TxtBxAmin.Text, cu)
        Add2Srch(18, TxtBxAmax.Text, cu)
        Add2Srch(19, TxtBxBmin.Text, cu)
        Add2Srch(20, TxtBxBmax.Text, cu)
        Add2Srch(21, TxtBxHmax.Text, cu)
        Add2Srch(22, TxtBxMmin.Text, cu)
        Add2Srch(23, TxtBxMmax.Text, cu)
        Select Case CboBxCompA.SelectedIndex
            Case 0 ' A/D ratio - Not Applicable
                Add2Srch(24, TxtBxd2min.Text, cu)
                Add2Srch(25, TxtBxd2max.Text, cu)
                ' Param 26 = M1
                ' Param 27 = M2
            Case 1 ' J shape
                Add2Srch(26, TxtBxKmin.Text, cu)
                ' Param 27 = ML1 
                ' Param 28 = ML2
            Case Else : Trace.TraceError _
                      ("unexpected TO220 (Range mount) mount style detected:" _
                      + Convert.ToString(CboBxCompA.SelectedItem))
        End Select
    End Sub
    Private Sub Add2SrchTh_TOCyl()
        ' Param 2 = mounting style (always through mount)
        ' Param 3 = body style
        Add2Srch(4, TxtBxPitch.Text, cu)
        ' Pitch starts at 4 and pin counts follow at 5 and 6; positions 7 and 8 are not sent. Bmin
        ' goes to 11 straight after Amax at 10, and the list ends with d2, Hmax and Kmin at 13 to
        ' 16.
        Add2Srch(5, TxtBxPinPkg.Text, int)
        Add2Srch(6, TxtBxSigPins.Text, int)
        ' Param 7 = MD (C or Cs)
        ' Param 8 = Mds (C or Cs)
        Add2Srch(9, TxtBxAmin.Text, cu) 'DL
        Add2Srch(10, TxtBxAmax.Text, cu)
        ' Param 11 = DS
        Add2Srch(11, TxtBxBmin.Text, cu) 'Can diam
        Add2Srch(12, TxtBxBmax.Text, cu)
        Add2Srch(13, TxtBxd2min.Text, cu) 'shaft
        Add2Srch(14, TxtBxd2max.Text, cu)
        Add2Srch(15, TxtBxHmax.Text, cu)
        Add2Srch(16, TxtBxKmin.Text, cu)

        ' nothing should be in Cbo2 or Cbo3 if mounting style is THrough
    End Sub
    Private Sub Add2SrchWire()
        ' The gauge goes to position 1 only when an item is selected, and the item itself is
        ' passed rather than its index. The diameter text at 2 is sent on every call, even when
        ' the box is empty.
        If CboBxCompWireGa.SelectedIndex > -1 Then
            Add2Srch(1, CboBxCompWireGa.SelectedItem, int)
        End If
        Add2Srch(2, TxtBxCompWireDia.Text, cu)
    End Sub

#End Region

End Class
