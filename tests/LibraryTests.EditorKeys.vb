Imports System.Windows.Forms
Imports LP_Wizard

''' <summary>
''' The Delete key and a fast Ctrl+C / Ctrl+V in the library editor, as the grid's own key
''' handling (Mono's) takes the keys.
''' </summary>
Partial Public Class LibraryTests

    <Fact>
    Public Sub Editor_DeleteKeyOnASelectedRow_KeepsTheRowsAndTheCount()
        Dim E = Open("EditorToolStripMenuItem_Click", Library("deletekey", Cap, Res, Big))
        E.DataGridView1.Rows(1).Selected = True   ' a click on its row header
        Press(E.DataGridView1, Keys.Delete)
        Assert.Equal({"CAPC2013X100M", "RESC1608X55M", "RESC3216X60M"}, Shown(E))
        Assert.Equal("3", E.LblNoParts.Text)
        Answer(AddressOf E.Close)
    End Sub

    <Fact>
    Public Sub Editor_FastCtrlCCtrlV_CopyTheRowsWithoutACellEdit()
        Dim E1 = Open("EditorToolStripMenuItem_Click", Library("fastfrom", Res, Big)), E2 = Open("EditorToolStripMenuItem_Click", Library("fastinto", Cap))
        E1.DataGridView1.Rows(0).Selected = True : E1.DataGridView1.Rows(1).Selected = True
        FastCtrl(E1.DataGridView1, Keys.C)
        Assert.False(E1.DataGridView1.IsCurrentCellInEditMode)
        Assert.Equal({"This operation cannot be undone. Continue?"}, Answer(Sub() FastCtrl(E2.DataGridView1, Keys.V), DialogResult.Yes))
        Assert.False(E2.DataGridView1.IsCurrentCellInEditMode)
        Assert.Equal({"CAPC2013X100M", "RESC1608X55M", "RESC3216X60M"}, Shown(E2))
        Answer(AddressOf E1.Close) : Answer(AddressOf E2.Close)
    End Sub

    ''' <summary>
    ''' Ctrl and a letter pressed within milliseconds, as Mono hands the messages to the grid: the downs,
    ''' the letter's character, then Ctrl's release before the letter's. Mono's polled modifier state
    ''' already shows Ctrl up, as here, where no key is held.
    ''' </summary>
    Private Shared Sub FastCtrl(G As Control, Letter As Keys)
        Dim WndProc = GetType(Control).GetMethod("WndProc", Any)
        For Each M In {Message.Create(G.Handle, &H100, New IntPtr(Keys.ControlKey), IntPtr.Zero), Message.Create(G.Handle, &H100, New IntPtr(Letter), IntPtr.Zero),
                       Message.Create(G.Handle, &H102, New IntPtr(Letter - 64), IntPtr.Zero), Message.Create(G.Handle, &H101, New IntPtr(Keys.ControlKey), IntPtr.Zero),
                       Message.Create(G.Handle, &H101, New IntPtr(Letter), IntPtr.Zero)}
            If M.Msg = &H100 AndAlso G.PreProcessMessage(M) Then Continue For
            WndProc.Invoke(G, {M})
        Next
    End Sub
End Class
