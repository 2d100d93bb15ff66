' Handles the Calc form's toolbar and context-menu commands, and stacks land-pattern option panels
' down the land-pattern group box. Each Show panel helper takes a top-left point, places its panel
' there, grows the group box by the panel height, sets a flag in Disp and returns the point just
' below, so calls can be chained and ShowLPDataButton can then sit the data button under the box.
' Printing checks the land pattern, sets up PrintDocument1 and prints. The wizard handler works in
' one of two modes: it either renames stacks from the grid and raises OpenWizard, or it raises
' OpenWizard and then builds every selected search row into an XCAM library, a plb file and a text
' report. Context-menu items forward to their toolbar buttons through PerformClick, so both paths
' run the same checks.
Imports System
Imports System.IO
Imports System.ComponentModel.TypeDescriptor
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Math
Imports System.Diagnostics
Imports System.Drawing
Imports System.Drawing.Color
Imports System.Windows.Forms
Imports System.Windows.Forms.Form
Imports System.Windows.Forms.Application
Imports System.Windows.Forms.Control
Imports System.Xml.Serialization
Imports LPCore.Data.Structures
Imports LPCore.Base

Imports Microsoft.Office.Interop

Imports NumLib = PrilaRo.NumberLibrary_dll
Imports PrilaRo
Imports XCAMDLL
Imports LPWControlLibrary
Imports LP_Misc
Imports Config
Imports Dat = LPCore.Data
Imports LPWCL = LPWControlLibrary
Imports LibColl = LPCore.Data.LibColl


Partial Public Class Calc
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Sets the label to a resource prefix followed by Label and places the panel at Loc. It
    ''' returns the point directly beneath the panel. For example, Loc (10,40) with a panel 30 high
    ''' returns (10,70), and the group box grows by 30 so the panel stays inside it.
    ''' </summary>
    Private Function ShowLPRa(ByVal Loc As System.Drawing.Point, ByVal Label As String) As System.Drawing.Point
        LblLPR1.Text = My.Resources.Silkscreen + Label
        PnlLPR1.Location = New Point(Loc.X, Loc.Y)
        Dim NewPoint As New Point
        NewPoint.X = Loc.X
        NewPoint.Y = Loc.Y + PnlLPR1.Height
        Me.GrpBxLandPtrn.Height += PnlLPR1.Height
        PnlLPR1.Visible = True

        ' Records in the shared Disp flags that this panel is on display; each Show helper sets
        ' its own flag or flags.
        Disp.R1 = True
        Return NewPoint
    End Function

    ''' <summary>
    ''' Works the same way as ShowLPRa for the second panel, but leaves its label text as it is.
    ''' </summary>
    Private Function ShowLPR2(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        PnlLPR2.Location = New Point(Loc.X, Loc.Y)
        Dim NewPoint As New Point
        NewPoint.X = Loc.X
        NewPoint.Y = Loc.Y + PnlLPR2.Height
        Me.GrpBxLandPtrn.Height += PnlLPR2.Height
        PnlLPR2.Visible = True
        Disp.R2 = True
        Return NewPoint
    End Function

    ''' <summary>
    ''' Places the method panel at Loc, grows the group box by its height and returns the point
    ''' below it for the next panel.
    ''' </summary>
    Private Function ShowLPMtdH(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        PnlLPMtdH.Location = New Point(Loc.X, Loc.Y)
        Dim NewPoint As New Point
        NewPoint.X = Loc.X
        NewPoint.Y = Loc.Y + PnlLPMtdH.Height
        Me.GrpBxLandPtrn.Height += PnlLPMtdH.Height
        PnlLPMtdH.Visible = True
        Disp.h2 = True
        Return NewPoint
    End Function

    ''' <summary>
    ''' Places the table panel and sets both the X2 and Y2 display flags, because this one panel
    ''' covers both values.
    ''' </summary>
    Private Function ShowLPTab(ByVal Loc As System.Drawing.Point) As System.Drawing.Point
        PnlLPTab.Location = New Point(Loc.X, Loc.Y)
        Dim NewPoint As New Point
        NewPoint.X = Loc.X
        NewPoint.Y = Loc.Y + PnlLPTab.Height
        Me.GrpBxLandPtrn.Height += PnlLPTab.Height
        PnlLPTab.Visible = True
        Disp.X2 = True
        Disp.Y2 = True
        Return NewPoint
    End Function

    ''' <summary>
    ''' Reads the group box's current height, so it has to run after all the Show panel calls have
    ''' grown the box. The button keeps its X position and is placed 6 pixels below the box's bottom
    ''' edge.
    ''' </summary>
    Private Sub ShowLPDataButton()
        Dim TempPt As Point
        TempPt.Y = Me.GrpBxLandPtrn.Location.Y + Me.GrpBxLandPtrn.Height + 6
        TempPt.X = Me.BtnPadData.Location.X
        Me.BtnPadData.Location = New Point(TempPt.X, TempPt.Y)
        Me.BtnPadData.Visible = True
    End Sub

    Private Sub ToolStripButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Printing stops with a message when the land pattern has no name, and stops silently when the
    ''' viewer marks the display as invalid. Otherwise the user picks a printer and the job goes to
    ''' PrintDocument1 with fixed margins in portrait, monochrome.
    ''' </summary>
    Private Sub ToolStripBtnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripBtnPrint.Click
        Dim result As DialogResult
        Dim UsePreview As Boolean

        'Check for current configuration ready to print
        If LandPatrn.Name = "" Then
            MsgBox(My.Resources.ThisLandPatternHasNoName, MsgBoxStyle.Critical, ProductID)
            Exit Sub
        End If
        ' A red back color on the viewer's validity button is the signal that the display is
        ' invalid, so nothing is printed.
        If PctrBxViewer.BtnDispValid.BackColor = Color.Red Then Exit Sub

        'Initialize Print and then open print dialog
        Try
            result = Me.PrintDialog1.ShowDialog()
            'See if the they clicked ok
            If result = Windows.Forms.DialogResult.Cancel Then
                'User cancelled dialog
                Exit Sub
            End If
            ' Copies the printer chosen in the dialog to the document; without this line the job
            ' would go to the document's previous printer.
            Me.PrintDocument1.PrinterSettings = PrintDialog1.PrinterSettings
            'Input margins
            With Me.PrintDocument1.DefaultPageSettings.Margins
                ' PrintDocument margins are in hundredths of an inch, so this gives a 1.25 inch
                ' left margin and 0.25 inch on the other sides.
                .Left = 125
                .Top = 25
                .Right = 25
                .Bottom = 25
            End With
            Me.PrintDocument1.DefaultPageSettings.Landscape = False
            Me.PrintDocument1.DefaultPageSettings.Color = False
            'Initialize page number and total pages
            Me.PageNumber = 0
            ' PageNumber and Pages are form fields that are reset before each job, so a repeat
            ' print starts again at page zero with two pages.
            Me.Pages = 2
            UsePreview = False
            If UsePreview Then
                Me.PrintPreviewDialog1.Document = PrintDocument1
                Me.PrintPreviewDialog1.ShowDialog()
            Else
                PrintDocument1.Print()
            End If
        Catch ex As Exception
            Utilities.ReportExceptionCatched(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Forwards to the toolbar button so the context menu gets the same validation and dialog.
    ''' </summary>
    Private Sub CntxtMIPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CntxtMIPrint.Click
        Me.ToolStripBtnPrint.PerformClick()
    End Sub


    ''' <summary>
    ''' Runs the wizard. In single-part mode it applies stack renames from DGVStackData and raises
    ''' OpenWizard. In multi-part mode it raises OpenWizard, then extracts and calculates each
    ''' selected search row, adds the successful ones to an XCAM library and a plb file, and writes
    ''' a report.
    ''' </summary>
    Private Sub ToolStripButtonWzrd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonWzrd.Click
        'Wizard Button is clicked

        Dim BadBldErrCode As Integer = 0

        If PctrBxViewer.BtnDispValid.BackColor = Color.Red Then
            Exit Sub
        End If

        'Do LAND_PATTERN Wizard

        'Be sure current edit is complete
        DGVStackData.EndEdit()

        'We're in so start the build process
        Dim LPName As String
        Dim BldInfo As String


        'A 1 or 2 pin landpattern was extracted. Add it to the existing library


        Dim AddedLPCount As Integer
        Dim doc As XCAM
        Dim xlib As XCAMLibrary
        Dim NewLP As XCAMLandPattern
        Dim i As Integer
        Dim row As Integer
        Dim Ln As Integer
        Dim errCode As Integer
        Dim OutLine As String
        Dim rowIndex As Integer
        Dim ErrLst As String
        Dim BldErrPrefix As String = "Unable to Build "
        Dim FileNum As Integer
        Dim RptFileNum As Integer
        Dim ColCnt As Integer
        Dim tmpAttribs() As sAttrib
        Dim FileDate As DateTime

        MultiPtOpt.CanDoPlb = True

        ' MultiPtOnePt selects the branch: True takes the single-part rename path and False takes
        ' the multi-part build path.
        MultiPtOpt.PartInSingleMode = MultiPtOnePt
        If MultiPtOpt.PartInSingleMode Then
            'OK. We're ready to write the plb file. Because this is a Add to Package job,
            'we will build this landpattern into the open package. If the package is closed
            'an open file dialog is displayed to add the library to an existing package.
            WizIO.Save2PlbFname = ThisCalc.Usr.Save2Lib

            'before we get started we should check for name changes
            For row = 0 To DGVStackData.Rows.Count - 1
                ' For each row, column 2 holds the row type. A fiducial row's column 1 becomes the
                ' fiducial name for LandRef and for fiducials 0 and 1, so at least two fiducials
                ' must exist. Any other row renames each stack and pad stack whose name equals
                ' column 0 to the value in column 1.
                If DGVStackData.Rows(row).Cells(2).Value.ToString = Dat.DatId.FidPref Then
                    LandPatrn.LandRef.FidName = DGVStackData.Rows(row).Cells(1).Value.ToString
                    LandPatrn.Fiducials(0).StkName = LandPatrn.LandRef.FidName
                    LandPatrn.Fiducials(1).StkName = LandPatrn.LandRef.FidName
                Else
                    For i = 0 To UBound(LandPatrn.LandRef.Stacks)
                        If LandPatrn.LandRef.Stacks(i).Name = DGVStackData.Rows(row).Cells(0).Value.ToString Then
                            LandPatrn.LandRef.Stacks(i).Name = DGVStackData.Rows(row).Cells(1).Value.ToString
                        End If
                    Next
                    For i = 0 To LandPatrn.PadStacks.Count - 1
                        If LandPatrn.PadStacks(i).Name = DGVStackData.Rows(row).Cells(0).Value.ToString Then
                            LandPatrn.PadStacks(i).Name = DGVStackData.Rows(row).Cells(1).Value.ToString
                        End If
                    Next
                    ' Copies the new name into column 0 so it becomes the old name to match
                    ' against on the next pass. For example, a row P1 to P1A renames the P1
                    ' stacks, and column 0 then reads P1A.
                    DGVStackData.Rows(row).Cells(0).Value = DGVStackData.Rows(row).Cells(1).Value
                End If
            Next row
            BldInfo = "<Build_Info>"
            ' CompactBuild runs before plbBld is read, so the text wrapped in Build_Info tags
            ' comes from the compacted build.
            Compact.CompactBuild()
            BldInfo &= LandPatrn.plbBld
            BldInfo &= "</Build_Info>"

            RaiseEvent OpenWizard()
        Else
            'The landpatterns need to be added to a new package.
            'Saves landPattern(s) to a desktop library file.
            'Create library header lines
            Try
                'save usage preferences so that the correct max value would be used in the mulipartwizard
                WizIO.Save2PlbFname = UsrPref.Wzrd.plbName
                Me.Cursor = Cursors.WaitCursor
                ThisDoc.Unit = UsrPref.Glbl.Unit.CurrentUnit
                ' RaiseEvent runs its handlers before returning, so MultiPtOpt.Cancel and WizOut
                ' are read only after the wizard has finished.
                RaiseEvent OpenWizard()
                BadBldErrCode = 10
                If MultiPtOpt.Cancel = True Then
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If

                BadBldErrCode = 20
                ' An empty WizOut.PlbFile means no plb output is wanted. Otherwise the file's last
                ' write time is captured first, the file is opened for output, and a header line
                ' plus a tab-separated line of DGVSearch column headers are written.
                If Not WizOut.PlbFile = "" Then
                    BadBldErrCode = 30
                    FileNum = FreeFile()
                    Dim objFileInfo As System.IO.FileInfo = New IO.FileInfo(WizOut.PlbFile)
                    FileDate = objFileInfo.LastWriteTimeUtc
                    FileOpen(FileNum, WizOut.PlbFile, OpenMode.Output)

                    'Start description line
                    PrintLine(FileNum, plbFileHdr)

                    Print(FileNum, DGVSearch.Columns.Item(0).HeaderText)
                    For ColCnt = 1 To DGVSearch.Columns.Count - 1
                        Print(FileNum, vbTab & DGVSearch.Columns.Item(ColCnt).HeaderText)
                    Next
                    PrintLine(FileNum, "")
                End If

                PRGSDLG = New Progress

                doc = New XCAM
                ' Every new library and land pattern is created in inches. Output units are
                ' changed only once, on the whole document, after the loop.
                xlib = New XCAMLibrary(PCBFormat.XCAM, Units.Inches, Units.Inches, Units.Inches)


                'Fix for 4-292
                BadBldErrCode = 40
                PRGSDLG.Show()


                AddedLPCount = 0
                'Initialize ErrLst string that is displayed if one of the landpatterns cannot
                'be added...it's possible that not all of the selected landpatterns can be added
                ErrLst = ""
                ' Each selected row is loaded into ThisDoc, extracted, given build data and
                ' calculated. A failure at any of the three stages appends a line to ErrLst and
                ' moves on to the next row, so one bad part does not stop the run.
                For row = 0 To Me.DGVSearch.SelectedRows.Count - 1

                    BadBldErrCode = 50
                    NewLP = New XCAMLandPattern(PCBFormat.XCAM, Units.Inches, Units.Inches, Units.Inches)

                    ' SelectedRows is not in grid order, so Index is used to find the actual row
                    ' to read.
                    rowIndex = DGVSearch.SelectedRows(row).Index

                    ReadDGVRow(rowIndex)
                    ' Keeps the failure prefix and the part name now, before the later steps can
                    ' change the name.
                    OutLine = BldErrPrefix & ThisDoc.plb.land
                    BadBldErrCode = 60

                    Extract.ExtractComp()

                    If ThisDoc.Comp.ErrCode = 0 Then
                        'component extracted OK
                        If MultiPtOpt.KeepStg Then
                            BadBldErrCode = 70
                            errCode = Extract.ExtractBldInfo()
                        Else
                            BadBldErrCode = 80
                            errCode = Extract.CreateNewBuild()
                        End If
                        If errCode = 0 Then
                            BadBldErrCode = 90
                            Calculations.Calculate()
                            BadBldErrCode = 100
                            ' Calculate reports failure through the same ThisDoc.Comp.ErrCode that
                            ' extraction set.
                            If ThisDoc.Comp.ErrCode = 0 Then
                                ' Counts every part that calculates successfully, whether or not
                                ' an XCAM target is set.
                                AddedLPCount += 1
                                'component calculated OK
                                BadBldErrCode = 110
                                ' With KeepName the last occurrence of the old suffix is found,
                                ' using the e suffix for technology 0 and the f suffix otherwise.
                                ' For example, ABC123N with old suffix N gives position 6. If
                                ' NewGlblSfx is set the name becomes ABC123 plus the global suffix
                                ' for the current environment. If the suffix is missing the name
                                ' is kept as it is and a note goes into ErrLst.
                                If MultiPtOpt.KeepName = True Then
                                    BadBldErrCode = 120
                                    LPName = ThisDoc.plb.land
                                    If ThisDoc.Technology = 0 Then
                                        Ln = LPName.LastIndexOf(MultiPtOpt.OldeSufx)
                                    Else
                                        Ln = LPName.LastIndexOf(MultiPtOpt.OldfSufx)
                                    End If
                                    If Ln < 0 Or Not MultiPtOpt.NewGlblSfx Then
                                        LandPatrn.Name = LPName
                                        If Ln < 0 Then
                                            ErrLst &= "Environmental suffix not found in land pattern " _
                                                    & LandPatrn.Name & vbNewLine & vbNewLine
                                        End If
                                    Else
                                        BadBldErrCode = 130
                                        'don't use current global environmental suffix
                                        LandPatrn.Name = LPName.Substring(0, Ln)
                                        LandPatrn.Name &= UsrPref.Glbl.eSufx(ThisDoc.Proc.iEnv)
                                    End If
                                End If
                                BadBldErrCode = 140
                                ' strNone as the target system means no XCAM output, so the land
                                ' pattern is not built into the library.
                                If WizOut.TargetSys.ToLower <> strNone Then
                                    'add OK
                                    BadBldErrCode = 150
                                    Ln = 0
                                    ' Element 0 is reserved for the description attribute, which
                                    ' is named by the first default attribute and holds plb.desc,
                                    ' with include set to False. A document attribute with the
                                    ' same name, compared without case, turns include on and
                                    ' replaces the value only when KeepDesc is set. Every other
                                    ' included attribute that has both a name and a value is
                                    ' appended after it.
                                    ReDim tmpAttribs(Ln)
                                    tmpAttribs(0).Name = DfltPref.Glbl.Attribs(0).Name
                                    tmpAttribs(0).Value = ThisDoc.plb.desc
                                    tmpAttribs(0).include = False
                                    BadBldErrCode = 160
                                    For i = 0 To UBound(ThisDoc.Attribs)
                                        BadBldErrCode = 170
                                        If ThisDoc.Attribs(i).include Then
                                            BadBldErrCode = 180
                                            If ThisDoc.Attribs(i).Name.ToLower = DfltPref.Glbl.Attribs(0).Name.ToLower Then
                                                BadBldErrCode = 190
                                                'Descriptions will be replaced by attrib value
                                                tmpAttribs(0).include = True
                                                If MultiPtOpt.KeepDesc Then
                                                    tmpAttribs(0).Value = ThisDoc.Attribs(i).Value
                                                End If
                                            Else
                                                BadBldErrCode = 200
                                                If Not ((ThisDoc.Attribs(i).Name = Nothing) Or (ThisDoc.Attribs(i).Value = Nothing)) Then
                                                    BadBldErrCode = 210
                                                    Ln += 1
                                                    ReDim Preserve tmpAttribs(Ln)
                                                    tmpAttribs(Ln).Name = ThisDoc.Attribs(i).Name.ToString
                                                    tmpAttribs(Ln).Value = ThisDoc.Attribs(i).Value.ToString
                                                    tmpAttribs(Ln).include = True
                                                End If
                                            End If
                                        End If
                                    Next
                                    BadBldErrCode = 220
                                    ' CreateXLandPattern fills NewLP from the current land pattern
                                    ' and the collected attributes, and the result is added to the
                                    ' library that is written after the loop.
                                    Wizard.CreateXLandPattern(NewLP, tmpAttribs)
                                    xlib.Add(NewLP)

                                End If
                                BadBldErrCode = 2300

                                If Not WizOut.PlbFile = "" Then
                                    BadBldErrCode = 240
                                    BadBldErrCode = 100
                                    ' Builds one tab-separated plb line from the component string,
                                    ' the build string, the land pattern name and every document
                                    ' attribute value.
                                    LPName = LandPatrn.plbComp
                                    LPName &= vbTab & LandPatrn.plbBld
                                    LPName &= vbTab & LandPatrn.Name

                                    For i = 0 To UBound(ThisDoc.Attribs)
                                        LPName &= vbTab & ThisDoc.Attribs(i).Value
                                    Next
                                    BadBldErrCode = 380
                                    PrintLine(FileNum, LPName)
                                End If
                            Else
                                BadBldErrCode = 390
                                'component calculate failed
                                'build but don't add to plb output file but save info to display at completion of job
                                ErrLst += OutLine & " - calculation failed".ToLower & vbNewLine & vbNewLine
                            End If
                        Else
                            BadBldErrCode = 400
                            'component extraction failed
                            'build but don't add to plb output file but save info to display at completion of job
                            ErrLst += OutLine & " - bad build data".ToLower & vbNewLine & vbNewLine
                        End If
                    Else
                        BadBldErrCode = 410
                        'component extraction failed
                        'build but don't add to plb output file but save info to display at completion of job
                        ErrLst += OutLine & " - bad component data".ToLower & vbNewLine & vbNewLine
                    End If
                Next

                BadBldErrCode = 430
                ' The progress dialog is closed before the report is written.
                PRGSDLG.Close()

                BadBldErrCode = 460
                RptFileNum = FreeFile()

                ' OutLine is reused here as the report path in the program directory, and the same
                ' value is later passed to Notepad.
                OutLine = PgmDir & "\" & "Multi-Part Wizard Report.txt"
                FileOpen(RptFileNum, OutLine, OpenMode.Output)
                PrintLine(RptFileNum, "Contoso Multi-Part Wizard Report" & vbNewLine)
                PrintLine(RptFileNum, "LP Program Version: " & Form1.VersionNum)
                PrintLine(RptFileNum, Now.ToString & vbNewLine & vbNewLine)

                'by default, check for an error
                BadBldErrCode = 470
                If Not WizOut.PlbFile = "" Then
                    BadBldErrCode = 480
                    Print(RptFileNum, AddedLPCount.ToString & " Land patterns were added to plb file:" & vbNewLine & WizOut.PlbFile & "." & vbNewLine & vbNewLine)
                End If
                BadBldErrCode = 490
                ' The library is named and added to the document, and the document is converted
                ' recursively to the current unit, with inches used for any unit not listed. It is
                ' then written as XML in the program directory. A True result from WizIO.Translate
                ' is reported as a failed translation, and False as success.
                If Not WizOut.TargetSys.ToLower = strNone.ToLower Then
                    BadBldErrCode = 500
                    'translate the xcam file
                    xlib.Name = xLibName
                    doc.Add(xlib)
                    Select Case ThisDoc.Unit
                        Case iUnit.Micrometers
                            doc.ChangeUnits(UnitType.Extract, Units.Microns, RecursionType.Recurse)
                        Case iUnit.Inches
                            doc.ChangeUnits(UnitType.Extract, Units.Inches, RecursionType.Recurse)
                        Case iUnit.Mils
                            doc.ChangeUnits(UnitType.Extract, Units.Mils, RecursionType.Recurse)
                        Case Else
                            doc.ChangeUnits(UnitType.Extract, Units.Inches, RecursionType.Recurse)
                    End Select
                    doc.Write(PgmDir & "\XCAMSource.XML")
                    If Not (WizIO.Translate) Then
                        Print(RptFileNum, AddedLPCount.ToString & " Land patterns were added to library:" & vbNewLine & xLibDir & "\" & xLibName & "." & vbNewLine & vbNewLine)

                    Else
                        Print(RptFileNum, xlib.Name & " translation failed".ToLower & vbNewLine & vbNewLine)

                    End If
                End If

                BadBldErrCode = 510
                ' Every per-part failure gathered during the loop is written at the end of the
                ' report.
                If Not ErrLst = "" Then
                    BadBldErrCode = 520
                    Print(RptFileNum, ErrLst)
                End If
                BadBldErrCode = 530
                FileClose(RptFileNum)
                BadBldErrCode = 540
                ' Opens the finished report in Notepad for the user.
                Process.Start("notepad.exe", OutLine)

                Me.Cursor = Cursors.Default
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                ' RptFileNum is nonzero only after FreeFile has been called for the report, so a
                ' failure before that point does not try to close a file that was never opened.
                If RptFileNum <> 0 Then
                    FileClose(RptFileNum)
                End If
                If PRGSDLG IsNot Nothing Then
                    PRGSDLG.Close()
                End If
                ' Shows the last BadBldErrCode reached, so the message points to the step that
                ' failed.
                MsgBox(My.Resources.GeneralErrorCreatingMultipartOutputErrorCode & CStr(BadBldErrCode), MsgBoxStyle.Exclamation, FormHdrText)
                Trace.WriteLine(ex.ToString)
            End Try
            ' The plb file is closed in its own Try, so the close is attempted after both a
            ' successful run and a failed one.
            Try
                BadBldErrCode = 600
                FileClose(FileNum)
            Catch ex As Exception
                Utilities.ReportExceptionCatched(ex)
            End Try
            Me.Cursor = Cursors.Default

            ' FileDate holds a value only when a plb file was opened. It is compared with the
            ' file's current write time, and the file is closed again when the two differ.
            If FileDate <> Nothing Then
                If Not FileDate = IO.File.GetLastWriteTimeUtc(WizOut.PlbFile) Then
                    FileClose(FileNum)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Forwards to the toolbar wizard button so the same checks and mode selection apply.
    ''' </summary>
    Private Sub CntxtMIWizard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CntxtMIWizard.Click
        Me.ToolStripButtonWzrd.PerformClick()
    End Sub


    ''' <summary>
    ''' Link and archive actions only raise events; the subscribed handlers do the work.
    ''' </summary>
    Private Sub ToolStripButtonLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonLink.Click
        RaiseEvent OpenLink()
    End Sub


    Private Sub ToolStripButtonArch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonArch.Click
        RaiseEvent OpenArch()
    End Sub

    ''' <summary>
    ''' Context-menu form of the online link button, raising the same event.
    ''' </summary>
    Private Sub CntxtMIOnLineLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CntxtMIOnLineLink.Click
        RaiseEvent OpenLink()
    End Sub

    ''' <summary>
    ''' Context-menu form of the local archive button, raising the same event.
    ''' </summary>
    Private Sub CntxtMILocalArchive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CntxtMILocalArchive.Click
        RaiseEvent OpenArch()
    End Sub


    ''' <summary>
    ''' The first click shows the library panel and returns at once if the grid already has a data
    ''' source. A later click instead resets the top panel to LibPnlH. After that a library file
    ''' must be selected, the search string is rebuilt, the library is loaded if the grid is empty,
    ''' and Find runs only when the search criteria changed.
    ''' </summary>
    Private Sub ToolStripButtonFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonFind.Click
        'Library search button was clicked

        Try
            Me.PnlShowData.Visible = False

            'Search string is not visible then make searh table visible
            If Not Me.PnlLib.Visible Then
                Me.PnlLib.Visible = True
                Me.PnlShowData.Visible = False
                Me.SetDGVSrchHeight()

                'Check to see if the grid has been loaded with lib data
                If Me.DGVSearch.DataSource IsNot Nothing Then Exit Sub

            Else
                Me.PanelTop.Height = LibPnlH
            End If

            'Check for valid file name
            If CboBxLibFiles.SelectedIndex < 0 Then
                MsgBox(My.Resources.NoLibrararyFileSelected, MsgBoxStyle.Information, ProductID)
                CboBxLibFiles.Select()
                Exit Sub
            End If

            'Save the old search string before you update the search TextBox 
            'array and new search string
            CreateSrchArray()

            'Check to see if we need to load the grid with data
            OldSrchStr = NewSrchStr
            ' EnableLoad is cleared only while GetSearchStr rebuilds the search string, and is
            ' restored straight after.
            EnableLoad = False
            GetSearchStr()
            EnableLoad = True

            If Not FileErr Then
                If Me.DGVSearch.Rows.Count = 0 Then
                    Me.LoadLib()

                End If

                'See if search criteria changed
                If OldSrchStr <> NewSrchStr Then
                    OldSrchStr = NewSrchStr

                    Find()
                End If

                ' Scrolls so the current cell is the first one shown, then gives the grid the
                ' focus.
                If Not Me.DGVSearch.CurrentCell Is Nothing Then
                    Me.DGVSearch.FirstDisplayedCell = DGVSearch.CurrentCell
                    Me.DGVSearch.Select()
                End If
                Me.BtnCompOK.Enabled = True
            End If

            ' FileErr is cleared after every attempt, so a file error on one click does not block
            ' the next one.
            FileErr = False

        Catch ex As Exception
            Utilities.ReportExceptionCatched(ex)

        End Try

    End Sub


    Private Sub FindToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CntxtMIFind.Click
        Me.ToolStripButtonFind.PerformClick()
    End Sub

    ''' <summary>
    ''' Looks for the current LyrDLG among the forms this form owns. If it is there, it is restored
    ''' to normal size instead of opening a second layer dialog. Otherwise a new one is created with
    ''' the viewer's layer colors and owned by this form.
    ''' </summary>
    Private Sub ToolStripButtonLyr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonLyr.Click
        'Define 1 of 4 Layers

        Dim rtn As Boolean = False
        For Each f As Form In OwnedForms
            If f Is LyrDLG Then
                rtn = True
                Exit For
            End If
        Next
        If rtn Then
            LyrDLG.WindowState = FormWindowState.Normal
            Exit Sub
        End If

        LyrDLG = New SetLayers(PctrBxViewer._layerColors)
        LyrDLG.Owner = Me
        LyrDLG.Show()

    End Sub

    ''' <summary>
    ''' Forwards to the toolbar layers button so only one layer dialog is used.
    ''' </summary>
    Private Sub LayersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CntxtMILayers.Click
        Me.ToolStripButtonLyr.PerformClick()
    End Sub

End Class
