' Sets up the preferences dialog when it loads and keeps unsaved changes from being lost when it
' closes. Loading calls Init, which fills the identifier strings, copies UsrPref into a new
' IntrmPref, builds the lists and the settings tree, and loads the control values. If
' License.Lic.Wzrd.En is False, the save and apply buttons are disabled and closing never prompts.
' Otherwise, closing with changed, unsaved preferences asks the user to cancel, save or discard.
#Region "Imports"

Imports System.ComponentModel
Imports LP_Wizard.Messages

#End Region ' Imports

Partial Public Class Pref
	Inherits System.Windows.Forms.Form

#Region "Events"

	''' <summary>
	''' Init runs before the flag is tested, so the form is filled in either case. The early exit
	''' only skips the lockdown below.
	''' </summary>
	Private Sub Pref_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

		Init()

		If License.Lic.Wzrd.En Then
			Exit Sub
		End If

		' With the flag False, the preferences can be viewed but the three save buttons stay
		' disabled.
		CheckBoxDoNotShowUnsavedWarning.Hide()

		BtnApply.Enabled = False
		BtnSave.Enabled = False
		BtnSaveClose.Enabled = False

		Return

	End Sub

	Private Sub Pref_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing

		Dim Result As String

		' The prompt appears only when all three conditions hold. PrefChanged and PrefSaved are
		' both reset by Init, so a freshly opened dialog closes silently.
		If Not (License.Lic.Wzrd.En And PrefChanged And Not PrefSaved) Then
			Exit Sub
		End If

		Result = MessageSaveChanges()

		' "C" keeps the form open. "Y" saves unless CheckPageErrorsFound reports errors, in which
		' case the close is cancelled instead. Any other answer lets the form close without
		' calling SavePref.
		If (Result = "C") Then
			e.Cancel = True
		ElseIf (Result = "Y") Then
			If CheckPageErrorsFound() Then
				e.Cancel = True
			Else
				SavePref()
			End If
		End If

	End Sub

#End Region ' Events

	Private Sub Init()

		InitID()

		' Make a copy of UsrPref in Intrm Preferences
		IntrmPref = New sPref
		CopyPref(IntrmPref, UsrPref)

		' Init Form
		InhibitInp = True
		InitForm()
		InitValues()
		InhibitInp = False

		PrefChanged = False
		PrefSaved = False

	End Sub

#Region "Initialize"

	''' <summary>
	''' Sets the texts that InitForm uses as tree node labels. Most come from resources, but some
	''' are literal strings.
	''' </summary>
	Private Sub InitID()

		strGl.Toe = My.Resources.Toe
		strGl.Heel = My.Resources.Heel
		strGl.Side = My.Resources.Side
		strGl.Pphy = My.Resources.Periphery
		strGl.IPphy = "Inner Pphy"
		strGl.OPphy = "Outer Pphy"

		PrefID.Glbl = My.Resources.GlobalSettings
		PrefID.LibMgr = My.Resources.LibraryManager
		PrefID.Layers = My.Resources.Layers
		PrefID.SMC = My.Resources.SurfaceMountCalculators
		PrefID.Fid = My.Resources.Fiducials

		PrefID.BGA = My.Resources.BGA
		PrefID.CGA = My.Resources.CGA
		PrefID.CAE = My.Resources.AluminumElectrolyticCap
		PrefID.SO = My.Resources.SOICSOPCFP
		PrefID.CHP = My.Resources.Chip
		PrefID.CHPA = My.Resources.ChipArray
		PrefID.DFN = My.Resources.DFN
		PrefID.DIOSV = My.Resources.DiodeSideConcave
		PrefID.QFP = My.Resources.QFPCQFP
		PrefID.XTL = My.Resources.Crystal
		PrefID.LCC = My.Resources.LCC
		PrefID.LGA = My.Resources.LGA
		PrefID.MLF = My.Resources.MELF
		PrefID.MLD = My.Resources.MoldedBody
		PrefID.OSC = My.Resources.Oscillator
		PrefID.OSCCV = "Corner Concave"
		PrefID.OSC2F = "2 Side Flat or Concave"
		PrefID.OSCL = "Inward L"
		PrefID.OSCJ = "J Lead"
		PrefID.PLC = "PLCC"
		PrefID.QFN = "QFN"
		PrefID.SMTConnector = My.Resources.Connectors + " 1:1"
		PrefID.SOD = "SOD"
		PrefID.SOFL = "SODFL, SOTFL"
		PrefID.SOJ = "SOJ"
		PrefID.SON = "SON"
		PrefID.SOT = "SOT"
		PrefID.TOtl = "TO"

		PrefID.PTH = My.Resources.ThroughHoleCalculators
		PrefID.AXL = My.Resources.AxialLead
		PrefID.PTHConnector = My.Resources.Connectors
		PrefID.DIP = My.Resources.DualInLine
		PrefID.DIPS = My.Resources.DualInLineSocket
		PrefID.MTG = My.Resources.MountingHole
		PrefID.PGA = My.Resources.PinGridArray
		PrefID.RDL = My.Resources.RadialLead
		PrefID.SIP = My.Resources.SingleInLine
		PrefID.TP = My.Resources.TestPoint
		PrefID.Th_TO220 = My.Resources.TOFlangeMount
		PrefID.Th_TOCyl = My.Resources.TOCyl
		PrefID.WIR = My.Resources.Wire

		PrefID.Wzrd = My.Resources.Wizard
		PrefID.WzrdOpt = My.Resources.Options
		PrefID.WzrdCadTl = My.Resources.CADTools

	End Sub

	Private Sub InitForm()

		ToolTip1 = New ToolTip

		SetAllReadLib = False
		SetAllWriteLib = False

		CbobxUnits.Items.Clear()
		CbobxUnits.Items.Add(My.Resources.Millimeters)
		CbobxUnits.Items.Add(My.Resources.Micrometers)
		CbobxUnits.Items.Add(My.Resources.Inches)
		CbobxUnits.Items.Add(My.Resources.Mils)

		ListBoxLibFile.Items.Clear()

		CboBxPthOrigin.Items.Clear()

		PnlSMStg.CboBxPadShp.Items.Clear()

		PnlSMStg.CboBxPad1Shp.Items.Clear()

		PnlSMStg.CboBxPadTrmShp.Items.Clear()

		TreeView1.Nodes.Clear()

		' The silk and assembly map combo boxes end up with the same three entries in the same
		' order, because the second list is copied from the first.
		CboBxUsrSilkMap.Items.AddRange( _
			New Object() {"Max.", "Nom.", "Min."} )

		Dim i As Integer
		For i = 0 To CboBxUsrSilkMap.Items.Count - 1
			CboBxUsrAsyMap.Items.Add(CboBxUsrSilkMap.Items(i).ToString())
		Next i

		' The order in which these nodes are added does not matter, because Sorted is switched on
		' at the end and the whole tree is then ordered alphabetically by node text.
		TreeView1.Nodes.Add(PrefID.Fid)
		TreeView1.Nodes.Add(PrefID.Glbl)
		TreeView1.Nodes.Add(PrefID.Layers)
		TreeView1.Nodes.Add(PrefID.LibMgr)

		TreeView1.Nodes.Add(PrefID.SMC)
		' Count - 1 taken straight after the add gives the index of the node just added. For
		' example, after four earlier top-level nodes, SMC is at index 4. This holds only because
		' sorting is not yet enabled.
		Dim SMTNode As Integer = TreeView1.Nodes.Count - 1
		TreeView1.Nodes(SMTNode).Nodes.Add(PrefID.BGA)
		TreeView1.Nodes(SMTNode).Nodes.Add(PrefID.CAE)
		TreeView1.Nodes(SMTNode).Nodes.Add(PrefID.CHP)
		TreeView1.Nodes(SMTNode).Nodes.Add(PrefID.CHPA)
		TreeView1.Nodes(SMTNode).Nodes.Add(PrefID.CGA)
		TreeView1.Nodes(SMTNode).Nodes.Add(PrefID.XTL)
		TreeView1.Nodes(SMTNode).Nodes.Add(PrefID.DFN)
		TreeView1.Nodes(SMTNode).Nodes.Add(PrefID.DIOSV)
		TreeView1.Nodes(SMTNode).Nodes.Add(PrefID.LCC)
		TreeView1.Nodes(SMTNode).Nodes.Add(PrefID.LGA)
		TreeView1.Nodes(SMTNode).Nodes.Add(PrefID.MLF)
		TreeView1.Nodes(SMTNode).Nodes.Add(PrefID.MLD)
		TreeView1.Nodes(SMTNode).Nodes.Add(PrefID.OSC)
		TreeView1.Nodes(SMTNode).Nodes.Add(PrefID.PLC)
		TreeView1.Nodes(SMTNode).Nodes.Add(PrefID.QFN)
		TreeView1.Nodes(SMTNode).Nodes.Add(PrefID.QFP)
		TreeView1.Nodes(SMTNode).Nodes.Add(PrefID.SO)
		TreeView1.Nodes(SMTNode).Nodes.Add(PrefID.SOD)
		TreeView1.Nodes(SMTNode).Nodes.Add(PrefID.SOFL)
		TreeView1.Nodes(SMTNode).Nodes.Add(PrefID.SOJ)
		TreeView1.Nodes(SMTNode).Nodes.Add(PrefID.SON)
		TreeView1.Nodes(SMTNode).Nodes.Add(PrefID.SOT)
		TreeView1.Nodes(SMTNode).Nodes.Add(PrefID.TOtl)

		TreeView1.Nodes.Add(PrefID.PTH)
		Dim PTHNode As Integer = TreeView1.Nodes.Count - 1
		TreeView1.Nodes(PTHNode).Nodes.Add(PrefID.AXL)
		TreeView1.Nodes(PTHNode).Nodes.Add(PrefID.PTHConnector)
		TreeView1.Nodes(PTHNode).Nodes.Add(PrefID.DIP)
		TreeView1.Nodes(PTHNode).Nodes.Add(PrefID.DIPS)
		TreeView1.Nodes(PTHNode).Nodes.Add(PrefID.MTG)
		' PrefID.OSC is added under both the surface mount and the through-hole groups, so the
		' same label appears twice in the tree.
		TreeView1.Nodes(PTHNode).Nodes.Add(PrefID.OSC)
		TreeView1.Nodes(PTHNode).Nodes.Add(PrefID.PGA)
		TreeView1.Nodes(PTHNode).Nodes.Add(PrefID.RDL)
		TreeView1.Nodes(PTHNode).Nodes.Add(PrefID.SIP)
		TreeView1.Nodes(PTHNode).Nodes.Add(PrefID.TP)
		TreeView1.Nodes(PTHNode).Nodes.Add(PrefID.Th_TO220)
		TreeView1.Nodes(PTHNode).Nodes.Add(PrefID.Th_TOCyl)
		TreeView1.Nodes(PTHNode).Nodes.Add(PrefID.WIR)

		AddWizard()

		' Sorting is enabled last, so the indices computed above stay valid while the nodes are
		' added. Any nodes AddWizard adds are sorted as well.
		TreeView1.Sorted = True

	End Sub

#End Region 'Initialize

End Class 'Pref
