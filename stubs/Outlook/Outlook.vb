' Stand-in for Microsoft Outlook's COM automation library (Microsoft.Office.Interop.Outlook, ProgId
' "Outlook.Application"), which is not to be had here. It holds only what the LP Wizard calls (WizIO,
' e-mailing a .plb09 file): Application.GetNamespace/CreateItem, NameSpace.Logon/Logoff, and a
' MailItem with To, CC, BCC, Subject, Body, Attachments.Add and Display. Instead of opening an
' Outlook window, Display keeps the draft (recipients, subject, body, attachment paths) in
' Application.DisplayedItems; every item made by CreateItem is kept in Application.CreatedItems.
' Like Outlook, an attachment is copied into the item when it is added (its text is kept), so the
' draft still holds it after the caller deletes the file.
Imports System.Collections.Generic
Imports System.Runtime.InteropServices

Namespace Global.Microsoft.Office.Interop.Outlook

    Public Enum OlItemType
        olMailItem = 0
    End Enum

    <ComVisible(True), ProgId("Outlook.Application")>
    Public Class Application

        ''' <summary>Every mail item created, in order.</summary>
        Public Shared ReadOnly CreatedItems As New List(Of MailItem)
        ''' <summary>Every mail item shown to the user with Display, in order.</summary>
        Public Shared ReadOnly DisplayedItems As New List(Of MailItem)

        ''' <summary>Outlook has only the "MAPI" namespace.</summary>
        Public Function GetNamespace(ByVal Type As String) As [NameSpace]
            If Not String.Equals(Type, "MAPI", StringComparison.OrdinalIgnoreCase) Then Throw New ArgumentException("Unknown namespace: " & Type)
            Return New [NameSpace]()
        End Function

        Public Function CreateItem(ByVal ItemType As OlItemType) As Object
            If ItemType <> OlItemType.olMailItem Then Throw New ArgumentException("Unsupported item type: " & ItemType.ToString())
            Dim Item As New MailItem()
            SyncLock CreatedItems
                CreatedItems.Add(Item)
            End SyncLock
            Return Item
        End Function

    End Class

    Public Class [NameSpace]

        Public Property LoggedOn As Boolean

        Public Sub Logon()
            LoggedOn = True
        End Sub

        Public Sub Logoff()
            LoggedOn = False
        End Sub

    End Class

    Public Class MailItem

        Public Property [To] As String = ""
        Public Property CC As String = ""
        Public Property BCC As String = ""
        Public Property Subject As String = ""
        Public Property Body As String = ""
        Public ReadOnly Property Attachments As New Attachments()
        Public Property Displayed As Boolean

        ''' <summary>Shows the draft: it is recorded in Application.DisplayedItems, unsent.</summary>
        Public Sub Display()
            Displayed = True
            SyncLock Application.DisplayedItems
                Application.DisplayedItems.Add(Me)
            End SyncLock
        End Sub

    End Class

    ''' <summary>The attachments of a mail item: the full paths of the files added and their text.</summary>
    Public Class Attachments

        Public ReadOnly Paths As New List(Of String)
        Public ReadOnly Contents As New List(Of String)

        Public ReadOnly Property Count As Integer
            Get
                Return Paths.Count
            End Get
        End Property

        Public Sub Add(ByVal Source As Object)
            If Not System.IO.File.Exists(CStr(Source)) Then Throw New System.IO.FileNotFoundException("Cannot attach the file.", CStr(Source))
            Paths.Add(System.IO.Path.GetFullPath(CStr(Source)))
            Contents.Add(System.IO.File.ReadAllText(CStr(Source)))
        End Sub

    End Class

End Namespace
