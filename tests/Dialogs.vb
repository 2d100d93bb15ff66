Imports System.Reflection
Imports System.Windows.Forms

' The program's forms and globals are shared by every test: run the tests one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs a step of the program on the test's thread and answers every modal dialog that it opens
''' meanwhile (message boxes included), so that no test waits for a click. Returns what each dialog
''' said: its caption and, for a message box, its message, as "caption|message".
''' </summary>
Public Module Dialogs
    Public Function Run(ByVal StepToRun As Action, Optional ByVal Answer As DialogResult = DialogResult.OK) As List(Of String)
        Dim Seen As New List(Of String)
        Dim Watch As New Timer With {.Interval = 100}
        AddHandler Watch.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If f.Modal Then
                                           Dim Text = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                           Seen.Add(f.Text & "|" & If(Text IsNot Nothing, CStr(Text.GetValue(f)), ""))
                                           f.DialogResult = Answer
                                       End If
                                   Next
                               End Sub
        Watch.Start()
        Try
            StepToRun()
        Finally
            Watch.Stop()
        End Try
        Return Seen
    End Function

    ''' <summary>The program's main window: My.Forms' default instance, as My.Application makes it.</summary>
    Public Function MainForm() As Form
        Dim Forms As Object = Type.GetType("LP_Wizard.My.MyProject, LP_Wizard").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Return CType(Forms.GetType().GetProperty("Form1").GetValue(Forms), Form)
    End Function
End Module
