' Fills shared global tables at startup: one- or two-letter dimension modifier codes, shape
' symbols and names, the short identifier strings kept in BldId, and the default preference record
' DfltPref. InitDflts is the entry point for the defaults and runs its sub-steps in a fixed order,
' ending with InitWizDflt. Some steps read values set by other routines here: InitFidDflts copies
' Shape.Circ.Name, so InitShp must run before it. InitLayerDflts sizes the layer array from
' BldId.LayerNames, so InitBldId must run first. InitGlobalDflts also scans the library directory
' to build the ordered list of library file paths.
Option Explicit On
Option Strict On

Imports System.IO
Imports LP_Wizard.Globals

Partial Module Init

#Region " DimMod "
   ''' <summary>
   ''' Diagonal codes join the vertical and horizontal letters, e.g. UpLt is "U" plus "L", giving
   ''' "UL"; H and V stand alone.
   ''' </summary>
   Private Sub InitDimMod()
      DimMod.Top = "T"
      DimMod.Side = "S"
      DimMod.Front = "F"
      DimMod.Up = "U"
      DimMod.Dn = "D"
      DimMod.Lt = "L"
      DimMod.Rt = "R"
      DimMod.UpLt = "UL"
      DimMod.UpRt = "UR"
      DimMod.DnLt = "DL"
      DimMod.DnRt = "DR"
      DimMod.H = "H"
      DimMod.V = "V"
   End Sub

#End Region

#Region " Shp "
   ''' <summary>
   ''' Gives each shape a short symbol and a name; some names and labels come from localized
   ''' resources, so their text depends on the resource culture.
   ''' </summary>
   Private Sub InitShp()
      Shape.Circ.sym = "c"
      Shape.Circ.Name = My.Resources.Circle
      Shape.Circ.Label = My.Resources.Round

      Shape.Cham.sym = "f"
      Shape.Cham.Name = "chamfer"

      Shape.Hole.sym = "h"
      Shape.Hole.Name = "hole"
      ' Hole and Slot share the symbol "h" and differ only by Name, so a lookup by symbol alone
      ' returns whichever it meets first.
      Shape.Slot.sym = "h"
      Shape.Slot.Name = "slot"

      Shape.Line.sym = "l"
      Shape.Line.Name = "line"

      Shape.Oblong.sym = "b"
      Shape.Oblong.Name = My.Resources.Oblong1
      Shape.Oblong.Label = "Oblong"

      Shape.PolyLn.sym = "u"
      Shape.PolyLn.Name = "contour"

      Shape.Rect.sym = "r"
      Shape.Rect.Name = My.Resources.Rectangle1
      Shape.Rect.Label = My.Resources.Rectangle

      Shape.RndRect.sym = "n"
      Shape.RndRect.Name = "rounded_rectangle"
      Shape.RndRect.Label = "Rounded-Rectangle"

      Shape.DRect.sym = "d"
      Shape.DRect.Name = "rectangle_d"             ' Old name changed : "track"
      Shape.DRect.Label = My.Resources.DShape

      Shape.Sqr.sym = "s"
      Shape.Sqr.Name = "square"
      Shape.Sqr.Label = "Square"

      ' Separator gets only a symbol; its Name and Label are left unassigned here.
      Shape.Separator.sym = "_"

      ' Text and CircThrml use multi-character symbols ("txt", "ct"), so symbol handling cannot
      ' assume one character.
      Shape.Text.sym = "txt"
      Shape.Text.Name = "text"

      Shape.CircThrml.sym = "ct"
      Shape.CircThrml.Name = "circle_thermal"

      ' Block and Contour get only a Label, with no symbol or name.
      Shape.Block.Label = "Block"
      Shape.Contour.Label = "Contour"
   End Sub

#End Region

#Region " BldId "
   Private Sub InitBldId()
      ' Sizes LayerNames to 26 entries (0 to 25); InitLayerDflts uses this upper bound for
      ' DfltPref.Lyr, so a layer added here also needs a matching InitLayerDflt call.
      ReDim BldId.LayerNames(25)
      BldId.LayerNames(0) = "TOP"
      BldId.LayerNames(1) = "INNER LAYERS"
      BldId.LayerNames(2) = "INNER ANTIPAD"
      BldId.LayerNames(3) = "INNER THERMAL"
      BldId.LayerNames(4) = "BOTTOM"
      BldId.LayerNames(5) = "SOLDERMASK TOP"
      BldId.LayerNames(6) = "SOLDERMASK BOTTOM"
      BldId.LayerNames(7) = "PASTEMASK TOP"
      BldId.LayerNames(8) = "PASTEMASK BOTTOM"
      BldId.LayerNames(9) = "SILKSCREEN TOP"
      BldId.LayerNames(10) = "SILKSCREEN BOTTOM"
      BldId.LayerNames(11) = "ASSEMBLY TOP"
      BldId.LayerNames(12) = "ASSEMBLY BOTTOM"
      BldId.LayerNames(13) = "COURTYARD"
      BldId.LayerNames(14) = "DOCUMENTATION"
      BldId.LayerNames(15) = "KEEPOUT TOP SIDE"
      BldId.LayerNames(16) = "KEEPOUT INNER"
      BldId.LayerNames(17) = "KEEPOUT OPP SIDE"
      BldId.LayerNames(18) = "KEEPOUT ALL LAYERS"
      BldId.LayerNames(19) = "BACKGROUND"
      BldId.LayerNames(20) = "HIGHLIGHT"
      BldId.LayerNames(21) = "COMPONENT"
      BldId.LayerNames(22) = "GOALS"
      BldId.LayerNames(23) = "DIMENSIONS"
      BldId.LayerNames(24) = "PIN NUMBERS"
      BldId.LayerNames(25) = "GRID"

      BldId.Dflt = "dflt"

      ' Each group starts with a prefix key (GlblPref, RulePref, StgPref, DrftPref, FabLvlPref,
      ' EnvPref), followed by the field keys of that group.
      BldId.GlblPref = "Glbl_Pf"
      BldId.Unit = "units"
      BldId.HinName = "h_in_nm"
      BldId.RulePref = "Rl_Pf"
      BldId.Gmin = "g_mn"
      BldId.Gtmin = "gt_mn"
      BldId.GXmin = "gx_mn"
      BldId.GYmin = "gy_mn"
      BldId.SilkSpc = "silk_mn"
      BldId.Web = "Web_mn"
      BldId.GangMskShp = "gmsk_shp"
      BldId.TrmAtK = "trm_k"

      BldId.StgPref = "Stg_Pf"
      BldId.BallSz = "ball_sz"
      BldId.LeadSz = "lead_sz"
      BldId.BallPct = "ball_pct"
      BldId.LeadPct = "lead_pct"

      BldId.LandVarP = "var_p"
      BldId.LandVarM = "var_m"
      BldId.FabTol = "fb_tol"
      BldId.AsyTol = "pl_tol"
      BldId.Crnd = "c_rnd"
      BldId.XYrnd = "xy_rnd"
      BldId.LocEnv = "env"
      BldId.ToeGoal = "toe_gl"
      BldId.HeelGoal = "heel_gl"
      BldId.SideGoal = "sd_gl"
      BldId.PphyGoal = "ppy_gl"
      BldId.CYX = "cyd_xs"
      BldId.Origin = "origin"
      BldId.PadShp = "dflt_shp"
      BldId.Pin1Shp = "pin_1_shp"
      BldId.TrimShp = "trm_shp"
      BldId.CrnrRad = "crnr_rad"
      BldId.LndOnAsy = "asy_lnd"

      BldId.DrftPref = "Drft_Pf"
      BldId.SilkLnW = "silk_ln_w"
      BldId.SilkTxtH = "silk_txt_h"
      BldId.SilkTxtR = "silk_txt_r"
      BldId.SilkMap = "silk_map"
      BldId.SilkRnd = "silk_rnd"
      BldId.AsyLnW = "asy_ln_w"
      BldId.AssyTxtHmax = "asy_txt_h_mx"
      BldId.AssyTxtHmin = "asy_txt_h_mn"
      BldId.AssyTxtR = "asy_txt_r"
      BldId.AssyMap = "asy_map"
      BldId.AssyRnd = "asy_rnd"
      BldId.CyLn = "cy_ln_w"
      BldId.XonCy = "x_on_cy"
      BldId.BdyOtl = "bdy_ln_w"
      BldId.SmaskX = "sm_os_x"
      BldId.SmaskY = "sm_os_y"
      BldId.PmaskCal = "pm_cal"
      BldId.Pmasku = "pm_os"
      BldId.PmaskXu = "pm_os_x"
      BldId.PmaskYu = "pm_os_y"
      BldId.Pmaskp = "pm_os_pct"
      BldId.SmaskT = "sm_tab_os"
      BldId.PmaskT = "pm_tab_os_pct"

      BldId.FabLvlPref = "Fab_Lvl_Pf"
      BldId.FabLvl = "fab_lvl"
      BldId.FabAllow = "min_ann_rng"
      BldId.HoleOvrLead = "hl_os_ld"
      ' This later assignment overwrites the "min_ann_rng" set two lines above, so FabAllow ends
      ' up holding "fab_all".
      BldId.FabAllow = "fab_all"
      BldId.ThIdOvrHole = "id_os_hl"
      BldId.ThOdOvrId = "od_os_id"
      BldId.SpokePct = "spk_pct"

      BldId.EnvPref = "Env_Pf"
      ' GlblEnv holds "env", the same string as LocEnv above.
      BldId.GlblEnv = "env"
      BldId.UsrSfx = "usr_sfx"
      BldId.Land = "Land"
      BldId.SWVer = "sw_ver"
      BldId.BldDate = "bld_dt"

      ' Geometry keys come in base and numbered forms made by adding the digit, e.g. "dx", "dx1",
      ' "dx2".
      BldId.Shp = "shp"
      BldId.C = "c"
      BldId.C1 = "c1"
      BldId.C2 = "c2"
      BldId.Y = "y"
      BldId.Y1 = "y1"
      BldId.Y2 = "y2"
      BldId.X = "x"
      BldId.X1 = "x1"
      BldId.X2 = "x2"
      BldId.DX = "dx"
      BldId.DX1 = "dx1"
      BldId.DX2 = "dx2"
      BldId.DY = "dy"
      BldId.DY1 = "dy1"
      BldId.DY2 = "dy2"
      BldId.SpokeW = "sp_w"
      BldId.SpokeW1 = "sp_w1"
      BldId.SpokeW2 = "sp_w2"
      BldId.V = "v"
      BldId.V1 = "v1"
      BldId.V2 = "v2"

      BldId.PStacks = "p_stks"
      BldId.FidStk = "f_stk"

      BldId.Name = "name"
      BldId.Pins = "pins"
   End Sub

#End Region

#Region " InitDflts "
   ''' <summary>
   ''' The order matters: fiducial defaults read Shape.Circ.Name, layer defaults read
   ''' BldId.LayerNames, and InitWizDflt runs last, after every other default is in place.
   ''' </summary>
   Private Sub InitDflts()
      InitNetDflts()
      InitGlobalDflts()
      InitFidDflts()
      InitDrftDflts()
      InitLayerDflts()
      InitSMD()
      InitPTH()

      InitWizDflt()
   End Sub

   Private Sub InitFidDflts()
      DfltPref.Fiducial.Land = 1.0            ' 0 = do not draw
      DfltPref.Fiducial.Mask = 2.0            ' 0 = do not draw
      DfltPref.Fiducial.KpOut = 2.0           ' 0 = do not draw
      ' Copies the value Shape.Circ.Name holds at call time, so it is only meaningful once InitShp
      ' has run.
      DfltPref.Fiducial.Shape = Shape.Circ.Name
      DfltPref.Fiducial.Rot = 0               ' 0 or 90 for now
      DfltPref.Fiducial.BGAAdd = 1.0
      DfltPref.Fiducial.QFPAdd = 0.625
   End Sub

   Private Sub InitNetDflts()
      DfltPref.Netwk.AutoChk = True
   End Sub

   Private Sub InitGlobalDflts()
      ' Three pad shape entries, all resource strings: Oblong, Rectangle and D shape at indexes 0,
      ' 1 and 2.
      ReDim strPadShp(2)
      strPadShp(0) = My.Resources.Oblong
      strPadShp(1) = My.Resources.Rectangle
      strPadShp(2) = My.Resources.DShape

      ' Plain string concatenation, so a PgmDir that already ends in a backslash yields a doubled
      ' separator.
      DfltPref.Glbl.dat = PgmDir & "\DefaultUser.xml"     ' Current user default file

      DfltPref.Glbl.HinName = True

      DfltPref.Glbl.Unit = New sUnit
      DfltPref.Glbl.Unit.CurrentUnit = iUnit.Milimeters

      DfltPref.Glbl.iEnv = -1                              ' Local environ
      DfltPref.Glbl.eSufx = New String() {"M", "N", "L", "USR"}         ' local env suffix 

      ' A value of -1 lies outside both suffix arrays, which span indexes 0 to 3 (eSufx) and 0 to
      ' 4 (fSufx).
      DfltPref.Glbl.iFabLvl = -1
      DfltPref.Glbl.fSufx = New String() {"A", "B", "C", "USR", "P"}    ' Fab Lvl Suffix

      DfltPref.Rule.Dflt = True
      DfltPref.Rule.minG = 0.2                    ' Min gap between pads
      DfltPref.Rule.minGt = 0.2           ' if small pads w/ small masks, should be 0.075
      DfltPref.Rule.Silk2Pad = 0.25
      DfltPref.Rule.SMWebMin = 0.075
      DfltPref.Rule.GangMskShp = eGangMaskShp.Contour
      DfltPref.Rule.TrmAtK = 0.15

      ' Creates new plbFiles array
      Dim NewRow As DataRow
      ' Builds a two-column table: Lib holds the upper-cased file name used for sorting and
      ' matching, and File holds the full path that ends up in plbFiles.
      Dim dsPlb As New DataSet
      Dim dtPlb As New DataTable("New")
      Dim dvPlb As DataView
      Dim row As Integer
      dsPlb.Tables.Clear()
      dsPlb.Tables.Add(dtPlb)
      dtPlb.Columns.Add("Lib")
      dtPlb.Columns.Add("File")
      ' If the directory is missing, the table stays empty, plbcount becomes -1, the loops below
      ' do nothing, and plbFiles is redimensioned to an empty array.
      If Directory.Exists(plbDir) Then
         For Each strFileName As String In Directory.GetFiles(plbDir)
            Dim ThisFileInfo As New FileInfo(strFileName)
            ' The extension test compares against the lower-cased file name, so plbFileExt only
            ' matches when it is itself lower case.
            If ThisFileInfo.Name.ToLower.EndsWith(plbFileExt) Then
               dtPlb.Rows.Add()
               row = dtPlb.Rows.Count - 1
               dtPlb.Rows(row).Item(0) = ThisFileInfo.Name.ToUpper
               dtPlb.Rows(row).Item(1) = strFileName
            End If
         Next
      End If
      ' Sorting through a DataView and ToTable produces a new table ordered by Lib; dtPlb then
      ' points to that copy.
      dvPlb = New DataView(dtPlb)
      dvPlb.Sort = "Lib"
      dtPlb = dvPlb.ToTable()
      ' This is the last row index, not the row count; the moves below keep the count the same, so
      ' it stays valid.
      Dim plbcount As Integer = dtPlb.Rows.Count - 1
      ' Each of the five loops moves one named library to index 0, so later moves land above
      ' earlier ones. The final top order is PCBM-STARTER, BGA7351B, SMN7351B, SMM7351B, SML7351B,
      ' then the rest alphabetically. Names are compared in upper case because Lib was
      ' upper-cased.
      For row = 0 To plbcount
         If dtPlb.Rows(row).Item(0).ToString = "SML7351B.PLB09" Then
            ' The values are copied into a fresh row before the original is removed, then the copy
            ' is inserted at the top; Exit For stops after the first match.
            NewRow = dtPlb.NewRow
            NewRow.Item(dtPlb.Columns(0).ColumnName) = dtPlb.Rows(row).Item(0)
            NewRow.Item(dtPlb.Columns(1).ColumnName) = dtPlb.Rows(row).Item(1)
            dtPlb.Rows.RemoveAt(row)
            dtPlb.Rows.InsertAt(NewRow, 0)
            Exit For
         End If
      Next
      For row = 0 To plbcount
         If dtPlb.Rows(row).Item(0).ToString = "SMM7351B.PLB09" Then
            NewRow = dtPlb.NewRow
            NewRow.Item(dtPlb.Columns(0).ColumnName) = dtPlb.Rows(row).Item(0)
            NewRow.Item(dtPlb.Columns(1).ColumnName) = dtPlb.Rows(row).Item(1)
            dtPlb.Rows.RemoveAt(row)
            dtPlb.Rows.InsertAt(NewRow, 0)
            Exit For
         End If
      Next
      For row = 0 To plbcount
         If dtPlb.Rows(row).Item(0).ToString = "SMN7351B.PLB09" Then
            NewRow = dtPlb.NewRow
            NewRow.Item(dtPlb.Columns(0).ColumnName) = dtPlb.Rows(row).Item(0)
            NewRow.Item(dtPlb.Columns(1).ColumnName) = dtPlb.Rows(row).Item(1)
            dtPlb.Rows.RemoveAt(row)
            dtPlb.Rows.InsertAt(NewRow, 0)
            Exit For
         End If
      Next
      For row = 0 To plbcount
         If dtPlb.Rows(row).Item(0).ToString = "BGA7351B.PLB09" Then
            NewRow = dtPlb.NewRow
            NewRow.Item(dtPlb.Columns(0).ColumnName) = dtPlb.Rows(row).Item(0)
            NewRow.Item(dtPlb.Columns(1).ColumnName) = dtPlb.Rows(row).Item(1)
            dtPlb.Rows.RemoveAt(row)
            dtPlb.Rows.InsertAt(NewRow, 0)
            Exit For
         End If
      Next
      For row = 0 To plbcount
         If dtPlb.Rows(row).Item(0).ToString = "PCBM-STARTER.PLB09" Then
            NewRow = dtPlb.NewRow
            NewRow.Item(dtPlb.Columns(0).ColumnName) = dtPlb.Rows(row).Item(0)
            NewRow.Item(dtPlb.Columns(1).ColumnName) = dtPlb.Rows(row).Item(1)
            dtPlb.Rows.RemoveAt(row)
            dtPlb.Rows.InsertAt(NewRow, 0)
            Exit For
         End If
      Next

      ' plbFiles takes the full paths from the File column, in the reordered table order.
      ReDim DfltPref.Glbl.plbFiles(plbcount)
      For row = 0 To plbcount
         DfltPref.Glbl.plbFiles(row) = dtPlb.Rows(row).Item(1).ToString
      Next

      ' Of the three entries, only "Land Pattern" is included by default.
      ReDim DfltPref.Glbl.PCBL(2)
      DfltPref.Glbl.PCBL(0).Name = "Component"
      DfltPref.Glbl.PCBL(0).include = False
      DfltPref.Glbl.PCBL(1).Name = "Build Info"
      DfltPref.Glbl.PCBL(1).include = False
      DfltPref.Glbl.PCBL(2).Name = "Land Pattern"
      DfltPref.Glbl.PCBL(2).include = True

      DfltPref.Glbl.WarnUnsavedCalcExit = True

      ' Nine attribute entries with resource-based names; only the first, geometry height, is
      ' included by default.
      ReDim DfltPref.Glbl.Attribs(8)
      DfltPref.Glbl.Attribs(0).Name = My.Resources.GeometryHeight
      DfltPref.Glbl.Attribs(0).include = True
      DfltPref.Glbl.Attribs(1).Name = My.Resources.Description
      DfltPref.Glbl.Attribs(1).include = False
      DfltPref.Glbl.Attribs(2).Name = My.Resources.StandardName
      DfltPref.Glbl.Attribs(2).include = False
      DfltPref.Glbl.Attribs(3).Name = My.Resources.Manufacturer
      DfltPref.Glbl.Attribs(3).include = False
      DfltPref.Glbl.Attribs(4).Name = My.Resources.MfrPackageName
      DfltPref.Glbl.Attribs(4).include = False
      DfltPref.Glbl.Attribs(5).Name = My.Resources.MfrPackageCode
      DfltPref.Glbl.Attribs(5).include = False
      DfltPref.Glbl.Attribs(6).Name = My.Resources.MfrPackageDescription
      DfltPref.Glbl.Attribs(6).include = False
      DfltPref.Glbl.Attribs(7).Name = My.Resources.OnLineLink
      DfltPref.Glbl.Attribs(7).include = False
      DfltPref.Glbl.Attribs(8).Name = My.Resources.LocalArchive
      DfltPref.Glbl.Attribs(8).include = False
   End Sub

   Private Sub InitDrftDflts()
      DfltPref.Draft.Dflt = True
      DfltPref.Draft.SilkLn = 0.2
      DfltPref.Draft.SilkTxt.H = 1.5
      DfltPref.Draft.SilkTxt.Ratio = 10
      DfltPref.Draft.SilkMap = 1
      DfltPref.Draft.SilkRnd = 0.1
      DfltPref.Draft.AsyLn = 0.1
      ' Assembly text has a height range (Hmax 1.5, Hmin 0.5), while silkscreen text above has a
      ' single height H.
      DfltPref.Draft.AssyTxt.Hmax = 1.5
      DfltPref.Draft.AssyTxt.Hmin = 0.5
      DfltPref.Draft.AssyTxt.Ratio = 10
      DfltPref.Draft.AssyMap = 1
      DfltPref.Draft.AssyRnd = 0
      DfltPref.Draft.SmaskT = 0
      DfltPref.Draft.PmaskT = 40
      DfltPref.Draft.CyLn = 0.05
      DfltPref.Draft.BdyOtl = 0.001
      DfltPref.Draft.XonCY = True
   End Sub

#End Region

#Region " InitLayerDflts "
   ''' <summary>
   ''' DfltPref is passed ByRef and shadows the module-level name, so the writes land in whatever
   ''' record the caller passes. Arguments run display colour A, R, G, B, then PtrCol A, R, G, B.
   ''' Layer must already be within Lyr's bounds.
   ''' </summary>
   Private Sub InitLayerDflt(ByRef DfltPref As sPref, ByVal Layer As Integer, ByVal dcA As Integer, ByVal dcR As Integer, ByVal dcG As Integer, _
                             ByVal dcB As Integer, ByVal pcA As Integer, ByVal pcR As Integer, ByVal pcG As Integer, ByVal pcB As Integer)

      DfltPref.Lyr(Layer).DispCol.A = dcA
      DfltPref.Lyr(Layer).DispCol.R = dcR
      DfltPref.Lyr(Layer).DispCol.G = dcG
      DfltPref.Lyr(Layer).DispCol.B = dcB

      DfltPref.Lyr(Layer).PtrCol.A = pcA
      DfltPref.Lyr(Layer).PtrCol.R = pcR
      DfltPref.Lyr(Layer).PtrCol.G = pcG
      DfltPref.Lyr(Layer).PtrCol.B = pcB

   End Sub

   Private Sub InitLayerDflts()
      ' ReDim without Preserve recreates Lyr with 26 empty entries, clearing any earlier layer
      ' data. Index 8 gets no InitLayerDflt call, so it keeps the default values of a new element.
      ' Example: layer 20 gets display 255,255,255,0 and PtrCol 0,0,0,0, including a zero alpha.
      ReDim DfltPref.Lyr(UBound(BldId.LayerNames))

      'Layer 0
      InitLayerDflt(DfltPref, 0, 255, 0, 0, 255, 255, 192, 192, 192)

      'Layer 1
      InitLayerDflt(DfltPref, 1, 255, 64, 128, 128, 255, 128, 128, 128)

      'Layer 2
      InitLayerDflt(DfltPref, 2, 255, 128, 128, 0, 255, 128, 128, 128)

      'Layer 3
      InitLayerDflt(DfltPref, 3, 255, 128, 128, 128, 255, 128, 128, 128)

      'Layer 4
      InitLayerDflt(DfltPref, 4, 255, 255, 0, 0, 255, 128, 128, 128)

      'Layer 5
      InitLayerDflt(DfltPref, 5, 255, 128, 128, 255, 255, 192, 192, 192)

      'Layer 6
      InitLayerDflt(DfltPref, 6, 255, 255, 128, 128, 255, 192, 192, 192)

      'Layer 7
      InitLayerDflt(DfltPref, 7, 255, 192, 192, 255, 255, 192, 192, 192)

      'Layer 8               (unused)
      'Layer 9
      InitLayerDflt(DfltPref, 9, 255, 255, 255, 255, 255, 0, 0, 0)

      'Layer 10
      InitLayerDflt(DfltPref, 10, 255, 255, 255, 255, 255, 0, 0, 0)

      'Layer 11
      InitLayerDflt(DfltPref, 11, 255, 255, 215, 0, 255, 0, 0, 0)

      'Layer 12
      InitLayerDflt(DfltPref, 12, 255, 255, 128, 64, 255, 0, 0, 0)

      'Layer 13
      InitLayerDflt(DfltPref, 13, 255, 255, 0, 255, 255, 0, 0, 0)

      'Layer 14
      InitLayerDflt(DfltPref, 14, 255, 255, 255, 255, 255, 0, 0, 0)

      'Layer 15
      InitLayerDflt(DfltPref, 15, 255, 0, 255, 255, 255, 0, 0, 0)

      'Layer 16
      InitLayerDflt(DfltPref, 16, 255, 0, 255, 255, 255, 0, 0, 0)

      'Layer 17
      InitLayerDflt(DfltPref, 17, 255, 0, 255, 255, 255, 0, 0, 0)

      'Layer 18
      InitLayerDflt(DfltPref, 18, 255, 0, 255, 255, 255, 0, 0, 0)

      'Layer 19
      InitLayerDflt(DfltPref, 19, 255, 0, 0, 0, 255, 255, 255, 255)

      'Layer 20
      InitLayerDflt(DfltPref, 20, 255, 255, 255, 0, 0, 0, 0, 0)

      'Layer 21
      InitLayerDflt(DfltPref, 21, 255, 224, 224, 224, 255, 0, 0, 0)

      'Layer 22
      InitLayerDflt(DfltPref, 22, 255, 255, 255, 255, 255, 0, 0, 0)

      'Layer 23
      InitLayerDflt(DfltPref, 23, 255, 0, 255, 255, 255, 128, 128, 128)

      'Layer 24
      InitLayerDflt(DfltPref, 24, 255, 0, 255, 255, 255, 0, 0, 0)

      'Layer 25
      InitLayerDflt(DfltPref, 25, 255, 0, 255, 255, 255, 0, 0, 0)

   End Sub
#End Region

#Region " SMD "

   ''' <summary>
   ''' Only groups the per-family default calls and holds no state of its own, so adding a family
   ''' means adding its call to this list.
   ''' </summary>
   Private Sub InitSMD()
      InitBGADflt()
      InitCAEDflt()
      InitCHPDflt()
      InitCHPADflt()
      InitCGADflt()
      InitDFNDflt()
      InitDIOSVDflt()
      InitXTLDflt()
      InitLCCDflt()
      InitLGADflt()
      InitMLDDflt()
      InitMLFDflt()
      InitOSCDflt()
      InitPLCDflt()
      InitQFNDflt()
      InitQFPDflt()
      InitSMCDflt()
      InitSODflt()
      InitSODDflt()
      InitSOFLDflt()
      InitSOJDflt()
      InitSONDflt()
      InitSOTDflt()
      InitTOtlDflt()
   End Sub

#End Region

End Module
