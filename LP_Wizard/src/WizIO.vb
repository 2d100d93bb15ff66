' Declares the controls and state fields of a Windows Forms form, as one part of the partial class
' WizIO. Each control is a Friend WithEvents field, so handlers elsewhere in the class can attach
' with Handles clauses and other code in the assembly can reach the controls directly. The Shared
' fields live on the type, so a value set through one form instance is seen by every instance and
' by code that has no instance at all. The Imports lines give many alias names to the single type
' CompTextSMT, and two to CompsAsLoadedInCad, so code written against any of those aliases
' compiles against the same type.
Imports CurrCpntsDecal = LP_Wizard.CompsAsLoadedInCad
Imports CurrCpntsPart = LP_Wizard.CompsAsLoadedInCad                      'v2.2.0.2 - Need indep access for part and decal data
Imports CompTextSMTDecal = LP_Wizard.CompTextSMT
Imports CompTextSMT = LP_Wizard.CompTextSMT
Imports CompTextPadDecal = LP_Wizard.CompTextSMT
Imports CompTextPad = LP_Wizard.CompTextSMT
Imports CompTextPascPart = LP_Wizard.CompTextSMT
Imports CompTextPascDecal = LP_Wizard.CompTextSMT
Imports CompTextPadsDecal = LP_Wizard.CompTextSMT
Imports CompTextPadsPart = LP_Wizard.CompTextSMT
Imports CompTextPantecPart = LP_Wizard.CompTextSMT
Imports LayerCam = LP_Wizard.CamLayer

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class WizIO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Container field used by the Windows Forms designer pattern for non-visual components; it
    ''' stays Nothing until something assigns it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because each control field is WithEvents, assigning a new control to it moves every
    ''' Handles-based handler over to the new control.
    ''' </summary>
    Friend WithEvents RadBtnPASCAlphaDecal As System.Windows.Forms.RadioButton
    Friend WithEvents RadBtnPASCAlphaPart As System.Windows.Forms.RadioButton
    Friend WithEvents GrpBxPadsLyrs As System.Windows.Forms.GroupBox
    Friend WithEvents GrpBxPadsAlpha As System.Windows.Forms.GroupBox
    Friend WithEvents RadBtnPadsAlphaDecal As System.Windows.Forms.RadioButton
    Friend WithEvents RadBtnPadsAlphaPart As System.Windows.Forms.RadioButton
    Friend WithEvents BtnAllDflts As System.Windows.Forms.Button
    Friend WithEvents TxtBxAll3D As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxAllCY As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxAllADT As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxAllSST As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxAllPMT As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxAllSMB As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxAllSMT As System.Windows.Forms.TextBox
    Friend WithEvents ChkBxAllUseNewVer As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxAllNoGraph As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal held between the control's Minimum and Maximum, so code
    ''' reading these controls must convert the value to other numeric types.
    ''' </summary>
    Friend WithEvents NumUDPadsPTT As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumUDPadsRDT As System.Windows.Forms.NumericUpDown
    Friend WithEvents LblPadsPTT As System.Windows.Forms.Label
    Friend WithEvents LblPadsRDT As System.Windows.Forms.Label
    Friend WithEvents NumUDPascPTT As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumUDPascRDT As System.Windows.Forms.NumericUpDown
    Friend WithEvents LblPascPTT As System.Windows.Forms.Label
    Friend WithEvents LblPascRDT As System.Windows.Forms.Label
    ''' <summary>
    ''' This group box, with the labels, text boxes, buttons and combo box named after it, forms one
    ''' settings group with its own defaults button.
    ''' </summary>
    Friend WithEvents GrpBxOrcadPcb As System.Windows.Forms.GroupBox
    Friend WithEvents ChkBxOcadPcbNoGraph As System.Windows.Forms.CheckBox
    Friend WithEvents BtnOrPDflts As System.Windows.Forms.Button
    Friend WithEvents LblOrP3D As System.Windows.Forms.Label
    Friend WithEvents LblOrPCY As System.Windows.Forms.Label
    Friend WithEvents LblOrPADT As System.Windows.Forms.Label
    Friend WithEvents LblOrPSST As System.Windows.Forms.Label
    Friend WithEvents LblOrPPMT As System.Windows.Forms.Label
    Friend WithEvents LblOrPSMB As System.Windows.Forms.Label
    Friend WithEvents LblOrPSMT As System.Windows.Forms.Label
    Friend WithEvents TxtBxOrcadScrDir As System.Windows.Forms.TextBox
    Friend WithEvents ChkBxOrcadPcbAutoRn As System.Windows.Forms.CheckBox
    Friend WithEvents BtnOrcadPcbScrFileDir As System.Windows.Forms.Button
    Friend WithEvents LblOrcadPcbScrDir As System.Windows.Forms.Label
    Friend WithEvents CboBxOrcadPcbVer As System.Windows.Forms.ComboBox
    Friend WithEvents LblOrcadPcbVer As System.Windows.Forms.Label
    Friend WithEvents TxtBxOrP3D As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxOrPCY As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxOrPADT As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxOrPSST As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxOrPPMT As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxOrPSMB As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxOrPSMT As System.Windows.Forms.TextBox
    ''' <summary>
    ''' These controls keep the designer's default names; WithEvents and Handles work the same for
    ''' them, so any handler tied to them must use these names exactly.
    ''' </summary>
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox

    ' DATA ENTRY AREA
    Public Shared PadsAutoImpPart As Boolean
    ''' <summary>
    ''' Shared Boolean flags start as False, so any code that reads them before they are set gets
    ''' False.
    ''' </summary>
    Public Shared PadsAutoImpDecal As Boolean
    ''' <summary>
    ''' Unlike the shared flags around it, this flag is per instance, so each open form keeps its
    ''' own value.
    ''' </summary>
    Private InhibitInp As Boolean
    Public Shared MultiPtCancel As Boolean

    ''' <summary>
    ''' Shared String fields start as Nothing, not as an empty string, so code that reads them
    ''' before they are assigned must allow for Nothing.
    ''' </summary>
    Public Shared PadsDir As String
    Public Shared ThisVer As String
    Public Shared PadsLib As String
    Public Shared Save2PlbFname As String               'v1.4.4 forced decl of shared prop

    ''' <summary>
    ''' Point is a structure, so this field starts at (0, 0) rather than Nothing, and assigning it
    ''' copies the coordinates.
    ''' </summary>
    Private XY As System.Drawing.Point
    ''' <summary>
    ''' These per-instance names stay Nothing until the form sets them, and they are not visible
    ''' from other instances.
    ''' </summary>
    Private PadsPartName As String                  'v2.1.2.2
    Private PadsDecalName As String                  'v2.1.2.2
    ''' <summary>
    ''' Copy and Cancel are Shared, so a value set on one form can be read from anywhere as
    ''' WizIO.Copy or WizIO.Cancel, even after that form has closed.
    ''' </summary>
    Public Shared Copy As Boolean                   'v2.2.1.0
    Public Shared Cancel As Boolean                 'v2.2.1.0
    ''' <summary>
    ''' Answered is per instance, unlike Copy and Cancel, so each form tracks on its own whether it
    ''' has been answered.
    ''' </summary>
    Private Answered As Boolean                     'v2.2.1.0

End Class
