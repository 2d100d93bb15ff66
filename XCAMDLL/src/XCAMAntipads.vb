' Holds a list of antipads stored as an "Antipads" element, whose "Antipad" children each become
' an XCAMAntipad. The list is created only on the first Add, so every accessor treats a Nothing
' list as empty. Antipads can be found by ID through a search-key field read by a List.Find
' predicate, by value using the Size-only = operator, or by position. Children built during
' reading receive this container's format and its three unit settings.
Option Compare Text

Imports PrilaRo
Imports System.Xml

Public Class XCAMAntipads
    Inherits PCBAtom

    Protected ElementName As String

    ''' <summary>
    ''' The setter lets callers swap in or clear the whole list; if it is cleared, Add recreates it.
    ''' </summary>
    Private _Antipads As List(Of XCAMAntipad)
    Property Antipads() As List(Of XCAMAntipad)
        Get
            Return _Antipads
        End Get
        Set(ByVal Value As List(Of XCAMAntipad))
            _Antipads = Value
        End Set
    End Property

    Public Sub Add(ByVal xAntipad As XCAMAntipad)
        If (Antipads Is Nothing) Then
            Antipads = New List(Of XCAMAntipad)
        End If
        ' No ID is assigned here, and duplicates are accepted.
        Antipads.Add(xAntipad)
    End Sub

    Public Sub Remove(ByVal xAntipad As XCAMAntipad)
        If (Antipads IsNot Nothing) Then
            Antipads.Remove(xAntipad)
        End If
    End Sub

    Public Sub RemoveAt(ByVal index As Integer)
        If (Antipads IsNot Nothing) Then
            ' Unlike FindAntipad(index) there is no range check here, so a bad index throws from
            ' List.RemoveAt.
            Antipads.RemoveAt(index)
        End If
    End Sub

    ''' <summary>
    ''' Search key for AntipadIDMatch; FindID must set it before calling List.Find, because the
    ''' predicate takes no key argument.
    ''' </summary>
    Private AntipadFindID As String = ""

    Private Function AntipadIDMatch(ByVal xAntipad As XCAMAntipad) As Boolean
        Dim Match As Boolean = False
        If (xAntipad.ID = AntipadFindID) Then
            Match = True
        End If
        Return Match
    End Function

    Function FindID(ByVal ID As String) As XCAMAntipad
        Dim Antipad As XCAMAntipad = Nothing
        AntipadFindID = ID
        ' A Nothing ID returns Nothing without searching, and when no antipad matches the result
        ' is also Nothing.
        If (Antipads IsNot Nothing And AntipadFindID IsNot Nothing) Then
            Antipad = Antipads.Find(AddressOf AntipadIDMatch)
        End If
        FindID = Antipad
    End Function

    Public Function FindAntipad(ByVal xAntipad As XCAMAntipad) As XCAMAntipad
        Dim i As Integer = 0
        Dim Found As Boolean = False
        Dim foundAntipad As XCAMAntipad = Nothing
        If (Antipads IsNot Nothing) Then
            While (i < NumAntipads() And Not (Found))
                ' The overloaded = compares Size only, so this returns the first antipad of equal
                ' size, not necessarily the same object. With sizes 10, 20 and 20 and a new
                ' antipad of size 20, the item at index 1 is returned.
                If (Antipads.Item(i) = xAntipad) Then
                    foundAntipad = Antipads.Item(i)
                    Found = True
                End If
                i = i + 1
            End While
        End If
        Return foundAntipad
    End Function

    Public Function FindAntipad(ByVal index As Integer) As XCAMAntipad
        Dim foundAntipad As XCAMAntipad = Nothing
        ' Out-of-range indexes, including negative ones, return Nothing instead of throwing.
        If ((Antipads IsNot Nothing) AndAlso (index >= 0) AndAlso (index < Antipads.Count)) Then
            foundAntipad = Antipads.Item(index)
        End If
        Return foundAntipad
    End Function

    Public Function NumAntipads() As Integer
        Dim num As Integer = 0
        If (Antipads IsNot Nothing) Then
            num = Antipads.Count
        End If
        Return num
    End Function

    'Reads XML data into an XCAMAntipads structure.  Will return false upon
    'failure.
    Public Function Read(ByVal XMLFilename As String) As Boolean
        Dim XMLDoc As New XmlDocument
        Dim ExceptionThrown As Exception
        Read = True

        Try
            XMLDoc.Load(XMLFilename)
            ' The result of Read(Node) is returned, so a wrong root element also gives False.
            Read = Read(XMLDoc.DocumentElement)
        Catch ExceptionThrown
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(ExceptionThrown.ToString)
            Return False
        End Try
    End Function

    'Reads XML data into an XCAMAntipads structure.  Will return false upon
    'failure.
    Public Function Read(ByVal Node As XmlNode) As Boolean
        Read = True
        Dim Attrib As XmlAttribute
        Dim Element As XmlNode
        Dim xAntipad As XCAMAntipad
        If (Node.Name = ElementName) Then
            'Read attributes
            For Each Attrib In Node.Attributes
                With Attrib
                    Select Case .Name
                    End Select
                End With
            Next
            'Read subelements
            For Each Element In Node.ChildNodes
                With Element
                    Select Case .Name
                        Case "Antipad"
                            ' Each child shares this container's Format and units, so its Size
                            ' attribute is read in this container's ReadUnits.
                            xAntipad = New XCAMAntipad(Format, ReadUnits, StoreUnits, ExtractUnits)
                            xAntipad.Read(Element)
                            ' The child is added whatever its own Read returns, and items are
                            ' appended to any existing list, so reading twice accumulates
                            ' duplicates.
                            Add(xAntipad)
                    End Select
                End With
            Next
        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Return False
        End If
    End Function

    Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim Node As XmlElement
        Dim Child As XmlNode
        Dim xAntipad As XCAMAntipad

        Node = XMLDoc.CreateElement(ElementName)

        'Attributes

        'Subelements
        If (Antipads IsNot Nothing) Then
            ' Children are written in list order, and each one produces its own Antipad element.
            For Each xAntipad In Antipads
                Child = xAntipad.GenerateNode(XMLDoc)
                Node.AppendChild(Child)
            Next
        End If

        GenerateNode = Node
    End Function

    'Writes XML data to the specified file
    Public Sub Write(ByVal XMLFilename As String)
        Dim XMLDoc As New XmlDocument
        Dim XMLNode As XmlNode

        XMLNode = GenerateNode(XMLDoc)
        ' Save replaces any existing file; unlike Read, this method does not catch exceptions.
        XMLDoc.AppendChild(XMLNode)
        XMLDoc.Save(XMLFilename)
    End Sub

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ' Read and GenerateNode rely on this element name.
        ElementName = "Antipads"
    End Sub
End Class
