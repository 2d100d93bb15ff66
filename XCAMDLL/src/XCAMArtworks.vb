' Keeps an ordered list of artwork items stored as an "Artworks" element. Each recognized child
' element name picks a concrete artwork class, including XCAMHole, built with this container's
' format and units. Add stamps every item with an ID made of "AW" and a per-container counter, and
' reading goes through Add, so IDs are renumbered on load. FindID uses a search-key field read by
' a List.Find predicate, and ChangeUnits can pass a unit change down to every item. Writing emits
' the items in list order under one root element.
Option Compare Text

Imports PrilaRo
Imports System.Xml

Public Class XCAMArtworks
    Inherits PCBAtom

    Protected ElementName As String
    ''' <summary>
    ''' The counter only ever increments and removed items do not free their numbers: after AW1 and
    ''' AW2 are added and AW1 is removed, the next Add gives AW3.
    ''' </summary>
    Private _CurrentArtworkNumber As Integer = 1    'Used for adding new artwork with unique IDs

    Private _Artworks As List(Of XCAMArtwork)
    Property Artworks() As List(Of XCAMArtwork)
        Get
            Return _Artworks
        End Get
        Set(ByVal Value As List(Of XCAMArtwork))
            _Artworks = Value
        End Set
    End Property

    ''' <summary>
    ''' Search key for ArtworkIDMatch; FindID must set it right before List.Find, because the
    ''' predicate takes no key argument.
    ''' </summary>
    Private ArtworkFindID As String = ""

    Private Function ArtworkIDMatch(ByVal Artwork As XCAMArtwork) As Boolean
        Dim Match As Boolean = False
        ' Option Compare Text makes this comparison case-insensitive, so "aw1" matches "AW1".
        If (Artwork.ID = ArtworkFindID) Then
            Match = True
        End If
        Return Match
    End Function

    Public Function FindID(ByVal ID As String) As XCAMArtwork
        FindID = Nothing
        If (Artworks IsNot Nothing) Then
            ArtworkFindID = ID
            FindID = Artworks.Find(AddressOf ArtworkIDMatch)
        End If
    End Function

    Public Function Find(ByVal index As Integer) As XCAMArtwork
        Find = Nothing
        If (Artworks IsNot Nothing) Then
            ' There is no range check, so an invalid index throws from List.Item rather than
            ' returning Nothing.
            Find = Artworks.Item(index)
        End If
    End Function

    Public Sub Add(ByVal xArtwork As XCAMArtwork)
        ' Any ID already on the item, including one read from XML, is overwritten; on a fresh
        ' container the first three adds get AW1, AW2 and AW3.
        xArtwork.ID = "AW" & _CurrentArtworkNumber
        _CurrentArtworkNumber = _CurrentArtworkNumber + 1
        If (Artworks Is Nothing) Then
            Artworks = New List(Of XCAMArtwork)
        End If
        Artworks.Add(xArtwork)


    End Sub

    Public Sub Remove(ByVal xArtwork As XCAMArtwork)
        If (Artworks IsNot Nothing) Then
            Artworks.Remove(xArtwork)
        End If
    End Sub

    Public Sub RemoveAt(ByVal index As Integer)
        If (Artworks IsNot Nothing) Then
            Artworks.RemoveAt(index)
        End If
    End Sub

    ''' <summary>
    ''' The container holds no measurements of its own, so it only records the new unit; stored
    ''' values are converted by each item's own ChangeUnits.
    ''' </summary>
    Public Sub ChangeUnits(ByVal uType As UnitType, ByVal xUnits As Units, ByVal Recurse As RecursionType)
        Select Case uType
            Case UnitType.Extract
                ExtractUnits = xUnits
            Case UnitType.Read
                ReadUnits = xUnits
            Case UnitType.Store
                StoreUnits = xUnits
        End Select
        ' Without Recurse, existing items keep their old units, while items created by a later
        ' Read pick up the new ones from this container.
        If (Recurse = RecursionType.Recurse AndAlso Artworks IsNot Nothing) Then
            Dim Artwork As XCAMArtwork
            For Each Artwork In Artworks
                Artwork.ChangeUnits(uType, xUnits, Recurse)
            Next
        End If
    End Sub

    'Reads XML data into an XCAMArtworks structure.  Will return false upon
    'failure.
    Public Function Read(ByVal XMLFilename As String) As Boolean
        Dim XMLDoc As New XmlDocument
        Dim ExceptionThrown As Exception
        Read = True

        Try
            XMLDoc.Load(XMLFilename)
            ' The result of Read(Node) is returned, so False is also returned when the root
            ' element is not the expected one.
            Read = Read(XMLDoc.DocumentElement)
        Catch ExceptionThrown
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(ExceptionThrown.ToString)
            Return False
        End Try
    End Function

    'Reads XML data into an XCAMArtworks structure.  Will return False upon
    'failure.
    Public Function Read(ByVal Node As XmlNode) As Boolean
        ' Child elements with names not listed below are skipped silently, and each child is added
        ' whatever its own Read returns; the rectangle element is named "RectArtwork".
        Read = True
        Dim Attrib As XmlAttribute
        Dim Element As XmlNode
        Dim CircleArtwork As XCAMCircleArtwork
        Dim SquareArtwork As XCAMSquareArtwork
        Dim RectangleArtwork As XCAMRectangleArtwork
        Dim LineArtwork As XCAMLineArtwork
        Dim PolyArtwork As XCAMPolyArtwork
        Dim TextArtwork As XCAMTextArtwork
        Dim Hole As XCAMHole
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
                        Case "CircleArtwork"
                            CircleArtwork = New XCAMCircleArtwork(Format, ReadUnits, StoreUnits, ExtractUnits)
                            CircleArtwork.Read(Element)
                            Add(CircleArtwork)
                        Case "SquareArtwork"
                            SquareArtwork = New XCAMSquareArtwork(Format, ReadUnits, StoreUnits, ExtractUnits)
                            SquareArtwork.Read(Element)
                            Add(SquareArtwork)
                        Case "RectArtwork"
                            RectangleArtwork = New XCAMRectangleArtwork(Format, ReadUnits, StoreUnits, ExtractUnits)
                            RectangleArtwork.Read(Element)
                            Add(RectangleArtwork)
                        Case "LineArtwork"
                            LineArtwork = New XCAMLineArtwork(Format, ReadUnits, StoreUnits, ExtractUnits)
                            LineArtwork.Read(Element)
                            Add(LineArtwork)
                        Case "PolyArtwork"
                            PolyArtwork = New XCAMPolyArtwork(Format, ReadUnits, StoreUnits, ExtractUnits)
                            PolyArtwork.Read(Element)
                            Add(PolyArtwork)
                        Case "TextArtwork"
                            TextArtwork = New XCAMTextArtwork(Format, ReadUnits, StoreUnits, ExtractUnits)
                            TextArtwork.Read(Element)
                            Add(TextArtwork)
                        ' A hole goes through Add like any other item, so it also receives an AW
                        ' ID.
                        Case "Hole"
                            Hole = New XCAMHole(Format, ReadUnits, StoreUnits, ExtractUnits)
                            Hole.Read(Element)
                            Add(Hole)
                    End Select
                End With
            Next
        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Return False
        End If
    End Function

    'Writes XML data into an XmlNode, which can then be appended.
    Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim Node As XmlElement
        Dim Child As XmlNode
        Dim Artwork As XCAMArtwork

        Node = XMLDoc.CreateElement(ElementName)

        'Attributes

        'Subelements
        If (Artworks IsNot Nothing) Then
            ' Items are written in list order, and each item's own GenerateNode produces its
            ' element.
            For Each Artwork In Artworks
                Child = Artwork.GenerateNode(XMLDoc)
                Node.AppendChild(Child)
            Next
        End If

        GenerateNode = Node
    End Function

    'Writes XML data to the specified file
    Public Sub Write(ByVal XMLFilename As String)
        Dim XMLDoc As New XmlDocument
        Dim XMLNode As XmlNode

        ' The generated element becomes the document root and Save replaces any existing file;
        ' exceptions are not caught here.
        XMLNode = GenerateNode(XMLDoc)
        XMLDoc.AppendChild(XMLNode)
        XMLDoc.Save(XMLFilename)
    End Sub

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ' Read and GenerateNode depend on this element name, which is matched case-insensitively
        ' on input.
        ElementName = "Artworks"
    End Sub
End Class
