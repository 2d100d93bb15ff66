' Holds one placed land pattern: its reference designator, pattern name, location, rotation and
' mirror flag. It moves that data to and from a LandPatternPlacement XML element. Read fills the
' properties from the element's attributes, and GenerateNode writes them back out. The file
' overloads of Read and Write wrap these two around an XmlDocument. ElementName is set by the
' constructor, and it is the name that Read matches and GenerateNode emits. With Option Compare
' Text, the name and value comparisons here ignore case.
Option Compare Text
Option Explicit On
Imports PrilaRo
Imports System.Xml
Public Class XCAMLandPatternPlacement
    Inherits PCBAtom
    'Class for representing a placement of a land pattern

    'The name of the element when writing to XML
    Protected ElementName As String

    Public Property Name() As String

    Public Property RefDes() As String

    Public Property LandPatternName() As String

    ''' <summary>
    ''' LandPattern holds the resolved object, while LandPatternName keeps the name text. Read fills
    ''' only the name, and GenerateName takes the ID from the object.
    ''' </summary>
    Public Property LandPattern() As XCAMLandPattern

    Public Property Location() As XCAMPoint

    Public Property Orientation() As Double

    Public Property Mirror() As Boolean

    '<summary>
    '  Change the units
    '</summary>
    Public Overloads Sub ChangeUnits(ByVal uType As UnitType, ByVal xUnits As Units, ByVal Recurse As RecursionType)
        ' Only the unit kind named by uType changes. A value matching none of the three cases
        ' changes no unit, but recursion still runs.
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
            '... For LandPattern
            If Not LandPattern Is Nothing Then LandPattern.ChangeUnits(uType, xUnits, Recurse)
        End If

    End Sub

    '<summary>
    '  Generate a name for the placement
    '  Presently this algorithm can produce non unique names
    '</summary>
    Public Function GenerateName() As String
        Dim nName As String = Nothing

        nName = "PRP_"
        ' Each coordinate is scaled by 100, rounded to a whole number and split into a sign letter
        ' and a magnitude. For example, Location (1.234, -0.5) gives 123 and 50, so the name
        ' becomes PRP__P123_N50 followed by an underscore and the pattern ID. Math.Round rounds
        ' halves to even here, so an X of 0.125 gives 12.5, which rounds to 12. Location must be
        ' set before calling.
        Dim numVal As Double = Math.Round(Math.Abs(Location.X * 100), 0)
        If Location.X < 0 Then
            nName = nName & "_N" & numVal.ToString()
        Else
            nName = nName & "_P" & numVal.ToString()
        End If

        numVal = Math.Round(Math.Abs(Location.Y * 100), 0)
        If Location.Y < 0 Then
            nName = nName & "_N" & numVal.ToString()
        Else
            nName = nName & "_P" & numVal.ToString()
        End If

        ' The pattern ID is appended only when both the pattern and its ID exist; otherwise the
        ' name rests on the rounded location alone.
        If Not LandPattern Is Nothing Then
            If Not LandPattern.ID Is Nothing Then
                nName = nName & "_" & LandPattern.ID
            End If
        End If

        ' The result is also stored in Name, so GenerateNode writes it out.
        Name = nName

        Return nName
    End Function

    'Read the package object from an XML file
    Public Function Read(ByVal XMLFilename As String) As Boolean
        Dim xmlDoc As New XmlDocument
        Read = True

        ' Any failure from loading or from the node overload is caught here, shown and traced, and
        ' the result is False. This includes a non-numeric coordinate or a bad Mirror value.
        Try
            xmlDoc.Load(XMLFilename)
            Read = Read(xmlDoc.DocumentElement)
        Catch ex As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(ex.ToString)
            Read = False
        End Try

    End Function

    'Read the package object from an XML node
    Public Function Read(ByVal Node As XmlNode) As Boolean
        Read = True
        ' If the element name does not match ElementName, a message is shown and False is returned
        ' with nothing changed.
        If Node.Name = ElementName Then
            Dim xAttr As XmlAttribute
            For Each xAttr In Node.Attributes
                Select Case xAttr.Name
                    Case "Name"
                        Name = xAttr.Value
                    Case "RefDes"
                        RefDes = xAttr.Value
                    Case "LandPattern"
                        LandPatternName = xAttr.Value
                    Case "X"
                        'Package X
                        If Location Is Nothing Then Location = New XCAMPoint
                        ' The text is parsed as a Double with the invariant culture, and a
                        ' non-numeric value throws.
                        Location.X = Double.Parse(xAttr.Value, System.Globalization.CultureInfo.InvariantCulture)
                    Case "Y"
                        'Package Y
                        If Location Is Nothing Then Location = New XCAMPoint
                        Location.Y = Double.Parse(xAttr.Value, System.Globalization.CultureInfo.InvariantCulture)
                    Case "Orientation"
                        'Orientation
                        Orientation = xAttr.Value
                    Case "Mirror"
                        'Mirror
                        If xAttr.Value = "true" Then
                            Mirror = True
                        ElseIf xAttr.Value = "false" Then
                            Mirror = False
                        Else
                            Throw New Exception
                        End If
                End Select
            Next

            Dim XMLChild As XmlNode
            For Each XMLChild In Node.ChildNodes
                Select Case XMLChild.Name
                End Select
            Next

            ' With neither X nor Y present, the placement sits at the origin. This pairs with
            ' GenerateNode, which omits both attributes for a placement at (0, 0).
            If Location Is Nothing Then Location = New XCAMPoint(0, 0)
        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Read = False
        End If
    End Function


    'Output the package object to XML
    Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim NodeElement As XmlElement = Nothing
        Dim NodeAttribute As XmlAttribute = Nothing

        NodeElement = XMLDoc.CreateElement(ElementName)

        ' Name, RefDes and LandPattern are written only when set, so Read leaves the matching
        ' properties unset on the way back.
        If Not Name Is Nothing Then
            NodeAttribute = XMLDoc.CreateAttribute("Name")
            NodeAttribute.Value = Name
            NodeElement.SetAttributeNode(NodeAttribute)
        End If

        If Not RefDes Is Nothing Then
            NodeAttribute = XMLDoc.CreateAttribute("RefDes")
            NodeAttribute.Value = RefDes
            NodeElement.SetAttributeNode(NodeAttribute)
        End If

        If Not LandPatternName Is Nothing Then
            NodeAttribute = XMLDoc.CreateAttribute("LandPattern")
            NodeAttribute.Value = LandPatternName
            NodeElement.SetAttributeNode(NodeAttribute)
        End If

        ' X and Y are written as a pair whenever either is non-zero. Both are rounded by
        ' RoundValue for ExtractUnits and formatted with the invariant culture, the same culture
        ' Double.Parse uses in Read.
        If (Not Location Is Nothing) Then
            If ((Location.X <> 0) Or (Location.Y <> 0)) Then
                NodeAttribute = XMLDoc.CreateAttribute("X")
                NodeAttribute.Value = RoundValue(Location.X, ExtractUnits).ToString(System.Globalization.CultureInfo.InvariantCulture)
                NodeElement.SetAttributeNode(NodeAttribute)

                NodeAttribute = XMLDoc.CreateAttribute("Y")
                NodeAttribute.Value = RoundValue(Location.Y, ExtractUnits).ToString(System.Globalization.CultureInfo.InvariantCulture)
                NodeElement.SetAttributeNode(NodeAttribute)
            End If
        End If

        ' Orientation and Mirror are always written, even at their defaults.
        NodeAttribute = XMLDoc.CreateAttribute("Orientation")
        NodeAttribute.Value = RoundValue(Orientation, ExtractUnits).ToString
        NodeElement.SetAttributeNode(NodeAttribute)

        NodeAttribute = XMLDoc.CreateAttribute("Mirror")
        If Mirror Then
            NodeAttribute.Value = "true"
        Else
            NodeAttribute.Value = "false"
        End If
        NodeElement.SetAttributeNode(NodeAttribute)

        ' The element is created by XMLDoc but not attached to it; the caller places it.
        GenerateNode = NodeElement

    End Function

    'Write the land pattern to an XML file
    Public Sub Write(ByVal XMLFilename As String)
        Dim xmlDoc As New XmlDocument
        Dim mainNode As XmlNode

        ' The placement element becomes the document root, and Save overwrites any existing file.
        mainNode = GenerateNode(xmlDoc)
        xmlDoc.AppendChild(mainNode)
        xmlDoc.Save(XMLFilename)

    End Sub

    '<summary>
    '  Sets the units for writing this object
    '</summary>
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ' ElementName is set after the base constructor, and both Read and GenerateNode depend on
        ' it.
        ElementName = "LandPatternPlacement"
    End Sub

End Class
