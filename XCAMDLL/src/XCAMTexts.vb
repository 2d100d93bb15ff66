' Keeps an ordered list of XCAMText objects and reads and writes them as child elements of a
' single "Texts" XML element. Add creates the list on first use, and every query treats a missing
' list as empty. Read(node) builds one XCAMText per "Text" child using this collection's format
' and unit settings. GenerateNode asks each text for its own element in list order.
Option Compare Text

Imports XML = System.XML
Imports XCAMDLL.XCAMFunctions

Public Class XCAMTexts
    Inherits PrilaRo.PCBAtom

    Protected ElementName As String

    Private _Texts As List(Of XCAMText)
    ''' <summary>
    ''' Holds the ID being searched for; FindID sets it just before List.Find calls TextIDMatch,
    ''' which reads it, so the two must run in that order.
    ''' </summary>
    Private TextFindID As String = ""

    Public Property Texts() As List(Of XCAMText)
        Get
            Return _Texts
        End Get

        Set(ByVal Value As List(Of XCAMText))
            _Texts = Value
        End Set
    End Property

    Public Sub Add(ByVal xText As XCAMText)

        ' The list starts as Nothing, so the first Add creates it.
        If Texts Is Nothing Then
            Texts = New List(Of XCAMText)
        End If

        Texts.Add(xText)
    End Sub

    Public Sub Remove(ByVal xText As XCAMText)
        If Not (Texts Is Nothing) Then Texts.Remove(xText)
    End Sub

    Public Sub RemoveAt(ByVal index As Integer)
        ' List.RemoveAt throws ArgumentOutOfRangeException for an index outside 0 to Count-1; only
        ' a missing list is tolerated.
        If Not (Texts Is Nothing) Then Texts.RemoveAt(index)
    End Sub

    Private Function TextIDMatch(ByVal xText As XCAMText) As Boolean
        Dim Match As Boolean = False

        ' Case-insensitive under Option Compare Text, so "T1" matches "t1".
        If xText.ID = TextFindID Then Match = True

        Return Match
    End Function

    Public Function FindID(ByVal ID As String) As XCAMText
        Dim xText As XCAMText = Nothing

        TextFindID = ID
        ' A Nothing ID or a missing list returns Nothing; otherwise this returns the first text
        ' whose ID matches, or Nothing when none does.
        If Not (Texts Is Nothing) And Not (TextFindID Is Nothing) Then
            xText = Texts.Find(AddressOf TextIDMatch)
        End If

        Return xText
    End Function

    Public Function FindText(ByVal xText As XCAMText) As XCAMText
        Dim i As Integer = 0
        Dim Found As Boolean = False
        Dim RetText As XCAMText = Nothing

        If Not (Texts Is Nothing) Then
            While i < NumTexts() And Not (Found)
                ' Uses XCAMText's = operator, so the result is the first stored text that compares
                ' equal, which can be a different instance from xText.
                If Texts(i) = xText Then
                    RetText = Texts(i)
                    Found = True
                End If
                i = i + 1
            End While
        End If

        Return RetText
    End Function
    Public Function FindText(ByVal index As Integer) As XCAMText
        Dim RetText As XCAMText = Nothing

        ' Out-of-range indexes return Nothing instead of throwing.
        If Not (Texts Is Nothing) AndAlso index >= 0 AndAlso index < Texts.Count Then
            RetText = Texts(index)
        End If

        Return RetText
    End Function
    Public Function NumTexts() As Integer
        Dim xNum As Integer = 0

        If Not (Texts Is Nothing) Then xNum = Texts.Count

        Return xNum
    End Function

    Public Function Read(ByVal XMLFilename As String) As Boolean
        Dim xDoc As New XML.XmlDocument
        Dim tBoolean As Boolean = True

        Try
            xDoc.Load(XMLFilename)
            tBoolean = Read(xDoc.DocumentElement)
        Catch e As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(e.ToString)
            tBoolean = False
        End Try

        Return tBoolean
    End Function

    '  Read XML Node
    Public Function Read(ByVal Node As XML.XmlNode) As Boolean
        Dim tBoolean As Boolean
        Dim xText As XCAMText
        Dim XA As XML.XmlAttribute
        Dim XN As XML.XmlNode

        tBoolean = True

        If Node.Name = ElementName Then
            For Each XA In Node.Attributes
                Select Case XA.Name
                End Select
            Next

            ' Each "Text" child, matched case-insensitively, becomes a new XCAMText appended to
            ' whatever the list already holds, so reading twice into the same object duplicates
            ' entries; other children are ignored.
            For Each XN In Node.ChildNodes
                Select Case XN.Name
                    Case "Text"

                        xText = New XCAMText(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)

                        xText.Read(XN)
                        Add(xText)

                End Select
            Next

        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            tBoolean = False
        End If

        Return tBoolean
    End Function

    'Generate Node For Writing XML Files
    Public Function GenerateNode(ByVal XMLDoc As System.Xml.XmlDocument) As System.Xml.XmlNode
        Dim TextsNode As XML.XmlElement
        Dim TextNode As XML.XmlNode

        ' With no texts the element is written empty.
        TextsNode = XMLDoc.CreateElement(ElementName)

        '   Write the text objects
        If Not (Texts Is Nothing) Then
            For Each xText As XCAMText In Texts
                TextNode = xText.GenerateNode(XMLDoc)

                TextsNode.AppendChild(TextNode)
            Next

        End If

        Return TextsNode
    End Function

    '  Write to XML file
    Public Sub Write(ByVal XMLFilename As String)
        Dim xDoc As New XML.XmlDocument
        Dim xNode As XML.XmlNode

        ' The Texts element becomes the document root; Save overwrites any existing file.
        xNode = GenerateNode(xDoc)
        xDoc.AppendChild(xNode)
        xDoc.Save(XMLFilename)

    End Sub

    'Creates object, but sets no properties
    Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)

        ' Read(node) and GenerateNode both depend on this tag name.
        ElementName = "Texts"

    End Sub
End Class
