Partial Class Calc
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Calc))
        '
        'TxtBxGenericRowPitch
        '
        resources.ApplyResources(Me.TxtBxGenericRowPitch, "TxtBxGenericRowPitch")
        Me.TxtBxGenericRowPitch.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxGenericRowPitch, CType(resources.GetObject("TxtBxGenericRowPitch.IconPadding"), Integer))
        Me.TxtBxGenericRowPitch.Name = "TxtBxGenericRowPitch"
        '
        'TxtBxGenericPosPitch
        '
        resources.ApplyResources(Me.TxtBxGenericPosPitch, "TxtBxGenericPosPitch")
        Me.TxtBxGenericPosPitch.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxGenericPosPitch, CType(resources.GetObject("TxtBxGenericPosPitch.IconPadding"), Integer))
        Me.TxtBxGenericPosPitch.Name = "TxtBxGenericPosPitch"
        '
        'TxtBxGenericPosCnt
        '
        resources.ApplyResources(Me.TxtBxGenericPosCnt, "TxtBxGenericPosCnt")
        Me.TxtBxGenericPosCnt.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxGenericPosCnt.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxGenericPosCnt, CType(resources.GetObject("TxtBxGenericPosCnt.IconPadding"), Integer))
        Me.TxtBxGenericPosCnt.Name = "TxtBxGenericPosCnt"
        '
        'TxtBxGenericTtlPins
        '
        resources.ApplyResources(Me.TxtBxGenericTtlPins, "TxtBxGenericTtlPins")
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxGenericTtlPins, CType(resources.GetObject("TxtBxGenericTtlPins.IconPadding"), Integer))
        Me.TxtBxGenericTtlPins.Name = "TxtBxGenericTtlPins"
        '
        'TxtBxGenericRowCnt
        '
        resources.ApplyResources(Me.TxtBxGenericRowCnt, "TxtBxGenericRowCnt")
        Me.TxtBxGenericRowCnt.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxGenericRowCnt.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxGenericRowCnt, CType(resources.GetObject("TxtBxGenericRowCnt.IconPadding"), Integer))
        Me.TxtBxGenericRowCnt.Name = "TxtBxGenericRowCnt"
        '
        'CboBxPTHOrigin
        '
        Me.CboBxPTHOrigin.BackColor = System.Drawing.SystemColors.Window
        Me.CboBxPTHOrigin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ErrorProvider1.SetIconPadding(Me.CboBxPTHOrigin, CType(resources.GetObject("CboBxPTHOrigin.IconPadding"), Integer))
        resources.ApplyResources(Me.CboBxPTHOrigin, "CboBxPTHOrigin")
        Me.CboBxPTHOrigin.Items.AddRange(New Object() {resources.GetString("CboBxPTHOrigin.Items"), resources.GetString("CboBxPTHOrigin.Items1")})
        Me.CboBxPTHOrigin.Name = "CboBxPTHOrigin"
        '
        'LblGenericMtgHolePatrnImage
        '
        resources.ApplyResources(Me.LblGenericMtgHolePatrnImage, "LblGenericMtgHolePatrnImage")
        Me.LblGenericMtgHolePatrnImage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ErrorProvider1.SetIconPadding(Me.LblGenericMtgHolePatrnImage, CType(resources.GetObject("LblGenericMtgHolePatrnImage.IconPadding"), Integer))
        Me.LblGenericMtgHolePatrnImage.Name = "LblGenericMtgHolePatrnImage"
        '
        'TxtBxGenericMd
        '
        Me.TxtBxGenericMd.AllowDrop = True
        resources.ApplyResources(Me.TxtBxGenericMd, "TxtBxGenericMd")
        Me.TxtBxGenericMd.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxGenericMd, CType(resources.GetObject("TxtBxGenericMd.IconPadding"), Integer))
        Me.TxtBxGenericMd.Name = "TxtBxGenericMd"
        '
        'TxtBxGenericM1b
        '
        resources.ApplyResources(Me.TxtBxGenericM1b, "TxtBxGenericM1b")
        Me.TxtBxGenericM1b.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxGenericM1b, CType(resources.GetObject("TxtBxGenericM1b.IconPadding"), Integer))
        Me.TxtBxGenericM1b.Name = "TxtBxGenericM1b"
        '
        'TxtBxGenericM1a
        '
        resources.ApplyResources(Me.TxtBxGenericM1a, "TxtBxGenericM1a")
        Me.TxtBxGenericM1a.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxGenericM1a, CType(resources.GetObject("TxtBxGenericM1a.IconPadding"), Integer))
        Me.TxtBxGenericM1a.Name = "TxtBxGenericM1a"
        '
        'TxtBxGenericMB
        '
        resources.ApplyResources(Me.TxtBxGenericMB, "TxtBxGenericMB")
        Me.TxtBxGenericMB.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxGenericMB, CType(resources.GetObject("TxtBxGenericMB.IconPadding"), Integer))
        Me.TxtBxGenericMB.Name = "TxtBxGenericMB"
        '
        'TxtBxGenericMA
        '
        resources.ApplyResources(Me.TxtBxGenericMA, "TxtBxGenericMA")
        Me.TxtBxGenericMA.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxGenericMA, CType(resources.GetObject("TxtBxGenericMA.IconPadding"), Integer))
        Me.TxtBxGenericMA.Name = "TxtBxGenericMA"
        '
        'LblGenericKeyHolePatrnImage
        '
        resources.ApplyResources(Me.LblGenericKeyHolePatrnImage, "LblGenericKeyHolePatrnImage")
        Me.LblGenericKeyHolePatrnImage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ErrorProvider1.SetIconPadding(Me.LblGenericKeyHolePatrnImage, CType(resources.GetObject("LblGenericKeyHolePatrnImage.IconPadding"), Integer))
        Me.LblGenericKeyHolePatrnImage.Name = "LblGenericKeyHolePatrnImage"
        '
        'TxtBxGenericKd2
        '
        Me.TxtBxGenericKd2.AllowDrop = True
        resources.ApplyResources(Me.TxtBxGenericKd2, "TxtBxGenericKd2")
        Me.TxtBxGenericKd2.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxGenericKd2, CType(resources.GetObject("TxtBxGenericKd2.IconPadding"), Integer))
        Me.TxtBxGenericKd2.Name = "TxtBxGenericKd2"
        '
        'TxtBxGenericKd1
        '
        Me.TxtBxGenericKd1.AllowDrop = True
        resources.ApplyResources(Me.TxtBxGenericKd1, "TxtBxGenericKd1")
        Me.TxtBxGenericKd1.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxGenericKd1, CType(resources.GetObject("TxtBxGenericKd1.IconPadding"), Integer))
        Me.TxtBxGenericKd1.Name = "TxtBxGenericKd1"
        '
        'TxtBxGenericK1b
        '
        resources.ApplyResources(Me.TxtBxGenericK1b, "TxtBxGenericK1b")
        Me.TxtBxGenericK1b.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxGenericK1b, CType(resources.GetObject("TxtBxGenericK1b.IconPadding"), Integer))
        Me.TxtBxGenericK1b.Name = "TxtBxGenericK1b"
        '
        'TxtBxGenericK1a
        '
        resources.ApplyResources(Me.TxtBxGenericK1a, "TxtBxGenericK1a")
        Me.TxtBxGenericK1a.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxGenericK1a, CType(resources.GetObject("TxtBxGenericK1a.IconPadding"), Integer))
        Me.TxtBxGenericK1a.Name = "TxtBxGenericK1a"
        '
        'TxtBxGenericKB
        '
        resources.ApplyResources(Me.TxtBxGenericKB, "TxtBxGenericKB")
        Me.TxtBxGenericKB.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxGenericKB, CType(resources.GetObject("TxtBxGenericKB.IconPadding"), Integer))
        Me.TxtBxGenericKB.Name = "TxtBxGenericKB"
        '
        'TxtBxGenericKA
        '
        resources.ApplyResources(Me.TxtBxGenericKA, "TxtBxGenericKA")
        Me.TxtBxGenericKA.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxGenericKA, CType(resources.GetObject("TxtBxGenericKA.IconPadding"), Integer))
        Me.TxtBxGenericKA.Name = "TxtBxGenericKA"
        '
        'TxtBxGenericAb
        '
        resources.ApplyResources(Me.TxtBxGenericAb, "TxtBxGenericAb")
        Me.TxtBxGenericAb.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxGenericAb, CType(resources.GetObject("TxtBxGenericAb.IconPadding"), Integer))
        Me.TxtBxGenericAb.Name = "TxtBxGenericAb"
        '
        'TxtBxGenericBa
        '
        resources.ApplyResources(Me.TxtBxGenericBa, "TxtBxGenericBa")
        Me.TxtBxGenericBa.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxGenericBa, CType(resources.GetObject("TxtBxGenericBa.IconPadding"), Integer))
        Me.TxtBxGenericBa.Name = "TxtBxGenericBa"
        '
        'TxtBxGenericB
        '
        resources.ApplyResources(Me.TxtBxGenericB, "TxtBxGenericB")
        Me.TxtBxGenericB.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxGenericB, CType(resources.GetObject("TxtBxGenericB.IconPadding"), Integer))
        Me.TxtBxGenericB.Name = "TxtBxGenericB"
        '
        'TxtBxGenericA
        '
        resources.ApplyResources(Me.TxtBxGenericA, "TxtBxGenericA")
        Me.TxtBxGenericA.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxGenericA, CType(resources.GetObject("TxtBxGenericA.IconPadding"), Integer))
        Me.TxtBxGenericA.Name = "TxtBxGenericA"
        '
        'TxtBxGenericH
        '
        Me.TxtBxGenericH.AllowDrop = True
        resources.ApplyResources(Me.TxtBxGenericH, "TxtBxGenericH")
        Me.TxtBxGenericH.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxGenericH, CType(resources.GetObject("TxtBxGenericH.IconPadding"), Integer))
        Me.TxtBxGenericH.Name = "TxtBxGenericH"
        '
        'TxtBxSMpmY
        '
        Me.TxtBxSMpmY.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxSMpmY, CType(resources.GetObject("TxtBxSMpmY.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxSMpmY, "TxtBxSMpmY")
        Me.TxtBxSMpmY.Name = "TxtBxSMpmY"
        '
        'TxtBxSMpmX
        '
        Me.TxtBxSMpmX.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxSMpmX, CType(resources.GetObject("TxtBxSMpmX.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxSMpmX, "TxtBxSMpmX")
        Me.TxtBxSMpmX.Name = "TxtBxSMpmX"
        '
        'TxtBxLnom
        '
        Me.TxtBxLnom.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxLnom, CType(resources.GetObject("TxtBxLnom.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxLnom, "TxtBxLnom")
        Me.TxtBxLnom.Name = "TxtBxLnom"
        '
        'TxtBxPolAngle
        '
        Me.TxtBxPolAngle.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPolAngle, CType(resources.GetObject("TxtBxPolAngle.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxPolAngle, "TxtBxPolAngle")
        Me.TxtBxPolAngle.Name = "TxtBxPolAngle"
        '
        'TxtBxAsyRnd
        '
        Me.TxtBxAsyRnd.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxAsyRnd, CType(resources.GetObject("TxtBxAsyRnd.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxAsyRnd, "TxtBxAsyRnd")
        Me.TxtBxAsyRnd.Name = "TxtBxAsyRnd"
        '
        'TxtBxSilkRnd
        '
        Me.TxtBxSilkRnd.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxSilkRnd, CType(resources.GetObject("TxtBxSilkRnd.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxSilkRnd, "TxtBxSilkRnd")
        Me.TxtBxSilkRnd.Name = "TxtBxSilkRnd"
        '
        'TxtBxMinGt
        '
        Me.TxtBxMinGt.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxMinGt, CType(resources.GetObject("TxtBxMinGt.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxMinGt, "TxtBxMinGt")
        Me.TxtBxMinGt.Name = "TxtBxMinGt"
        '
        'TxtBxA2nom
        '
        Me.TxtBxA2nom.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxA2nom, CType(resources.GetObject("TxtBxA2nom.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxA2nom, "TxtBxA2nom")
        Me.TxtBxA2nom.Name = "TxtBxA2nom"
        '
        'TxtBxB2nom
        '
        Me.TxtBxB2nom.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxB2nom, CType(resources.GetObject("TxtBxB2nom.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxB2nom, "TxtBxB2nom")
        Me.TxtBxB2nom.Name = "TxtBxB2nom"
        '
        'TxtBxMtgKeepoutDia
        '
        Me.TxtBxMtgKeepoutDia.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxMtgKeepoutDia, CType(resources.GetObject("TxtBxMtgKeepoutDia.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxMtgKeepoutDia, "TxtBxMtgKeepoutDia")
        Me.TxtBxMtgKeepoutDia.Name = "TxtBxMtgKeepoutDia"
        '
        'LblDfltDat
        '
        Me.LblDfltDat.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblDfltDat, "LblDfltDat")
        Me.LblDfltDat.Name = "LblDfltDat"
        '
        'TxtBxDfltDat
        '
        Me.TxtBxDfltDat.AcceptsReturn = True
        resources.ApplyResources(Me.TxtBxDfltDat, "TxtBxDfltDat")
        Me.TxtBxDfltDat.Name = "TxtBxDfltDat"
        Me.TxtBxDfltDat.ReadOnly = True
        Me.TxtBxDfltDat.TabStop = False
        '
        'CbobxUnits
        '
        Me.CbobxUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbobxUnits.FormattingEnabled = True
        resources.ApplyResources(Me.CbobxUnits, "CbobxUnits")
        Me.CbobxUnits.Name = "CbobxUnits"
        '
        'BtnCompOK
        '
        Me.BtnCompOK.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.BtnCompOK, "BtnCompOK")
        Me.BtnCompOK.Name = "BtnCompOK"
        Me.BtnCompOK.TabStop = False
        Me.BtnCompOK.UseVisualStyleBackColor = False
        '
        'PnlData
        '
        resources.ApplyResources(Me.PnlData, "PnlData")
        Me.PnlData.Controls.Add(Me.ComponentDataTabControl)
        Me.PnlData.Name = "PnlData"
        '
        'ComponentDataTabControl
        '
        resources.ApplyResources(Me.ComponentDataTabControl, "ComponentDataTabControl")
        Me.ComponentDataTabControl.Controls.Add(Me.ComponentTab)
        Me.ComponentDataTabControl.Controls.Add(Me.LandPatternTab)
        Me.ComponentDataTabControl.Controls.Add(Me.CalculatorSettingsTab)
        Me.ComponentDataTabControl.Controls.Add(Me.GlobalSettingsTab)
        Me.ComponentDataTabControl.Controls.Add(Me.StatisticsTab)
        Me.ComponentDataTabControl.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.ComponentDataTabControl.Multiline = True
        Me.ComponentDataTabControl.Name = "ComponentDataTabControl"
        Me.ComponentDataTabControl.SelectedIndex = 0
        '
        'ComponentTab
        '
        Me.ComponentTab.BackColor = System.Drawing.SystemColors.Control
        Me.ComponentTab.Controls.Add(Me.PnlCompData)
        resources.ApplyResources(Me.ComponentTab, "ComponentTab")
        Me.ComponentTab.Name = "ComponentTab"
        '
        'PnlCompData
        '
        Me.PnlCompData.Controls.Add(Me.PnlCompHdr)
        Me.PnlCompData.Controls.Add(Me.PnlMtgHole)
        Me.PnlCompData.Controls.Add(Me.PnlCompWire)
        Me.PnlCompData.Controls.Add(Me.PnlAltIn)
        Me.PnlCompData.Controls.Add(Me.PnlNomTol)
        Me.PnlCompData.Controls.Add(Me.PnlMinMax)
        Me.PnlCompData.Controls.Add(Me.PnlGenericComp)
        resources.ApplyResources(Me.PnlCompData, "PnlCompData")
        Me.PnlCompData.Name = "PnlCompData"
        '
        'PnlCompHdr
        '
        Me.PnlCompHdr.BackColor = System.Drawing.SystemColors.Control
        Me.PnlCompHdr.Controls.Add(Me.PnlPolAngle)
        Me.PnlCompHdr.Controls.Add(Me.ChkBxPolTab)
        Me.PnlCompHdr.Controls.Add(Me.PnlHdrNotSrchOpt)
        Me.PnlCompHdr.Controls.Add(Me.ChkBxPullBk)
        Me.PnlCompHdr.Controls.Add(Me.Pnl_GAPinPatrn)
        Me.PnlCompHdr.Controls.Add(Me.ChkBxTab)
        Me.PnlCompHdr.Controls.Add(Me.ChkBxFid)
        Me.PnlCompHdr.Controls.Add(Me.PnlTtlPins)
        Me.PnlCompHdr.Controls.Add(Me.PnlXcludeTab)
        Me.PnlCompHdr.Controls.Add(Me.PnlPitch)
        Me.PnlCompHdr.Controls.Add(Me.PnlPins)
        Me.PnlCompHdr.Controls.Add(Me.PnlABPins)
        Me.PnlCompHdr.Controls.Add(Me.PnlPullBk)
        Me.PnlCompHdr.Controls.Add(Me.PnlCompCboA)
        Me.PnlCompHdr.Controls.Add(Me.PnlCompCbo2)
        Me.PnlCompHdr.Controls.Add(Me.PnlCompCbo1)
        Me.PnlCompHdr.Controls.Add(Me.PnlCompCboB)
        Me.PnlCompHdr.Controls.Add(Me.PnlL1L2Pins)
        Me.PnlCompHdr.Controls.Add(Me.PnlBGABall)
        Me.PnlCompHdr.Controls.Add(Me.Pnl_GAPins)
        Me.PnlCompHdr.Controls.Add(Me.PnlAlign)
        Me.PnlCompHdr.Controls.Add(Me.PnlSnom)
        Me.PnlCompHdr.Controls.Add(Me.PnlTCnom)
        Me.PnlCompHdr.Controls.Add(Me.PnlB2nom)
        Me.PnlCompHdr.Controls.Add(Me.PnlA2nom)
        Me.PnlCompHdr.Controls.Add(Me.PnlBGABallType)
        Me.PnlCompHdr.Controls.Add(Me.PnlLGALeadType)
        resources.ApplyResources(Me.PnlCompHdr, "PnlCompHdr")
        Me.PnlCompHdr.Name = "PnlCompHdr"
        '
        'PnlPolAngle
        '
        Me.PnlPolAngle.Controls.Add(Me.PctrBxZeta)
        Me.PnlPolAngle.Controls.Add(Me.LblPolAngle1)
        Me.PnlPolAngle.Controls.Add(Me.TxtBxPolAngle)
        Me.PnlPolAngle.Controls.Add(Me.LblPolAngle)
        resources.ApplyResources(Me.PnlPolAngle, "PnlPolAngle")
        Me.PnlPolAngle.Name = "PnlPolAngle"
        '
        'PctrBxZeta
        '
        resources.ApplyResources(Me.PctrBxZeta, "PctrBxZeta")
        Me.PctrBxZeta.Name = "PctrBxZeta"
        Me.PctrBxZeta.TabStop = False
        '
        'LblPolAngle1
        '
        resources.ApplyResources(Me.LblPolAngle1, "LblPolAngle1")
        Me.LblPolAngle1.Name = "LblPolAngle1"
        Me.LblPolAngle1.UseWaitCursor = True
        '
        'LblPolAngle
        '
        Me.LblPolAngle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPolAngle, "LblPolAngle")
        Me.LblPolAngle.Name = "LblPolAngle"
        '
        'ChkBxPolTab
        '
        resources.ApplyResources(Me.ChkBxPolTab, "ChkBxPolTab")
        Me.ChkBxPolTab.Name = "ChkBxPolTab"
        Me.ChkBxPolTab.TabStop = False
        '
        'PnlHdrNotSrchOpt
        '
        Me.PnlHdrNotSrchOpt.Controls.Add(Me.Lbl_GAsrchOpt)
        resources.ApplyResources(Me.PnlHdrNotSrchOpt, "PnlHdrNotSrchOpt")
        Me.PnlHdrNotSrchOpt.Name = "PnlHdrNotSrchOpt"
        '
        'Lbl_GAsrchOpt
        '
        resources.ApplyResources(Me.Lbl_GAsrchOpt, "LblBGAsrchOpt")
        Me.Lbl_GAsrchOpt.Name = "LblBGAsrchOpt"
        '
        'ChkBxPullBk
        '
        resources.ApplyResources(Me.ChkBxPullBk, "ChkBxPullBk")
        Me.ChkBxPullBk.Name = "ChkBxPullBk"
        Me.ChkBxPullBk.TabStop = False
        '
        'Pnl_GAPinPatrn
        '
        resources.ApplyResources(Me.Pnl_GAPinPatrn, "Pnl_GAPinPatrn")
        Me.Pnl_GAPinPatrn.Controls.Add(Me.NumUDPinPatrn)
        Me.Pnl_GAPinPatrn.Controls.Add(Me.LblPinPatrnImage)
        Me.Pnl_GAPinPatrn.Controls.Add(Me.LblPinPatrn)
        Me.Pnl_GAPinPatrn.Name = "Pnl_GAPinPatrn"
        '
        'NumUDPinPatrn
        '
        resources.ApplyResources(Me.NumUDPinPatrn, "NumUDPinPatrn")
        Me.NumUDPinPatrn.Maximum = New Decimal(New Integer() {19, 0, 0, 0})
        Me.NumUDPinPatrn.Name = "NumUDPinPatrn"
        '
        'LblPinPatrn
        '
        Me.LblPinPatrn.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblPinPatrn.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.LblPinPatrn, "LblPinPatrn")
        Me.LblPinPatrn.Name = "LblPinPatrn"
        '
        'ChkBxTab
        '
        resources.ApplyResources(Me.ChkBxTab, "ChkBxTab")
        Me.ChkBxTab.Name = "ChkBxTab"
        Me.ChkBxTab.TabStop = False
        '
        'ChkBxFid
        '
        resources.ApplyResources(Me.ChkBxFid, "ChkBxFid")
        Me.ChkBxFid.Name = "ChkBxFid"
        Me.ChkBxFid.TabStop = False
        '
        'PnlTtlPins
        '
        Me.PnlTtlPins.Controls.Add(Me.LblTtlPins)
        Me.PnlTtlPins.Controls.Add(Me.TxtBxSigPins)
        resources.ApplyResources(Me.PnlTtlPins, "PnlTtlPins")
        Me.PnlTtlPins.Name = "PnlTtlPins"
        '
        'LblTtlPins
        '
        Me.LblTtlPins.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblTtlPins, "LblTtlPins")
        Me.LblTtlPins.Name = "LblTtlPins"
        '
        'PnlXcludeTab
        '
        Me.PnlXcludeTab.Controls.Add(Me.LblXcludeTab)
        resources.ApplyResources(Me.PnlXcludeTab, "PnlXcludeTab")
        Me.PnlXcludeTab.Name = "PnlXcludeTab"
        '
        'LblXcludeTab
        '
        Me.LblXcludeTab.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblXcludeTab, "LblXcludeTab")
        Me.LblXcludeTab.Name = "LblXcludeTab"
        '
        'PnlPitch
        '
        Me.PnlPitch.Controls.Add(Me.TxtBxPitch)
        Me.PnlPitch.Controls.Add(Me.LblPitch)
        resources.ApplyResources(Me.PnlPitch, "PnlPitch")
        Me.PnlPitch.Name = "PnlPitch"
        '
        'LblPitch
        '
        Me.LblPitch.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPitch, "LblPitch")
        Me.LblPitch.Name = "LblPitch"
        '
        'PnlPins
        '
        Me.PnlPins.Controls.Add(Me.TxtBxPinPkg)
        Me.PnlPins.Controls.Add(Me.LblPinPkg)
        resources.ApplyResources(Me.PnlPins, "PnlPins")
        Me.PnlPins.Name = "PnlPins"
        '
        'LblPinPkg
        '
        Me.LblPinPkg.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPinPkg, "LblPinPkg")
        Me.LblPinPkg.Name = "LblPinPkg"
        '
        'PnlABPins
        '
        Me.PnlABPins.Controls.Add(Me.TxtBxPinsB)
        Me.PnlABPins.Controls.Add(Me.LblABsize)
        Me.PnlABPins.Controls.Add(Me.TxtBxPinsA)
        Me.PnlABPins.Controls.Add(Me.LblABPins)
        Me.PnlABPins.Controls.Add(Me.LblPinsA)
        Me.PnlABPins.Controls.Add(Me.LblPinsB)
        resources.ApplyResources(Me.PnlABPins, "PnlABPins")
        Me.PnlABPins.Name = "PnlABPins"
        '
        'LblABsize
        '
        resources.ApplyResources(Me.LblABsize, "LblABsize")
        Me.LblABsize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblABsize.Name = "LblABsize"
        '
        'LblABPins
        '
        Me.LblABPins.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblABPins, "LblABPins")
        Me.LblABPins.Name = "LblABPins"
        '
        'LblPinsA
        '
        Me.LblPinsA.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPinsA, "LblPinsA")
        Me.LblPinsA.Name = "LblPinsA"
        '
        'LblPinsB
        '
        Me.LblPinsB.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPinsB, "LblPinsB")
        Me.LblPinsB.Name = "LblPinsB"
        '
        'PnlPullBk
        '
        Me.PnlPullBk.Controls.Add(Me.LblPullBk)
        Me.PnlPullBk.Controls.Add(Me.TxtBxPullBk)
        resources.ApplyResources(Me.PnlPullBk, "PnlPullBk")
        Me.PnlPullBk.Name = "PnlPullBk"
        '
        'LblPullBk
        '
        Me.LblPullBk.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblPullBk, "LblPullBk")
        Me.LblPullBk.Name = "LblPullBk"
        '
        'PnlCompCboA
        '
        Me.PnlCompCboA.Controls.Add(Me.CboBxCompA)
        Me.PnlCompCboA.Controls.Add(Me.LblCompCboA)
        resources.ApplyResources(Me.PnlCompCboA, "PnlCompCboA")
        Me.PnlCompCboA.Name = "PnlCompCboA"
        '
        'LblCompCboA
        '
        Me.LblCompCboA.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblCompCboA, "LblCompCboA")
        Me.LblCompCboA.Name = "LblCompCboA"
        '
        'PnlCompCbo2
        '
        Me.PnlCompCbo2.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.PnlCompCbo2.Controls.Add(Me.CboBxComp2)
        Me.PnlCompCbo2.Controls.Add(Me.LblCompCbo2)
        resources.ApplyResources(Me.PnlCompCbo2, "PnlCompCbo2")
        Me.PnlCompCbo2.Name = "PnlCompCbo2"
        '
        'LblCompCbo2
        '
        Me.LblCompCbo2.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.LblCompCbo2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblCompCbo2, "LblCompCbo2")
        Me.LblCompCbo2.Name = "LblCompCbo2"
        '
        'PnlCompCbo1
        '
        Me.PnlCompCbo1.Controls.Add(Me.CboBxComp1)
        Me.PnlCompCbo1.Controls.Add(Me.LblCompCbo1)
        resources.ApplyResources(Me.PnlCompCbo1, "PnlCompCbo1")
        Me.PnlCompCbo1.Name = "PnlCompCbo1"
        '
        'LblCompCbo1
        '
        Me.LblCompCbo1.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.LblCompCbo1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblCompCbo1, "LblCompCbo1")
        Me.LblCompCbo1.Name = "LblCompCbo1"
        '
        'PnlCompCboB
        '
        Me.PnlCompCboB.Controls.Add(Me.CboBxCompB)
        Me.PnlCompCboB.Controls.Add(Me.LblCompCboB)
        resources.ApplyResources(Me.PnlCompCboB, "PnlCompCboB")
        Me.PnlCompCboB.Name = "PnlCompCboB"
        '
        'LblCompCboB
        '
        Me.LblCompCboB.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblCompCboB, "LblCompCboB")
        Me.LblCompCboB.Name = "LblCompCboB"
        '
        'PnlL1L2Pins
        '
        Me.PnlL1L2Pins.Controls.Add(Me.LblL1L2Size)
        Me.PnlL1L2Pins.Controls.Add(Me.TxtBxL2Pins)
        Me.PnlL1L2Pins.Controls.Add(Me.TxtBxL1Pins)
        Me.PnlL1L2Pins.Controls.Add(Me.LBlL1L2Pins)
        Me.PnlL1L2Pins.Controls.Add(Me.LblL1Pins)
        Me.PnlL1L2Pins.Controls.Add(Me.LblL2Pins)
        resources.ApplyResources(Me.PnlL1L2Pins, "PnlL1L2Pins")
        Me.PnlL1L2Pins.Name = "PnlL1L2Pins"
        '
        'LblL1L2Size
        '
        resources.ApplyResources(Me.LblL1L2Size, "LblL1L2Size")
        Me.LblL1L2Size.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblL1L2Size.Name = "LblL1L2Size"
        '
        'LBlL1L2Pins
        '
        Me.LBlL1L2Pins.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LBlL1L2Pins, "LBlL1L2Pins")
        Me.LBlL1L2Pins.Name = "LBlL1L2Pins"
        '
        'LblL1Pins
        '
        Me.LblL1Pins.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblL1Pins, "LblL1Pins")
        Me.LblL1Pins.Name = "LblL1Pins"
        '
        'LblL2Pins
        '
        Me.LblL2Pins.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblL2Pins, "LblL2Pins")
        Me.LblL2Pins.Name = "LblL2Pins"
        '
        'PnlBGABall
        '
        Me.PnlBGABall.Controls.Add(Me.TxtBxBGABall)
        Me.PnlBGABall.Controls.Add(Me.LblBGABallNom)
        resources.ApplyResources(Me.PnlBGABall, "PnlBGABall")
        Me.PnlBGABall.Name = "PnlBGABall"
        '
        'LblBGABallNom
        '
        Me.LblBGABallNom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblBGABallNom, "LblBGABallNom")
        Me.LblBGABallNom.Name = "LblBGABallNom"
        '
        'Pnl_GAPins
        '
        Me.Pnl_GAPins.Controls.Add(Me.CboBx_GAAlpha)
        Me.Pnl_GAPins.Controls.Add(Me.Lbl_GAAlpha)
        Me.Pnl_GAPins.Controls.Add(Me.LblBGACount)
        Me.Pnl_GAPins.Controls.Add(Me.TxtBx_GARowPitch)
        Me.Pnl_GAPins.Controls.Add(Me.Lbl_GACol)
        Me.Pnl_GAPins.Controls.Add(Me.TxtBx_GAColPitch)
        Me.Pnl_GAPins.Controls.Add(Me.TxtBx_GARowCnt)
        Me.Pnl_GAPins.Controls.Add(Me.LblBGAPitch)
        Me.Pnl_GAPins.Controls.Add(Me.Lbl_GARow)
        Me.Pnl_GAPins.Controls.Add(Me.TxtBx_GAColCnt)
        Me.Pnl_GAPins.Controls.Add(Me.LblBGATtlPins)
        Me.Pnl_GAPins.Controls.Add(Me.TxtBx_GATtlPins)
        resources.ApplyResources(Me.Pnl_GAPins, "Pnl_GAPins")
        Me.Pnl_GAPins.Name = "Pnl_GAPins"
        '
        'CboBx_GAAlpha
        '
        Me.CboBx_GAAlpha.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CboBx_GAAlpha, "CboBx_GAAlpha")
        Me.CboBx_GAAlpha.Items.AddRange(New Object() {resources.GetString("CboBx_GAAlpha.Items"), resources.GetString("CboBx_GAAlpha.Items1")})
        Me.CboBx_GAAlpha.Name = "CboBx_GAAlpha"
        '
        'Lbl_GAAlpha
        '
        Me.Lbl_GAAlpha.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Lbl_GAAlpha, "Lbl_GAAlpha")
        Me.Lbl_GAAlpha.Name = "Lbl_GAAlpha"
        '
        'LblBGACount
        '
        Me.LblBGACount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblBGACount, "LblBGACount")
        Me.LblBGACount.Name = "LblBGACount"
        '
        'Lbl_GACol
        '
        Me.Lbl_GACol.AutoEllipsis = True
        Me.Lbl_GACol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Lbl_GACol, "Lbl_GACol")
        Me.Lbl_GACol.Name = "Lbl_GACol"
        '
        'LblBGAPitch
        '
        Me.LblBGAPitch.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblBGAPitch, "LblBGAPitch")
        Me.LblBGAPitch.Name = "LblBGAPitch"
        '
        'Lbl_GARow
        '
        Me.Lbl_GARow.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Lbl_GARow, "Lbl_GARow")
        Me.Lbl_GARow.Name = "Lbl_GARow"
        '
        'LblBGATtlPins
        '
        Me.LblBGATtlPins.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblBGATtlPins, "LblBGATtlPins")
        Me.LblBGATtlPins.Name = "LblBGATtlPins"
        '
        'PnlAlign
        '
        Me.PnlAlign.Controls.Add(Me.TxtBxAlign)
        Me.PnlAlign.Controls.Add(Me.LblAlign)
        resources.ApplyResources(Me.PnlAlign, "PnlAlign")
        Me.PnlAlign.Name = "PnlAlign"
        '
        'LblAlign
        '
        Me.LblAlign.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblAlign, "LblAlign")
        Me.LblAlign.Name = "LblAlign"
        '
        'PnlSnom
        '
        Me.PnlSnom.AllowDrop = True
        Me.PnlSnom.Controls.Add(Me.TxtBxSnom)
        Me.PnlSnom.Controls.Add(Me.LblSnom)
        resources.ApplyResources(Me.PnlSnom, "PnlSnom")
        Me.PnlSnom.Name = "PnlSnom"
        '
        'LblSnom
        '
        Me.LblSnom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblSnom, "LblSnom")
        Me.LblSnom.Name = "LblSnom"
        '
        'PnlTCnom
        '
        Me.PnlTCnom.AllowDrop = True
        Me.PnlTCnom.Controls.Add(Me.TxtBxTCnom)
        Me.PnlTCnom.Controls.Add(Me.LblTCnom)
        resources.ApplyResources(Me.PnlTCnom, "PnlTCnom")
        Me.PnlTCnom.Name = "PnlTCnom"
        '
        'LblTCnom
        '
        Me.LblTCnom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblTCnom, "LblTCnom")
        Me.LblTCnom.Name = "LblTCnom"
        '
        'PnlB2nom
        '
        Me.PnlB2nom.AllowDrop = True
        Me.PnlB2nom.Controls.Add(Me.TxtBxB2nom)
        Me.PnlB2nom.Controls.Add(Me.LblB2nom)
        resources.ApplyResources(Me.PnlB2nom, "PnlB2nom")
        Me.PnlB2nom.Name = "PnlB2nom"
        '
        'LblB2nom
        '
        Me.LblB2nom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblB2nom, "LblB2nom")
        Me.LblB2nom.Name = "LblB2nom"
        '
        'PnlA2nom
        '
        Me.PnlA2nom.AllowDrop = True
        Me.PnlA2nom.Controls.Add(Me.TxtBxA2nom)
        Me.PnlA2nom.Controls.Add(Me.LblA2nom)
        resources.ApplyResources(Me.PnlA2nom, "PnlA2nom")
        Me.PnlA2nom.Name = "PnlA2nom"
        '
        'LblA2nom
        '
        Me.LblA2nom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblA2nom, "LblA2nom")
        Me.LblA2nom.Name = "LblA2nom"
        '
        'PnlBGABallType
        '
        Me.PnlBGABallType.Controls.Add(Me.CboBxBallType)
        Me.PnlBGABallType.Controls.Add(Me.LblBGABallType)
        resources.ApplyResources(Me.PnlBGABallType, "PnlBGABallType")
        Me.PnlBGABallType.Name = "PnlBGABallType"
        '
        'CboBxBallType
        '
        Me.CboBxBallType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CboBxBallType, "CboBxBallType")
        Me.CboBxBallType.Items.AddRange(New Object() {resources.GetString("CboBxBallType.Items"), resources.GetString("CboBxBallType.Items1")})
        Me.CboBxBallType.Name = "CboBxBallType"
        '
        'LblBGABallType
        '
        Me.LblBGABallType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblBGABallType, "LblBGABallType")
        Me.LblBGABallType.Name = "LblBGABallType"
        '
        'PnlLGALeadType
        '
        Me.PnlLGALeadType.Controls.Add(Me.CboBxLGALeadType)
        Me.PnlLGALeadType.Controls.Add(Me.LblLGALeadShp)
        resources.ApplyResources(Me.PnlLGALeadType, "PnlLGALeadType")
        Me.PnlLGALeadType.Name = "PnlLGALeadType"
        '
        'CboBxLGALeadType
        '
        Me.CboBxLGALeadType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CboBxLGALeadType, "CboBxLGALeadType")
        Me.CboBxLGALeadType.Items.AddRange(New Object() {resources.GetString("CboBxLGALeadType.Items"), resources.GetString("CboBxLGALeadType.Items1")})
        Me.CboBxLGALeadType.Name = "CboBxLGALeadType"
        '
        'LblLGALeadShp
        '
        Me.LblLGALeadShp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblLGALeadShp, "LblLGALeadShp")
        Me.LblLGALeadShp.Name = "LblLGALeadShp"
        '
        'PnlMtgHole
        '
        Me.PnlMtgHole.BackColor = System.Drawing.SystemColors.Control
        Me.PnlMtgHole.Controls.Add(Me.LblMtgOptional)
        Me.PnlMtgHole.Controls.Add(Me.GrpBxMtgHdwr)
        Me.PnlMtgHole.Controls.Add(Me.GrpBxSatVias)
        Me.PnlMtgHole.Controls.Add(Me.LblMtgSrchOpt)
        Me.PnlMtgHole.Controls.Add(Me.LabelHardwareWarn)
        resources.ApplyResources(Me.PnlMtgHole, "PnlMtgHole")
        Me.PnlMtgHole.Name = "PnlMtgHole"
        '
        'LblMtgOptional
        '
        resources.ApplyResources(Me.LblMtgOptional, "LblMtgOptional")
        Me.LblMtgOptional.Name = "LblMtgOptional"
        '
        'GrpBxMtgHdwr
        '
        Me.GrpBxMtgHdwr.Controls.Add(Me.PnlMtgKeepoutDia)
        Me.GrpBxMtgHdwr.Controls.Add(Me.LblMtgAppProfile)
        Me.GrpBxMtgHdwr.Controls.Add(Me.PnlMtgSupDia)
        Me.GrpBxMtgHdwr.Controls.Add(Me.CboBxMtgAppProfile)
        Me.GrpBxMtgHdwr.Controls.Add(Me.ChkBxMtgHeadPlate)
        Me.GrpBxMtgHdwr.Controls.Add(Me.PnlMtgHdwr)
        resources.ApplyResources(Me.GrpBxMtgHdwr, "GrpBxMtgHdwr")
        Me.GrpBxMtgHdwr.Name = "GrpBxMtgHdwr"
        Me.GrpBxMtgHdwr.TabStop = False
        '
        'PnlMtgKeepoutDia
        '
        Me.PnlMtgKeepoutDia.Controls.Add(Me.LblMtgKeepoutDia)
        Me.PnlMtgKeepoutDia.Controls.Add(Me.TxtBxMtgKeepoutDia)
        resources.ApplyResources(Me.PnlMtgKeepoutDia, "PnlMtgKeepoutDia")
        Me.PnlMtgKeepoutDia.Name = "PnlMtgKeepoutDia"
        '
        'LblMtgKeepoutDia
        '
        Me.LblMtgKeepoutDia.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblMtgKeepoutDia, "LblMtgKeepoutDia")
        Me.LblMtgKeepoutDia.Name = "LblMtgKeepoutDia"
        '
        'LblMtgAppProfile
        '
        Me.LblMtgAppProfile.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblMtgAppProfile, "LblMtgAppProfile")
        Me.LblMtgAppProfile.Name = "LblMtgAppProfile"
        '
        'PnlMtgSupDia
        '
        Me.PnlMtgSupDia.Controls.Add(Me.LblMtgAppDia)
        Me.PnlMtgSupDia.Controls.Add(Me.TxtBxMtgAppDia)
        resources.ApplyResources(Me.PnlMtgSupDia, "PnlMtgSupDia")
        Me.PnlMtgSupDia.Name = "PnlMtgSupDia"
        '
        'LblMtgAppDia
        '
        Me.LblMtgAppDia.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblMtgAppDia, "LblMtgAppDia")
        Me.LblMtgAppDia.Name = "LblMtgAppDia"
        '
        'ChkBxMtgHeadPlate
        '
        resources.ApplyResources(Me.ChkBxMtgHeadPlate, "ChkBxMtgHeadPlate")
        Me.ChkBxMtgHeadPlate.Name = "ChkBxMtgHeadPlate"
        Me.ChkBxMtgHeadPlate.UseVisualStyleBackColor = True
        '
        'PnlMtgHdwr
        '
        Me.PnlMtgHdwr.Controls.Add(Me.LblMtgHdwrSize)
        Me.PnlMtgHdwr.Controls.Add(Me.LblMtgHdwrDia)
        Me.PnlMtgHdwr.Controls.Add(Me.CboBxMtgHdwrFit)
        Me.PnlMtgHdwr.Controls.Add(Me.LblMtgHdwrFit)
        Me.PnlMtgHdwr.Controls.Add(Me.TxtBxMtgHdwrDia)
        Me.PnlMtgHdwr.Controls.Add(Me.CboBxMtgHdwrType)
        Me.PnlMtgHdwr.Controls.Add(Me.LblMtgHdwrType)
        Me.PnlMtgHdwr.Controls.Add(Me.CboBxMtgHdwrSize)
        resources.ApplyResources(Me.PnlMtgHdwr, "PnlMtgHdwr")
        Me.PnlMtgHdwr.Name = "PnlMtgHdwr"
        '
        'LblMtgHdwrSize
        '
        Me.LblMtgHdwrSize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblMtgHdwrSize, "LblMtgHdwrSize")
        Me.LblMtgHdwrSize.Name = "LblMtgHdwrSize"
        '
        'LblMtgHdwrDia
        '
        Me.LblMtgHdwrDia.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblMtgHdwrDia, "LblMtgHdwrDia")
        Me.LblMtgHdwrDia.Name = "LblMtgHdwrDia"
        '
        'CboBxMtgHdwrFit
        '
        Me.CboBxMtgHdwrFit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CboBxMtgHdwrFit, "CboBxMtgHdwrFit")
        Me.CboBxMtgHdwrFit.Items.AddRange(New Object() {resources.GetString("CboBxMtgHdwrFit.Items"), resources.GetString("CboBxMtgHdwrFit.Items1"), resources.GetString("CboBxMtgHdwrFit.Items2")})
        Me.CboBxMtgHdwrFit.Name = "CboBxMtgHdwrFit"
        '
        'LblMtgHdwrFit
        '
        Me.LblMtgHdwrFit.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblMtgHdwrFit, "LblMtgHdwrFit")
        Me.LblMtgHdwrFit.Name = "LblMtgHdwrFit"
        '
        'LblMtgHdwrType
        '
        Me.LblMtgHdwrType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblMtgHdwrType, "LblMtgHdwrType")
        Me.LblMtgHdwrType.Name = "LblMtgHdwrType"
        '
        'GrpBxSatVias
        '
        Me.GrpBxSatVias.Controls.Add(Me.PnlMtgSatVia)
        Me.GrpBxSatVias.Controls.Add(Me.TxtBxMtgSatViaNo)
        Me.GrpBxSatVias.Controls.Add(Me.LblMtgSatViaNo)
        resources.ApplyResources(Me.GrpBxSatVias, "GrpBxSatVias")
        Me.GrpBxSatVias.Name = "GrpBxSatVias"
        Me.GrpBxSatVias.TabStop = False
        '
        'PnlMtgSatVia
        '
        Me.PnlMtgSatVia.Controls.Add(Me.TxtBxMtgSatViaOffset)
        Me.PnlMtgSatVia.Controls.Add(Me.TxtBxMtgSatViaDia)
        Me.PnlMtgSatVia.Controls.Add(Me.LblMtgSatViaDia)
        Me.PnlMtgSatVia.Controls.Add(Me.LblMtgSatViaOffset)
        resources.ApplyResources(Me.PnlMtgSatVia, "PnlMtgSatVia")
        Me.PnlMtgSatVia.Name = "PnlMtgSatVia"
        '
        'LblMtgSatViaDia
        '
        Me.LblMtgSatViaDia.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblMtgSatViaDia, "LblMtgSatViaDia")
        Me.LblMtgSatViaDia.Name = "LblMtgSatViaDia"
        '
        'LblMtgSatViaOffset
        '
        Me.LblMtgSatViaOffset.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblMtgSatViaOffset, "LblMtgSatViaOffset")
        Me.LblMtgSatViaOffset.Name = "LblMtgSatViaOffset"
        '
        'LblMtgSatViaNo
        '
        Me.LblMtgSatViaNo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblMtgSatViaNo, "LblMtgSatViaNo")
        Me.LblMtgSatViaNo.Name = "LblMtgSatViaNo"
        '
        'LblMtgSrchOpt
        '
        resources.ApplyResources(Me.LblMtgSrchOpt, "LblMtgSrchOpt")
        Me.LblMtgSrchOpt.Name = "LblMtgSrchOpt"
        '
        'LabelHardwareWarn
        '
        resources.ApplyResources(Me.LabelHardwareWarn, "LabelHardwareWarn")
        Me.LabelHardwareWarn.Name = "LabelHardwareWarn"
        '
        'PnlCompWire
        '
        Me.PnlCompWire.Controls.Add(Me.CboBxCompWireGa)
        Me.PnlCompWire.Controls.Add(Me.LblCompWire)
        Me.PnlCompWire.Controls.Add(Me.LblCompWireGauge)
        Me.PnlCompWire.Controls.Add(Me.LblCompWireDia)
        Me.PnlCompWire.Controls.Add(Me.TxtBxCompWireDia)
        resources.ApplyResources(Me.PnlCompWire, "PnlCompWire")
        Me.PnlCompWire.Name = "PnlCompWire"
        '
        'LblCompWire
        '
        Me.LblCompWire.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblCompWire, "LblCompWire")
        Me.LblCompWire.Name = "LblCompWire"
        '
        'LblCompWireGauge
        '
        Me.LblCompWireGauge.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblCompWireGauge, "LblCompWireGauge")
        Me.LblCompWireGauge.Name = "LblCompWireGauge"
        '
        'LblCompWireDia
        '
        Me.LblCompWireDia.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblCompWireDia, "LblCompWireDia")
        Me.LblCompWireDia.Name = "LblCompWireDia"
        '
        'PnlAltIn
        '
        Me.PnlAltIn.BackColor = System.Drawing.SystemColors.Control
        Me.PnlAltIn.Controls.Add(Me.BtnAltInp)
        Me.PnlAltIn.Controls.Add(Me.BtnAltInUp)
        Me.PnlAltIn.Controls.Add(Me.BtnAltInDn)
        resources.ApplyResources(Me.PnlAltIn, "PnlAltIn")
        Me.PnlAltIn.Name = "PnlAltIn"
        '
        'BtnAltInp
        '
        resources.ApplyResources(Me.BtnAltInp, "BtnAltInp")
        Me.BtnAltInp.Name = "BtnAltInp"
        Me.BtnAltInp.TabStop = False
        '
        'BtnAltInUp
        '
        resources.ApplyResources(Me.BtnAltInUp, "BtnAltInUp")
        Me.BtnAltInUp.Name = "BtnAltInUp"
        Me.BtnAltInUp.TabStop = False
        '
        'BtnAltInDn
        '
        resources.ApplyResources(Me.BtnAltInDn, "BtnAltInDn")
        Me.BtnAltInDn.Name = "BtnAltInDn"
        Me.BtnAltInDn.TabStop = False
        '
        'PnlNomTol
        '
        Me.PnlNomTol.BackColor = System.Drawing.SystemColors.Control
        Me.PnlNomTol.Controls.Add(Me.PnlMNomTol)
        Me.PnlNomTol.Controls.Add(Me.LblTolM)
        Me.PnlNomTol.Controls.Add(Me.LblTolP)
        Me.PnlNomTol.Controls.Add(Me.LblNom)
        Me.PnlNomTol.Controls.Add(Me.PnlNomNotSrchOpt)
        Me.PnlNomTol.Controls.Add(Me.PnlNomOptional)
        Me.PnlNomTol.Controls.Add(Me.PnlTabNomTol)
        Me.PnlNomTol.Controls.Add(Me.PnlKNomTol)
        Me.PnlNomTol.Controls.Add(Me.Pnlh2NomTol)
        Me.PnlNomTol.Controls.Add(Me.PnlHNomTol)
        Me.PnlNomTol.Controls.Add(Me.PnlBNomTol)
        Me.PnlNomTol.Controls.Add(Me.PnlANomTol)
        Me.PnlNomTol.Controls.Add(Me.PnlW1NomTol)
        Me.PnlNomTol.Controls.Add(Me.PnlS2NomTol)
        Me.PnlNomTol.Controls.Add(Me.PnlL2NomTol)
        Me.PnlNomTol.Controls.Add(Me.PnlS1NomTol)
        Me.PnlNomTol.Controls.Add(Me.PnlL1NomTol)
        Me.PnlNomTol.Controls.Add(Me.PnlW2NomTol)
        Me.PnlNomTol.Controls.Add(Me.PnlTCNomTol)
        Me.PnlNomTol.Controls.Add(Me.PnlTabRNomTol)
        Me.PnlNomTol.Controls.Add(Me.PnlTabFNomTol)
        Me.PnlNomTol.Controls.Add(Me.PnlT2NomTol)
        Me.PnlNomTol.Controls.Add(Me.PnlT1NomTol)
        Me.PnlNomTol.Controls.Add(Me.PnlT3NomTol)
        Me.PnlNomTol.Controls.Add(Me.Pnld2NomTol)
        Me.PnlNomTol.Controls.Add(Me.PnlD1NomTol)
        resources.ApplyResources(Me.PnlNomTol, "PnlNomTol")
        Me.PnlNomTol.Name = "PnlNomTol"
        '
        'PnlMNomTol
        '
        Me.PnlMNomTol.Controls.Add(Me.TxtBxMtolM)
        Me.PnlMNomTol.Controls.Add(Me.TxtBxMtolP)
        Me.PnlMNomTol.Controls.Add(Me.LblMNomTol)
        Me.PnlMNomTol.Controls.Add(Me.TxtBxMNomTol)
        resources.ApplyResources(Me.PnlMNomTol, "PnlMNomTol")
        Me.PnlMNomTol.Name = "PnlMNomTol"
        '
        'LblMNomTol
        '
        Me.LblMNomTol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblMNomTol, "LblMNomTol")
        Me.LblMNomTol.Name = "LblMNomTol"
        '
        'LblTolM
        '
        Me.LblTolM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblTolM, "LblTolM")
        Me.LblTolM.Name = "LblTolM"
        '
        'LblTolP
        '
        Me.LblTolP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblTolP, "LblTolP")
        Me.LblTolP.Name = "LblTolP"
        '
        'LblNom
        '
        Me.LblNom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblNom, "LblNom")
        Me.LblNom.Name = "LblNom"
        '
        'PnlNomNotSrchOpt
        '
        Me.PnlNomNotSrchOpt.Controls.Add(Me.LblNomNotSrchOpt)
        resources.ApplyResources(Me.PnlNomNotSrchOpt, "PnlNomNotSrchOpt")
        Me.PnlNomNotSrchOpt.Name = "PnlNomNotSrchOpt"
        '
        'LblNomNotSrchOpt
        '
        resources.ApplyResources(Me.LblNomNotSrchOpt, "LblNomNotSrchOpt")
        Me.LblNomNotSrchOpt.Name = "LblNomNotSrchOpt"
        '
        'PnlNomOptional
        '
        Me.PnlNomOptional.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.PnlNomOptional.Controls.Add(Me.LblNomOpt)
        resources.ApplyResources(Me.PnlNomOptional, "PnlNomOptional")
        Me.PnlNomOptional.Name = "PnlNomOptional"
        '
        'LblNomOpt
        '
        resources.ApplyResources(Me.LblNomOpt, "LblNomOpt")
        Me.LblNomOpt.Name = "LblNomOpt"
        '
        'PnlTabNomTol
        '
        Me.PnlTabNomTol.Controls.Add(Me.TxtBxTabWtolM)
        Me.PnlTabNomTol.Controls.Add(Me.TxtBxTabTtolM)
        Me.PnlTabNomTol.Controls.Add(Me.TxtBxTabWtolP)
        Me.PnlTabNomTol.Controls.Add(Me.TxtBxTabTtolP)
        Me.PnlTabNomTol.Controls.Add(Me.LblTabWNomTol)
        Me.PnlTabNomTol.Controls.Add(Me.TxtBxTabWNomTol)
        Me.PnlTabNomTol.Controls.Add(Me.LblTabTNomTol)
        Me.PnlTabNomTol.Controls.Add(Me.TxtBxTabTNomTol)
        resources.ApplyResources(Me.PnlTabNomTol, "PnlTabNomTol")
        Me.PnlTabNomTol.Name = "PnlTabNomTol"
        '
        'LblTabWNomTol
        '
        Me.LblTabWNomTol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblTabWNomTol, "LblTabWNomTol")
        Me.LblTabWNomTol.Name = "LblTabWNomTol"
        '
        'LblTabTNomTol
        '
        Me.LblTabTNomTol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblTabTNomTol, "LblTabTNomTol")
        Me.LblTabTNomTol.Name = "LblTabTNomTol"
        '
        'PnlKNomTol
        '
        Me.PnlKNomTol.Controls.Add(Me.TxtBxKtolM)
        Me.PnlKNomTol.Controls.Add(Me.TxtBxKtolP)
        Me.PnlKNomTol.Controls.Add(Me.LblKNomTol)
        Me.PnlKNomTol.Controls.Add(Me.TxtBxKNomTol)
        resources.ApplyResources(Me.PnlKNomTol, "PnlKNomTol")
        Me.PnlKNomTol.Name = "PnlKNomTol"
        '
        'LblKNomTol
        '
        Me.LblKNomTol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblKNomTol, "LblKNomTol")
        Me.LblKNomTol.Name = "LblKNomTol"
        '
        'Pnlh2NomTol
        '
        Me.Pnlh2NomTol.Controls.Add(Me.TxtBxh2tolM)
        Me.Pnlh2NomTol.Controls.Add(Me.TxtBxh2tolP)
        Me.Pnlh2NomTol.Controls.Add(Me.Lblh2NomTol)
        Me.Pnlh2NomTol.Controls.Add(Me.TxtBxh2NomTol)
        resources.ApplyResources(Me.Pnlh2NomTol, "Pnlh2NomTol")
        Me.Pnlh2NomTol.Name = "Pnlh2NomTol"
        '
        'Lblh2NomTol
        '
        Me.Lblh2NomTol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Lblh2NomTol, "Lblh2NomTol")
        Me.Lblh2NomTol.Name = "Lblh2NomTol"
        '
        'PnlHNomTol
        '
        Me.PnlHNomTol.Controls.Add(Me.TxtBxHtolM)
        Me.PnlHNomTol.Controls.Add(Me.TxtBxHtolP)
        Me.PnlHNomTol.Controls.Add(Me.LblHnom)
        Me.PnlHNomTol.Controls.Add(Me.TxtBxHnom)
        resources.ApplyResources(Me.PnlHNomTol, "PnlHNomTol")
        Me.PnlHNomTol.Name = "PnlHNomTol"
        '
        'LblHnom
        '
        Me.LblHnom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblHnom, "LblHnom")
        Me.LblHnom.Name = "LblHnom"
        '
        'PnlBNomTol
        '
        Me.PnlBNomTol.Controls.Add(Me.TxtBxBtolM)
        Me.PnlBNomTol.Controls.Add(Me.TxtBxBtolP)
        Me.PnlBNomTol.Controls.Add(Me.LblBNomTol)
        Me.PnlBNomTol.Controls.Add(Me.TxtBxBNomTol)
        resources.ApplyResources(Me.PnlBNomTol, "PnlBNomTol")
        Me.PnlBNomTol.Name = "PnlBNomTol"
        '
        'LblBNomTol
        '
        Me.LblBNomTol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblBNomTol, "LblBNomTol")
        Me.LblBNomTol.Name = "LblBNomTol"
        '
        'PnlANomTol
        '
        Me.PnlANomTol.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.PnlANomTol.Controls.Add(Me.TxtBxAtolM)
        Me.PnlANomTol.Controls.Add(Me.TxtBxAtolP)
        Me.PnlANomTol.Controls.Add(Me.LblANomTol)
        Me.PnlANomTol.Controls.Add(Me.TxtBxANomTol)
        resources.ApplyResources(Me.PnlANomTol, "PnlANomTol")
        Me.PnlANomTol.Name = "PnlANomTol"
        '
        'LblANomTol
        '
        Me.LblANomTol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblANomTol, "LblANomTol")
        Me.LblANomTol.Name = "LblANomTol"
        '
        'PnlW1NomTol
        '
        Me.PnlW1NomTol.Controls.Add(Me.TxtBxW1tolM)
        Me.PnlW1NomTol.Controls.Add(Me.TxtBxW1tolP)
        Me.PnlW1NomTol.Controls.Add(Me.LblW1NomTol)
        Me.PnlW1NomTol.Controls.Add(Me.TxtBxW1nom)
        resources.ApplyResources(Me.PnlW1NomTol, "PnlW1NomTol")
        Me.PnlW1NomTol.Name = "PnlW1NomTol"
        '
        'LblW1NomTol
        '
        Me.LblW1NomTol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblW1NomTol, "LblW1NomTol")
        Me.LblW1NomTol.Name = "LblW1NomTol"
        '
        'PnlS2NomTol
        '
        Me.PnlS2NomTol.Controls.Add(Me.TxtBxS2TolM)
        Me.PnlS2NomTol.Controls.Add(Me.TxtBxS2TolP)
        Me.PnlS2NomTol.Controls.Add(Me.TxtBxS2nom)
        Me.PnlS2NomTol.Controls.Add(Me.LblS2NomTol)
        resources.ApplyResources(Me.PnlS2NomTol, "PnlS2NomTol")
        Me.PnlS2NomTol.Name = "PnlS2NomTol"
        '
        'LblS2NomTol
        '
        Me.LblS2NomTol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblS2NomTol, "LblS2NomTol")
        Me.LblS2NomTol.Name = "LblS2NomTol"
        '
        'PnlL2NomTol
        '
        Me.PnlL2NomTol.Controls.Add(Me.TxtBxL2TolM)
        Me.PnlL2NomTol.Controls.Add(Me.TxtBxL2TolP)
        Me.PnlL2NomTol.Controls.Add(Me.LblL2NomTol)
        Me.PnlL2NomTol.Controls.Add(Me.TxtBxL2nom)
        resources.ApplyResources(Me.PnlL2NomTol, "PnlL2NomTol")
        Me.PnlL2NomTol.Name = "PnlL2NomTol"
        '
        'LblL2NomTol
        '
        Me.LblL2NomTol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblL2NomTol, "LblL2NomTol")
        Me.LblL2NomTol.Name = "LblL2NomTol"
        '
        'PnlS1NomTol
        '
        Me.PnlS1NomTol.Controls.Add(Me.TxtBxS1tolM)
        Me.PnlS1NomTol.Controls.Add(Me.TxtBxS1tolP)
        Me.PnlS1NomTol.Controls.Add(Me.TxtBxS1NomTol)
        Me.PnlS1NomTol.Controls.Add(Me.LblS1NomTol)
        resources.ApplyResources(Me.PnlS1NomTol, "PnlS1NomTol")
        Me.PnlS1NomTol.Name = "PnlS1NomTol"
        '
        'LblS1NomTol
        '
        Me.LblS1NomTol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblS1NomTol, "LblS1NomTol")
        Me.LblS1NomTol.Name = "LblS1NomTol"
        '
        'PnlL1NomTol
        '
        Me.PnlL1NomTol.Controls.Add(Me.TxtBxL1tolM)
        Me.PnlL1NomTol.Controls.Add(Me.TxtBxL1tolP)
        Me.PnlL1NomTol.Controls.Add(Me.LblL1NomTol)
        Me.PnlL1NomTol.Controls.Add(Me.TxtBxL1NomTol)
    End Sub

End Class
