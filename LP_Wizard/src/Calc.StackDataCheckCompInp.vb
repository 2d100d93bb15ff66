' Fills the padstack grid of the form from the land pattern, sizes the pin and stack grid panels,
' and checks the component inputs before a calculation. LoadStackData builds a new string table
' with one row per stack of the land reference and one fiducial row, writing each shape as text in
' the document's unit. Binding that table raises DGVStackData_DataBindingComplete, which hides or
' locks columns by technology. SetDGVDataSize turns both grids' row and column sizes into panel
' heights. CheckCompInp runs the component checks, which write parsed millimetre values into
' ThisDoc.Comp and mark bad fields through ErrorProvider1, and enables the later panels only when
' none fails.
Imports System.Globalization.CultureInfo
Imports System.Math
Imports LPCore
Imports LPWControlLib


Partial Public Class Calc
  Inherits System.Windows.Forms.Form

#Region "DataGrid"
  ''' <summary>
  ''' Rebuilds the table on every call, so no old rows remain. Every column holds text, and the
  ''' order of the Add calls fixes the indexes used below and in DGVStackData_DataBindingComplete: 3
  ''' top land, 4 inner land, 5 antipad, 6 to 8 thermal, 9 bottom land, 10 hole, 11 solder mask, 12
  ''' paste mask, 13 keepout.
  ''' </summary>
  Private Sub LoadStackData()
    Dim i As Integer
    Dim iPad As Integer
    Dim iStk As Integer
    Dim sOD As String
    Dim sId As String
    Dim sStk As String
    Dim iTh As Integer
    Dim Art As LPCore.Data.Structures.sArt
    Dim TopLndStr As String = ""
    Dim BotLndStr As String = ""
    Dim iDandRCnt As Integer = 0
    Dim DandRStr As String = ""

    dsLPStacks = New DataSet()
    dtLPStacks = New DataTable(SourceStk)
    dsLPStacks.Tables.Clear()
    dsLPStacks.Tables.Add(dtLPStacks)

    dtLPStacks.Columns.Add(My.Resources.OldName, GetType(System.String))
    dtLPStacks.Columns.Add(My.Resources.StackName, GetType(System.String))
    dtLPStacks.Columns.Add(My.Resources.PinS, GetType(System.String))
    dtLPStacks.Columns.Add(My.Resources.TopLand, GetType(System.String))
    dtLPStacks.Columns.Add(My.Resources.InnerLand, GetType(System.String))
    dtLPStacks.Columns.Add(My.Resources.Antipad, GetType(System.String))
    dtLPStacks.Columns.Add(My.Resources.ThermID, GetType(System.String))
    dtLPStacks.Columns.Add(My.Resources.ThermOD, GetType(System.String))
    dtLPStacks.Columns.Add(My.Resources.Spokes, GetType(System.String))
    dtLPStacks.Columns.Add(My.Resources.BotLand, GetType(System.String))
    dtLPStacks.Columns.Add(My.Resources.Hole, GetType(System.String))
    dtLPStacks.Columns.Add(My.Resources.SolderMask, GetType(System.String))
    dtLPStacks.Columns.Add(My.Resources.PasteMask, GetType(System.String))
    dtLPStacks.Columns.Add(My.Resources.Keepout, GetType(System.String))


    ' Thermal tab shapes are turned into text first: layer 0 goes to TopLndStr, layer 5 to
    ' BotLndStr and layer 7 to DandRStr. The texts are used only on the last stack row, further
    ' down.
    If LandPatrn.TabStackArt IsNot Nothing Then

      For i = 0 To UBound(LandPatrn.TabStackArt)
        sStk = ""
        sOD = LandPatrn.TabStackArt(i).Type + ", "
        Select Case LandPatrn.TabStackArt(i).Type
          Case Shape.Sqr.Name
            sStk = mm_n_2CurUnit_str(LandPatrn.TabStackArt(i).Rect.Size.W, ThisDoc.Unit)
          Case Shape.Rect.Name, Shape.RndRect.Name, Shape.PolyLn.Name
            sStk = mm_n_2CurUnit_str(LandPatrn.TabStackArt(i).Rect.Size.W, ThisDoc.Unit) + ", " + mm_n_2CurUnit_str(LandPatrn.TabStackArt(i).Rect.Size.H, ThisDoc.Unit)
        End Select
        If LandPatrn.TabStackArt(i).iLyr = 0 Then TopLndStr = sOD + sStk
        If LandPatrn.TabStackArt(i).iLyr = 5 Then BotLndStr = sOD + sStk
        ' Each layer 7 shape overwrites DandRStr. From the second one on, the count and the start
        ' point of that shape's line are added, so with three such shapes the text is "3 X <type>,
        ' <w>, <h>; <x>, <y>" for the third shape alone.
        If LandPatrn.TabStackArt(i).iLyr = 7 Then
          iDandRCnt = iDandRCnt + 1
          DandRStr = sOD + sStk
          If iDandRCnt > 1 Then
            DandRStr = CStr(iDandRCnt) + " X " + DandRStr
            DandRStr = DandRStr + "; " + mm_n_2CurUnit_str(LandPatrn.TabStackArt(i).Line.Startpoint.X, ThisDoc.Unit)
            DandRStr = DandRStr + ", " + mm_n_2CurUnit_str(LandPatrn.TabStackArt(i).Line.Startpoint.Y, ThisDoc.Unit)
          End If
        End If
      Next
    End If

    ' For each land reference stack, the inner loop leaves iPad at the pad stack of the same name,
    ' and the hole and art below are read from that entry.
    For iStk = 0 To UBound(LandPatrn.LandRef.Stacks)
      For iPad = 0 To LandPatrn.PadStacks.Count - 1
        If LandPatrn.LandRef.Stacks(iStk).Name = LandPatrn.PadStacks.Item(iPad).Name Then Exit For
      Next
      dtLPStacks.Rows.Add()
      iTh = dtLPStacks.Rows.Count - 1
      ' Both name columns start equal. Column 0 is hidden and column 1 is the only editable
      ' column, so column 0 keeps the name as it was loaded.
      dtLPStacks.Rows(iTh).Item(0) = LandPatrn.LandRef.Stacks(iStk).Name
      dtLPStacks.Rows(iTh).Item(1) = LandPatrn.LandRef.Stacks(iStk).Name
      sId = LandPatrn.LandRef.Stacks(iStk).Pins
      ' Pin lists are stored with a prefix: a "dflt" name shows as the default label, and
      ' "pin_1_2_3" shows as "1,2,3".
      If LandPatrn.LandRef.Stacks(iStk).Pins.StartsWith("dflt") Then
        sId = My.Resources.Defaultname
      ElseIf LandPatrn.LandRef.Stacks(iStk).Pins.StartsWith("pin_") Then
        sId = sId.Remove(0, 4)
        sId = sId.Replace("_", ",")
      End If
      dtLPStacks.Rows(iTh).Item(2) = sId
      ' The hole text is the diameter followed by "PL", or by "NPL" when Plate is false, e.g.
      ' "<dia> NPL".
      dtLPStacks.Rows(iTh).Item(10) = mm_n_2CurUnit_str(LandPatrn.PadStacks.Item(iPad).Hole.DX, ThisDoc.Unit) + " "
      If Not LandPatrn.PadStacks.Item(iPad).Hole.Plate Then
        dtLPStacks.Rows(iTh).Item(10) = CStr(dtLPStacks.Rows(iTh).Item(10)) + "N"
      End If
      dtLPStacks.Rows(iTh).Item(10) = CStr(dtLPStacks.Rows(iTh).Item(10)) + "PL"
      For Each Art In LandPatrn.PadStacks(iPad).iArt
        sStk = ""
        sOD = Art.Type + ", "
        ' Underscores in the type name show as hyphens. A circle instead shows the lower-case
        ' circle label.
        sOD = sOD.Replace("_", "-")
        Select Case Art.Type
          Case Shape.Circ.Name
            sOD = Shape.Circ.Label.ToLower + ", "
            sStk = mm_n_2CurUnit_str(Art.Circ.D, ThisDoc.Unit)
          Case Shape.Sqr.Name
            sStk = mm_n_2CurUnit_str(Art.Rect.Size.W, ThisDoc.Unit)
          Case Shape.Rect.Name, Shape.RndRect.Name, Shape.Oblong.Name
            sStk = mm_n_2CurUnit_str(Art.Rect.Size.W, ThisDoc.Unit) + ", " + mm_n_2CurUnit_str(Art.Rect.Size.H, ThisDoc.Unit)
        End Select
        ' The art layer picks the cell: 0 top land, 1 inner land with antipad and thermal data, 4
        ' bottom land, 5 solder mask, 7 paste mask. Other layers are not shown.
        Select Case Art.iLyr
          Case 0
            dtLPStacks.Rows(iTh).Item(3) = sOD + sStk
          Case 1
            dtLPStacks.Rows(iTh).Item(4) = sOD + sStk
            ' Antipad and thermal cells keep the shape prefix and show one dimension only. Thermal
            ' values of zero or less leave their cells empty, and spokes are always shown as "4 X
            ' width".
            sStk = mm_n_2CurUnit_str(Art.Antipad, ThisDoc.Unit)
            dtLPStacks.Rows(iTh).Item(5) = sOD + sStk
            If Art.Thrml.IDX > 0 Then
              sStk = mm_n_2CurUnit_str(Art.Thrml.IDX, ThisDoc.Unit)
              dtLPStacks.Rows(iTh).Item(6) = sOD + sStk
            End If
            If Art.Thrml.ODX > 0 Then
              sStk = mm_n_2CurUnit_str(Art.Thrml.ODX, ThisDoc.Unit)
              dtLPStacks.Rows(iTh).Item(7) = sOD + sStk
            End If
            If Art.Thrml.SpokeW > 0 Then
              sStk = mm_n_2CurUnit_str(Art.Thrml.SpokeW, ThisDoc.Unit)
              dtLPStacks.Rows(iTh).Item(8) = "4 X " + sStk
            End If
            ' A non-plated hole also gets a keepout entry, sized by the antipad of the inner layer
            ' art.
            If Not LandPatrn.PadStacks.Item(iPad).Hole.Plate Then
              sStk = mm_n_2CurUnit_str(Art.Antipad, ThisDoc.Unit)
              dtLPStacks.Rows(iTh).Item(13) = sOD + sStk
            End If
          Case 4
            dtLPStacks.Rows(iTh).Item(9) = sOD + sStk
          Case 5
            dtLPStacks.Rows(iTh).Item(11) = sOD + sStk
          Case 7
            dtLPStacks.Rows(iTh).Item(12) = sOD + sStk
        End Select
      Next
      ' Only the last stack row, and only when the component has a thermal tab, takes the thermal
      ' tab texts. Each text replaces its cell only when it was set.
      If iStk = UBound(LandPatrn.LandRef.Stacks) And ThisDoc.Comp.Misc.hasThermalTab Then
        If TopLndStr <> "" Then dtLPStacks.Rows(iTh).Item(3) = TopLndStr
        If DandRStr <> "" Then dtLPStacks.Rows(iTh).Item(12) = DandRStr
        If BotLndStr <> "" Then dtLPStacks.Rows(iTh).Item(11) = BotLndStr
      End If
    Next

    ' Only the first fiducial gets a row. Its pin column shows the fiducial label, and layer 15
    ' art goes to the keepout column.
    If LandPatrn.Fiducials IsNot Nothing Then
      iPad = 0
      dtLPStacks.Rows.Add()
      iTh = dtLPStacks.Rows.Count - 1
      dtLPStacks.Rows(iTh).Item(0) = LandPatrn.Fiducials(iPad).StkName
      dtLPStacks.Rows(iTh).Item(1) = LandPatrn.Fiducials(iPad).StkName
      dtLPStacks.Rows(iTh).Item(2) = My.Resources.Fiducial
      For i = 0 To UBound(LandPatrn.Fiducials(0).Art)
        sOD = LandPatrn.Fiducials(iPad).Art(i).Type + ", "
        Select Case LandPatrn.Fiducials(0).Art(i).Type
          Case Shape.Circ.Name
            sStk = mm_n_2CurUnit_str(LandPatrn.Fiducials(0).Art(i).Circ.D, ThisDoc.Unit)
          Case Shape.Sqr.Name
            sStk = mm_n_2CurUnit_str(LandPatrn.Fiducials(0).Art(i).Rect.Size.W, ThisDoc.Unit)
        End Select
        Select Case LandPatrn.Fiducials(iPad).Art(i).iLyr
          Case 0
            dtLPStacks.Rows(iTh).Item(3) = sOD + sStk
          Case 5
            dtLPStacks.Rows(iTh).Item(11) = sOD + sStk
          Case 15
            dtLPStacks.Rows(iTh).Item(13) = sOD + sStk
        End Select
      Next
    End If
    ' AcceptChanges marks the rows as unchanged, so only edits made later in the grid count as
    ' pending changes.
    dtLPStacks.AcceptChanges()

    ' Binding raises DataBindingComplete, which sets which columns are visible and which are
    ' read-only.
    DGVStackData.DataSource = dtLPStacks
    DGVStackData.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
    DGVStackData.AutoResizeColumns()
    DGVStackData.AutoResizeRows()

  End Sub

  ''' <summary>
  ''' Runs after every binding of the grid, also when it binds its columns anew on first being
  ''' shown (the Padstacks tab), so the settings below hold for the columns the user sees.
  ''' </summary>
  Private Sub DGVStackData_DataBindingComplete(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles DGVStackData.DataBindingComplete
    For i As Integer = 0 To DGVStackData.Columns.Count - 1
      DGVStackData.Columns(i).Visible = True
      DGVStackData.Columns(i).ReadOnly = True
      ' Every column is first reset to visible and read-only. Then column 0 is hidden and column 1
      ' made editable. For SMD parts the columns from inner land through hole are hidden, and for
      ' other parts the paste mask column is hidden.
      Select Case i
        Case 0
          DGVStackData.Columns(i).Visible = False
        Case 1
          DGVStackData.Columns(i).ReadOnly = False
        Case 4, 5, 6, 7, 8, 9, 10
          If ThisDoc.Technology = Technology.SMD_PART Then
            DGVStackData.Columns(i).Visible = False
          End If
        Case 12
          If ThisDoc.Technology <> Technology.SMD_PART Then
            DGVStackData.Columns(i).Visible = False
          End If
      End Select
    Next

  End Sub

  ''' <summary>
  ''' Height of each grid panel: tab header height + 8, plus the column header, plus the row count
  ''' times the first row's height. It adds 21 when the columns are wider than the tab control and
  ''' is capped at 200. Example: tab 20, header 23, 5 rows of 22 gives 161, or 182 with wide
  ''' columns; 10 rows would give 271, capped to 200.
  ''' </summary>
  Private Sub SetDGVDataSize()
    ' The panels are switched first: the tab control reports its tab height only once shown.
    PnlLib.Visible = False
    PnlShowData.Visible = True
    ' Perform layout calculations here.
    Try
      Dim ColResizeCnt As Integer
      Dim TotColWidth As Integer
      Dim iCol As Integer

      ColResizeCnt = TabControlPads.ItemSize.Height + 8

      TotColWidth = 0
      ' Rows(0) throws on an empty grid; the catch reports it and skips the rest.
      ColResizeCnt = ColResizeCnt + DGVPinData.ColumnHeadersHeight + (DGVPinData.Rows.Count * DGVPinData.Rows(0).Height)
      ' The pin grid counts the width of all its columns. The stack grid, below, counts only
      ' visible ones, since DataBindingComplete hides some.
      For iCol = 0 To DGVPinData.Columns.Count - 1
        TotColWidth = TotColWidth + DGVPinData.Columns(iCol).Width
      Next
      If TabControlPads.Width < TotColWidth Then ColResizeCnt = ColResizeCnt + 21
      If ColResizeCnt > 200 Then ColResizeCnt = 200
      PinPnlH = ColResizeCnt

      ColResizeCnt = TabControlPads.ItemSize.Height + 8
      TotColWidth = 0
      ColResizeCnt = ColResizeCnt + DGVStackData.ColumnHeadersHeight + (DGVStackData.Rows.Count * DGVStackData.Rows(0).Height)
      For iCol = 0 To DGVStackData.Columns.Count - 1
        If DGVStackData.Columns(iCol).Visible Then TotColWidth = TotColWidth + DGVStackData.Columns(iCol).Width
      Next
      If TabControlPads.Width < TotColWidth Then ColResizeCnt = ColResizeCnt + 21
      If ColResizeCnt > 200 Then ColResizeCnt = 200
      StackPnlH = ColResizeCnt
      ' Both heights are kept in PinPnlH and StackPnlH. The top panel takes the one of the tab now
      ' selected, where index 0 is the pin tab.
      If TabControlPads.SelectedIndex = 0 Then PanelTop.Height = PinPnlH Else PanelTop.Height = StackPnlH

    Catch ex As Exception
      ReportExceptionCatched(ex)
    End Try

  End Sub
  Private Sub TxtTermType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtTermType.Click
    ' Clicking shows the whole terminal type text as a tooltip.
    ToolTip1.SetToolTip(TxtTermType, TxtTermType.Text)
  End Sub
#End Region

  ''' <summary>
  ''' Returns True when any input is wrong. After sc0 each enabled check runs even when an earlier
  ''' one failed, so every bad field is marked in one pass.
  ''' </summary>
  Private Function CheckCompInp() As Boolean
    Dim ErrData As Boolean = False

    Try
      ClrInpErrPrvdrs()
      Select Case CalcType
        Case CompType.BGA, CompType.CGA, CompType.LGA, CompType.HDR, CompType.PGA, CompType.SMTConnector
          ' Grid array types and mounting holes have their own checks first. The general checks
          ' from sc0 on run in either case.
          If Chk_GAInp() Then ErrData = True : GoTo sc0
        Case CompType.MTG
          If Check.MtgHole Then
            If ChkMtg() Then ErrData = True : GoTo sc0
          End If
      End Select
sc0:
      If Check.Hdr Then If ChkCompHdr() Then ErrData = True
      If Check.Wire Then If ChkWire() Then ErrData = True
      If Check.Generic Then If ChkConnector() Then ErrData = True

      If CheckL() Then ErrData = True

      If CheckS() Then ErrData = True

      If CheckT() Then ErrData = True

      If CheckW() Then ErrData = True

      ' A dimension whose check is off is reset to 0 for both min and max. For mounting holes D1
      ' and d2 are left as ChkMtg and ChkWire set them.
      If Not Check.MtgHole Then
        If Check.D1 Then
          If CheckD1() Then ErrData = True
        Else
          ThisDoc.Comp.Dimens.D1.min = 0
          ThisDoc.Comp.Dimens.D1.max = 0
        End If
        If Check.d2 Then
          If Checkd2() Then ErrData = True
        Else
          ThisDoc.Comp.Dimens.d2.min = 0
          ThisDoc.Comp.Dimens.d2.max = 0
        End If
      End If

      ' For axial parts an empty M minimum is allowed and stored as 0. For axial parts an empty h2
      ' maximum is stored as 0, and for radial parts an empty K minimum is stored as 0.
      If Check.M Then
        If CalcType = CompType.Axial Then
          If TxtBxMmin.Text.Trim = "" Then
            ThisDoc.Comp.Dimens.M.min = 0
          Else
            If CheckM() Then ErrData = True
          End If
        Else
          If CheckM() Then ErrData = True
        End If
      End If

      If Check.h2 Then
        If CalcType = CompType.Axial Then
          If TxtBxh2max.Text.Trim = "" Then
            ThisDoc.Comp.Dimens.h2.max = 0
          Else
            If Checkh2() Then ErrData = True
          End If
        Else
          If Checkh2() Then ErrData = True
        End If
      End If

      If Check.K Then
        If CalcType = CompType.Radial Then
          If TxtBxKmin.Text = "" Then
            ThisDoc.Comp.Dimens.K.min = 0
          Else
            If CheckK() Then ErrData = True
          End If
        Else
          If CheckK() Then ErrData = True
        End If
      End If

      If Check.Tab Then If CheckTab() Then ErrData = True

      If Check.A Then If CheckA() Then ErrData = True

      If Check.B Then If CheckB() Then ErrData = True

      If Check.H1 Then If CheckH1() Then ErrData = True

      ' The stage and global data panels stay disabled while any error remains.
      PnlStgData.Enabled = Not ErrData
      PnlGlobalData.Enabled = Not ErrData

    Catch

      ' Any exception from a check counts as an input error.
      ErrData = True

    End Try

    ' On error the component data tabs go back to the first tab.
    If ErrData Then CType(ComponentDataTabControl, TabControl).SelectedIndex = 0
    Return ErrData

  End Function

  ''' <summary>
  ''' Stores the wire gauge when one is selected, and the wire diameter as d2.nom in millimetres. A
  ''' zero or invalid diameter marks the text box and returns True.
  ''' </summary>
  Private Function ChkWire() As Boolean

    Dim Desc As String
    Dim oEr As Boolean = False

    Try

      If CboBxCompWireGa.SelectedIndex > -1 Then ThisDoc.Comp.Misc.WireGa = CInt(CboBxCompWireGa.Text)
      Desc = ChkNotZero(TxtBxCompWireDia.Text)
      If Desc = "" Then
        ThisDoc.Comp.Dimens.d2.nom = CurUnit_str_2_mm_n(TxtBxCompWireDia.Text, ThisDoc.Unit)
      Else
        ErrorProvider1.SetError(TxtBxCompWireDia, Desc) : oEr = True
      End If

    Catch ex As Exception
      oEr = True
    End Try

    Return oEr

  End Function

  ''' <summary>
  ''' Copies the hardware choices into ThisDoc.Comp.Misc, then parses hardware size, hole, keepout,
  ''' pad diameter and satellite vias, converting lengths from the document unit to millimetres.
  ''' Returns True when a field is marked or an exception is caught.
  ''' </summary>
  Private Function ChkMtg() As Boolean

    Dim ErrHndl As sErrHndl
    Dim oEr As Boolean = False

    Try

      ThisDoc.Comp.Misc.BodyStyle = CboBxMtgHdwrType.SelectedIndex
      ThisDoc.Comp.Misc.Fit = CboBxMtgHdwrFit.SelectedIndex
      ThisDoc.Comp.Misc.Plate = ChkBxMtgHeadPlate.Checked
      ThisDoc.Comp.Misc.MountStyle = CboBxMtgAppProfile.SelectedIndex

      ' Hardware type 1 needs a size that is not negative. Type 0 only asks for a type. Other
      ' types store the size text as it is.
      If CboBxMtgHdwrType.SelectedIndex = 1 Then
        ErrHndl.Desc = ChkNotNeg(CboBxMtgHdwrSize.Text)
        If ErrHndl.Desc = "" Then
          ThisDoc.Comp.Misc.HdwrSize = CboBxMtgHdwrSize.Text
        Else
          ' The icon padding is -16 for a simple combo box and -32 for one with a drop-down
          ' button.
          If CboBxMtgHdwrSize.DropDownStyle = ComboBoxStyle.Simple Then
            ErrorProvider1.SetIconPadding(CboBxMtgHdwrSize, -16)
          Else
            ErrorProvider1.SetIconPadding(CboBxMtgHdwrSize, -32)
          End If
          ErrorProvider1.SetError(CboBxMtgHdwrSize, ErrHndl.Desc) : oEr = True
        End If
      ElseIf CboBxMtgHdwrType.SelectedIndex = 0 Then
        ErrorProvider1.SetError(CboBxMtgHdwrType, "Select a type")
      Else
        ThisDoc.Comp.Misc.HdwrSize = CboBxMtgHdwrSize.Text
      End If

      ErrHndl.Desc = ChkNotNeg(TxtBxMtgHdwrDia.Text)
      If ErrHndl.Desc = "" Then
        ThisDoc.Comp.Dimens.Hole.nom = CurUnit_str_2_mm_n(TxtBxMtgHdwrDia.Text, ThisDoc.Unit)
      Else
        ErrorProvider1.SetError(TxtBxMtgHdwrDia, ErrHndl.Desc) : oEr = True
      End If

      ' d2.nom comes from outside this method and is compared with the hole just parsed.
      If CboBxMtgHdwrType.SelectedIndex = 0 AndAlso ThisDoc.Comp.Dimens.d2.nom > ThisDoc.Comp.Dimens.Hole.nom Then
        ErrorProvider1.SetError(CboBxMtgHdwrSize, "Hardware can't exceed hole size") : oEr = True
      End If

      ' The 13.9 limit is in millimetres, like the stored hole, and the message shows it in the
      ' document unit.
      If ThisDoc.Comp.Dimens.Hole.nom > 13.9 Then
        ErrorProvider1.SetError(TxtBxMtgHdwrDia, "Hole size limit (" + mm_n_2CurUnit_str(13.9, ThisDoc.Unit) + ") exceeded") : oEr = True
      End If

      If TxtBxMtgKeepoutDia.Text = "" Then
        ThisDoc.Comp.Dimens.K1a.nom = 0
      Else
        ErrHndl.Desc = ChkNotNeg(TxtBxMtgKeepoutDia.Text)
        If ErrHndl.Desc = "" Then
          ThisDoc.Comp.Dimens.K1a.nom = CurUnit_str_2_mm_n(TxtBxMtgKeepoutDia.Text, ThisDoc.Unit)
        Else
          ErrorProvider1.SetError(TxtBxMtgKeepoutDia, ErrHndl.Desc) : oEr = True
        End If
      End If

      ' With a plated head, the pad diameter must be greater than the hole. Without plating it
      ' only has to be non-negative, and profile index 1 skips it and keeps the previous D1.
      If ChkBxMtgHeadPlate.Checked Then
        ErrHndl.Desc = ChkGreaterThan(TxtBxMtgAppDia.Text, ThisDoc.Comp.Dimens.Hole.nom)
        If ErrHndl.Desc = "" Then
          ThisDoc.Comp.Dimens.D1.nom = CurUnit_str_2_mm_n(TxtBxMtgAppDia.Text, ThisDoc.Unit)
        Else
          ErrorProvider1.SetError(TxtBxMtgAppDia, ErrHndl.Desc) : oEr = True
        End If
      ElseIf CboBxMtgAppProfile.SelectedIndex <> 1 Then
        ErrHndl.Desc = ChkNotNeg(TxtBxMtgAppDia.Text)
        If ErrHndl.Desc = "" Then
          ThisDoc.Comp.Dimens.D1.nom = CurUnit_str_2_mm_n(TxtBxMtgAppDia.Text, ThisDoc.Unit)
        Else
          ErrorProvider1.SetError(TxtBxMtgAppDia, ErrHndl.Desc) : oEr = True
        End If
      End If

      ' The keepout is set a second time, replacing the value above. For an unplated head any
      ' number is used and anything else gives 0. A plated head always gets 0.
      If Not ChkBxMtgHeadPlate.Checked Then
        ErrHndl.Desc = ChkIsNum(TxtBxMtgKeepoutDia.Text)
        If ErrHndl.Desc = "" Then
          ThisDoc.Comp.Dimens.K1a.nom = CurUnit_str_2_mm_n(TxtBxMtgKeepoutDia.Text, ThisDoc.Unit)
        Else
          ThisDoc.Comp.Dimens.K1a.nom = 0
        End If
      Else
        ThisDoc.Comp.Dimens.K1a.nom = 0
      End If

      ' Satellite vias are read only when there is a pad diameter and a via count. A negative
      ' count throws, and the catch turns that into an error. A count of 0, or no count, zeroes
      ' the via hole and offset.
      If ThisDoc.Comp.Dimens.D1.nom > 0 And Not TxtBxMtgSatViaNo.Text.Trim = "" Then
        ErrHndl.Desc = ChkNotNeg(TxtBxMtgSatViaNo.Text)
        If ErrHndl.Desc = "" Then
          ThisDoc.Comp.Misc.SatVia.No = CInt(TxtBxMtgSatViaNo.Text)
        Else
          ErrorProvider1.SetError(TxtBxMtgSatViaNo, ErrHndl.Desc)
          Throw New ArgumentException()
        End If
        If ThisDoc.Comp.Misc.SatVia.No > 0 Then
          ErrHndl.Desc = ChkNotZero(TxtBxMtgSatViaDia.Text)
          If ErrHndl.Desc = "" Then
            ThisDoc.Comp.Misc.SatVia.Hole = CurUnit_str_2_mm_n(TxtBxMtgSatViaDia.Text, ThisDoc.Unit)
          Else
            ErrorProvider1.SetError(TxtBxMtgSatViaDia, ErrHndl.Desc) : oEr = True
          End If
          ' The via offset only has to be a number, so zero or negative values are accepted.
          ErrHndl.Desc = ChkIsNum(TxtBxMtgSatViaOffset.Text)
          If ErrHndl.Desc = "" Then
            ThisDoc.Comp.Misc.SatVia.Offset = CurUnit_str_2_mm_n(TxtBxMtgSatViaOffset.Text, ThisDoc.Unit)
          Else
            ErrorProvider1.SetError(TxtBxMtgSatViaOffset, ErrHndl.Desc) : oEr = True
          End If
        Else
          ThisDoc.Comp.Misc.SatVia.Hole = 0
          ThisDoc.Comp.Misc.SatVia.Offset = 0
        End If
      Else
        ThisDoc.Comp.Misc.SatVia.No = 0
        ThisDoc.Comp.Misc.SatVia.Hole = 0
        ThisDoc.Comp.Misc.SatVia.Offset = 0
      End If

    Catch ex As Exception
      oEr = True
    End Try

    Return oEr

  End Function

End Class
