' Keeps an ordered list of land pattern placements and moves it to and from a
' LandPatternPlacements XML element whose children are LandPatternPlacement elements. Reading
' builds each child placement with this collection's format and units, lets the child read itself
' and then adds it. Writing asks each placement for its own element, in list order. ChangeUnits
' can pass a unit change down to every placement.
Option Compare Text
Option Explicit On
Imports PrilaRo
Imports System.Xml
Public Class XCAMLandPatternPlacements
    Inherits PCBAtom
    'Class for storing and operating on a collection of XCAMLandPatternPlacements

    'The name of the element when written to disk
    Protected ElementName As String

    Public Property LandPatternPlacements() As List(Of XCAMLandPatternPlacement)

    ''' <summary>
    ''' The list is created on the first Add, so it stays Nothing for an empty collection and the
    ''' other members check for that.
    ''' </summary>
    Public Sub Add(ByVal MyLandPatternPlacement As XCAMLandPatternPlacement)
        If LandPatternPlacements Is Nothing Then
            LandPatternPlacements = New List(Of XCAMLandPatternPlacement)
        End If
        LandPatternPlacements.Add(MyLandPatternPlacement)
    End Sub

    '<summary>
    '  Change the units
    '</summary>
    Public Overloads Sub ChangeUnits(ByVal uType As UnitType, ByVal xUnits As Units, ByVal Recurse As RecursionType)
        Select Case uType
            Case UnitType.Extract
                ExtractUnits = xUnits
            Case UnitType.Read
                ReadUnits = xUnits
            Case UnitType.Store
                StoreUnits = xUnits
        End Select

        If Recurse = RecursionType.Recurse Then
            'Recurse through all children
            '... For each LandPatternPlacement
            If Not LandPatternPlacements Is Nothing Then
                Dim LandPatternPlacement As XCAMLandPatternPlacement
                For Each LandPatternPlacement In LandPatternPlacements
                    ' Each placement passes the same change on to its own land pattern.
                    LandPatternPlacement.ChangeUnits(uType, xUnits, Recurse)
                Next
            End If
        End If

    End Sub

    'Read the package object from an XML file
    Public Function Read(ByVal XMLFilename As String) As Boolean
        Dim xmlDoc As New XmlDocument
        Read = True

        Try
            xmlDoc.Load(XMLFilename)
            ' An exception thrown while reading any child, such as a bad Mirror value, is caught
            ' here and turns the result to False. Placements read before the error stay in the
            ' list.
            Read = Me.Read(xmlDoc.DocumentElement)
        Catch ex As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(ex.ToString)
            Read = False
        End Try

    End Function

    'Read the package object from an XML node
    Public Function Read(ByVal Node As XmlNode) As Boolean
        Read = True
        If Node.Name = ElementName Then
            Dim XMLChild As XmlNode
            ' Read appends to whatever the list already holds, so reading twice doubles the
            ' placements. Children with other names are skipped.
            For Each XMLChild In Node.ChildNodes
                Select Case XMLChild.Name
                    Case "LandPatternPlacement"
                        ' Each child gets this collection's format and its read, store and extract
                        ' units.
                        Dim MyLandPatternPlacement As New XCAMLandPatternPlacement(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                        ' The child's Boolean result is not checked, so the child is added even
                        ' when its Read returns False.
                        MyLandPatternPlacement.Read(XMLChild)
                        Add(MyLandPatternPlacement)
                End Select
            Next
        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Read = False
        End If
    End Function

    'Output the package object to XML
    Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim NodeElement As XmlElement = XMLDoc.CreateElement(ElementName)
        Dim NewElement As XmlNode = Nothing

        ' With no placements, the result is an empty LandPatternPlacements element.
        If Not LandPatternPlacements Is Nothing Then
            Dim MyLandPatternPlacement As XCAMLandPatternPlacement
            For Each MyLandPatternPlacement In LandPatternPlacements
                NewElement = MyLandPatternPlacement.GenerateNode(XMLDoc)
                NodeElement.AppendChild(NewElement)
            Next
        End If

        GenerateNode = NodeElement
    End Function

    'Write the land pattern to an XML file
    Public Sub Write(ByVal XMLFilename As String)
        Dim xmlDoc As New XmlDocument
        Dim mainNode As XmlNode

        mainNode = GenerateNode(xmlDoc)
        xmlDoc.AppendChild(mainNode)

        xmlDoc.Save(XMLFilename)
    End Sub

    '<summary>
    '  Sets the units for writing this object
    '</summary>
    Public Sub New(Optional ByVal Format As PCBFormat = PCBFormat.XCAM, Optional ByVal rUnits As Units = Units.Centimeters, Optional ByVal sUnits As Units = Units.Centimeters, Optional ByVal eUnits As Units = Units.Centimeters)
        ' The defaults give the XCAM format, with centimetres for all three unit kinds.
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ElementName = "LandPatternPlacements"
    End Sub

End Class
