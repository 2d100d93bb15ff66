' Keeps an ordered list of XCAMLine objects and converts it to and from a Lines XML element, where
' each Line child becomes one XCAMLine. The list is created on the first Add, so every accessor
' treats a missing list as empty.
Option Compare Text
Option Strict On
Option Explicit On
Imports System.Xml
Imports System.Collections.Generic

Public Class XCAMLines
    Inherits PrilaRo.PCBAtom
    Protected ElementName As String
    Dim _Lines As List(Of XCAMLine)
    ''' <summary>
    ''' Search key for LineIDMatch. List.Find passes only the item to its predicate, so FindID
    ''' stores the ID here before calling Find.
    ''' </summary>
    Dim LineFindID As String = ""
	
	Public Property Lines() As List(Of XCAMLine)
		Get
			Lines = _Lines
		End Get
        Set(ByVal Value As List(Of XCAMLine))
			_Lines = Value
		End Set
	End Property

	
	Public Sub Add( ByVal xLine As XCAMLine )
		If Lines Is Nothing Then Lines = New List(Of XCAMLine)
		Lines.Add(xLine)
	End Sub

	Public Sub Remove( ByVal xLine As XCAMLine )
		If Not(Lines Is Nothing) Then Lines.Remove(xLine)
	End Sub

	Public Sub RemoveAt( ByVal index As Integer )
		If Not(Lines Is Nothing) Then  Lines.RemoveAt(index)
	End Sub
	
	Private Function LineIDMatch( ByVal xLine As XCAMLine ) As Boolean
		LineIDMatch = False
		If xLine.ID = LineFindID Then LineIDMatch = True
	End Function 'LineIDMatch

	''' <summary>
	''' Returns the first line whose ID equals ID, compared case-insensitively under Option Compare
	''' Text. Returns Nothing when the list or ID is Nothing or nothing matches.
	''' </summary>
	Public Function FindID( ByVal ID As String ) As XCAMLine
		FindID = Nothing
		LineFindID = ID
		If Not (Lines Is Nothing) And Not (LineFindID Is Nothing) Then FindID = Lines.Find(AddressOf LineIDMatch)
	End Function 'FindID

	''' <summary>
	''' Returns the stored instance of the first line equal to xLine by XCAMLine's = operator, not
	''' xLine itself. Returns Nothing when none matches.
	''' </summary>
	Public Function FindLine( ByVal xLine As XCAMLine ) As XCAMLine
		Dim i As Integer = 0, Found As Boolean = False
		FindLine = Nothing
		If Not Lines Is Nothing Then
			Do While i < NumLines() And Found = False
				If Lines(i) = xLine Then
					FindLine = Lines(i)
					Found = True
				End If
				i = i + 1
			Loop
		End If
	End Function

	Public Function FindLine(ByVal index As Integer) As XCAMLine
		FindLine = Nothing
		' Out-of-range indexes give Nothing instead of throwing, for example index 3 on a
		' three-line list.
		If Not (Lines Is Nothing) AndAlso index >= 0 AndAlso index < Lines.Count Then FindLine = Lines(index)
	End Function
	
	Public Function NumLines() As Integer
		NumLines = 0
		If Not Lines Is Nothing Then NumLines = Lines.Count
	End Function
	
	Public Function Read( ByVal XMLFilename As String ) As Boolean
		Dim mXMLDoc As XmlDocument = New XmlDocument()
		mXMLDoc.XmlResolver = Nothing
		Read = True
		Try
			mXMLDoc.Load(XMLFilename)
			Read = Read(mXMLDoc.DocumentElement)
		Catch ex As Exception
			MsgBox(My.Resources.Resources.UnableToLoadXMLFile)
			Trace.WriteLine(ex.ToString)
			Read = False
		End Try
	End Function
	
	Public Function Read(ByVal Node As XmlNode) As Boolean
		Dim xItem As XmlAttribute
		Dim xNode As XmlNode
		Dim tLine As XCAMLine

		Read = True
		If Node.Name = ElementName Then
			For Each xItem In Node.Attributes
				Select Case xItem.Name
				End Select
			Next
			' Each Line child becomes a new XCAMLine with this collection's units and is appended
			' to any lines already held, so reading twice doubles the list. Other child names are
			' ignored.
			For Each xNode In Node.ChildNodes
				Select Case xNode.Name
					Case "Line"
						tLine = New XCAMLine(Format, ReadUnits, StoreUnits, ExtractUnits)
						tLine.Read(xNode)
						Add(tLine)
				End Select
			Next
		Else
			MsgBox(String.Format(My.Resources.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
			Read = False
		End If
	End Function

	Public Function GenerateNode( ByVal XMLDoc As XmlDocument ) As XmlNode
		Dim XMLParentNode As XmlElement = XMLDoc.CreateElement( ElementName )
        If Not Lines Is Nothing Then
            For Each Line As XCAMLine In Lines
                ' Lines are emitted in list order, one child per line. A missing list gives an
                ' empty Lines element.
                Dim LineNode As XmlNode = Line.GenerateNode(XMLDoc)
                XMLParentNode.AppendChild(LineNode)
            Next
		End If
		GenerateNode = XMLParentNode
	End Function
	
	Public Sub Write( ByVal XMLFilename As String )
		Dim mXMLDoc As XmlDocument = New XmlDocument()
		Dim mXMLParentNode As XmlNode = GenerateNode(mXMLDoc)
		mXMLDoc.AppendChild(mXMLParentNode)
		mXMLDoc.Save(XMLFilename)
	End Sub
	
	Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
		MyBase.New(Format, rUnits, sUnits, eUnits)
		ElementName = "Lines"
	End Sub
End Class
