Imports LPCore
Imports LP_Misc

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Pref
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn10 As System.Windows.Forms.DataGridViewTextBoxColumn

#Region "Event Declarations"

    'Events
    Public Event ApplyPref As ApplyPrefEventHandler
    ''' <summary>
    ''' NewDat follows the same rules: raising it with no subscribers is a no-op, and subscribers
    ''' run synchronously and in order.
    ''' </summary>
    Public Event NewDat As NewDatEventHandler

#End Region

#Region "Global Declaration"

    Private InhibitRst As Boolean
    ''' <summary>
    ''' CurrentPage starts as Nothing, not an empty string. VB's = operator treats Nothing and "" as
    ''' equal, but calling a member such as Length on it throws NullReferenceException.
    ''' </summary>
    Private CurrentPage As String

    'Pref/Wizard declarations
    Private Check As Globals.sChk
    ''' <summary>
    ''' PrefChanged and PrefSaved both start False when the form is created, before any setting has
    ''' been touched.
    ''' </summary>
    Private PrefChanged As Boolean
    Private PrefSaved As Boolean


    ''' <summary>
    ''' SplitX and PaneW start at 0 until assigned. Any size derived from them is 0 before that.
    ''' </summary>
    Private SplitX As Integer
    Private PaneW As Integer


    Private PrefCalcType As String   'This variable contains the name of the calc type for which the preference will be changed

    'This structure allows the pref screens to identify which pref is being set.
    Private PrefID As sPrefID
    ''' <summary>
    ''' LastIPCLeadSubType starts at 0, not -1. Until it is assigned it matches the first list
    ''' entry, not the -1 that a ComboBox reports when nothing is selected.
    ''' </summary>
    Private LastIPCLeadSubType As Integer

    'These are used to hold the global variables for the current process only
    Private tmp_GAProcType As Globals.s_GAProcType
    Private tmpProc As Globals.sProc

    Private ThisStg As sThisStg
    ''' <summary>
    ''' SetAllReadLib and SetAllWriteLib start False until assigned.
    ''' </summary>
    Private SetAllReadLib As Boolean
    Private SetAllWriteLib As Boolean


    Private strGl As sGl

    'Move Up and Down information
    Private MoveUpDown As Integer
    ''' <summary>
    ''' MoveType and MoveUpDown both start at 0 until code assigns them. A test for 0 therefore
    ''' cannot tell "not set" from a real 0.
    ''' </summary>
    Private MoveType As Integer


    'This declaration is used to override the normal CbBx validate.
    Private Editing As Boolean
    ''' <summary>
    ''' EditIndex starts at 0, which is also the index of a first item. An unassigned value
    ''' therefore cannot be told apart from a real choice of item 0 by its value alone.
    ''' </summary>
    Private EditIndex As Integer
    ''' <summary>
    ''' EditVal starts as Nothing, so before the first edit it compares equal to "" with = but has
    ''' no Length.
    ''' </summary>
    Private EditVal As String


    'Pads Lib name
    Private LibIndex As Integer

    'Variable to hold the current column for sorting
    Private LastCol As Integer

#End Region

End Class
