' Holds an ordered list of XCAMPoly objects and moves it to and from a "Polys" XML element whose
' "Poly" children are each read or written by XCAMPoly. The list is created on the first Add, so
' an empty collection may have Polys set to Nothing, and every member guards against that. Lookup
' works by ID through List.Find with a predicate that reads the wanted ID from a field, by the
' XCAMPoly = operator, or by position.
Option Explicit On
Option Strict On
Option Compare Text

Imports System.Xml

Imports PrilaRo

Public Class XCAMPolys
    Inherits PCBAtom

    Protected ElementName As String
    ''' <summary>
    ''' Stays Nothing until the first Add or until a list is assigned through Polys.
    ''' </summary>
    Private _Polys As List(Of XCAMPoly)
    ''' <summary>
    ''' Holds the ID that PolyIDMatch compares against; FindID must set it before calling List.Find,
    ''' because the predicate takes only the poly.
    ''' </summary>
    Private PolyFindID As String

    '****************************************************************************
    Public Property Polys() As List(Of XCAMPoly)
        Get
            Return _Polys
        End Get
        Set(ByVal Value As List(Of XCAMPoly))
            _Polys = Value
        End Set
    End Property

    '****************************************************************************
    Public Sub Add(ByVal xPoly As XCAMPoly)
        If Polys Is Nothing Then
            Polys = New List(Of XCAMPoly)
        End If

        Polys.Add(xPoly)
    End Sub

    '****************************************************************************
    Public Sub Remove(ByVal xPoly As XCAMPoly)
        If Polys IsNot Nothing Then
            ' List.Remove matches by Equals, not by the overloaded = operator that FindPoly uses,
            ' and it removes only the first match.
            Polys.Remove(xPoly)
        End If
    End Sub

    '****************************************************************************
    Public Sub RemoveAt(ByVal index As Integer)
        If Polys IsNot Nothing Then
            ' An index outside the list raises ArgumentOutOfRangeException from List.RemoveAt;
            ' nothing happens when the list has not been created.
            Polys.RemoveAt(index)
        End If
    End Sub

    '****************************************************************************
    Private Function PolyIDMatch(ByVal xPoly As XCAMPoly) As Boolean
        PolyIDMatch = False

        ' Under Option Compare Text the ID match ignores letter case, so "P1" finds "p1".
        If xPoly.ID = PolyFindID Then
            Return True
        End If
    End Function

    '****************************************************************************
    Public Function FindID(ByVal ID As String) As XCAMPoly
        FindID = Nothing
        PolyFindID = ID

        ' Returns Nothing when the list is missing, the ID is Nothing or no poly matches;
        ' otherwise the first match in list order.
        If Polys IsNot Nothing And PolyFindID IsNot Nothing Then
            FindID = Polys.Find(AddressOf PolyIDMatch)
        End If
    End Function

    '****************************************************************************
    Public Function FindPoly(ByVal xPoly As XCAMPoly) As XCAMPoly
        Dim IndexPoly As XCAMPoly
        Dim Index As Integer = 0
        Dim Found As Boolean = False

        FindPoly = Nothing
        If Polys IsNot Nothing Then
            While (Index < NumPolys And Found = False)
                IndexPoly = Polys(Index)

                ' Uses the XCAMPoly = operator, so the result is the first stored poly equal in
                ' content to xPoly, not necessarily the same instance.
                If IndexPoly = xPoly Then
                    FindPoly = IndexPoly
                    Found = True
                End If

                Index += 1
            End While
        End If
    End Function

    '****************************************************************************
    Public Function FindPoly(ByVal index As Integer) As XCAMPoly
        FindPoly = Nothing

        ' Out-of-range or negative indexes return Nothing instead of throwing.
        If Polys IsNot Nothing AndAlso index >= 0 AndAlso index < Polys.Count Then
            FindPoly = Polys.Item(index)
        End If
    End Function

    '****************************************************************************
    Public Function NumPolys() As Integer
        NumPolys = 0

        If Polys IsNot Nothing Then
            NumPolys = Polys.Count
        End If
    End Function

    '****************************************************************************
    Public Function Read(ByVal XMLFilename As String) As Boolean
        Dim xDoc As XmlDocument = New XmlDocument

        Read = True

        Try
            xDoc.Load(XMLFilename)
            ' The node result is returned. A load or parse exception also returns False.
            Read = Read(xDoc.DocumentElement)
        Catch ex As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(ex.ToString)
            Read = False
        End Try
    End Function

    '****************************************************************************
    Public Function Read(ByVal Node As XmlNode) As Boolean
        Dim Ret As Boolean = True
        Dim xrPoly As XCAMPoly

        ' Option Compare Text makes the tag check case-insensitive.
        If Node.Name = ElementName Then
            For Each xAttrib As XmlAttribute In Node.Attributes
                Select Case xAttrib.Name
                    Case Else
                        ' Do Nothing
                End Select
            Next

            ' Polys are appended to whatever the list already holds, in document order; children
            ' not named "Poly" are ignored.
            For Each xChildNode As XmlNode In Node.ChildNodes
                Select Case xChildNode.Name
                    Case "Poly"
                        ' Each poly takes this collection's format and units, so its values are
                        ' converted the same way as the collection's.
                        xrPoly = New XCAMPoly(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xrPoly.Read(xChildNode)

                        Add(xrPoly)
                    Case Else
                        ' Do Nothing
                End Select
            Next
        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Ret = False
        End If

        Return Ret
    End Function

    '****************************************************************************
    Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim xPolysNode As XmlElement = XMLDoc.CreateElement(ElementName)

        ' Child elements follow list order; a missing or empty list yields a bare "Polys" element.
        If Polys IsNot Nothing Then
            For Each xPoly As XCAMPoly In Polys
                Dim xPolyNode As XmlNode = xPoly.GenerateNode(XMLDoc)

                xPolysNode.AppendChild(xPolyNode)
            Next
        End If

        GenerateNode = xPolysNode
    End Function

    '****************************************************************************
    Public Sub Write(ByVal XMLFilename As String)
        Dim xDoc As XmlDocument = New XmlDocument
        Dim xNode As XmlNode

        xNode = GenerateNode(xDoc)
        ' The generated element becomes the document root, and Save writes over any existing file
        ' of that name.
        xDoc.AppendChild(xNode)
        xDoc.Save(XMLFilename)
    End Sub

    '****************************************************************************
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)

        PolyFindID = ""
        ElementName = "Polys"
    End Sub
End Class
