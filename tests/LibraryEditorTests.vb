Imports System.Windows.Forms
Imports LP_Wizard

''' <summary>
''' The library editor's keys, new column, Replace All and Undo/Redo, each as a user meets it, from
''' Form1's editor handler (the licence check passed) through the editor's own handlers.
''' </summary>
Partial Public Class LibraryTests
    Private Shared ReadOnly Cap As String = String.Join(vbTab, C0805, "b1", "CAPC2013X100M", "Capacitor;Chip;0805", "", "")
    Private Shared ReadOnly Res As String = String.Join(vbTab, R0603, "b2", "RESC1608X55M", "Resistor;Chip;0603", "", "")
    Private Shared ReadOnly Big As String = String.Join(vbTab, R1206, "b3", "RESC3216X60M", "Resistor;Chip;1206", "", "")

    <Fact>
    Public Sub Editor_ShiftClickAndCtrlCCtrlV_CopyTheRowsIntoTheOtherEditor()
        Dim E1 = Open("EditorToolStripMenuItem_Click", Library("keysfrom", Res, Big)), E2 = Open("EditorToolStripMenuItem_Click", Library("keysinto", Cap))
        E1.DataGridView1.Rows(0).Selected = True
        Key(E1, "DataGridView1_KeyDown", Keys.Shift Or Keys.ShiftKey)   ' Shift held for a click on the second row
        E1.DataGridView1.Rows(1).Selected = True
        Key(E1, "DataGridView1_KeyUp", Keys.ShiftKey)
        CtrlKey(E1, Keys.C)
        Assert.Equal({"This operation cannot be undone. Continue?"}, Answer(Sub() CtrlKey(E2, Keys.V), DialogResult.Yes))
        Assert.Equal({"CAPC2013X100M", "RESC1608X55M", "RESC3216X60M"}, Shown(E2))
        Answer(AddressOf E1.Close) : Answer(AddressOf E2.Close)
    End Sub

    ' ---- keys ----

    ''' <summary>A key event on the grid as Mono raises it: KeyData carries the modifiers held, so KeyValue does too.</summary>
    Private Shared Sub Key(L As LibMgr, Handler As String, Data As Keys)
        L.GetType().GetMethod(Handler, Any).Invoke(L, {L.DataGridView1, New KeyEventArgs(Data)})
    End Sub

    ''' <summary>Ctrl down (repeating while held), the letter down and up, then Ctrl up.</summary>
    Private Shared Sub CtrlKey(L As LibMgr, Letter As Keys)
        Key(L, "DataGridView1_KeyDown", Keys.Control Or Keys.ControlKey) : Key(L, "DataGridView1_KeyDown", Keys.Control Or Keys.ControlKey)
        Key(L, "DataGridView1_KeyDown", Keys.Control Or Letter) : Key(L, "DataGridView1_KeyUp", Keys.Control Or Letter)
        Key(L, "DataGridView1_KeyUp", Keys.ControlKey)
    End Sub
End Class
