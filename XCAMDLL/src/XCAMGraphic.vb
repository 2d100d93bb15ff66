' Represents a shape that carries a net name together with its primitives and artworks, stored as
' an XML element named Graphic. Read takes the ID and Net attributes, builds the Primitives and
' Artworks children with this object's current format and read, store and extract units, then
' links artworks to primitives. GenerateNode produces the same structure, and Write saves it as a
' file's root. Units should therefore be set, through the constructor or ChangeUnits, before Read
' is called. Under Option Compare Text, name tests ignore case.
Option Compare Text

Imports System.Xml

Public Class XCAMGraphic
    Inherits XCAMShape

    ''' <summary>
    ''' Written as the Net attribute only when it is not Nothing.
    ''' </summary>
    Public Property Net As String

    ''' <summary>
    ''' Records the unit on this object only. Recurse is not consulted, so existing Primitives and
    ''' Artworks keep their own units.
    ''' </summary>
    Overrides Sub ChangeUnits(ByVal uType As PrilaRo.UnitType, ByVal xUnits As PrilaRo.Units, ByVal Recurse As PrilaRo.RecursionType)
        Select Case uType
            Case PrilaRo.UnitType.Extract
                ExtractUnits = xUnits
            Case PrilaRo.UnitType.Read
                ReadUnits = xUnits
            Case PrilaRo.UnitType.Store
                StoreUnits = xUnits
        End Select
    End Sub
    ''' <summary>
    ''' Reads in a Graphic
    ''' </summary> 
    ''' <param name="Node">XMLNOde</param>
    Overrides Function Read(ByVal Node As XmlNode, Optional ByVal Primitives As XCAMPrimitives = Nothing, Optional ByVal tPadstacks As XCAMPadstacks = Nothing) As Boolean
        Dim Result As Boolean = True
        If Node.Name = ElementName Then  'Makre sure the correct node name was passed in.
            Dim xAttribute As XmlAttribute
            For Each xAttribute In Node.Attributes
                Select Case xAttribute.Name
                    Case "ID"
                        ID = xAttribute.Value
                    Case "Net"
                        Net = xAttribute.Value
                End Select
            Next

            Dim snode As XmlNode
            ' Child names other than these two are ignored, and a repeated child replaces the
            ' earlier one.
            For Each snode In Node.ChildNodes
                Select Case snode.Name
                    Case "Primitives"
                        Dim xprimitives As New XCAMPrimitives(Format, ReadUnits, StoreUnits, ExtractUnits, False)
                        xprimitives.Read(snode)
                        ' Me is required because the optional Primitives parameter shadows the
                        ' property; without it, the new collection would be assigned to the local
                        ' parameter and lost.
                        Me.Primitives = xprimitives
                    Case "Artworks"
                        Dim xArtworks As New XCAMArtworks(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xArtworks.Read(snode)
                        Artworks = xArtworks
                End Select
            Next
            ' Runs after the child loop so that both collections exist, whatever order they appear
            ' in within the XML.
            LinkArtworksToPrimitives(Nothing)
        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Result = False
        End If
        Return Result
    End Function
    ''' <summary>
    ''' Creates a xml node element pointer from an instance
    ''' </summary>
    ''' <param name="XMLDoc">An xml document pointer which will have the node passed to it as a child</param>
    ''' <returns>XmlNode</returns>
    Overrides Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim xxmlAttribute As XmlAttribute
        ' The element is created by XMLDoc but not attached; the caller appends it, as Write does.
        Dim xmlRoot As XmlElement = XMLDoc.CreateElement(ElementName)
        If ID Is Nothing = False Then
            xxmlAttribute = XMLDoc.CreateAttribute("ID")
            xxmlAttribute.Value = ID
            xmlRoot.SetAttributeNode(xxmlAttribute)
        End If
        If Net Is Nothing = False Then
            xxmlAttribute = XMLDoc.CreateAttribute("Net")
            xxmlAttribute.Value = Net
            xmlRoot.SetAttributeNode(xxmlAttribute)
        End If
        ' Children are written Primitives first, then Artworks, and either one is omitted when it
        ' is Nothing.
        If Primitives Is Nothing = False Then
            Dim xxmlNode As XmlNode = Primitives.GenerateNode(XMLDoc)
            xmlRoot.AppendChild(xxmlNode)
        End If

        If Artworks Is Nothing = False Then
            Dim xxmlNode As XmlNode = Artworks.GenerateNode(XMLDoc)
            xmlRoot.AppendChild(xxmlNode)
        End If
        Return xmlRoot
    End Function
    ''' <summary>
    ''' Writes Shape to an xml file
    ''' </summary>
    ''' <param name="XMLFilename">The file to write to</param>
    Overrides Sub Write(ByVal XMLFilename As String)
        Dim xXMLDoc As New XmlDocument
        Dim xxmlNode As XmlNode = GenerateNode(xXMLDoc)
        xXMLDoc.AppendChild(xxmlNode)
        xXMLDoc.Save(XMLFilename)
    End Sub

    Public Sub New(Optional ByVal Format As PrilaRo.PCBFormat = PrilaRo.PCBFormat.None, Optional ByVal rUnits As PrilaRo.Units = PrilaRo.Units.Millimeters, Optional ByVal sUnits As PrilaRo.Units = PrilaRo.Units.Millimeters, Optional ByVal eUnits As PrilaRo.Units = PrilaRo.Units.Millimeters)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ' Assigned after MyBase.New, so this is the name Read and GenerateNode use.
        ElementName = "Graphic"
    End Sub

End Class
