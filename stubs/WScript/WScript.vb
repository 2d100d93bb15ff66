' Stand-in for the Windows Script Host's shell object (wshom.ocx, ProgId "WScript.Shell"), a COM
' library that is not to be had here. It holds only the member the program calls: RegWrite, which
' writes a value into the registry that the runtime provides (Microsoft.Win32.Registry; under Mono
' a file store, HKLM under $MONO_REGISTRY_PATH or /etc/mono/registry), as the script host does:
' "ROOT\key\...\name" sets the value "name" of the key, "ROOT\key\" sets the key's default value.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Namespace Global.IWshRuntimeLibrary

    <ComVisible(True), ProgId("WScript.Shell")>
    Public Class WshShell

        ''' <summary>Writes Value under Name; Type is "REG_SZ" (the default), "REG_EXPAND_SZ" or "REG_DWORD".</summary>
        Public Sub RegWrite(ByVal Name As String, ByVal Value As Object, Optional ByVal Type As String = "REG_SZ")
            Dim Cut As Integer = Name.IndexOf("\"c)
            Dim Root As RegistryKey
            Select Case Name.Substring(0, Cut).ToUpperInvariant()
                Case "HKCU", "HKEY_CURRENT_USER" : Root = Registry.CurrentUser
                Case "HKLM", "HKEY_LOCAL_MACHINE" : Root = Registry.LocalMachine
                Case "HKCR", "HKEY_CLASSES_ROOT" : Root = Registry.ClassesRoot
                Case Else : Throw New ArgumentException("Invalid root in registry key """ & Name & """.")
            End Select
            Dim Last As Integer = Name.LastIndexOf("\"c)
            Dim Kind As RegistryValueKind
            Select Case Type.ToUpperInvariant()
                Case "REG_EXPAND_SZ" : Kind = RegistryValueKind.ExpandString
                Case "REG_DWORD" : Kind = RegistryValueKind.DWord : Value = CInt(Value)
                Case Else : Kind = RegistryValueKind.String : Value = CStr(Value)
            End Select
            Using Key As RegistryKey = Root.CreateSubKey(Name.Substring(Cut + 1, Math.Max(Last - Cut - 1, 0)))
                Key.SetValue(Name.Substring(Last + 1), Value, Kind)
            End Using
        End Sub

    End Class

End Namespace
