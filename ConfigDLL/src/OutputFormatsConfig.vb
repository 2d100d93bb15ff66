' Holds a list of output-format settings and reads or writes them as child elements of one
' "OutputFormats" element. Read(node) picks a settings class by each child's element name, lets
' that object read the child and appends it through Add. GenerateNode asks each list entry for its
' own element and appends them in list order, and Write saves the result as a document root.
' Option Compare Text makes the element-name matches case-insensitive.
Option Compare Text
Option Explicit On

Imports System.Xml

Public Class OutputFormatsConfig
    ''' <summary>
    ''' Set to "OutputFormats" by the constructor; the name check in Read and the element created by
    ''' GenerateNode both use it.
    ''' </summary>
    Private ElementName As String

    ''' <summary>
    ''' Stays Nothing until Add or the setter supplies a list; GenerateNode treats Nothing as no
    ''' entries.
    ''' </summary>
    Dim _OutputFormats As List(Of OutputFormatConfig)
    Public Property OutputFormats() As List(Of OutputFormatConfig)
        Get
            OutputFormats = _OutputFormats
        End Get
        Set(ByVal value As List(Of OutputFormatConfig))
            _OutputFormats = value
        End Set
    End Property

    ''' <summary>
    ''' Creates the list on first use, so callers need not initialise it; a config added twice
    ''' appears twice.
    ''' </summary>
    Public Sub Add(ByVal Config As OutputFormatConfig)
        If OutputFormats Is Nothing Then
            OutputFormats = New List(Of OutputFormatConfig)
        End If
        OutputFormats.Add(Config)
    End Sub

    ''' <summary>
    ''' Appends to whatever list is already present, so reading twice into the same object repeats
    ''' every entry.
    ''' </summary>
    Public Function Read(ByVal Node As XmlNode) As Boolean
        Dim Attr As XmlAttribute
        Dim ChildNode As XmlNode
        Dim PadsOutputConfig As PadsOutputConfig
        Dim XCAMOutputConfig As XCAMOutputConfig
        Dim EagleOutputConfig As EagleOutputConfig
        Dim McCadOutputConfig As McCadOutputConfig
        Dim CADSTAROutputConfig As CADSTAROutputConfig
        Dim PCadOutputConfig As PCadOutputConfig
        Dim CR5000OutputConfig As CR5000OutputConfig
        Dim PantheonOutputConfig As PantheonOutputConfig
        Dim AltiumOutputConfig As AltiumOutputConfig
        Dim ProtelOutputConfig As ProtelOutputConfig
        Dim PulsonixOutputConfig As PulsonixOutputConfig
        Dim UltiboardOutputConfig As UltiboardOutputConfig
        Dim AllegroOutputConfig As AllegroOutputConfig
        Dim BoardStationOutputConfig As BoardStationOutputConfig
        Dim ExpeditionOutputConfig As ExpeditionOutputConfig
        Dim OrcadOutputConfig As OrcadOutputConfig

        Read = True

        If Node.Name = ElementName Then
            For Each Attr In Node.Attributes

            Next

            ' Non-element children such as text or comments have names beginning with "#" and
            ' match no Case, so they are skipped along with any unrecognised element names.
            For Each ChildNode In Node.ChildNodes
                Select Case ChildNode.Name
                    Case "Pads"
                        PadsOutputConfig = New PadsOutputConfig
                        ' The Boolean returned by the child's Read is not checked, so the object
                        ' is added even when that read reports failure.
                        PadsOutputConfig.Read(ChildNode)
                        Add(PadsOutputConfig)
                    Case "XCAM"
                        XCAMOutputConfig = New XCAMOutputConfig
                        XCAMOutputConfig.Read(ChildNode)
                        Add(XCAMOutputConfig)
                    Case "Eagle"
                        EagleOutputConfig = New EagleOutputConfig
                        EagleOutputConfig.Read(ChildNode)
                        Add(EagleOutputConfig)
                    Case "McCad"
                        McCadOutputConfig = New McCadOutputConfig
                        McCadOutputConfig.Read(ChildNode)
                        Add(McCadOutputConfig)
                    Case "CADSTAR"
                        CADSTAROutputConfig = New CADSTAROutputConfig
                        CADSTAROutputConfig.Read(ChildNode)
                        Add(CADSTAROutputConfig)
                    Case "PCad"
                        PCadOutputConfig = New PCadOutputConfig
                        PCadOutputConfig.Read(ChildNode)
                        Add(PCadOutputConfig)
                    Case "CR5000"
                        CR5000OutputConfig = New CR5000OutputConfig
                        CR5000OutputConfig.Read(ChildNode)
                        Add(CR5000OutputConfig)
                    Case "Pantheon"
                        PantheonOutputConfig = New PantheonOutputConfig
                        PantheonOutputConfig.Read(ChildNode)
                        Add(PantheonOutputConfig)
                    Case "Altium"
                        AltiumOutputConfig = New AltiumOutputConfig
                        AltiumOutputConfig.Read(ChildNode)
                        Add(AltiumOutputConfig)
                    Case "Protel"
                        ProtelOutputConfig = New ProtelOutputConfig
                        ProtelOutputConfig.Read(ChildNode)
                        Add(ProtelOutputConfig)
                    Case "Pulsonix"
                        PulsonixOutputConfig = New PulsonixOutputConfig
                        PulsonixOutputConfig.Read(ChildNode)
                        Add(PulsonixOutputConfig)
                    Case "Ultiboard"
                        UltiboardOutputConfig = New UltiboardOutputConfig
                        UltiboardOutputConfig.Read(ChildNode)
                        Add(UltiboardOutputConfig)
                    Case "Allegro"
                        AllegroOutputConfig = New AllegroOutputConfig
                        AllegroOutputConfig.Read(ChildNode)
                        Add(AllegroOutputConfig)
                    Case "Boardstation"
                        BoardStationOutputConfig = New BoardStationOutputConfig
                        BoardStationOutputConfig.Read(ChildNode)
                        Add(BoardStationOutputConfig)
                    Case "Expedition"
                        ExpeditionOutputConfig = New ExpeditionOutputConfig
                        ExpeditionOutputConfig.Read(ChildNode)
                        Add(ExpeditionOutputConfig)
                    Case "Orcad"
                        OrcadOutputConfig = New OrcadOutputConfig
                        OrcadOutputConfig.Read(ChildNode)
                        Add(OrcadOutputConfig)
                End Select
            Next

        Else
            MsgBox(String.Format("Could not find a {0} object in this XML File", ElementName))
            Read = False
        End If

    End Function

    ''' <summary>
    ''' Returns an unattached element with one child per list entry, in list order. Each child comes
    ''' from that entry's overridable GenerateNode, so its name and attributes are those of the
    ''' entry's own class. An empty or Nothing list yields an empty element.
    ''' </summary>
    Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim ChildNode As XmlNode
        Dim Element As XmlElement
        Dim OutputFormatConfig As OutputFormatConfig
        Element = XMLDoc.CreateElement(ElementName)

        If OutputFormats IsNot Nothing Then
            For Each OutputFormatConfig In OutputFormats
                ChildNode = OutputFormatConfig.GenerateNode(XMLDoc)
                Element.AppendChild(ChildNode)
            Next
        End If

        Return Element
    End Function

    ''' <summary>
    ''' Saves a new document with this element as root, overwriting the file; exceptions from Save
    ''' propagate to the caller.
    ''' </summary>
    Public Sub Write(ByVal XMLFilename As String)
        Dim XMLDoc As XmlDocument = New XmlDocument
        Dim Node As XmlNode

        Node = GenerateNode(XMLDoc)
        'Add the root node to the document
        XMLDoc.AppendChild(Node)
        XMLDoc.Save(XMLFilename)
    End Sub

    Public Sub New()
        ElementName = "OutputFormats"
    End Sub

End Class
