' Builds per-CAD-tool license lists for single-part and multi-part use, and holds module-wide
' license option flags. Each list constructor calls five Add routines in a fixed order. Each
' routine fills a new FlexLicense with ID, Name and Label from DfltPref and a CheckOut flag from
' UsrPref, resets its state with InitValues, and appends it. The License property serves as
' scratch while building and keeps the last entry built. The module's Lic structure holds per-tool
' Lic/En flag pairs that DisableLic clears.
Imports LpCore


Public Class SLicenses
  ''' <summary>
  ''' Stays Nothing until the first Add. Once New has run it holds five entries in constructor
  ''' order, so index 0 is Expedition and index 4 is OrcadPcb.
  ''' </summary>
  Public Licenses As List(Of FlexLicense)
  Dim _License As FlexLicense

  Private Sub Add(ByVal License As FlexLicense)
    ' The list is created lazily on the first Add, so Add can run before any explicit
    ' initialisation.
    If Licenses Is Nothing Then Licenses = New List(Of FlexLicense)
    Licenses.Add(License)
  End Sub

  ''' <summary>
  ''' After construction this holds the OrcadPcb entry, the same object as Licenses(4). FlexLicense
  ''' is a class, so changing the entry through this property also changes it in the list.
  ''' </summary>
  Public Property License() As FlexLicense
    Get
      Return _License
    End Get
    Set(ByVal value As FlexLicense)
      _License = value
    End Set
  End Property

  ''' <summary>
  ''' The call order sets each tool's index in Licenses, so code that reads entries by position
  ''' depends on it.
  ''' </summary>
  Public Sub New()
    AddExpedition()
    AddPads()
    AddBoardstation()
    AddAllegro()
    AddOrcadPcb()
  End Sub

  Private Sub AddAllegro()
    ' Every routine assigns a fresh object first, so each list entry is a separate instance even
    ' though the same property is reused.
    License = New FlexLicense
    License.ID = DfltPref.Wzrd.CadTool.Allegro.LpID
    License.Name = DfltPref.Wzrd.CadTool.Allegro.Name
    License.Label = DfltPref.Wzrd.CadTool.Allegro.LpLabel
    License.CheckOut = UsrPref.Wzrd.CadTool.Allegro.LpCheckOut
    InitValues(License)
    Add(License)
  End Sub

  Private Sub AddOrcadPcb()
    License = New FlexLicense
    License.ID = DfltPref.Wzrd.CadTool.Orcad_PCB.LpID
    License.Name = DfltPref.Wzrd.CadTool.Orcad_PCB.Name
    License.Label = DfltPref.Wzrd.CadTool.Orcad_PCB.LpLabel
    License.CheckOut = UsrPref.Wzrd.CadTool.Orcad_PCB.LpCheckOut
    InitValues(License)
    Add(License)
  End Sub

  Private Sub AddBoardstation()
    License = New FlexLicense
    License.ID = DfltPref.Wzrd.CadTool.BoardStation.LpID
    License.Name = DfltPref.Wzrd.CadTool.BoardStation.Name
    License.Label = DfltPref.Wzrd.CadTool.BoardStation.LpLabel
    License.CheckOut = UsrPref.Wzrd.CadTool.BoardStation.LpCheckOut
    InitValues(License)
    Add(License)
  End Sub

  Private Sub AddExpedition()
    License = New FlexLicense
    License.ID = DfltPref.Wzrd.CadTool.Expedition.LpID
    License.Name = DfltPref.Wzrd.CadTool.Expedition.Name
    License.Label = DfltPref.Wzrd.CadTool.Expedition.LpLabel
    License.CheckOut = UsrPref.Wzrd.CadTool.Expedition.LpCheckOut
    InitValues(License)
    Add(License)
  End Sub

  Private Sub AddPads()
    License = New FlexLicense
    License.ID = DfltPref.Wzrd.CadTool.Pads.LpID
    License.Name = DfltPref.Wzrd.CadTool.Pads.Name
    License.Label = DfltPref.Wzrd.CadTool.Pads.LpLabel
    License.CheckOut = UsrPref.Wzrd.CadTool.Pads.LpCheckOut
    InitValues(License)
    Add(License)
  End Sub

  ''' <summary>
  ''' Single-part entries start invalid, with TransactionID -1 and disabled. Only CheckOut comes
  ''' from user preferences.
  ''' </summary>
  Private Sub InitValues(ByRef License As FlexLicense)
    License.Valid = False
    License.TransactionID = -1
    License.Enabled = False
  End Sub
End Class

Public Class MLicenses
  Public Licenses As List(Of FlexLicense)
  Dim _License As FlexLicense

  Private Sub Add(ByVal License As FlexLicense)
    If Licenses Is Nothing Then Licenses = New List(Of FlexLicense)
    Licenses.Add(License)
  End Sub

  Public Property License() As FlexLicense
    Get
      Return _License
    End Get
    Set(ByVal value As FlexLicense)
      _License = value
    End Set
  End Property

  ''' <summary>
  ''' Field initialisers run before the constructor body, so this suffix is already set when the Add
  ''' routines build names. For example, a tool named X gets the name "X (Multi-Part)".
  ''' </summary>
  Dim strMP As String = " (Multi-Part)"

  Public Sub New()
    AddExpedition()
    AddPads()
    AddBoardstation()
    AddAllegro()
    AddOrcadPcb()
  End Sub

  Private Sub AddAllegro()
    License = New FlexLicense
    ' Multi-part entries take the Mp ID, label and checkout settings instead of the Lp ones used
    ' by SLicenses.
    License.ID = DfltPref.Wzrd.CadTool.Allegro.MpID
    License.Name = DfltPref.Wzrd.CadTool.Allegro.Name + strMP
    License.Label = DfltPref.Wzrd.CadTool.Allegro.MpLabel
    License.CheckOut = UsrPref.Wzrd.CadTool.Allegro.MpCheckOut
    InitValues(License)
    Add(License)
  End Sub

  Private Sub AddOrcadPcb()
    License = New FlexLicense
    License.ID = DfltPref.Wzrd.CadTool.Orcad_PCB.MpID
    License.Name = DfltPref.Wzrd.CadTool.Orcad_PCB.Name + strMP
    License.Label = DfltPref.Wzrd.CadTool.Orcad_PCB.MpLabel
    License.CheckOut = UsrPref.Wzrd.CadTool.Orcad_PCB.MpCheckOut
    InitValues(License)
    Add(License)
  End Sub

  Private Sub AddBoardstation()
    License = New FlexLicense
    License.ID = DfltPref.Wzrd.CadTool.BoardStation.MpID
    License.Name = DfltPref.Wzrd.CadTool.BoardStation.Name + strMP
    License.Label = DfltPref.Wzrd.CadTool.BoardStation.MpLabel
    License.CheckOut = UsrPref.Wzrd.CadTool.BoardStation.MpCheckOut
    InitValues(License)
    Add(License)
  End Sub

  Private Sub AddExpedition()
    License = New FlexLicense
    License.ID = DfltPref.Wzrd.CadTool.Expedition.MpID
    License.Name = DfltPref.Wzrd.CadTool.Expedition.Name + strMP
    License.Label = DfltPref.Wzrd.CadTool.Expedition.MpLabel
    License.CheckOut = UsrPref.Wzrd.CadTool.Expedition.MpCheckOut
    InitValues(License)
    Add(License)
  End Sub

  Private Sub AddPads()
    License = New FlexLicense
    License.ID = DfltPref.Wzrd.CadTool.Pads.MpID
    License.Name = DfltPref.Wzrd.CadTool.Pads.Name + strMP
    License.Label = DfltPref.Wzrd.CadTool.Pads.MpLabel
    License.CheckOut = UsrPref.Wzrd.CadTool.Pads.MpCheckOut
    InitValues(License)
    Add(License)
  End Sub

  ''' <summary>
  ''' Matches SLicenses.InitValues except that Valid starts True here rather than False.
  ''' </summary>
  Private Sub InitValues(ByRef License As FlexLicense)
    License.Valid = True
    License.TransactionID = -1
    License.Enabled = False
  End Sub
End Class

Public Class FlexLicense
  Public Property Name() As String
  Public Property Label() As String
  Public Property ID() As Integer
  Public Property Valid() As Boolean
  Public Property TransactionID() As Integer
  Public Property CheckOut() As Boolean
  Public Property Enabled() As Boolean
End Class

Module License
  Public strLog As String

  ''' <summary>
  ''' Pairs a Lic flag with an En flag for one license option.
  ''' </summary>
  Public Structure sLic
    Dim Lic As Boolean
    Dim En As Boolean
  End Structure

  ''' <summary>
  ''' Each tool has a single-part field and a matching _M multi-part field, plus a Pads_Ascii pair
  ''' that the list classes above do not build.
  ''' </summary>
  Public Structure sLicOpt ' La licencia de la maquina
    Dim Wzrd As sLic
    Dim MltiPart As sLic
    Dim IssueDate As String
    Dim KeyId As String
    Dim LicID As String
    Dim CustID As String
    Dim OrdRef As String
    Dim Limited As Boolean
    Dim Disabled As Boolean

    Dim Allegro As sLic
    Dim Orcad_PCB As sLic
    Dim BoardStation As sLic
    Dim Expedition As sLic
    Dim Pads As sLic
    Dim Pads_Ascii As sLic

    Dim Allegro_M As sLic
    Dim Orcad_PCB_M As sLic
    Dim BoardStation_M As sLic
    Dim Expedition_M As sLic
    Dim Pads_M As sLic
    Dim Pads_Ascii_M As sLic
  End Structure

  ''' <summary>
  ''' Module-level, so every caller shares one instance of these flags.
  ''' </summary>
  Public Lic As sLicOpt

  ''' <summary>
  ''' Clears En on Wzrd, MltiPart and the six single-part tool fields. Every Lic flag and every _M
  ''' field keeps its value.
  ''' </summary>
  Public Sub DisableLic()
    Lic.Wzrd.En = False
    Lic.MltiPart.En = False

    Lic.Allegro.En = False
    Lic.Orcad_PCB.En = False
    Lic.BoardStation.En = False
    Lic.Expedition.En = False
    Lic.Pads.En = False
    Lic.Pads_Ascii.En = False
  End Sub

End Module
