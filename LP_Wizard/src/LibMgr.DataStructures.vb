' Nested types shared by the library manager form. SelectedRowsSorter puts grid rows into their
' index order. The structures hold copy choices, undo records (cell positions with old and new
' values, column indexes and orders, a DataTable reference, row indexes), library file details and
' column positions. The delegates give its events a shared parameterless signature.
Partial Public Class LibMgr
    Inherits System.Windows.Forms.Form

    Partial Public Class SelectedRowsSorter
        Implements IComparer

        ''' <summary>
        ''' Orders rows by grid index whatever order they were collected in; for example, rows 5 and
        ''' 2 compare as 1, so row 2 comes first. A pair that is not two rows compares as equal.
        ''' </summary>
        Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            If TypeOf x Is DataGridViewRow And TypeOf y Is DataGridViewRow Then
                Dim r1 As DataGridViewRow = DirectCast(x, DataGridViewRow)
                Dim r2 As DataGridViewRow = DirectCast(y, DataGridViewRow)

                Return r1.Index.CompareTo(r2.Index)
            Else
                Return 0
            End If
        End Function

    End Class

    ''' <summary>
    ''' A value type, but CopyThis is an array reference, so copies of one sEdit share the same
    ''' array.
    ''' </summary>
    Public Structure sEdit
        Dim CopyName As String
        Dim OverWrite As Boolean
        Dim OverWriteAll As Boolean
        Dim Copy As Boolean
        Dim CopyAll As Boolean
        Dim DontCopy As Boolean
        Dim CancelAll As Boolean
        Dim CopyThis() As Integer
    End Structure

    Private Structure sploc
        Dim X As Integer
        Dim Y As Integer
        Dim idx As Integer
        Dim max As Integer
        Dim icount As Integer
    End Structure

    ''' <summary>
    ''' Pairs a position with the old and new text, so an edit can be reapplied in either direction.
    ''' </summary>
    Private Structure sCell
        Dim loc As sploc
        Dim oldValue As String
        Dim newValue As String
    End Structure

    ''' <summary>
    ''' Keeps both the old and new index, text and order arrays, so a header or column-order change
    ''' can be reversed.
    ''' </summary>
    Private Structure sCol
        Dim ioldIndex As Integer
        Dim oldValue As String
        Dim oldOrder() As Integer
        Dim inewIndex As Integer
        Dim newValue As String
        Dim newOrder() As Integer
    End Structure

    ''' <summary>
    ''' Values of sUndo.action, as Undo reads them: 1 appended rows, 2 deleted rows, 3 pasted
    ''' cells, 4 header text, 5 added column, 6 hidden column, 7 column order, 8 whole table.
    ''' </summary>
    Private Enum sActions
        ''' <summary>
        ''' -1 lies outside the action codes 1 to 8, so it can mark an empty record.
        ''' </summary>
        none = -1
        delRow = 1
        addRow = 2
        editCell = 3
        editHdr = 4
        addCol = 5
        rmCol = 6
        reorderCol = 7
        reorderList = 8
    End Enum

    ''' <summary>
    ''' action is declared as Integer rather than sActions, so enum values must be converted when
    ''' stored or compared. Which of the other fields is filled depends on the action.
    ''' </summary>
    Private Structure sUndo
        Dim action As Integer
        Dim desc As String
        Dim Cell() As sCell
        Dim Col As sCol
        Dim iCol As Integer
        Dim dt As DataTable
        Dim irow() As Integer
    End Structure

    Private Structure sLib
        Dim name As String
        Dim dir As String
        Dim infile As String
        Dim outfile As String
        Dim LastWriteTime As DateTime
    End Structure

    Private Structure sRowIndx
        Dim Cur As Integer
        Dim Last As Integer
    End Structure

    ''' <summary>
    ''' Each field holds a column position in the grid as an Integer.
    ''' </summary>
    Private Structure sStdCols
        Dim comp As Integer
        Dim bld As Integer
        Dim lp As Integer
        Dim desc As Integer
        Dim link As Integer
        Dim lclarch As Integer
    End Structure

    ''' <summary>
    ''' All six delegates take no arguments and return nothing.
    ''' </summary>
    Public Delegate Sub OpenWizardEventHandler()
    Public Delegate Sub OpenArchEventHandler()
    Public Delegate Sub OpenBatQuerryEventHandler()
    Public Delegate Sub OpenLinkEventHandler()
    Public Delegate Sub CloseCalcEventHandler()
    Public Delegate Sub ViewEventHandler()
End Class
