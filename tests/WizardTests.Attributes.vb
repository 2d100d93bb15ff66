Imports System.IO
Imports System.Windows.Forms
Imports LP_Wizard

Partial Public Class WizardTests
    ''' <summary>
    ''' A part viewed from Library > Search whose library keeps the height after the description: the
    ''' wizard's attribute grid lists the height first, locked, then the description, and no blank
    ''' row.
    ''' </summary>
    <Fact>
    Public Sub LibraryPart_HeightAfterTheDescription_IsTheFirstRow()
        Dim Plb = Path.Combine(NewFolder("attribs"), "height.plb09")
        File.WriteAllLines(Plb, {"PCB Matrix V2009 Libfile", String.Join(vbTab, "Component", "Build Info", "Land Pattern", "Description", "Geometry Height"),
                                 String.Join(vbTab, "CHP;CAPC;0;145000;175000;15000;45000;15000;45000;65000;95000;95000", "", "CAPC1608X95N", "cap", "0.95mm")})
        UsrPref.Glbl.plbFiles = {Plb}
        Dim Before = Main.MdiChildren
        Dialogs.Run(Sub() Main.GetType().GetMethod("SearchToolStripMenuItem_Click", Any).Invoke(Main, {Main, EventArgs.Empty}))
        Dim Search = CType(Main.MdiChildren.Except(Before).Single(), LibMgr)
        Dialogs.Run(Sub() Search.CboBxLibFiles.SelectedItem = Plb)
        Search.DataGridView1.Rows(0).Selected = True
        Dialogs.Run(Sub() Search.GetType().GetMethod("ToolStripButtonView_Click", Any).Invoke(Search, {Search, EventArgs.Empty}))
        Dialogs.Run(AddressOf Search.Close)
        Dim Rows As String() = Nothing, Locked As Boolean
        Wizard(Sub(w)
                   Rows = w.DataGridView1.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(1).Value) & "=" & CStr(r.Cells(2).Value)).ToArray()
                   Locked = w.DataGridView1.Rows(0).Cells(2).ReadOnly
               End Sub)
        Assert.Equal({"Geometry Height=0.95mm", "Description=cap"}, Rows)
        Assert.True(Locked)
    End Sub

    ''' <summary>An attribute the user names without a value is emailed as an empty field.</summary>
    <Fact>
    Public Sub EMail_AnAttributeWithoutAValue_GoesAsAnEmptyField()
        Dim Drafts = Microsoft.Office.Interop.Outlook.Application.DisplayedItems
        Dim Before = Drafts.Count
        Wizard(Sub(w)
                   w.ChkBxEmailPlb.Checked = True
                   w.DataGridView1.Rows(w.DataGridView1.Rows.Add()).Cells(1).Value = "Supplier"
               End Sub)
        Assert.Equal(Before + 1, Drafts.Count)
        Dim Lines = Drafts.Last().Attachments.Contents.Single().Split({vbCrLf}, StringSplitOptions.None)
        Assert.Equal("Supplier", Lines(1).Split(ControlChars.Tab).Last())
        Assert.Equal({"CAPC1608X95N", ""}, {Lines(2).Split(ControlChars.Tab)(2), Lines(2).Split(ControlChars.Tab).Last()})
        Assert.Equal(Lines(1).Split(ControlChars.Tab).Length, Lines(2).Split(ControlChars.Tab).Length)
    End Sub

    ''' <summary>
    ''' A ticked attribute that the user names without a value is left out of an Expedition cell, which
    ''' is still written.
    ''' </summary>
    <Fact>
    Public Sub Expedition_ATickedAttributeWithoutAValue_StillWritesThePart()
        Dim Folder = NewFolder("ExpAttrib")
        Dim Seen = Wizard(Sub(w)
                              Offer(w, "Expedition", Folder)
                              Dim Row = w.DataGridView1.Rows(w.DataGridView1.Rows.Add())
                              Row.Cells(0).Value = True : Row.Cells(1).Value = "Supplier"
                          End Sub)
        Assert.True(File.Exists(Path.Combine(Folder, "CAPC1608X95N", "CAPC1608X95N_Cell.hkp")))
        Assert.Contains("XCAMTranslator|1 part(s) in library XCAMSource saved to directory:", Seen.Single())
    End Sub

    ''' <summary>A library that ends with a blank line takes the part as well.</summary>
    <Fact>
    Public Sub WritePlb_IntoALibraryEndingWithABlankLine_AddsTheRow()
        Dim Plb = Path.Combine(NewFolder("blank"), "blank.plb09")
        Dim Old = String.Join(vbTab, "CHP;RESC;0;190000;210000;25000;45000;25000;45000;115000;135000;60000", "", "OLDRES", "res")
        File.WriteAllLines(Plb, {"PCB Matrix V2009 Libfile", String.Join(vbTab, "Component", "Build Info", "Land Pattern", "Description"), Old, ""})
        Dim Seen = Wizard(Sub(w)
                              w.ChkBxWritePlb.Checked = True
                              w.TxtBxPlbFileName.Text = Plb
                          End Sub)
        Assert.Empty(Seen)
        Dim Lines = File.ReadAllLines(Plb)
        Assert.StartsWith(Old & vbTab, Lines(2))   ' the new attribute columns added, empty
        Assert.Equal("CAPC1608X95N", Lines.Last().Split(ControlChars.Tab)(2))
    End Sub
    ''' <summary>
    ''' A single tab rectangle at the origin of the chip's last pin is a pad of that pin's stack alone:
    ''' pin 1, on the same r100_90 stack, keeps its three pads (copper, mask, paste).
    ''' </summary>
    <Fact>
    Public Sub TabAtTheOriginOfTheLastPin_IsNotAddedToTheOtherPins()
        Calculator()
        Dim Tab As New LPCore.Data.Structures.sRect : Tab.size.W = 2 : Tab.size.H = 1
        LandPatrn.TabStackArt = {Artwork.CreateRect(LPCore.LayerNumber.SMT, New LPCore.Data.Structures.sLoc, "T", Tab, 0.1, "", True)}
        Dim xl As New XCAMDLL.XCAMLandPattern(PrilaRo.PCBFormat.XCAM, PrilaRo.Units.Millimeters, PrilaRo.Units.Millimeters, PrilaRo.Units.Millimeters)
        Try
            LP_Wizard.Wizard.CreateXLandPattern(xl, Nothing)
        Finally
            LandPatrn.TabStackArt = Nothing
        End Try
        Assert.Equal({3, 4}, xl.Pins.Pins.Select(Function(p) p.Padstack.Pads.Count))
        Assert.Contains(xl.Pins.Pins(1).Padstack, xl.Padstacks.Padstacks)
    End Sub
End Class
