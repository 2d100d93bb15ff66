' Keeps the list of land patterns, gives each one an ID of the form LP1, LP2 and so on as it is
' added, and moves the list to and from a LandPatterns XML element. Patterns can be looked up by
' object identity, by ID, by name or by zero-based index. The ID lookup relies on the number in
' each ID being the pattern's list position plus one. Reading creates each LandPattern child, has
' it read itself against the given primitives and padstacks, and adds it so that it receives the
' next ID. ChangeUnits and LinkDefaultPadstack pass work down to every pattern.
Option Compare Text
Option Explicit On
Imports PrilaRo
Imports System.Xml
Public Class XCAMLandPatterns
    Inherits PCBAtom
    'Class for storing and operating on a collection of XCAMLandPatterns

    'The name of the element when written to disk
    Protected ElementName As String

    'land pattern numbering
    Private _CurrentLandPatternNumber As Integer = 1

    Public Property LandPatterns() As List(Of XCAMLandPattern)

    Public Sub Add(ByVal xLandPattern As XCAMLandPattern)
        ' Any ID the pattern already had is replaced, so the third pattern added gets LP3 and sits
        ' at index 2.
        xLandPattern.ID = "LP" & _CurrentLandPatternNumber
        _CurrentLandPatternNumber += 1
        If LandPatterns Is Nothing Then
            LandPatterns = New List(Of XCAMLandPattern)
        End If
        LandPatterns.Add(xLandPattern)
    End Sub

    '<summary>
    '  Find a land pattern.
    '  Returns Nothing if the land pattern could not be found.
    '</summary>
    Public Function FindLandPattern(ByVal xLandPattern As XCAMLandPattern) As XCAMLandPattern
        Dim myLandPattern As XCAMLandPattern
        Dim i As Integer = 0
        Dim LandPatternFound As Boolean = False

        FindLandPattern = Nothing

        ' Matching is by reference, not by content, so an equal but separate pattern is not found.
        ' When the argument is in the list, the argument itself is returned.
        If (Not (_LandPatterns Is Nothing)) Then
            Do While (i < _LandPatterns.Count) And (Not LandPatternFound)
                myLandPattern = _LandPatterns.Item(i)
                If (myLandPattern Is xLandPattern) Then
                    'Found the land pattern
                    LandPatternFound = True
                    FindLandPattern = myLandPattern
                End If
                i = i + 1
            Loop
        End If
    End Function


    '<summary>
    '  Finds a land pattern by its id
    '</summary>
    Public Function FindLandPattern(ByVal ID As String) As XCAMLandPattern
        ' The ID must be letters followed only by digits. For example, LP3 splits into LP and 3
        ' and returns LandPatterns(2). LP0, or LP5 when there are four patterns, gives Nothing.
        ' With Option Compare Text, lp3 matches as well.
        Dim regex As New System.Text.RegularExpressions.Regex("^([a-zA-Z]+)(\d+)$")
        FindLandPattern = Nothing

        If Not ID Is Nothing Then
            Dim match As System.Text.RegularExpressions.Match = regex.Match(ID)
            If match.Success Then

                Dim tIDname As String = match.Groups(1).Captures(0).ToString
                ' The digit text is converted to Integer, so a run of digits too large for Integer
                ' throws instead of returning Nothing.
                Dim tIDNum As Integer = match.Groups(2).Captures(0).ToString

                ' Only the LP prefix is handled; any other letters give Nothing.
                Select Case tIDname
                    Case "LP"
                        If Not LandPatterns Is Nothing AndAlso tIDNum > 0 AndAlso tIDNum <= LandPatterns.Count Then
                            FindLandPattern = LandPatterns(tIDNum - 1)
                        End If
                End Select
            End If
        End If
    End Function

    '<summary>
    '  Find a land pattern by its name.
    '</summary>
    Public Function FindLandPatternByName(ByVal LandPatternName As String) As XCAMLandPattern
        Dim myLandPattern As XCAMLandPattern
        Dim i As Integer = 0
        Dim LandPatternFound As Boolean = False

        FindLandPatternByName = Nothing

        If (Not (_LandPatterns Is Nothing)) Then
            Do While (i < _LandPatterns.Count) And (Not LandPatternFound)
                myLandPattern = _LandPatterns.Item(i)
                ' The first pattern whose name matches, ignoring case, is returned, and the loop
                ' stops there.
                If (myLandPattern.Name = LandPatternName) Then
                    'Found the land pattern with the correct name
                    FindLandPatternByName = myLandPattern
                    LandPatternFound = True
                End If
                i = i + 1
            Loop
        End If
    End Function

    Public Function FindLandPattern(ByVal index As Integer) As XCAMLandPattern
        FindLandPattern = Nothing
        ' The index is zero-based. Negative or out-of-range values give Nothing.
        If (Not (_LandPatterns Is Nothing)) And index >= 0 And index < NumLandPatterns() Then
            FindLandPattern = _LandPatterns.Item(index)
        End If
    End Function

    ''' <summary>
    ''' Returns 0 when no list exists yet.
    ''' </summary>
    Public Function NumLandPatterns() As Long
        NumLandPatterns = 0
        If (Not LandPatterns Is Nothing) Then
            NumLandPatterns = NumLandPatterns + LandPatterns.Count
        End If
    End Function

    '<summary>
    '  Link all of the padstacks in all of the land patterns to the default padstack
    '</summary>
    Public Sub LinkDefaultPadstack(ByVal tPadstacks As XCAMPadstacks)
        If Not LandPatterns Is Nothing Then
            Dim myLandPattern As XCAMLandPattern
            For Each myLandPattern In LandPatterns
                ' Each pattern gets Nothing as its first argument, along with the shared padstack
                ' collection.
                myLandPattern.LinkDefaultPadstack(Nothing, tPadstacks)
            Next
        End If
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
            '... For each landpattern
            If Not LandPatterns Is Nothing Then
                Dim LandPattern As XCAMLandPattern
                For Each LandPattern In LandPatterns
                    LandPattern.ChangeUnits(uType, xUnits, Recurse)
                Next
            End If
        End If

    End Sub

    'Read the  XCAMLandPatterns object from an XML file
    Public Function Read(ByVal XMLFilename As String) As Boolean
        Dim xmlDoc As New XmlDocument
        Read = True

        Try
            xmlDoc.Load(XMLFilename)
            ' Reading straight from a file passes Nothing for both the primitives and the
            ' padstacks.
            Read = Read(xmlDoc.DocumentElement, Nothing, Nothing)
        Catch ex As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(ex.ToString)
            Read = False
        End Try

    End Function

    'Read the XCAMLandPatterns object from an XML node
    Public Function Read(ByVal Node As XmlNode, ByVal tPrimitives As XCAMPrimitives, ByVal tPadstacks As XCAMPadstacks) As Boolean
        Read = True
        If Node.Name = ElementName Then
            Dim XMLChild As XmlNode
            For Each XMLChild In Node.ChildNodes
                Select Case XMLChild.Name
                    Case "LandPattern"
                        ' Patterns are built with the default constructor rather than with this
                        ' collection's units. Add then gives each one the next LP number, so IDs
                        ' follow document order after any patterns already held.
                        Dim myLandPattern As New XCAMLandPattern
                        myLandPattern.Read(XMLChild, tPrimitives, tPadstacks)
                        Add(myLandPattern)
                End Select
            Next

        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Read = False
        End If
    End Function

    'Output the  XCAMLandPatterns object as XML
    Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim NodeElement As XmlElement = XMLDoc.CreateElement(ElementName)
        Dim NewElement As XmlNode = Nothing

        If Not LandPatterns Is Nothing Then
            Dim myLandPattern As XCAMLandPattern
            ' Patterns are written in list order, which is also ID order when every pattern came
            ' through Add.
            For Each myLandPattern In LandPatterns
                NewElement = myLandPattern.GenerateNode(XMLDoc)
                NodeElement.AppendChild(NewElement)
            Next
        End If

        GenerateNode = NodeElement
    End Function

    'Write the land patterns to an XML file
    Public Sub Write(ByVal XMLFilename As String)
        Dim xmlDoc As New XmlDocument
        Dim mainNode As XmlNode

        ' The LandPatterns element becomes the root of a new document, and Save overwrites any
        ' existing file.
        mainNode = GenerateNode(xmlDoc)
        xmlDoc.AppendChild(mainNode)

        xmlDoc.Save(XMLFilename)
    End Sub

    '<summary>
    '  Sets the units for writing this object
    '</summary>
    Public Sub New(Optional ByVal Format As PCBFormat = PCBFormat.XCAM, Optional ByVal rUnits As Units = Units.Centimeters, Optional ByVal sUnits As Units = Units.Centimeters, Optional ByVal eUnits As Units = Units.Centimeters)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ' ElementName is set here, and both Read and GenerateNode use it.
        ElementName = "LandPatterns"
    End Sub

End Class
