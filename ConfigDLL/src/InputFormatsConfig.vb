' Holds a list of input format settings and maps it to an XML element named InputFormats, with one
' child element per format. Read creates a config object for each child it recognises, lets that
' object read the child, and appends it to the list. GenerateNode asks each stored config for its
' own element, in list order. The list is created on the first Add, so it stays Nothing until a
' config is added.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.XML

Imports PrilaRo



Public Class InputFormatsConfig
    Private ElementName As String

    Private _InputFormats As List(Of InputFormatConfig)
    Public Property InputFormats() As List(Of InputFormatConfig)
        Get
            Return _InputFormats
        End Get
        Set(ByVal value As List(Of InputFormatConfig))
            _InputFormats = value
        End Set
    End Property

    Public Sub Add(ByVal Config As InputFormatConfig)
        If InputFormats Is Nothing Then InputFormats = New List(Of InputFormatConfig)
        InputFormats.Add(Config)
    End Sub

    Public Function Read(ByVal Node As XmlNode) As Boolean
        Dim XMLAttrib As XmlAttribute
        Dim XMLChild As XmlNode

        Read = True
        If Node.Name = ElementName Then
            For Each XMLAttrib In Node.Attributes
            Next
            ' Child names are compared without regard to letter case under Option Compare Text.
            ' Other names are skipped, including comment and text nodes. Each child's Read result
            ' is not checked, so a child is added even when its read fails. Items are appended to
            ' the existing list, so reading twice keeps the earlier items.
            For Each XMLChild In Node.ChildNodes
                Select Case XMLChild.Name

                    Case "Pads"
                        Dim TempConfig As New PadsInputConfig
                        TempConfig.Read(XMLChild)
                        Add(TempConfig)

                    Case "XCAM"
                        Dim TempConfig As New XCAMInputConfig
                        TempConfig.Read(XMLChild)
                        Add(TempConfig)

                    Case "Orcad"
                        Dim TempConfig As New OrcadInputConfig
                        TempConfig.Read(XMLChild)
                        Add(TempConfig)

                End Select
            Next
        Else
            MsgBox(String.Format("Could not find a {0} object in this XML File", ElementName))
            Read = False
            Exit Function
        End If
    End Function

    Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim XMLNodeObj As XmlElement
        Dim ChildNode As XmlNode

        XMLNodeObj = XMLDoc.CreateElement(ElementName)
        ' With no list, an empty InputFormats element is written.
        If InputFormats IsNot Nothing Then
            For Each InputFormat As InputFormatConfig In InputFormats
                ChildNode = InputFormat.GenerateNode(XMLDoc)
                XMLNodeObj.AppendChild(ChildNode)
            Next
        End If
        Return XMLNodeObj
    End Function

    Public Sub Write(ByVal XMLFilename As String)
        Dim NewNode As XmlNode
        Dim XMLDoc As New XmlDocument

        NewNode = GenerateNode(XMLDoc)
        XMLDoc.AppendChild(NewNode)
        XMLDoc.Save(XMLFilename)
    End Sub

    Public Sub New()
        ElementName = "InputFormats"
    End Sub
End Class
