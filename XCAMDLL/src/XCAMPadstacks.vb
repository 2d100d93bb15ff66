' Keeps an ordered list of padstacks and numbers each one as it is added, giving IDs PS1, PS2 and
' so on from a counter that the constructor starts at 1. With duplicate filtering, Add uses
' XCAMPadstack's equality operator through FindPadstack to merge a new padstack's pin numbers into
' an equal one already held instead of storing it. Read walks Padstack child elements and adds
' each without filtering, GenerateNode and Write emit the list in order, and ChangeUnits passes
' unit changes down to every padstack.
Option Compare Text

Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Math
Imports System.Xml

Imports PrilaRo
Imports PrilaRo.PCBFunctions

Public Class XCAMPadstacks
    Inherits PCBAtom

    'This class holds a collection of Padstacks, allowing padstacks to be easily manipulated
    Protected ElementName As String

    ''' <summary>
    ''' Next number Add puts into an ID; it only increases, also for padstacks that are merged away
    ''' or later removed, so IDs are not reused within one collection.
    ''' </summary>
    Private _CurrentPadstackNumber As Integer

    ''' <value>The object that holds the list of other XCAM objects</value>
    ''' <returns>The object that holds the list of other XCAM objects</returns>
    Private _Padstacks As List(Of XCAMPadstack)
    Public Property Padstacks() As List(Of XCAMPadstack)
        Get
            Return _Padstacks
        End Get
        Set(ByVal Value As List(Of XCAMPadstack))
            _Padstacks = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the total number of padstacks in the collection
    ''' </summary>
    ''' <returns>integer of the number of padstacks</returns>
    Public Function NumPadstacks() As Integer
        Dim NumPadstacksVal As Integer = 0
        If Padstacks IsNot Nothing Then
            NumPadstacksVal = Padstacks.Count
        End If
        Return NumPadstacksVal
    End Function

    ''' <summary>
    ''' Find a Padstack from the collection of padstacks
    ''' </summary>
    ''' <param name="index">Index of the padstack within the array list</param>
    ''' <returns>Padstack at index</returns>
    Public Function FindPadstack(ByVal index As Integer) As XCAMPadstack
        ' Returns Nothing only when no list exists yet; an index outside 0 to Count - 1 makes the
        ' list indexer throw ArgumentOutOfRangeException.
        Dim PadstckVal As XCAMPadstack = Nothing
        If _Padstacks IsNot Nothing Then
            PadstckVal = _Padstacks(index)
        End If
        Return PadstckVal
    End Function

    ''' <summary>
    ''' Find a padstack within the Padstacks collection by comparing padstack IDs
    ''' </summary>
    ''' <param name="ID">ID of the padstack to find</param>
    ''' <returns>padstack if found, otherwise nothing</returns>
    Public Function FindPadstack(ByVal ID As String) As XCAMPadstack
        Dim PadstckVal As XCAMPadstack = Nothing
        If Padstacks IsNot Nothing Then
            Dim Found As Boolean = False
            Dim i As Integer = 0
            ' Returns the first padstack whose ID matches, compared case-insensitively under
            ' Option Compare Text, or Nothing when none does.
            Do While i < Padstacks.Count And Found = False
                Dim Padstk As XCAMPadstack = Padstacks.Item(i)
                If Padstk.ID = ID Then
                    PadstckVal = Padstk
                    Found = True
                End If
                i += 1
            Loop
        End If
        Return PadstckVal
    End Function

    ''' <summary>
    ''' Finds a padstack
    ''' </summary>
    ''' <remarks>Uses the XCAMPadstacks Equality Operator.</remarks>
    Public Function FindPadstack(ByVal xPadstack As XCAMPadstack) As XCAMPadstack
        ' Structural search: returns the first held padstack equal to xPadstack by pin type and
        ' ordered pads, which may be a different object with a different ID.
        Dim Found As Boolean = False
        Dim i As Integer = 0
        Dim FoundPadstack As XCAMPadstack = Nothing
        If _Padstacks IsNot Nothing Then
            Do While i < _Padstacks.Count And Found = False
                Dim Padstk As XCAMPadstack
                Padstk = _Padstacks.Item(i)
                If Padstk = xPadstack Then
                    Found = True
                    FoundPadstack = Padstk
                End If
                i += 1
            Loop
        End If
        Return FoundPadstack
    End Function

    ''' <summary>
    ''' Remove a padstack from a Padstacks collection
    ''' </summary>
    ''' <param name="xPadstack">padstack to remove</param>
    Public Overloads Sub Remove(ByVal xPadstack As XCAMPadstack)
        ' List.Remove drops the first matching entry and does nothing when none matches; a
        ' collection without a list is left alone.
        If Padstacks IsNot Nothing Then
            Padstacks.Remove(xPadstack)
        End If
    End Sub

    ''' <summary>
    ''' Removes a padstack at a particlar index.
    ''' </summary>
    Public Overloads Sub RemoveAt(ByVal index As Integer)
        ' Throws ArgumentOutOfRangeException for an index outside the list; does nothing when no
        ' list exists.
        If Padstacks IsNot Nothing Then
            Padstacks.RemoveAt(index)
        End If
    End Sub

    ''' <summary>
    ''' Adds a padstack to the padstacks if the padstack is unique, otherwise, it will add the pinnumber to the
    ''' already existing padstack.
    ''' </summary>
    Public Overloads Sub Add(ByVal xPadstack As XCAMPadstack, ByVal FilterDupes As Boolean)
        ' The ID is assigned before any duplicate check, so a merged padstack still uses up a
        ' number. Example: adding A gives PS1; adding B equal to A gives B the ID PS2, but B's
        ' pins go into PS1 and B is not stored; the next unique padstack becomes PS3. Any ID
        ' already on xPadstack, such as one read from XML, is replaced.
        xPadstack.ID = "PS" & CStr(_CurrentPadstackNumber)
        _CurrentPadstackNumber += 1
        If FilterDupes = True Then
            If Padstacks IsNot Nothing Then
                Dim FoundPadstack As XCAMPadstack = FindPadstack(xPadstack)
                If FoundPadstack Is Nothing Then
                    Padstacks.Add(xPadstack)
                Else
                    ' Only pin numbers are merged; the found padstack keeps its own ID, username
                    ' and pads.
                    If xPadstack.PinNumbers IsNot Nothing Then
                        For Each PinN As Integer In xPadstack.PinNumbers
                            FoundPadstack.Add(PinN)
                        Next
                    End If
                End If
            Else
                ' With no list yet there is nothing to compare against, so the first padstack is
                ' stored without a search.
                Padstacks = New List(Of XCAMPadstack)
                Padstacks.Add(xPadstack)
            End If
        Else
            If Padstacks Is Nothing Then
                Padstacks = New List(Of XCAMPadstack)
            End If
            Padstacks.Add(xPadstack)
        End If
    End Sub

    ''' <summary>
    ''' Sets the chosen unit slot on the collection and, with Recurse, forwards the same call to
    ''' each padstack, which in turn reaches its pads.
    ''' </summary>
    Public Sub ChangeUnits(ByVal uType As UnitType, ByVal xUnits As Units, ByVal Recurse As RecursionType)
        'Need to recurse through all padstacks in this collection
        Select Case uType
            Case UnitType.Read
                ReadUnits = xUnits
            Case UnitType.Store
                StoreUnits = xUnits
            Case UnitType.Extract
                ExtractUnits = xUnits
        End Select
        If Recurse = RecursionType.Recurse Then
            If Padstacks IsNot Nothing Then
                Dim p As XCAMPadstack
                For Each p In Padstacks
                    p.ChangeUnits(uType, xUnits, Recurse)
                Next p
            End If
        End If
    End Sub

    Public Overloads Function Read(ByVal XMLFilename As String) As Boolean
        Dim LoadedXML As New XmlDocument
        Read = True
        Try
            LoadedXML.Load(XMLFilename)
            ' Any exception from loading or from Read(Node) gives False after a message box and a
            ' trace entry.
            Read = Read(LoadedXML.DocumentElement)
        Catch ex As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(ex.ToString)
            Read = False
        End Try
    End Function

    Public Overloads Function Read(ByVal Node As XmlNode) As Boolean
        Dim ChildNode As XmlNode
        Dim Attrib As XmlAttribute
        Read = True
        If Node.Name = ElementName Then
            For Each Attrib In Node.Attributes
                Select Case Attrib.Name

                End Select
            Next
            ' Each Padstack child is read into a new padstack sharing this collection's format and
            ' units, then added without filtering, so Add renumbers it and the ID from the file is
            ' replaced; for example file IDs PS7 and PS9 read into a new collection become PS1 and
            ' PS2.
            For Each ChildNode In Node.ChildNodes
                Select Case ChildNode.Name
                    Case "Padstack"
                        Dim p As New XCAMPadstack(Format, ReadUnits, StoreUnits, ExtractUnits)
                        p.Read(ChildNode)
                        Add(p, False)
                End Select
            Next
        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Read = False
        End If
    End Function

    ''' <summary>
    ''' Returns an unattached element with one child per padstack, in list order; the caller appends
    ''' it.
    ''' </summary>
    Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim NewNode As XmlElement = XMLDoc.CreateElement(ElementName)
        Dim NewChildNode As XmlNode
        If Padstacks IsNot Nothing Then
            Dim p As XCAMPadstack
            For Each p In Padstacks
                NewChildNode = p.GenerateNode(XMLDoc)
                NewNode.AppendChild(NewChildNode)
            Next p
        End If
        Return NewNode
    End Function

    ''' <summary>
    ''' Saves a new document with this collection as its root, overwriting XMLFilename.
    ''' </summary>
    Public Overloads Sub Write(ByVal XMLFilename As String)
        Dim NewXML As New XmlDocument
        Dim NewNode As XmlNode
        NewNode = GenerateNode(NewXML)
        NewXML.AppendChild(NewNode)
        NewXML.Save(XMLFilename)
    End Sub

    ''' <summary>
    ''' Equal when both are Nothing, when both have no list, or when both lists have the same count
    ''' and padstacks that are pairwise equal by index; order therefore matters, and a Nothing list
    ''' differs from an empty one.
    ''' </summary>
    Public Shared Operator =(ByVal FirstPadstacks As XCAMPadstacks, ByVal SecondPadstacks As XCAMPadstacks) As Boolean
        If FirstPadstacks Is Nothing And SecondPadstacks Is Nothing Then
            Return True
        ElseIf (FirstPadstacks Is Nothing And SecondPadstacks IsNot Nothing) Or (FirstPadstacks IsNot Nothing And SecondPadstacks Is Nothing) Then
            Return False
        End If
        If Not (FirstPadstacks.Padstacks Is Nothing And SecondPadstacks.Padstacks Is Nothing) Then
            If (FirstPadstacks.Padstacks Is Nothing And SecondPadstacks.Padstacks IsNot Nothing) Or (FirstPadstacks.Padstacks IsNot Nothing And SecondPadstacks.Padstacks Is Nothing) Then
                Return False
            ElseIf FirstPadstacks.Padstacks.Count <> SecondPadstacks.Padstacks.Count Then
                Return False
            Else
                Dim i As Integer = 0
                Do While i <= (FirstPadstacks.Padstacks.Count - 1)
                    Dim q As XCAMPadstack
                    q = FirstPadstacks.Padstacks.Item(i)
                    Dim r As XCAMPadstack
                    r = SecondPadstacks.Padstacks.Item(i)
                    If q <> r Then
                        Return False
                    End If
                    i += 1
                Loop
            End If
        End If
        Return True
    End Operator

    ''' <summary>
    ''' Defined as the negation of =.
    ''' </summary>
    Public Shared Operator <>(ByVal FirstPadstacks As XCAMPadstacks, ByVal SecondPadstacks As XCAMPadstacks) As Boolean
        If FirstPadstacks = SecondPadstacks Then
            Return False
        End If
        Return True
    End Operator

    ''' <summary>
    ''' Numbering starts at 1, so the first padstack added gets the ID PS1.
    ''' </summary>
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ElementName = "Padstacks"
        _CurrentPadstackNumber = 1
    End Sub
End Class
