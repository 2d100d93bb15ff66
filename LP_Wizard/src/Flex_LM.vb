' Manages license seats through the native mgls.dll library and mirrors their state into the flags
' under License.Lic. InitFlexLicense must run first: it creates the single-part and multi-part
' license lists, marks which licenses are wanted from the user preferences, and copies that state
' into License.Lic. CheckStateFlexLicense later decides whether each license should be held and
' calls CheckLicenseState, which checks a license out or in. A license's TransactionID ties these
' steps together: zero or more means a seat is held, and a negative value means none is.
Option Explicit On

Imports System.Text
Imports System.Runtime.InteropServices

Module Flex_LM
    ''' <summary>
    ''' Read only by Log, and set only by InitFlexLicense from the FLEXLM_DIAGNOSTICS environment
    ''' variable, so trace output stays off until InitFlexLicense has run.
    ''' </summary>
    Private FLEXLM_DIAGNOSTIC As Boolean = False
    Public MaxHits As Integer = 2

    ''' <summary>
    ''' Sends text to the trace listeners only while diagnostics are on, so callers can log freely.
    ''' </summary>
    Sub Log(ByVal message As String)
        If FLEXLM_DIAGNOSTIC Then
            Trace.WriteLine(message)
        End If
    End Sub
#Region "FlexLM Functions"
    ''' <summary>
    ''' Builds fresh license lists and sets each license's CheckOut as a request only; Enabled is
    ''' forced False because no seat is taken here. The Reconcile calls at the end depend on those
    ''' two lists already existing.
    ''' </summary>
    Sub InitFlexLicense()
        'by default, maybe we don't want to print license info
        Dim env As String = Environment.GetEnvironmentVariable("FLEXLM_DIAGNOSTICS")
        ' Only the exact value "3" turns diagnostics on; a missing variable compares unequal and
        ' leaves them off.
        If Not env Is Nothing And env = "3" Then
            FLEXLM_DIAGNOSTIC = True
        Else
            FLEXLM_DIAGNOSTIC = False
        End If

        ' Each call replaces both lists, so any FlexLicense objects from an earlier call are no
        ' longer reachable through this module.
        Flex_LM.SinglePartLicenses = New SLicenses
        Flex_LM.MultiPartLicenses = New MLicenses

        Dim ActSl As Boolean
        Dim LicTmp As FlexLicense

        For Each LicTmp In SinglePartLicenses.Licenses
            ' CheckoutAll requests every license, whatever its per-tool preference says.
            If UsrPref.Wzrd.CheckoutAll Then
                ActSl = True
            Else
                ' A label that matches none of the cases leaves ActSl as the previous license set
                ' it, or False for the first license.
                Select Case LicTmp.Label
                    Case DfltPref.Wzrd.CadTool.Allegro.LpLabel
                        ActSl = UsrPref.Wzrd.CadTool.Allegro.LpCheckOut
                    Case DfltPref.Wzrd.CadTool.Orcad_PCB.LpLabel
                        ActSl = UsrPref.Wzrd.CadTool.Orcad_PCB.LpCheckOut
                    Case DfltPref.Wzrd.CadTool.BoardStation.LpLabel
                        ActSl = UsrPref.Wzrd.CadTool.BoardStation.LpCheckOut
                    Case DfltPref.Wzrd.CadTool.Expedition.LpLabel
                        ActSl = UsrPref.Wzrd.CadTool.Expedition.LpCheckOut
                    Case DfltPref.Wzrd.CadTool.Pads.LpLabel
                        ActSl = UsrPref.Wzrd.CadTool.Pads.LpCheckOut
                End Select
            End If
            ' CheckOut only records the request here; CheckLicenseState later turns it into an
            ' actual checkout.
            LicTmp.CheckOut = ActSl
            LicTmp.Enabled = False
        Next

        For Each LicTmp In MultiPartLicenses.Licenses
            If UsrPref.Wzrd.CheckoutAll Then
                ActSl = True
            Else
                Select Case LicTmp.Label
                    Case DfltPref.Wzrd.CadTool.Allegro.MpLabel
                        ActSl = UsrPref.Wzrd.CadTool.Allegro.MpCheckOut
                    Case DfltPref.Wzrd.CadTool.Orcad_PCB.MpLabel
                        ActSl = UsrPref.Wzrd.CadTool.Orcad_PCB.MpCheckOut
                    Case DfltPref.Wzrd.CadTool.BoardStation.MpLabel
                        ActSl = UsrPref.Wzrd.CadTool.BoardStation.MpCheckOut
                    Case DfltPref.Wzrd.CadTool.Expedition.MpLabel
                        ActSl = UsrPref.Wzrd.CadTool.Expedition.MpCheckOut
                    Case DfltPref.Wzrd.CadTool.Pads.MpLabel
                        ActSl = UsrPref.Wzrd.CadTool.Pads.MpCheckOut
                End Select
            End If
            LicTmp.CheckOut = ActSl
            LicTmp.Enabled = False
        Next

        ' Both run after the loops, so License.Lic reflects the new lists. Because every Enabled
        ' is False at this point, all En flags end up False.
        ReconcileWithOldLic()
        ReconcileWithOldEn()

    End Sub

    ''' <summary>
    ''' Sets native attribute 23 to 1 through core_Mheap_set; the return value is ignored.
    ''' </summary>
    Sub SetMultipleCounts()
        Dim ATTR_MULTIPLE_COUNTS As Integer = 23
        core_Mheap_set(ATTR_MULTIPLE_COUNTS, 1)
    End Sub

    ''' <summary>
    ''' Valid is cleared first, so if the native call throws, the license stays invalid.
    ''' </summary>
    Sub CheckFlexValid(ByRef License As FlexLicense)
        License.Valid = False
        Try
            Log("Trying license validity:" & License.ID)
            Dim status = core_Mheap_exists(License.ID)
            ' Only a status of exactly 3 counts as valid; any other return value marks the license
            ' invalid.
            If status = 3 Then
                Log("   * License is valid")
                License.Valid = True
            Else
                Log("   * License is not valid")
                License.Valid = False
            End If
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Acts only when the request and the held state disagree. For example, CheckOut True with
    ''' TransactionID -1 checks the license out, and CheckOut False with TransactionID 4 checks it
    ''' in. When they already agree, nothing happens.
    ''' </summary>
    Sub CheckLicenseState(ByRef License As FlexLicense)
        If License.CheckOut And (License.TransactionID < 0) Then
            CheckOutLicense(License)
        ElseIf (Not License.CheckOut) And (License.TransactionID >= 0) Then
            CheckInLicense(License)
        End If
    End Sub

    ''' <summary>
    ''' All three flags are cleared before the attempt, so a refusal or an exception leaves the
    ''' license fully off, and CheckOut is False until something requests it again.
    ''' </summary>
    Sub CheckOutLicense(ByRef License As FlexLicense)
        Dim xID As Integer
        License.Enabled = False
        License.CheckOut = False
        License.Valid = False

        Try
            Log("Trying License :" & License.ID)
            ' A non-negative return is the transaction id that CheckInLicense later passes to
            ' core_Mheap_free; a negative return means the seat was refused.
            xID = Flex_LM.core_Mheap_allocv(License.ID, Form1.ExactAccessDate)
            If xID >= 0 Then
                Log("   * License granted")
                License.Enabled = True
                License.CheckOut = True
                License.Valid = True
            Else
                Log("   * License not granted")
            End If

        Catch ex As Exception
            ' An exception is stored as -1, so CheckLicenseState treats the license as not held.
            xID = -1
            Log(ex.ToString)
        End Try

        'get the transaction id for returning
        License.TransactionID = xID

    End Sub

    ''' <summary>
    ''' CheckOut and Valid are cleared whatever the outcome. TransactionID is reset to -1 only when
    ''' the free succeeds, so after a failure the license still counts as held and a later
    ''' CheckLicenseState call tries the check-in again.
    ''' </summary>
    Sub CheckInLicense(ByRef License As FlexLicense)
        License.CheckOut = False
        License.Valid = False

        Try
            Log("Releasing License :" & License.TransactionID)
            ' A return of zero or more counts as success.
            If Flex_LM.core_Mheap_free(License.TransactionID) >= 0 Then
                Log("   * License released")
                License.TransactionID = -1
                License.Enabled = False

                License.Valid = True
            Else
                Log("   * License released")
            End If

        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Releases everything through one native call. The FlexLicense objects are not changed, so
    ''' their TransactionID, CheckOut and Enabled values stay as they were.
    ''' </summary>
    Sub CheckInAllLicenses()
        Try
            Log("Releasing all licenses")
            If Flex_LM.core_Mheap_clean() = -1 Then
                Log("Error while releasing all licenses")
            End If
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the wanted state for one license, then applies it. Under CheckoutAll the request
    ''' follows Valid, so CheckFlexValid should run first; otherwise the preference for the matching
    ''' label decides.
    ''' </summary>
    Sub CheckStateFlexLicense(ByRef license As FlexLicense)
        If UsrPref.Wzrd.CheckoutAll Then
            If license.Valid = True Then
                license.CheckOut = True
            Else
                license.CheckOut = False
            End If
        Else
            ' Single-part and multi-part labels share this one Select, so a license from either
            ' list is handled. A label matching no case keeps its current CheckOut.
            Select Case license.Label
                Case DfltPref.Wzrd.CadTool.Allegro.LpLabel
                    license.CheckOut = UsrPref.Wzrd.CadTool.Allegro.LpCheckOut
                Case DfltPref.Wzrd.CadTool.Orcad_PCB.LpLabel
                    license.CheckOut = UsrPref.Wzrd.CadTool.Orcad_PCB.LpCheckOut
                Case DfltPref.Wzrd.CadTool.BoardStation.LpLabel
                    license.CheckOut = UsrPref.Wzrd.CadTool.BoardStation.LpCheckOut
                Case DfltPref.Wzrd.CadTool.Expedition.LpLabel
                    license.CheckOut = UsrPref.Wzrd.CadTool.Expedition.LpCheckOut
                Case DfltPref.Wzrd.CadTool.Pads.LpLabel
                    license.CheckOut = UsrPref.Wzrd.CadTool.Pads.LpCheckOut
                Case DfltPref.Wzrd.CadTool.Allegro.MpLabel
                    license.CheckOut = UsrPref.Wzrd.CadTool.Allegro.MpCheckOut
                Case DfltPref.Wzrd.CadTool.Orcad_PCB.MpLabel
                    license.CheckOut = UsrPref.Wzrd.CadTool.Orcad_PCB.MpCheckOut
                Case DfltPref.Wzrd.CadTool.BoardStation.MpLabel
                    license.CheckOut = UsrPref.Wzrd.CadTool.BoardStation.MpCheckOut
                Case DfltPref.Wzrd.CadTool.Expedition.MpLabel
                    license.CheckOut = UsrPref.Wzrd.CadTool.Expedition.MpCheckOut
                Case DfltPref.Wzrd.CadTool.Pads.MpLabel
                    license.CheckOut = UsrPref.Wzrd.CadTool.Pads.MpCheckOut
            End Select
        End If
        ' The license is checked out or in here, so it always matches the request this method just
        ' set.
        CheckLicenseState(license)
    End Sub

    ''' <summary>
    ''' Copies each license's Valid into its tool's Lic flag. Every flag is cleared first, so a tool
    ''' with no license in the list reads False.
    ''' </summary>
    Sub ReconcileWithOldLic()
        Dim LicenseSL As FlexLicense
        Dim LicenseML As FlexLicense

        License.Lic.Wzrd.Lic = False
        License.Lic.Allegro.Lic = False
        License.Lic.Orcad_PCB.Lic = False
        License.Lic.BoardStation.Lic = False
        License.Lic.Expedition.Lic = False
        License.Lic.Pads.Lic = False

        If Flex_LM.SinglePartLicenses.Licenses IsNot Nothing Then
            For Each LicenseSL In Flex_LM.SinglePartLicenses.Licenses
                Select Case LicenseSL.Label
                    Case DfltPref.Wzrd.CadTool.Allegro.LpLabel
                        License.Lic.Allegro.Lic = LicenseSL.Valid
                    Case DfltPref.Wzrd.CadTool.Orcad_PCB.LpLabel
                        License.Lic.Orcad_PCB.Lic = LicenseSL.Valid
                    Case DfltPref.Wzrd.CadTool.BoardStation.LpLabel
                        License.Lic.BoardStation.Lic = LicenseSL.Valid
                    Case DfltPref.Wzrd.CadTool.Expedition.LpLabel
                        License.Lic.Expedition.Lic = LicenseSL.Valid
                    Case DfltPref.Wzrd.CadTool.Pads.LpLabel
                        License.Lic.Pads.Lic = LicenseSL.Valid
                End Select
                ' Wzrd.Lic becomes True as soon as any one single-part license is valid.
                If LicenseSL.Valid Then
                    License.Lic.Wzrd.Lic = True
                End If
            Next
        End If

        License.Lic.Allegro_M.Lic = False
        License.Lic.Orcad_PCB_M.Lic = False
        License.Lic.BoardStation_M.Lic = False
        License.Lic.Expedition_M.Lic = False
        License.Lic.Pads_M.Lic = False
        If Flex_LM.MultiPartLicenses.Licenses IsNot Nothing Then
            For Each LicenseML In Flex_LM.MultiPartLicenses.Licenses
                Select Case LicenseML.Label
                    Case DfltPref.Wzrd.CadTool.Allegro.MpLabel
                        License.Lic.Allegro_M.Lic = LicenseML.Valid
                    Case DfltPref.Wzrd.CadTool.Orcad_PCB.MpLabel
                        License.Lic.Orcad_PCB_M.Lic = LicenseML.Valid
                    Case DfltPref.Wzrd.CadTool.BoardStation.MpLabel
                        License.Lic.BoardStation_M.Lic = LicenseML.Valid
                    Case DfltPref.Wzrd.CadTool.Expedition.MpLabel
                        License.Lic.Expedition_M.Lic = LicenseML.Valid
                    Case DfltPref.Wzrd.CadTool.Pads.MpLabel
                        License.Lic.Pads_M.Lic = LicenseML.Valid
                End Select
            Next
            ' MltiPart.Lic is set True whenever the multi-part list exists, valid or not. It is
            ' never cleared here, so it keeps its earlier value when the list is Nothing.
            License.Lic.MltiPart.Lic = True
        End If
    End Sub

    ''' <summary>
    ''' Same mapping as ReconcileWithOldLic, but it copies Enabled into the En flags.
    ''' </summary>
    Sub ReconcileWithOldEn()
        Dim LicenseSL As FlexLicense
        Dim LicenseML As FlexLicense

        License.Lic.Wzrd.En = False
        License.Lic.Allegro.En = False
        License.Lic.Orcad_PCB.En = False
        License.Lic.BoardStation.En = False
        License.Lic.Expedition.En = False
        License.Lic.Pads.En = False

        If Flex_LM.SinglePartLicenses.Licenses IsNot Nothing Then
            For Each LicenseSL In Flex_LM.SinglePartLicenses.Licenses
                Select Case LicenseSL.Label
                    Case DfltPref.Wzrd.CadTool.Allegro.LpLabel
                        License.Lic.Allegro.En = LicenseSL.Enabled
                    Case DfltPref.Wzrd.CadTool.Orcad_PCB.LpLabel
                        License.Lic.Orcad_PCB.En = LicenseSL.Enabled
                    Case DfltPref.Wzrd.CadTool.BoardStation.LpLabel
                        License.Lic.BoardStation.En = LicenseSL.Enabled
                    Case DfltPref.Wzrd.CadTool.Expedition.LpLabel
                        License.Lic.Expedition.En = LicenseSL.Enabled
                    Case DfltPref.Wzrd.CadTool.Pads.LpLabel
                        License.Lic.Pads.En = LicenseSL.Enabled
                End Select
                If LicenseSL.Enabled Then
                    License.Lic.Wzrd.En = True
                End If
            Next
        End If

        License.Lic.MltiPart.En = False
        License.Lic.Allegro_M.En = False
        License.Lic.Orcad_PCB_M.En = False
        License.Lic.BoardStation_M.En = False
        License.Lic.Expedition_M.En = False
        License.Lic.Pads_M.En = False

        If Flex_LM.MultiPartLicenses.Licenses IsNot Nothing Then
            For Each LicenseML In Flex_LM.MultiPartLicenses.Licenses
                Select Case LicenseML.Label
                    Case DfltPref.Wzrd.CadTool.Allegro.MpLabel
                        License.Lic.Allegro_M.En = LicenseML.Enabled
                    Case DfltPref.Wzrd.CadTool.Orcad_PCB.MpLabel
                        License.Lic.Orcad_PCB_M.En = LicenseML.Enabled
                    Case DfltPref.Wzrd.CadTool.BoardStation.MpLabel
                        License.Lic.BoardStation_M.En = LicenseML.Enabled
                    Case DfltPref.Wzrd.CadTool.Expedition.MpLabel
                        License.Lic.Expedition_M.En = LicenseML.Enabled
                    Case DfltPref.Wzrd.CadTool.Pads.MpLabel
                        License.Lic.Pads_M.En = LicenseML.Enabled
                End Select
                ' Unlike MltiPart.Lic, MltiPart.En becomes True only when at least one multi-part
                ' license is enabled.
                If LicenseML.Enabled Then
                    License.Lic.MltiPart.En = True
                End If
            Next
        End If
    End Sub
#End Region


#Region "FlexLM Declarations"
    ''' <summary>
    ''' Each declaration binds to the export of the same name in mgls.dll; CharSet.Ansi marshals
    ''' String and StringBuilder arguments as ANSI text. Return values are read by the callers above
    ''' as follows: for allocv, zero or more means success; for free, zero or more means success;
    ''' for clean, -1 means failure; for exists, 3 means valid.
    ''' </summary>
    <DllImport("mgls.dll", CharSet:=CharSet.Ansi)> _
    Public Function core_Mheap_allocv(ByVal app_id As Integer, ByVal app_date As String) As Integer
    End Function

    <DllImport("mgls.dll", CharSet:=CharSet.Ansi)> _
    Public Function core_Mheap_errs(ByRef app_date As StringBuilder) As Integer
    End Function

    <DllImport("mgls.dll", CharSet:=CharSet.Ansi)> _
    Public Function core_Mheap_stat(ByVal transaction_id As Integer) As Integer
    End Function

    <DllImport("mgls.dll", CharSet:=CharSet.Ansi)> _
    Public Function core_Mheap_valid(ByVal app_id As Integer) As Integer
    End Function

    <DllImport("mgls.dll", CharSet:=CharSet.Ansi)> _
    Public Function core_Mheap_set(ByVal attribute As Integer, ByVal value As Integer) As Integer
    End Function

    <DllImport("mgls.dll", CharSet:=CharSet.Ansi)> _
    Public Function core_Mheap_free(ByVal transaction_id As Integer) As Integer
    End Function

    <DllImport("mgls.dll", CharSet:=CharSet.Ansi)> _
    Public Function core_Mheap_clean() As Integer
    End Function

    <DllImport("mgls.dll", CharSet:=CharSet.Ansi)> _
    Public Function core_Mheap_licinfo() As Integer
    End Function

    <DllImport("mgls.dll", CharSet:=CharSet.Ansi)> _
    Public Function core_Mheap_exists(ByVal app_id As Integer) As Integer
    End Function
#End Region

    ''' <summary>
    ''' Both lists are Nothing until InitFlexLicense runs. The Reconcile methods check only
    ''' .Licenses for Nothing, not these fields themselves, so they need InitFlexLicense to have run
    ''' first.
    ''' </summary>
    Public SinglePartLicenses As SLicenses
    Public MultiPartLicenses As MLicenses

End Module
