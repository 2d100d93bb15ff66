' Builds a tab-delimited plb record from the land pattern's three leading values and the grid's
' name/value rows, then either merges it into a file or writes it alone and attaches it to an
' Outlook mail. WritePLB loads an existing file into an in-memory table and asks once what to do
' with rows already carrying this pattern name. It then merges the two column sets, appends the
' new row and rewrites the whole file. eMailPlb writes a fresh two-line file under PgmDir, opens a
' mail draft with it attached, then deletes the file. Both start the file with plbFileHdr, which
' WritePLB checks when it reads.
Option Explicit On
Option Strict On

Imports Outlook = Microsoft.Office.Interop.Outlook
Imports CmnCode.Utilities
Imports CmnCode.Messages

Partial Public Class WizIO
   Inherits System.Windows.Forms.Form


#Region "Write components to ODBC file"
   ''' <summary>
   ''' Returns 0 once the file is rewritten, 1 when the user cancels at the duplicate-name prompt,
   ''' and -1 after an open, header or write error; a missing file is not an error and yields a file
   ''' holding only the new row.
   ''' </summary>
   Private Function WritePLB() As Integer
      Dim ReturnCode As Integer = -1
      Dim FileName As String = TxtBxPlbFileName.Text
      Dim FileNbr As Integer = FreeFile()
      Dim LDS As New DataSet
      Dim LDT As New DataTable("Plb")
      LDS.Tables.Clear()
      LDS.Tables.Add(LDT)
      Dim DS As New DataSet
      Dim DT As New DataTable("New")
      DS.Tables.Clear()
      DS.Tables.Add(DT)
      ' DT holds one new row whose columns are the three PCBL names followed by one column per
      ' grid row that has a name in Cells(1).
      DT.Columns.Add(DfltPref.Glbl.PCBL(0).Name, GetType(String))
      DT.Columns.Add(DfltPref.Glbl.PCBL(1).Name, GetType(String))
      DT.Columns.Add(DfltPref.Glbl.PCBL(2).Name, GetType(String))
      Dim I As Integer
      For I = 0 To DataGridView1.Rows.Count - 1   'First Add points to DT from form
         If DataGridView1.Rows(I).Cells(1).Value IsNot Nothing Then
            DT.Columns.Add(DataGridView1.Rows(I).Cells(1).Value.ToString, GetType(String))
         End If
      Next
      DT.Rows.Add()     'Now copy the points to new row for inserting in old data set
      ' J walks DT's columns in the order they were added, skipping unnamed grid rows exactly as
      ' the loop above did, so each value stays under its name; e.g. grid rows (A,"1"),
      ' (Nothing,"2"), (B,Nothing) fill columns 3 and 4 with "1" and DBNull.
      Dim J As Integer = 0
      DT.Rows(0)(J) = LandPatrn.plbComp
      J += 1
      DT.Rows(0)(J) = LandPatrn.plbBld
      J += 1
      DT.Rows(0)(J) = LandPatrn.Name
      J += 1
      For I = 0 To DataGridView1.Rows.Count - 1
         If DataGridView1.Rows(I).Cells(1).Value IsNot Nothing Then
            If DataGridView1.Rows(I).Cells(2).Value IsNot Nothing Then
               DT.Rows(0)(J) = DataGridView1.Rows(I).Cells(2).Value
            End If
            J += 1
         End If
      Next
      Dim RBuf As String = ""
      Dim CBuf As String = ""
      Dim RF() As String
      Dim NC, BComp As Integer
      Dim Fld As String = ""
      If IO.File.Exists(FileName) Then
         Try
            FileOpen(FileNbr, FileName, OpenMode.Input, OpenAccess.Read)
         Catch ex As Exception
            MessageErrFileOpen(FileName)
            GoTo CloseFile
         End Try
         Try
            NC = 0
            RBuf = ""
            ' Skips leading blank lines; NC becomes 1 only if a non-blank line exists, so an empty
            ' or all-blank file is treated like a missing one.
            Do While Not EOF(FileNbr)           '  Read thru the file to find the first the non-blank line
               RBuf = LineInput(FileNbr)
               If RBuf = "" Then Continue Do
               NC += 1               'Count non-blank lines
               Exit Do
            Loop
            If NC > 0 Then       ' File has candidate data
               If Not RBuf.StartsWith(plbFileHdr) Then
                  MessageUnrFileFormat()
                  GoTo CloseFile
               End If
               'Get column headings
               RBuf = LineInput(FileNbr)  'Read row of column names
               RF = RBuf.Split(ControlChars.Tab)  'Find their count
               'Add column headings to data set
               For J = 0 To UBound(RF)
                  Fld = RF(J).Trim
                  ' BComp marks the column holding the pattern name for matching data rows; it
                  ' stays 0 if no heading matches.
                  If Fld = DfltPref.Glbl.PCBL(2).Name Then BComp = J
                  LDT.Columns.Add(Fld, GetType(String))
               Next
               Answered = False
               NC = -1
               Do While Not EOF(FileNbr)           'Read rows of data and add to dataset
                  RBuf = LineInput(FileNbr)
                  RF = RBuf.Split(ControlChars.Tab)   'Split into columns
                  NC += 1
                  ' Only the first row matching the pattern name shows AddPtDLG; Answered then
                  ' makes the Copy choice apply to every later match. The length guard keeps short
                  ' lines from indexing past their fields.
                  If RF.Length > BComp AndAlso RF(BComp) = TxtBxLPName.Text Then
                     If Not Answered Then
                        AddPtDLG.ShowDialog()
                        If Cancel Then
                           ReturnCode = 1
                           GoTo CloseFile
                        End If
                        Answered = True
                     End If
                     If Copy Then
                        LDT.Rows.Add(RF)
                     End If
                  Else
                     LDT.Rows.Add(RF)
                  End If
               Loop
               LDT.AcceptChanges()
               ' Appends to DT any file column it lacks, except Attribs(0), so DT ends up with the
               ' union of both column sets.
               For J = 0 To LDT.Columns.Count - 1          'And add any new LP components and attributes
                  Fld = LDT.Columns(J).ColumnName
                  If Fld = DfltPref.Glbl.Attribs(0).Name Then Continue For
                  For I = 0 To DT.Columns.Count - 1
                     If DT.Columns(I).ColumnName = Fld Then Exit For
                  Next
                  If I > DT.Columns.Count - 1 Then DT.Columns.Add(Fld, GetType(String))
               Next
            End If
         Catch ex As Exception
            MessageErrFileOpen(FileName)
            GoTo CloseFile
         End Try
      End If
      Try
         FileClose(FileNbr)
         ' Values are matched by column name, so they land under the right heading whatever order
         ' the file used; when no file was read, LDT starts with no columns and receives all of
         ' DT's here.
         Dim NewRow As Data.DataRow = LDT.NewRow       'Now copy the new points to the original (LDT) datatable
         Dim II As Integer
         For I = 0 To DT.Columns.Count - 1            'Find the column numbers for columns in the old and new DT
            Fld = DT.Columns(I).ColumnName
            If Fld = DfltPref.Glbl.Attribs(0).Name Then Continue For
            For II = 0 To LDT.Columns.Count - 1
               If LDT.Columns(II).ColumnName = Fld Then Exit For
            Next
            ' As above, II past the last index means not found; the added column becomes index II,
            ' so the next line still addresses it.
            If II > LDT.Columns.Count - 1 Then LDT.Columns.Add(Fld, GetType(String))
            NewRow(LDT.Columns(II).ColumnName) = DT.Rows(0)(I)
         Next
         LDT.Rows.Add(NewRow)
      Catch ex As Exception
         ReportExceptionCatched(ex)
      End Try
      Try
         Me.Cursor = Cursors.WaitCursor                      'Set the cursor
         ' Output mode truncates the file, so the header, the column-name line and every row, old
         ' and new, are written again in full.
         FileNbr = FreeFile()
         FileOpen(FileNbr, FileName, OpenMode.Output, OpenAccess.Write)
         PrintLine(FileNbr, plbFileHdr)
         Dim LineBuf As String = ""
         For I = 0 To LDT.Columns.Count - 1
            Fld = LDT.Columns(I).ColumnName
            ' Attribs(0) is left out of both the name line and each data line, so fields stay
            ' aligned between them.
            If Fld <> DfltPref.Glbl.Attribs(0).Name Then
               If I > 0 Then LineBuf += ControlChars.Tab
               LineBuf += LDT.Columns(I).ColumnName
            End If
         Next
         PrintLine(FileNbr, LineBuf)
         For I = 0 To LDT.Rows.Count - 1
            LineBuf = ""
            For J = 0 To LDT.Columns.Count - 1
               Fld = LDT.Columns(J).ColumnName
               If Fld <> DfltPref.Glbl.Attribs(0).Name Then
                  If J > 0 Then LineBuf += ControlChars.Tab
                  ' Unset cells hold DBNull, whose ToString gives an empty field.
                  If LDT.Rows(I)(J) IsNot Nothing Then
                     LineBuf += LDT.Rows(I)(J).ToString
                  Else
                     LineBuf += ""
                  End If
               End If
            Next
            PrintLine(FileNbr, LineBuf)
         Next
         ReturnCode = 0
      Catch ex As Exception
         MessageErrFileWrite()
      End Try
' Every early exit jumps here, so the cursor is reset and the file closed while ReturnCode keeps
' -1 or 1.
CloseFile:
      Try
         Me.Cursor = Cursors.Default
         FileClose(FileNbr)
      Catch ex As Exception
         ReportExceptionCatched(ex)
      End Try
      Return ReturnCode
   End Function
#End Region

#Region "Make and email the plb file"
   ''' <summary>
   ''' Returns True only when the mail draft was displayed; an open or write failure exits with
   ''' False before Outlook is touched.
   ''' </summary>
   Private Function eMailPlb() As Boolean
      Dim PlbFilePath As String = IO.Path.Combine(PgmDir, TxtBxLPName.Text & "." & plbFileExt)
      Dim RetStatus As Boolean = False

      Dim cnt As Integer
      Dim Msg, Msg2 As String
      Dim FileNbr As Integer = FreeFile()
      Dim dlm As String = ControlChars.Tab
      Try
         FileOpen(FileNbr, PlbFilePath, OpenMode.Output, OpenAccess.Write)
      Catch ex As Exception
         MessageErrFileOpen(PlbFilePath)
         Exit Function
      End Try
      Try
         PrintLine(FileNbr, plbFileHdr)
         ' Msg collects the name line and Msg2 the data line in step, one field per named grid
         ' row; Convert.ToString turns a Nothing value into an empty field, e.g. rows (A,"1"),
         ' (B,Nothing) end the lines with A, B and with 1 and an empty field.
         Msg = DfltPref.Glbl.PCBL(0).Name : Msg2 = LandPatrn.plbComp
         Msg += dlm & DfltPref.Glbl.PCBL(1).Name : Msg2 += dlm & LandPatrn.plbBld
         Msg += dlm & DfltPref.Glbl.PCBL(2).Name : Msg2 += dlm & TxtBxLPName.Text
         For cnt = 0 To DataGridView1.Rows.Count - 1   'Build the two lines for the ODBC file; 1. field names 2. data
            If DataGridView1.Rows(cnt).Cells(1).Value IsNot Nothing Then
               Msg += dlm & DataGridView1.Rows(cnt).Cells(1).Value.ToString
               Msg2 += dlm & Convert.ToString(DataGridView1.Rows(cnt).Cells(2).Value)
            End If
         Next
         PrintLine(FileNbr, Msg)
         PrintLine(FileNbr, Msg2)
         FileClose(FileNbr)
      Catch ex As Exception
         MessageErrFileWrite()
         Exit Function
      End Try
      Try
         'Seems that the simplest way to do this is use Outlook directly as per the below
         Dim outApp As Outlook.Application = _
            DirectCast(CreateObject("Outlook.Application"), Outlook.Application)

         Dim outNs As Outlook.NameSpace = outApp.GetNamespace("MAPI")
         outNs.Logon()

         ' The draft is shown with blank recipients and body, and the user addresses and sends it.
         Dim MsgItem As Outlook.MailItem = DirectCast(outApp.CreateItem(Outlook.OlItemType.olMailItem), Outlook.MailItem)

         With MsgItem
            .To = ""
            .CC = ""
            .BCC = ""
            .Subject = TxtBxLPName.Text & " plb09 file"
            .Body = ""
            .Attachments.Add(PlbFilePath)
            .Display()
         End With
         'Clean up
         outNs.Logoff()
         outNs = Nothing
         MsgItem = Nothing
         outApp = Nothing
         RetStatus = True
      Catch ex As Exception
         MsgBox(My.Resources.UnableToCreateEMail, MsgBoxStyle.Exclamation)
      End Try

      Try
         ' The written file is deleted whether or not the mail step succeeded.
         If IO.File.Exists(PlbFilePath) Then Kill(PlbFilePath)
      Catch ex As Exception
         ReportExceptionCatched(ex)
      End Try
      Return RetStatus
   End Function
#End Region

End Class
