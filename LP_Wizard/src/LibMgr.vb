' Declares the state of a Windows Forms library manager form: the events it raises to subscribers,
' the fields that hold the loaded library and its grid data, the find/replace and undo/redo
' bookkeeping, and the controls it handles through WithEvents. The constructor only calls
' InitializeComponent, so the field initializers have already run by the time the controls are
' built. Dispose releases the component container before handing off to the base form.
Option Strict Off
Option Explicit On
Partial Public Class LibMgr
    Inherits System.Windows.Forms.Form

#Region "Data Storage"
    ' Library indicies
    Public Event View As ViewEventHandler
    Public Event OpenWizard As OpenWizardEventHandler

    ' used to open the batch querry requestor and perform a batch querry.
    Public Event OpenBatQuerry As OpenBatQuerryEventHandler

    ''' <summary>
    ''' These are raised for subscribers to act on, and each delegate type fixes the arguments a
    ''' handler receives.
    ''' </summary>
    Public Event OpenLink As OpenLinkEventHandler
    Public Event OpenArch As OpenArchEventHandler
    Public Event CloseCalc As CloseCalcEventHandler

    Dim strSrchResults As String = "Search Results: "
    ''' <summary>
    ''' Read from the project resources each time a form instance is created, because field
    ''' initializers run inside the constructor before its body.
    ''' </summary>
    Dim strSelLib As String = My.Resources.SelectLibrary
    Dim strNewLib As String = My.Resources.NewLibrary
    Dim strIndxHdr As String = "index"
    Dim strCurLib As String = "Current Library"
    Dim strCurList As String = "Current List"
    Public Mode As Boolean
    Dim DataChanged As Boolean
    Dim WebLink As String

    Dim CatWidth As Integer = 270

    ''' <summary>
    ''' Field initializers, including the resource lookups above, run before InitializeComponent, so
    ''' the captions are set before any control exists.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' A False value for disposing means the call came from the finalizer, where other managed
        ' objects must not be touched; components is Nothing when the designer placed no
        ' container-owned component.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' This call must run on every path, since the base form releases the window handle and its
        ' child controls.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private MyXCAM As XCAMDLL.XCAM
    Private MyLibrary As XCAMDLL.XCAMLibrary
    Private xXCAM As XCAMDLL.XCAM
    Private xLibrary As XCAMDLL.XCAMLibrary

    Private XFName As String

#Region "X Windows variables"
    Private XCAMDataFilename As String
    Private CompIdx As Integer
    Private BldIdx As Integer
    Private LandIdx As Integer
    Private DescIdx As Integer
    Private iAttribs As Integer
    Private Report As String
    Private iCount As Integer
#End Region

#Region "Background Data Processing"
#End Region

#Region "PADS AutoImport"
    ' implemented to export LPX format batch files to P-CAD P/L Save
    Private PadsAutoImport As ClassPadsAutoImport
#End Region

    Dim LastLib As String

    Dim Library As sLib
    Dim FileErr As Boolean
    Dim Loading As Boolean
#Region "ListBox variables"
    Dim dvstart As Integer
#End Region

#Region "Data Grid View variables"
    Dim stdCols As sStdCols


    Dim dsPLB As DataSet
    Dim dtPLB As DataTable


#End Region

#Region "Find and Replace Data Structures"

    Dim strFindRepl As String = "Find/Replace"
    Dim RowIndx As sRowIndx
    Dim strKey As String
    Dim intCtlKey As Integer ' a key pressed with Ctrl, from its KeyDown to its KeyUp on the grid
    Dim ColumnsToIgnore As Integer = 2

    ''' <summary>
    ''' Being Shared, one value is seen and changed by every LibMgr instance, not only the form that
    ''' set it.
    ''' </summary>
    Public Shared FindRepl As sFindRepl

    Dim LookCell As sploc
    Dim Finding As Boolean
#End Region

    Dim UndoList() As sUndo
    Dim RedoList() As sUndo
    ''' <summary>
    ''' Starts at -1, before the first slot of UndoList, as an index into that array.
    ''' </summary>
    Dim UndoPointer As Integer = -1
    Dim tmpUndo As sUndo
    Dim tmpRedo As sUndo
    ' the maximum number of Undos+Redos. Make sure it is an odd number
    Dim UndoLimit As Integer = 31
    Dim Undoing As Boolean
    Dim UndoState As Boolean
    Dim RedoState As Boolean

    Dim iLastSort As Integer = 0

    ''' <summary>
    ''' Shared like FindRepl, so edits made through one form instance are visible to all of them.
    ''' </summary>
    Public Shared Edit As sEdit
    Dim strIndx As String

    Private editTextBox As TextBox = Nothing
    Private headerInEdit As DataGridViewColumn = Nothing
    Private isCommittingChanges As Boolean = False

    Dim ThisCol As Integer
    ' Used to cancle link process

    Dim OnLineLinkVerificationStatus As String
    ''' <summary>
    ''' Created unsignaled and shared by all instances, so signaling it reaches every form. As a
    ''' manual-reset event, it stays signaled until Reset is called.
    ''' </summary>
    Private Shared cancelLinkChecker As New System.Threading.ManualResetEvent(False)

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls, and assigning a new control to the
    ''' field moves those handlers to it.
    ''' </summary>
    Friend WithEvents ButtonlibList As System.Windows.Forms.Button
    Friend WithEvents LabelLibrary As System.Windows.Forms.Label
    Friend WithEvents CboBxLibFiles As System.Windows.Forms.ComboBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents LblPartCnt As System.Windows.Forms.Label
    Friend WithEvents PanelAll As System.Windows.Forms.Panel
    Friend WithEvents LblNoParts As System.Windows.Forms.Label
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonView As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonLink As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonArch As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripDropDownButtonTool As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripMIVerify As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMIWzrd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PnlNoParts As System.Windows.Forms.Panel
    Friend WithEvents ToolStripButtonFind As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CntxtMIEdit As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CntxtMINew As System.Windows.Forms.ToolStripMenuItem

End Class
