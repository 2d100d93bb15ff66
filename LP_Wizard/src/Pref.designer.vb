Partial Class Pref
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Pref))
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.Name = "Label32"
        '
        'NumUDPascCY
        '
        resources.ApplyResources(Me.NumUDPascCY, "NumUDPascCY")
        Me.NumUDPascCY.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPascCY.Name = "NumUDPascCY"
        Me.NumUDPascCY.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label31
        '
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.Name = "Label31"
        '
        'NumUDPascADB
        '
        resources.ApplyResources(Me.NumUDPascADB, "NumUDPascADB")
        Me.NumUDPascADB.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPascADB.Name = "NumUDPascADB"
        Me.NumUDPascADB.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Name = "Label30"
        '
        'NumUDPascADT
        '
        resources.ApplyResources(Me.NumUDPascADT, "NumUDPascADT")
        Me.NumUDPascADT.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPascADT.Name = "NumUDPascADT"
        Me.NumUDPascADT.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.Name = "Label29"
        '
        'NumUDPascSSB
        '
        resources.ApplyResources(Me.NumUDPascSSB, "NumUDPascSSB")
        Me.NumUDPascSSB.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPascSSB.Name = "NumUDPascSSB"
        Me.NumUDPascSSB.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumUDPascSMT
        '
        resources.ApplyResources(Me.NumUDPascSMT, "NumUDPascSMT")
        Me.NumUDPascSMT.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPascSMT.Name = "NumUDPascSMT"
        Me.NumUDPascSMT.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumUDPascSST
        '
        resources.ApplyResources(Me.NumUDPascSST, "NumUDPascSST")
        Me.NumUDPascSST.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPascSST.Name = "NumUDPascSST"
        Me.NumUDPascSST.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumUDPascSMB
        '
        resources.ApplyResources(Me.NumUDPascSMB, "NumUDPascSMB")
        Me.NumUDPascSMB.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPascSMB.Name = "NumUDPascSMB"
        Me.NumUDPascSMB.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumUDPascPMB
        '
        resources.ApplyResources(Me.NumUDPascPMB, "NumUDPascPMB")
        Me.NumUDPascPMB.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPascPMB.Name = "NumUDPascPMB"
        Me.NumUDPascPMB.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumUDPascPMT
        '
        resources.ApplyResources(Me.NumUDPascPMT, "NumUDPascPMT")
        Me.NumUDPascPMT.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPascPMT.Name = "NumUDPascPMT"
        Me.NumUDPascPMT.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LblPascLibDir
        '
        Me.LblPascLibDir.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblPascLibDir, "LblPascLibDir")
        Me.LblPascLibDir.Name = "LblPascLibDir"
        '
        'TxtBxPascDir
        '
        resources.ApplyResources(Me.TxtBxPascDir, "TxtBxPascDir")
        Me.TxtBxPascDir.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxPascDir.Name = "TxtBxPascDir"
        Me.TxtBxPascDir.ReadOnly = True
        '
        'BtnPascDir
        '
        resources.ApplyResources(Me.BtnPascDir, "BtnPascDir")
        Me.BtnPascDir.Name = "BtnPascDir"
        Me.BtnPascDir.TabStop = False
        '
        'CboBxPascVer
        '
        Me.CboBxPascVer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CboBxPascVer, "CboBxPascVer")
        Me.CboBxPascVer.Name = "CboBxPascVer"
        '
        'LblPascVer
        '
        resources.ApplyResources(Me.LblPascVer, "LblPascVer")
        Me.LblPascVer.Name = "LblPascVer"
        '
        'GrpBxPADS
        '
        resources.ApplyResources(Me.GrpBxPADS, "GrpBxPADS")
        Me.GrpBxPADS.Controls.Add(Me.GrpBxPadsAlpha)
        Me.GrpBxPADS.Controls.Add(Me.GrpBxPadsLyr)
        Me.GrpBxPADS.Controls.Add(Me.GrpBxPadsAutoImp)
        Me.GrpBxPADS.Controls.Add(Me.Label26)
        Me.GrpBxPADS.Controls.Add(Me.TxtBxPadsDir)
        Me.GrpBxPADS.Controls.Add(Me.BtnPadsDir)
        Me.GrpBxPADS.Controls.Add(Me.CboBxPadsVer)
        Me.GrpBxPADS.Controls.Add(Me.Label27)
        Me.ErrorProvider1.SetIconPadding(Me.GrpBxPADS, CType(resources.GetObject("GrpBxPADS.IconPadding"), Integer))
        Me.GrpBxPADS.Name = "GrpBxPADS"
        Me.GrpBxPADS.TabStop = False
        '
        'GrpBxPadsAlpha
        '
        Me.GrpBxPadsAlpha.Controls.Add(Me.RadBtnPadsAlphaDecal)
        Me.GrpBxPadsAlpha.Controls.Add(Me.RadBtnPadsAlphaPart)
        resources.ApplyResources(Me.GrpBxPadsAlpha, "GrpBxPadsAlpha")
        Me.GrpBxPadsAlpha.Name = "GrpBxPadsAlpha"
        Me.GrpBxPadsAlpha.TabStop = False
        '
        'RadBtnPadsAlphaDecal
        '
        Me.RadBtnPadsAlphaDecal.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.RadBtnPadsAlphaDecal, "RadBtnPadsAlphaDecal")
        Me.RadBtnPadsAlphaDecal.Name = "RadBtnPadsAlphaDecal"
        Me.RadBtnPadsAlphaDecal.TabStop = True
        Me.RadBtnPadsAlphaDecal.UseVisualStyleBackColor = True
        '
        'RadBtnPadsAlphaPart
        '
        resources.ApplyResources(Me.RadBtnPadsAlphaPart, "RadBtnPadsAlphaPart")
        Me.RadBtnPadsAlphaPart.Name = "RadBtnPadsAlphaPart"
        Me.RadBtnPadsAlphaPart.TabStop = True
        Me.RadBtnPadsAlphaPart.UseVisualStyleBackColor = True
        '
        'GrpBxPadsLyr
        '
        Me.GrpBxPadsLyr.Controls.Add(Me.NumUDPadsPTT)
        Me.GrpBxPadsLyr.Controls.Add(Me.NumUDPadsRDT)
        Me.GrpBxPadsLyr.Controls.Add(Me.LblPadsPTT)
        Me.GrpBxPadsLyr.Controls.Add(Me.LblPadsRDT)
        Me.GrpBxPadsLyr.Controls.Add(Me.NumUDPadsSMT)
        Me.GrpBxPadsLyr.Controls.Add(Me.ChkBxPadsExtLyr)
        Me.GrpBxPadsLyr.Controls.Add(Me.NumUDPadsSMB)
        Me.GrpBxPadsLyr.Controls.Add(Me.NumUDPadsPMT)
        Me.GrpBxPadsLyr.Controls.Add(Me.NumUDPadsPMB)
        Me.GrpBxPadsLyr.Controls.Add(Me.NumUDPadsSST)
        Me.GrpBxPadsLyr.Controls.Add(Me.LblPads3D)
        Me.GrpBxPadsLyr.Controls.Add(Me.NumUDPadsSSB)
        Me.GrpBxPadsLyr.Controls.Add(Me.LblPadsCY)
        Me.GrpBxPadsLyr.Controls.Add(Me.NumUDPadsADT)
        Me.GrpBxPadsLyr.Controls.Add(Me.LblPadsADB)
        Me.GrpBxPadsLyr.Controls.Add(Me.NumUDPadsADB)
        Me.GrpBxPadsLyr.Controls.Add(Me.LblPadsADT)
        Me.GrpBxPadsLyr.Controls.Add(Me.NumUDPadsCY)
        Me.GrpBxPadsLyr.Controls.Add(Me.LblPadsSSB)
        Me.GrpBxPadsLyr.Controls.Add(Me.NumUDPads3D)
        Me.GrpBxPadsLyr.Controls.Add(Me.LblPadsSST)
        Me.GrpBxPadsLyr.Controls.Add(Me.ButtonPadsDflts)
        Me.GrpBxPadsLyr.Controls.Add(Me.LblPadsPMB)
        Me.GrpBxPadsLyr.Controls.Add(Me.LblPadsExtLyrs)
        Me.GrpBxPadsLyr.Controls.Add(Me.LblPadsPMT)
        Me.GrpBxPadsLyr.Controls.Add(Me.LblPadsSMT)
        Me.GrpBxPadsLyr.Controls.Add(Me.LblPadsSMB)
        resources.ApplyResources(Me.GrpBxPadsLyr, "GrpBxPadsLyr")
        Me.GrpBxPadsLyr.Name = "GrpBxPadsLyr"
        Me.GrpBxPadsLyr.TabStop = False
        '
        'NumUDPadsPTT
        '
        resources.ApplyResources(Me.NumUDPadsPTT, "NumUDPadsPTT")
        Me.NumUDPadsPTT.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPadsPTT.Name = "NumUDPadsPTT"
        Me.NumUDPadsPTT.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumUDPadsRDT
        '
        resources.ApplyResources(Me.NumUDPadsRDT, "NumUDPadsRDT")
        Me.NumUDPadsRDT.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPadsRDT.Name = "NumUDPadsRDT"
        Me.NumUDPadsRDT.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LblPadsPTT
        '
        resources.ApplyResources(Me.LblPadsPTT, "LblPadsPTT")
        Me.LblPadsPTT.Name = "LblPadsPTT"
        '
        'LblPadsRDT
        '
        resources.ApplyResources(Me.LblPadsRDT, "LblPadsRDT")
        Me.LblPadsRDT.Name = "LblPadsRDT"
        '
        'NumUDPadsSMT
        '
        resources.ApplyResources(Me.NumUDPadsSMT, "NumUDPadsSMT")
        Me.NumUDPadsSMT.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPadsSMT.Name = "NumUDPadsSMT"
        Me.NumUDPadsSMT.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'ChkBxPadsExtLyr
        '
        resources.ApplyResources(Me.ChkBxPadsExtLyr, "ChkBxPadsExtLyr")
        Me.ChkBxPadsExtLyr.Name = "ChkBxPadsExtLyr"
        Me.ChkBxPadsExtLyr.UseVisualStyleBackColor = True
        '
        'NumUDPadsSMB
        '
        resources.ApplyResources(Me.NumUDPadsSMB, "NumUDPadsSMB")
        Me.NumUDPadsSMB.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPadsSMB.Name = "NumUDPadsSMB"
        Me.NumUDPadsSMB.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumUDPadsPMT
        '
        resources.ApplyResources(Me.NumUDPadsPMT, "NumUDPadsPMT")
        Me.NumUDPadsPMT.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPadsPMT.Name = "NumUDPadsPMT"
        Me.NumUDPadsPMT.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumUDPadsPMB
        '
        resources.ApplyResources(Me.NumUDPadsPMB, "NumUDPadsPMB")
        Me.NumUDPadsPMB.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPadsPMB.Name = "NumUDPadsPMB"
        Me.NumUDPadsPMB.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumUDPadsSST
        '
        resources.ApplyResources(Me.NumUDPadsSST, "NumUDPadsSST")
        Me.NumUDPadsSST.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPadsSST.Name = "NumUDPadsSST"
        Me.NumUDPadsSST.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LblPads3D
        '
        resources.ApplyResources(Me.LblPads3D, "LblPads3D")
        Me.LblPads3D.Name = "LblPads3D"
        '
        'NumUDPadsSSB
        '
        resources.ApplyResources(Me.NumUDPadsSSB, "NumUDPadsSSB")
        Me.NumUDPadsSSB.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPadsSSB.Name = "NumUDPadsSSB"
        Me.NumUDPadsSSB.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LblPadsCY
        '
        resources.ApplyResources(Me.LblPadsCY, "LblPadsCY")
        Me.LblPadsCY.Name = "LblPadsCY"
        '
        'NumUDPadsADT
        '
        resources.ApplyResources(Me.NumUDPadsADT, "NumUDPadsADT")
        Me.NumUDPadsADT.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPadsADT.Name = "NumUDPadsADT"
        Me.NumUDPadsADT.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LblPadsADB
        '
        resources.ApplyResources(Me.LblPadsADB, "LblPadsADB")
        Me.LblPadsADB.Name = "LblPadsADB"
        '
        'NumUDPadsADB
        '
        resources.ApplyResources(Me.NumUDPadsADB, "NumUDPadsADB")
        Me.NumUDPadsADB.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPadsADB.Name = "NumUDPadsADB"
        Me.NumUDPadsADB.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LblPadsADT
        '
        resources.ApplyResources(Me.LblPadsADT, "LblPadsADT")
        Me.LblPadsADT.Name = "LblPadsADT"
        '
        'NumUDPadsCY
        '
        resources.ApplyResources(Me.NumUDPadsCY, "NumUDPadsCY")
        Me.NumUDPadsCY.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPadsCY.Name = "NumUDPadsCY"
        Me.NumUDPadsCY.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LblPadsSSB
        '
        resources.ApplyResources(Me.LblPadsSSB, "LblPadsSSB")
        Me.LblPadsSSB.Name = "LblPadsSSB"
        '
        'NumUDPads3D
        '
        resources.ApplyResources(Me.NumUDPads3D, "NumUDPads3D")
        Me.NumUDPads3D.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPads3D.Name = "NumUDPads3D"
        Me.NumUDPads3D.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LblPadsSST
        '
        resources.ApplyResources(Me.LblPadsSST, "LblPadsSST")
        Me.LblPadsSST.Name = "LblPadsSST"
        '
        'ButtonPadsDflts
        '
        Me.ButtonPadsDflts.AllowDrop = True
        resources.ApplyResources(Me.ButtonPadsDflts, "ButtonPadsDflts")
        Me.ButtonPadsDflts.Name = "ButtonPadsDflts"
        Me.ButtonPadsDflts.TabStop = False
        Me.ButtonPadsDflts.UseVisualStyleBackColor = True
        '
        'LblPadsPMB
        '
        resources.ApplyResources(Me.LblPadsPMB, "LblPadsPMB")
        Me.LblPadsPMB.Name = "LblPadsPMB"
        '
        'LblPadsExtLyrs
        '
        Me.LblPadsExtLyrs.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.LblPadsExtLyrs, "LblPadsExtLyrs")
        Me.LblPadsExtLyrs.Name = "LblPadsExtLyrs"
        '
        'LblPadsPMT
        '
        resources.ApplyResources(Me.LblPadsPMT, "LblPadsPMT")
        Me.LblPadsPMT.Name = "LblPadsPMT"
        '
        'LblPadsSMT
        '
        resources.ApplyResources(Me.LblPadsSMT, "LblPadsSMT")
        Me.LblPadsSMT.Name = "LblPadsSMT"
        '
        'LblPadsSMB
        '
        resources.ApplyResources(Me.LblPadsSMB, "LblPadsSMB")
        Me.LblPadsSMB.Name = "LblPadsSMB"
        '
        'GrpBxPadsAutoImp
        '
        Me.GrpBxPadsAutoImp.Controls.Add(Me.PnlPadsLibName)
        Me.GrpBxPadsAutoImp.Controls.Add(Me.ChkBxPadsDecal)
        Me.GrpBxPadsAutoImp.Controls.Add(Me.ChkBxPadsPType)
        resources.ApplyResources(Me.GrpBxPadsAutoImp, "GrpBxPadsAutoImp")
        Me.GrpBxPadsAutoImp.Name = "GrpBxPadsAutoImp"
        Me.GrpBxPadsAutoImp.TabStop = False
        '
        'PnlPadsLibName
        '
        Me.PnlPadsLibName.Controls.Add(Me.TxtBxPadsLib)
        Me.PnlPadsLibName.Controls.Add(Me.Label24)
        resources.ApplyResources(Me.PnlPadsLibName, "PnlPadsLibName")
        Me.PnlPadsLibName.Name = "PnlPadsLibName"
        '
        'TxtBxPadsLib
        '
        resources.ApplyResources(Me.TxtBxPadsLib, "TxtBxPadsLib")
        Me.TxtBxPadsLib.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPadsLib, CType(resources.GetObject("TxtBxPadsLib.IconPadding"), Integer))
        Me.TxtBxPadsLib.Name = "TxtBxPadsLib"
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'ChkBxPadsDecal
        '
        resources.ApplyResources(Me.ChkBxPadsDecal, "ChkBxPadsDecal")
        Me.ChkBxPadsDecal.Name = "ChkBxPadsDecal"
        Me.ChkBxPadsDecal.TabStop = False
        '
        'ChkBxPadsPType
        '
        resources.ApplyResources(Me.ChkBxPadsPType, "ChkBxPadsPType")
        Me.ChkBxPadsPType.Name = "ChkBxPadsPType"
        Me.ChkBxPadsPType.TabStop = False
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'TxtBxPadsDir
        '
        resources.ApplyResources(Me.TxtBxPadsDir, "TxtBxPadsDir")
        Me.TxtBxPadsDir.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxPadsDir.Name = "TxtBxPadsDir"
        Me.TxtBxPadsDir.ReadOnly = True
        '
        'BtnPadsDir
        '
        resources.ApplyResources(Me.BtnPadsDir, "BtnPadsDir")
        Me.BtnPadsDir.Name = "BtnPadsDir"
        Me.BtnPadsDir.TabStop = False
        '
        'CboBxPadsVer
        '
        Me.CboBxPadsVer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CboBxPadsVer, "CboBxPadsVer")
        Me.CboBxPadsVer.Name = "CboBxPadsVer"
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'TxtBxXCAMDir
        '
        resources.ApplyResources(Me.TxtBxXCAMDir, "TxtBxXCAMDir")
        Me.TxtBxXCAMDir.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxXCAMDir, CType(resources.GetObject("TxtBxXCAMDir.IconPadding"), Integer))
        Me.TxtBxXCAMDir.Name = "TxtBxXCAMDir"
        Me.TxtBxXCAMDir.ReadOnly = True
        '
        'TxtBxExpDir
        '
        resources.ApplyResources(Me.TxtBxExpDir, "TxtBxExpDir")
        Me.TxtBxExpDir.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxExpDir, CType(resources.GetObject("TxtBxExpDir.IconPadding"), Integer))
        Me.TxtBxExpDir.Name = "TxtBxExpDir"
        Me.TxtBxExpDir.ReadOnly = True
        '
        'TxtBxBsta3D
        '
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxBsta3D, CType(resources.GetObject("TxtBxBsta3D.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxBsta3D, "TxtBxBsta3D")
        Me.TxtBxBsta3D.Name = "TxtBxBsta3D"
        '
        'TxtBxBstaCY
        '
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxBstaCY, CType(resources.GetObject("TxtBxBstaCY.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxBstaCY, "TxtBxBstaCY")
        Me.TxtBxBstaCY.Name = "TxtBxBstaCY"
        '
        'TxtBxBstaADT
        '
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxBstaADT, CType(resources.GetObject("TxtBxBstaADT.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxBstaADT, "TxtBxBstaADT")
        Me.TxtBxBstaADT.Name = "TxtBxBstaADT"
        '
        'TxtBxBstaSST
        '
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxBstaSST, CType(resources.GetObject("TxtBxBstaSST.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxBstaSST, "TxtBxBstaSST")
        Me.TxtBxBstaSST.Name = "TxtBxBstaSST"
        '
        'TxtBxBstaPMT
        '
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxBstaPMT, CType(resources.GetObject("TxtBxBstaPMT.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxBstaPMT, "TxtBxBstaPMT")
        Me.TxtBxBstaPMT.Name = "TxtBxBstaPMT"
        '
        'TxtBxBstaSMB
        '
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxBstaSMB, CType(resources.GetObject("TxtBxBstaSMB.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxBstaSMB, "TxtBxBstaSMB")
        Me.TxtBxBstaSMB.Name = "TxtBxBstaSMB"
        '
        'TxtBxBstaSMT
        '
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxBstaSMT, CType(resources.GetObject("TxtBxBstaSMT.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxBstaSMT, "TxtBxBstaSMT")
        Me.TxtBxBstaSMT.Name = "TxtBxBstaSMT"
        '
        'TxtBxBstaBot
        '
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxBstaBot, CType(resources.GetObject("TxtBxBstaBot.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxBstaBot, "TxtBxBstaBot")
        Me.TxtBxBstaBot.Name = "TxtBxBstaBot"
        '
        'TxtBxBstaTop
        '
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxBstaTop, CType(resources.GetObject("TxtBxBstaTop.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxBstaTop, "TxtBxBstaTop")
        Me.TxtBxBstaTop.Name = "TxtBxBstaTop"
        '
        'TxtBxBstaDir
        '
        resources.ApplyResources(Me.TxtBxBstaDir, "TxtBxBstaDir")
        Me.TxtBxBstaDir.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxBstaDir, CType(resources.GetObject("TxtBxBstaDir.IconPadding"), Integer))
        Me.TxtBxBstaDir.Name = "TxtBxBstaDir"
        Me.TxtBxBstaDir.ReadOnly = True
        '
        'TxtBxOcadPcbScr
        '
        Me.TxtBxOcadPcbScr.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxOcadPcbScr, CType(resources.GetObject("TxtBxOcadPcbScr.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxOcadPcbScr, "TxtBxOcadPcbScr")
        Me.TxtBxOcadPcbScr.Name = "TxtBxOcadPcbScr"
        Me.TxtBxOcadPcbScr.ReadOnly = True
        '
        'TxtBxAllScr
        '
        Me.TxtBxAllScr.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxAllScr, CType(resources.GetObject("TxtBxAllScr.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxAllScr, "TxtBxAllScr")
        Me.TxtBxAllScr.Name = "TxtBxAllScr"
        Me.TxtBxAllScr.ReadOnly = True
        '
        'TxtBxFidKpOut
        '
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxFidKpOut, CType(resources.GetObject("TxtBxFidKpOut.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxFidKpOut, "TxtBxFidKpOut")
        Me.TxtBxFidKpOut.Name = "TxtBxFidKpOut"
        '
        'TxtBxFidMaskSize
        '
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxFidMaskSize, CType(resources.GetObject("TxtBxFidMaskSize.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxFidMaskSize, "TxtBxFidMaskSize")
        Me.TxtBxFidMaskSize.Name = "TxtBxFidMaskSize"
        '
        'TxtBxFidLndSize
        '
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxFidLndSize, CType(resources.GetObject("TxtBxFidLndSize.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxFidLndSize, "TxtBxFidLndSize")
        Me.TxtBxFidLndSize.Name = "TxtBxFidLndSize"
        '
        'TxtBxPthCYU
        '
        Me.TxtBxPthCYU.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPthCYU, CType(resources.GetObject("TxtBxPthCYU.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxPthCYU, "TxtBxPthCYU")
        Me.TxtBxPthCYU.Name = "TxtBxPthCYU"
        '
        'TxtBxPthHleOvrLdU
        '
        Me.TxtBxPthHleOvrLdU.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPthHleOvrLdU, CType(resources.GetObject("TxtBxPthHleOvrLdU.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxPthHleOvrLdU, "TxtBxPthHleOvrLdU")
        Me.TxtBxPthHleOvrLdU.Name = "TxtBxPthHleOvrLdU"
        '
        'TxtBxPthTHOdOvrIdU
        '
        Me.TxtBxPthTHOdOvrIdU.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPthTHOdOvrIdU, CType(resources.GetObject("TxtBxPthTHOdOvrIdU.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxPthTHOdOvrIdU, "TxtBxPthTHOdOvrIdU")
        Me.TxtBxPthTHOdOvrIdU.Name = "TxtBxPthTHOdOvrIdU"
        '
        'TxtBxPthSpkPctU
        '
        Me.TxtBxPthSpkPctU.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPthSpkPctU, CType(resources.GetObject("TxtBxPthSpkPctU.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxPthSpkPctU, "TxtBxPthSpkPctU")
        Me.TxtBxPthSpkPctU.Name = "TxtBxPthSpkPctU"
        '
        'TxtBxPthAnnRngU
        '
        Me.TxtBxPthAnnRngU.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPthAnnRngU, CType(resources.GetObject("TxtBxPthAnnRngU.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxPthAnnRngU, "TxtBxPthAnnRngU")
        Me.TxtBxPthAnnRngU.Name = "TxtBxPthAnnRngU"
        '
        'TxtBxPthFabAllowU
        '
        Me.TxtBxPthFabAllowU.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPthFabAllowU, CType(resources.GetObject("TxtBxPthFabAllowU.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxPthFabAllowU, "TxtBxPthFabAllowU")
        Me.TxtBxPthFabAllowU.Name = "TxtBxPthFabAllowU"
        '
        'TxtBxPthThIdOvrHoleU
        '
        Me.TxtBxPthThIdOvrHoleU.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPthThIdOvrHoleU, CType(resources.GetObject("TxtBxPthThIdOvrHoleU.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxPthThIdOvrHoleU, "TxtBxPthThIdOvrHoleU")
        Me.TxtBxPthThIdOvrHoleU.Name = "TxtBxPthThIdOvrHoleU"
        '
        'TxtBxWizPlbFile
        '
        resources.ApplyResources(Me.TxtBxWizPlbFile, "TxtBxWizPlbFile")
        Me.TxtBxWizPlbFile.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxWizPlbFile, CType(resources.GetObject("TxtBxWizPlbFile.IconPadding"), Integer))
        Me.TxtBxWizPlbFile.Name = "TxtBxWizPlbFile"
        Me.TxtBxWizPlbFile.ReadOnly = True
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TextBox1, CType(resources.GetObject("TextBox1.IconPadding"), Integer))
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.Name = "TextBox1"
        '
        'TextBox7
        '
        Me.TextBox7.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TextBox7, CType(resources.GetObject("TextBox7.IconPadding"), Integer))
        resources.ApplyResources(Me.TextBox7, "TextBox7")
        Me.TextBox7.Name = "TextBox7"
        '
        'TextBox9
        '
        Me.TextBox9.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TextBox9, CType(resources.GetObject("TextBox9.IconPadding"), Integer))
        resources.ApplyResources(Me.TextBox9, "TextBox9")
        Me.TextBox9.Name = "TextBox9"
        '
        'TextBox12
        '
        Me.TextBox12.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.TextBox12.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TextBox12, CType(resources.GetObject("TextBox12.IconPadding"), Integer))
        resources.ApplyResources(Me.TextBox12, "TextBox12")
        Me.TextBox12.Name = "TextBox12"
        '
        'TextBox14
        '
        Me.TextBox14.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TextBox14, CType(resources.GetObject("TextBox14.IconPadding"), Integer))
        resources.ApplyResources(Me.TextBox14, "TextBox14")
        Me.TextBox14.Name = "TextBox14"
        '
        'TextBox16
        '
        Me.TextBox16.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TextBox16, CType(resources.GetObject("TextBox16.IconPadding"), Integer))
        resources.ApplyResources(Me.TextBox16, "TextBox16")
        Me.TextBox16.Name = "TextBox16"
        '
        'TxtBxBGAFidUsr
        '
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxBGAFidUsr, CType(resources.GetObject("TxtBxBGAFidUsr.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxBGAFidUsr, "TxtBxBGAFidUsr")
        Me.TxtBxBGAFidUsr.Name = "TxtBxBGAFidUsr"
        '
        'TxtBxQFPFidUsr
        '
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxQFPFidUsr, CType(resources.GetObject("TxtBxQFPFidUsr.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxQFPFidUsr, "TxtBxQFPFidUsr")
        Me.TxtBxQFPFidUsr.Name = "TxtBxQFPFidUsr"
        '
        'CboBxPthOrigin
        '
        Me.CboBxPthOrigin.BackColor = System.Drawing.SystemColors.Window
        Me.CboBxPthOrigin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ErrorProvider1.SetIconPadding(Me.CboBxPthOrigin, CType(resources.GetObject("CboBxPthOrigin.IconPadding"), Integer))
        resources.ApplyResources(Me.CboBxPthOrigin, "CboBxPthOrigin")
        Me.CboBxPthOrigin.Items.AddRange(New Object() {resources.GetString("CboBxPthOrigin.Items"), resources.GetString("CboBxPthOrigin.Items1")})
        Me.CboBxPthOrigin.Name = "CboBxPthOrigin"
        '
        'CboBxPTHPadShp
        '
        Me.CboBxPTHPadShp.BackColor = System.Drawing.SystemColors.Window
        Me.CboBxPTHPadShp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ErrorProvider1.SetIconPadding(Me.CboBxPTHPadShp, CType(resources.GetObject("CboBxPTHPadShp.IconPadding"), Integer))
        resources.ApplyResources(Me.CboBxPTHPadShp, "CboBxPTHPadShp")
        Me.CboBxPTHPadShp.Items.AddRange(New Object() {resources.GetString("CboBxPTHPadShp.Items"), resources.GetString("CboBxPTHPadShp.Items1")})
        Me.CboBxPTHPadShp.Name = "CboBxPTHPadShp"
        '
        'CboBxPthLndOnAsy
        '
        Me.CboBxPthLndOnAsy.BackColor = System.Drawing.SystemColors.Window
        Me.CboBxPthLndOnAsy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ErrorProvider1.SetIconPadding(Me.CboBxPthLndOnAsy, CType(resources.GetObject("CboBxPthLndOnAsy.IconPadding"), Integer))
        resources.ApplyResources(Me.CboBxPthLndOnAsy, "CboBxPthLndOnAsy")
        Me.CboBxPthLndOnAsy.Items.AddRange(New Object() {resources.GetString("CboBxPthLndOnAsy.Items"), resources.GetString("CboBxPthLndOnAsy.Items1"), resources.GetString("CboBxPthLndOnAsy.Items2")})
        Me.CboBxPthLndOnAsy.Name = "CboBxPthLndOnAsy"
        '
        'TxtBxPthUsrXYRnd
        '
        Me.TxtBxPthUsrXYRnd.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPthUsrXYRnd, CType(resources.GetObject("TxtBxPthUsrXYRnd.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxPthUsrXYRnd, "TxtBxPthUsrXYRnd")
        Me.TxtBxPthUsrXYRnd.Name = "TxtBxPthUsrXYRnd"
        '
        'TxtBxPthUsrSmaskPM
        '
        Me.TxtBxPthUsrSmaskPM.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPthUsrSmaskPM, CType(resources.GetObject("TxtBxPthUsrSmaskPM.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxPthUsrSmaskPM, "TxtBxPthUsrSmaskPM")
        Me.TxtBxPthUsrSmaskPM.Name = "TxtBxPthUsrSmaskPM"
        '
        'TxtBxPthUsrCrnd
        '
        Me.TxtBxPthUsrCrnd.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPthUsrCrnd, CType(resources.GetObject("TxtBxPthUsrCrnd.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxPthUsrCrnd, "TxtBxPthUsrCrnd")
        Me.TxtBxPthUsrCrnd.Name = "TxtBxPthUsrCrnd"
        '
        'CboBxPTHPin1Shp
        '
        Me.CboBxPTHPin1Shp.BackColor = System.Drawing.SystemColors.Window
        Me.CboBxPTHPin1Shp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ErrorProvider1.SetIconPadding(Me.CboBxPTHPin1Shp, CType(resources.GetObject("CboBxPTHPin1Shp.IconPadding"), Integer))
        resources.ApplyResources(Me.CboBxPTHPin1Shp, "CboBxPTHPin1Shp")
        Me.CboBxPTHPin1Shp.Items.AddRange(New Object() {resources.GetString("CboBxPTHPin1Shp.Items"), resources.GetString("CboBxPTHPin1Shp.Items1")})
        Me.CboBxPTHPin1Shp.Name = "CboBxPTHPin1Shp"
        '
        'TxtBxPthUsrCrnrRad
        '
        Me.TxtBxPthUsrCrnrRad.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPthUsrCrnrRad, CType(resources.GetObject("TxtBxPthUsrCrnrRad.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxPthUsrCrnrRad, "TxtBxPthUsrCrnrRad")
        Me.TxtBxPthUsrCrnrRad.Name = "TxtBxPthUsrCrnrRad"
        '
        'TxtBxUsrAsyRnd
        '
        Me.TxtBxUsrAsyRnd.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxUsrAsyRnd, CType(resources.GetObject("TxtBxUsrAsyRnd.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxUsrAsyRnd, "TxtBxUsrAsyRnd")
        Me.TxtBxUsrAsyRnd.Name = "TxtBxUsrAsyRnd"
        '
        'TextBox10
        '
        Me.TextBox10.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TextBox10, CType(resources.GetObject("TextBox10.IconPadding"), Integer))
        resources.ApplyResources(Me.TextBox10, "TextBox10")
        Me.TextBox10.Name = "TextBox10"
        '
        'TxtBxUsrSilkRnd
        '
        Me.TxtBxUsrSilkRnd.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxUsrSilkRnd, CType(resources.GetObject("TxtBxUsrSilkRnd.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxUsrSilkRnd, "TxtBxUsrSilkRnd")
        Me.TxtBxUsrSilkRnd.Name = "TxtBxUsrSilkRnd"
        '
        'TxtBxUsrMinGt
        '
        Me.TxtBxUsrMinGt.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxUsrMinGt, CType(resources.GetObject("TxtBxUsrMinGt.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxUsrMinGt, "TxtBxUsrMinGt")
        Me.TxtBxUsrMinGt.Name = "TxtBxUsrMinGt"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'ColorDialog1
        '
        Me.ColorDialog1.SolidColorOnly = True
        '
        'CntxtMnuPlb
        '
        Me.CntxtMnuPlb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CntxtMIAddPlb, Me.CntxtMISeparator1, Me.CntxtMIMoveUpPlb, Me.CntxtMIMoveDownPlb, Me.CntxtMISeparator2, Me.CntxtMIDeletePlb})
        Me.CntxtMnuPlb.Name = "ContextMenuStrip1"
        Me.CntxtMnuPlb.ShowImageMargin = False
        Me.CntxtMnuPlb.ShowItemToolTips = False
        resources.ApplyResources(Me.CntxtMnuPlb, "CntxtMnuPlb")
        '
        'CntxtMIAddPlb
        '
        Me.CntxtMIAddPlb.Name = "CntxtMIAddPlb"
        resources.ApplyResources(Me.CntxtMIAddPlb, "CntxtMIAddPlb")
        '
        'CntxtMISeparator1
        '
        Me.CntxtMISeparator1.Name = "CntxtMISeparator1"
        resources.ApplyResources(Me.CntxtMISeparator1, "CntxtMISeparator1")
        '
        'CntxtMIMoveUpPlb
        '
        Me.CntxtMIMoveUpPlb.Name = "CntxtMIMoveUpPlb"
        resources.ApplyResources(Me.CntxtMIMoveUpPlb, "CntxtMIMoveUpPlb")
        '
        'CntxtMIMoveDownPlb
        '
        Me.CntxtMIMoveDownPlb.Name = "CntxtMIMoveDownPlb"
        resources.ApplyResources(Me.CntxtMIMoveDownPlb, "CntxtMIMoveDownPlb")
        '
        'CntxtMISeparator2
        '
        Me.CntxtMISeparator2.Name = "CntxtMISeparator2"
        resources.ApplyResources(Me.CntxtMISeparator2, "CntxtMISeparator2")
        '
        'CntxtMIDeletePlb
        '
        Me.CntxtMIDeletePlb.Name = "CntxtMIDeletePlb"
        resources.ApplyResources(Me.CntxtMIDeletePlb, "CntxtMIDeletePlb")
        '
        'CntxtMnuAttrib
        '
        Me.CntxtMnuAttrib.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CntxtMnuAttribItemAdd, Me.CntxtMnuAttribItemSeparator1, Me.CntxtMnuAttribItemModify, Me.CntxtMnuAttribItemMoveUp, Me.CntxtMnuAttribItemMoveDown, Me.CntxtMnuAttribItemSeparator2, Me.CntxtMnuAttribItemDelete})
        Me.CntxtMnuAttrib.Name = "ContextMenuStrip1"
        Me.CntxtMnuAttrib.ShowImageMargin = False
        Me.CntxtMnuAttrib.ShowItemToolTips = False
        resources.ApplyResources(Me.CntxtMnuAttrib, "CntxtMnuAttrib")
        '
        'CntxtMnuAttribItemAdd
        '
        Me.CntxtMnuAttribItemAdd.Name = "CntxtMnuAttribItemAdd"
        resources.ApplyResources(Me.CntxtMnuAttribItemAdd, "CntxtMnuAttribItemAdd")
        '
        'CntxtMnuAttribItemSeparator1
        '
        Me.CntxtMnuAttribItemSeparator1.Name = "CntxtMnuAttribItemSeparator1"
        resources.ApplyResources(Me.CntxtMnuAttribItemSeparator1, "CntxtMnuAttribItemSeparator1")
        '
        'CntxtMnuAttribItemModify
        '
        Me.CntxtMnuAttribItemModify.Name = "CntxtMnuAttribItemModify"
        resources.ApplyResources(Me.CntxtMnuAttribItemModify, "CntxtMnuAttribItemModify")
        '
        'CntxtMnuAttribItemMoveUp
        '
        Me.CntxtMnuAttribItemMoveUp.Name = "CntxtMnuAttribItemMoveUp"
        resources.ApplyResources(Me.CntxtMnuAttribItemMoveUp, "CntxtMnuAttribItemMoveUp")
        '
        'CntxtMnuAttribItemMoveDown
        '
        Me.CntxtMnuAttribItemMoveDown.Name = "CntxtMnuAttribItemMoveDown"
        resources.ApplyResources(Me.CntxtMnuAttribItemMoveDown, "CntxtMnuAttribItemMoveDown")
        '
        'CntxtMnuAttribItemSeparator2
        '
        Me.CntxtMnuAttribItemSeparator2.Name = "CntxtMnuAttribItemSeparator2"
        resources.ApplyResources(Me.CntxtMnuAttribItemSeparator2, "CntxtMnuAttribItemSeparator2")
        '
        'CntxtMnuAttribItemDelete
        '
        Me.CntxtMnuAttribItemDelete.Name = "CntxtMnuAttribItemDelete"
        resources.ApplyResources(Me.CntxtMnuAttribItemDelete, "CntxtMnuAttribItemDelete")
        '
        'PnlLeft
        '
        Me.PnlLeft.Controls.Add(Me.TreeView1)
        resources.ApplyResources(Me.PnlLeft, "PnlLeft")
        Me.PnlLeft.Name = "PnlLeft"
        '
        'TreeView1
        '
        resources.ApplyResources(Me.TreeView1, "TreeView1")
        Me.TreeView1.HideSelection = False
        Me.TreeView1.ImageList = Me.ImageListTree
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.TabStop = False
        '
        'ImageListTree
        '
        Me.ImageListTree.ImageStream = CType(resources.GetObject("ImageListTree.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListTree.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListTree.Images.SetKeyName(0, "Folder.ico")
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.Splitter1, "Splitter1")
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.TabStop = False
        '
        'PnlRight
        '
        Me.PnlRight.Controls.Add(Me.GrpBxAllegro)
        Me.PnlRight.Controls.Add(Me.BtnSaveClose)
        Me.PnlRight.Controls.Add(Me.LblDfltUnits)
        Me.PnlRight.Controls.Add(Me.TxtBxDfltDat)
        Me.PnlRight.Controls.Add(Me.BtnSave)
        Me.PnlRight.Controls.Add(Me.BtnApply)
        Me.PnlRight.Controls.Add(Me.BtnBrowseDat)
        Me.PnlRight.Controls.Add(Me.BtnClose)
        Me.PnlRight.Controls.Add(Me.LblDatFile)
        Me.PnlRight.Controls.Add(Me.GrpBxOcadPcb)
        Me.PnlRight.Controls.Add(Me.GrpBxPasc)
        Me.PnlRight.Controls.Add(Me.GrpBxCalcPref)
        Me.PnlRight.Controls.Add(Me.GrpBxGlobal)
        Me.PnlRight.Controls.Add(Me.GrpBxXCAM)
        Me.PnlRight.Controls.Add(Me.GrpBxFiducial)
        Me.PnlRight.Controls.Add(Me.GrpBxFiles)
        Me.PnlRight.Controls.Add(Me.GrpBxWizOpt)
        Me.PnlRight.Controls.Add(Me.GrpBxPADS)
        Me.PnlRight.Controls.Add(Me.GrpBxExpedition)
        Me.PnlRight.Controls.Add(Me.GrpBxBsta)
        Me.PnlRight.Controls.Add(Me.GrpBxLayers)
        resources.ApplyResources(Me.PnlRight, "PnlRight")
        Me.PnlRight.Name = "PnlRight"
        '
        'BtnSaveClose
        '
        resources.ApplyResources(Me.BtnSaveClose, "BtnSaveClose")
        Me.BtnSaveClose.AutoEllipsis = True
        Me.BtnSaveClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BtnSaveClose.Name = "BtnSaveClose"
        '
        'LblDfltUnits
        '
        resources.ApplyResources(Me.LblDfltUnits, "LblDfltUnits")
        Me.LblDfltUnits.Name = "LblDfltUnits"
        '
        'BtnSave
        '
        resources.ApplyResources(Me.BtnSave, "BtnSave")
        Me.BtnSave.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BtnSave.Name = "BtnSave"
        '
        'BtnApply
        '
        resources.ApplyResources(Me.BtnApply, "BtnApply")
        Me.BtnApply.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.BtnApply.Name = "BtnApply"
        '
        'BtnBrowseDat
        '
        resources.ApplyResources(Me.BtnBrowseDat, "BtnBrowseDat")
        Me.BtnBrowseDat.Name = "BtnBrowseDat"
        Me.BtnBrowseDat.TabStop = False
        '
        'BtnClose
        '
        resources.ApplyResources(Me.BtnClose, "BtnClose")
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.Name = "BtnClose"
        '
        'LblDatFile
        '
        resources.ApplyResources(Me.LblDatFile, "LblDatFile")
        Me.LblDatFile.Name = "LblDatFile"
        '
        'GrpBxLayers
        '
        resources.ApplyResources(Me.GrpBxLayers, "GrpBxLayers")
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrCopyDisp2Ptr)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrRestorePtr)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrRestoreDisp)
        Me.GrpBxLayers.Controls.Add(Me.LblLyrKptB)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrPtrKB)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrDispKB)
        Me.GrpBxLayers.Controls.Add(Me.LblLyrKptI)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrPtrKI)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrDispKI)
        Me.GrpBxLayers.Controls.Add(Me.LblLyrAsyB)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrPtrAsyB)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrDispAsyB)
        Me.GrpBxLayers.Controls.Add(Me.LblLyrTh)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrPtrPadTh)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrDispPadTh)
        Me.GrpBxLayers.Controls.Add(Me.LblLyrAP)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrPtrPadAP)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrDispPadAP)
        Me.GrpBxLayers.Controls.Add(Me.LblLyrHiLt)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrDispHiLt)
        Me.GrpBxLayers.Controls.Add(Me.LblLyrPinNos)
        Me.GrpBxLayers.Controls.Add(Me.LblLyrDimens)
        Me.GrpBxLayers.Controls.Add(Me.LblLyrGoals)
        Me.GrpBxLayers.Controls.Add(Me.LblLyrComp)
        Me.GrpBxLayers.Controls.Add(Me.LblLyrKptT)
        Me.GrpBxLayers.Controls.Add(Me.LblLyr3D)
        Me.GrpBxLayers.Controls.Add(Me.LblLyrCY)
        Me.GrpBxLayers.Controls.Add(Me.LblLyrADT)
        Me.GrpBxLayers.Controls.Add(Me.LblLyrSST)
        Me.GrpBxLayers.Controls.Add(Me.LblLyrPMT)
        Me.GrpBxLayers.Controls.Add(Me.LblLyrSMB)
        Me.GrpBxLayers.Controls.Add(Me.LblLyrSMT)
        Me.GrpBxLayers.Controls.Add(Me.LblLyrLandB)
        Me.GrpBxLayers.Controls.Add(Me.LblLyrIP)
        Me.GrpBxLayers.Controls.Add(Me.LblLyrTop)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrPtrPinNo)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrDispPinNo)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrPtr3D)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrDisp3D)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrPtrKT)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrDispKT)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrPtrDimens)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrPtrGoal)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrPtrComp)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrPtrBG)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrPtrCY)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrPtrAsyT)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrPtrSilkT)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrPtrPMT)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrPtrSMB)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrPtrSMT)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrPtrPadB)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrPtrPadIP)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrPtrPadT)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrDispDimens)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrDispGoal)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrDispComp)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrDispBG)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrDispCY)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrDispAsyT)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrDispSilkT)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrDispPMT)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrDispSMB)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrDispSMT)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrDispPadB)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrDispPadIP)
        Me.GrpBxLayers.Controls.Add(Me.BtnLyrDispPadT)
        Me.GrpBxLayers.Controls.Add(Me.LblLyrBG)
        Me.GrpBxLayers.Controls.Add(Me.LblLyrPrint)
        Me.GrpBxLayers.Controls.Add(Me.LblLyrDisp)
        Me.GrpBxLayers.Controls.Add(Me.LblLyrIncl)
        Me.GrpBxLayers.Name = "GrpBxLayers"
        Me.GrpBxLayers.TabStop = False
        '
        'BtnLyrCopyDisp2Ptr
        '
        Me.BtnLyrCopyDisp2Ptr.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.BtnLyrCopyDisp2Ptr, "BtnLyrCopyDisp2Ptr")
        Me.BtnLyrCopyDisp2Ptr.Name = "BtnLyrCopyDisp2Ptr"
        Me.BtnLyrCopyDisp2Ptr.TabStop = False
        Me.BtnLyrCopyDisp2Ptr.UseVisualStyleBackColor = True
        '
        'BtnLyrRestorePtr
        '
        Me.BtnLyrRestorePtr.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.BtnLyrRestorePtr, "BtnLyrRestorePtr")
        Me.BtnLyrRestorePtr.Name = "BtnLyrRestorePtr"
        Me.BtnLyrRestorePtr.TabStop = False
        Me.BtnLyrRestorePtr.UseVisualStyleBackColor = True
        '
        'BtnLyrRestoreDisp
        '
        Me.BtnLyrRestoreDisp.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.BtnLyrRestoreDisp, "BtnLyrRestoreDisp")
        Me.BtnLyrRestoreDisp.Name = "BtnLyrRestoreDisp"
        Me.BtnLyrRestoreDisp.TabStop = False
        Me.BtnLyrRestoreDisp.UseVisualStyleBackColor = True
        '
        'LblLyrKptB
        '
        resources.ApplyResources(Me.LblLyrKptB, "LblLyrKptB")
        Me.LblLyrKptB.Name = "LblLyrKptB"
        '
        'BtnLyrPtrKB
        '
        Me.BtnLyrPtrKB.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.BtnLyrPtrKB, "BtnLyrPtrKB")
        Me.BtnLyrPtrKB.Name = "BtnLyrPtrKB"
        Me.BtnLyrPtrKB.TabStop = False
        Me.BtnLyrPtrKB.UseVisualStyleBackColor = False
        '
        'BtnLyrDispKB
        '
        Me.BtnLyrDispKB.BackColor = System.Drawing.Color.Cyan
        resources.ApplyResources(Me.BtnLyrDispKB, "BtnLyrDispKB")
        Me.BtnLyrDispKB.Name = "BtnLyrDispKB"
        Me.BtnLyrDispKB.TabStop = False
        Me.BtnLyrDispKB.UseVisualStyleBackColor = False
        '
        'LblLyrKptI
        '
        resources.ApplyResources(Me.LblLyrKptI, "LblLyrKptI")
        Me.LblLyrKptI.Name = "LblLyrKptI"
        '
        'BtnLyrPtrKI
        '
        Me.BtnLyrPtrKI.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.BtnLyrPtrKI, "BtnLyrPtrKI")
        Me.BtnLyrPtrKI.Name = "BtnLyrPtrKI"
        Me.BtnLyrPtrKI.TabStop = False
        Me.BtnLyrPtrKI.UseVisualStyleBackColor = False
        '
        'BtnLyrDispKI
        '
        Me.BtnLyrDispKI.BackColor = System.Drawing.Color.Cyan
        resources.ApplyResources(Me.BtnLyrDispKI, "BtnLyrDispKI")
        Me.BtnLyrDispKI.Name = "BtnLyrDispKI"
        Me.BtnLyrDispKI.TabStop = False
        Me.BtnLyrDispKI.UseVisualStyleBackColor = False

    End Sub
End Class
