' Holds the settings for four output-format configuration classes, each derived from
' OutputFormatConfig, that fill in defaults when constructed and save and load their settings as
' one XML element. Write builds a new XmlDocument whose only root is the element from
' GenerateNode. The file-level Read loads such a file and passes its root to the node-level Read.
' That Read first lets the base class read the node, then checks the element name, then reads the
' class's own attributes. Option Compare Text makes every string comparison here case-insensitive,
' including element names, attribute names and the "true" test.
Option Compare Text

Imports System.Xml
Public Class PadsOutputConfig
    Inherits OutputFormatConfig

#Region " Enums, Comparisons "

    Private _Version As PrilaRo.PadsVersion
    ''' <summary>
    ''' Stored as the Version attribute through ConvertPadsVersionToString and read back through
    ''' ConvertStringToPadsVersion; GenerateDefaultInfo starts it at PowerPCB_V2005_0.
    ''' </summary>
    Public Property Version() As PrilaRo.PadsVersion
        Get
            Return _Version
        End Get
        Set(ByVal Value As PrilaRo.PadsVersion)
            _Version = Value
        End Set
    End Property

    Private _ExportAscii As Boolean
    ''' <summary>
    ''' Written as "true" or "false"; on read, any value other than "true" in any case, such as
    ''' "yes" or an empty string, becomes False.
    ''' </summary>
    Public Property ExportAscii() As Boolean
        Get
            Return _ExportAscii
        End Get
        Set(ByVal Value As Boolean)
            _ExportAscii = Value
        End Set
    End Property

    Private _LibraryGenerate As Boolean
    Public Property LibraryGenerate() As Boolean
        Get
            Return _LibraryGenerate
        End Get
        Set(ByVal Value As Boolean)
            _LibraryGenerate = Value
        End Set
    End Property

    Private _ExtendedLayers As Boolean
    Public Property ExtendedLayers() As Boolean
        Get
            Return _ExtendedLayers
        End Get
        Set(ByVal Value As Boolean)
            _ExtendedLayers = Value
        End Set
    End Property

    Private _AlphaLoc As AlphaLocType
    ''' <summary>
    ''' Only two values survive a save and load: PartDecal is written as "PART DECAL" and every
    ''' other value as "PART TYPE".
    ''' </summary>
    Public Property AlphaLoc() As AlphaLocType
        Get
            Return _AlphaLoc
        End Get
        Set(ByVal Value As AlphaLocType)
            _AlphaLoc = Value
        End Set
    End Property

#End Region  'Enums, Comparisons

#Region " Address Defaults "
    ''' <summary>
    ''' Copies the layer names and flags that the shared PrilaRo.PCBVariables hold at the moment of
    ''' the call, so two instances built at different times can start differently. Version and
    ''' AlphaLoc are fixed values. It is public, so callers can reset an instance with it; it leaves
    ''' ElementName and Format unchanged.
    ''' </summary>
    Public Sub GenerateDefaultInfo()
        Version = PrilaRo.PadsVersion.PowerPCB_V2005_0
        usrLayerNameSilk = PrilaRo.PCBVariables.usrPadsLayerSilk
        usrLayerNameSilkName = PrilaRo.PCBVariables.usrPadsLayerSilkName
        usrLayerNameSilkType = PrilaRo.PCBVariables.usrPadsLayerSilkType
        usrLayerNameCY = PrilaRo.PCBVariables.usrPadsLayerCY
        usrLayerName3D = PrilaRo.PCBVariables.usrPadsLayer3D
        usrLayerNameAssy = PrilaRo.PCBVariables.usrPadsLayerAssy
        usrLayerNamePmask = PrilaRo.PCBVariables.usrPadsLayerPmask
        usrLayerNamePmaskb = PrilaRo.PCBVariables.usrPadsLayerPmaskb
        usrLayerNameSmask = PrilaRo.PCBVariables.usrPadsLayerSmask
        usrLayerNameSmaskb = PrilaRo.PCBVariables.usrPadsLayerSmaskb
        usrLayerNameSilkb = PrilaRo.PCBVariables.usrPadsLayerSilkb
        usrLayerNameSilkName = PrilaRo.PCBVariables.usrPadsLayerSilkName
        usrLayerNameSilkType = PrilaRo.PCBVariables.usrPadsLayerSilkType
        usrLayerNameAssyb = PrilaRo.PCBVariables.usrPadsLayerAssyb
        usrLayerNameElecT = PrilaRo.PCBVariables.usrPadsLayerElecT
        usrLayerNameElecB = PrilaRo.PCBVariables.usrPadsLayerElecB
        ExportAscii = PrilaRo.PCBVariables.DoExportAscii
        DirectImport = PrilaRo.PCBVariables.DoDirectImport
        LibraryGenerate = PrilaRo.PCBVariables.DoLibraryGenerate
        ExtendedLayers = PrilaRo.PCBVariables.DoExtendedLayers
        AlphaLoc = AlphaLocType.PartType
    End Sub
#End Region 'Address Defaults

#Region " Config XML Read, Generate, and Write "
    Public Overrides Function Read(ByVal XMLFilename As String) As Boolean
        'Returns True if successful, otherwise False
        Dim Direction As New Xml.XmlDocument
        Read = True
        Try
            ' Any exception from loading or from the node-level Read is caught, shown and traced.
            ' An exception, or a False result from the node-level Read, makes this return False.
            Direction.Load(XMLFilename)
            Read = Me.Read(Direction.DocumentElement)
        Catch Ex As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(Ex.ToString)
            Return False
        End Try
    End Function

    Public Overloads Overrides Function Read(ByVal Node As Xml.XmlNode) As Boolean

        ' The base class reads the node before the name check, so base-level state can change even
        ' when the name does not match and False is returned.
        Dim RetVal = MyBase.Read(Node)
        ' Reset before the attributes are scanned so that a missing AlphaLoc attribute, or one
        ' with an unknown value, gives PartType. The other properties are not reset and keep their
        ' current values when their attribute is absent.
        AlphaLoc = AlphaLocType.PartType
        ' Case-insensitive under Option Compare Text, so with ElementName "Pads" a root named
        ' "PADS" is accepted.
        If Node.Name = Me.ElementName Then
            Dim Attr As Xml.XmlAttribute
            For Each Attr In Node.Attributes
                Select Case Attr.Name
                    Case "Version"
                        Version = PrilaRo.PCBFunctions.ConvertStringToPadsVersion(Attr.Value)
                    Case "ExportAscii"
                        ' Cleared first so that the result depends only on this attribute: "true"
                        ' or "TRUE" give True, and "false", "1" or "" give False.
                        ExportAscii = False
                        If Attr.Value = "true" Then
                            ExportAscii = True
                        End If
                    Case "LibraryGenerate"
                        LibraryGenerate = False
                        If Attr.Value = "true" Then
                            LibraryGenerate = True
                        End If
                    Case "ExtendedLayers"
                        ExtendedLayers = False
                        If Attr.Value = "true" Then
                            ExtendedLayers = True
                        End If
                    Case "AlphaLoc"
                        ' Any value other than the two strings that GenerateNode writes is
                        ' ignored, so the PartType set by the reset above stays in place.
                        Select Case Attr.Value
                            Case "PART TYPE"
                                AlphaLoc = AlphaLocType.PartType
                            Case "PART DECAL"
                                AlphaLoc = AlphaLocType.PartDecal
                        End Select
                End Select
            Next Attr

            Dim Elem As Xml.XmlNode
            For Each Elem In Node.ChildNodes
                Select Case Elem.Name
                End Select
            Next Elem
        Else
            ' A wrong element name returns False whatever the base Read returned.
            MsgBox(String.Format("Could not find a {0} object in this XML File", Me.ElementName))
            Return False
        End If

        ' When the name matches, the result is the base Read's result alone, because parsing these
        ' attributes never turns it to False.
        Return RetVal
    End Function

    Public Overrides Function GenerateNode(ByVal XMLDoc As System.Xml.XmlDocument) As System.Xml.XmlNode
        ' Created from XMLDoc because Write appends it to that same document, and an XmlDocument
        ' cannot append a node created by another document.
        Dim Elem As System.Xml.XmlElement = XMLDoc.CreateElement(Me.ElementName)

        Dim Attr As System.Xml.XmlAttribute
        Attr = XMLDoc.CreateAttribute("Version")
        Attr.Value = PrilaRo.PCBFunctions.ConvertPadsVersionToString(Version)
        Elem.SetAttributeNode(Attr)
        Attr = XMLDoc.CreateAttribute("ExportAscii")
        If ExportAscii Then
            Attr.Value = "true"
        Else
            Attr.Value = "false"
        End If
        Elem.SetAttributeNode(Attr)
        Attr = XMLDoc.CreateAttribute("LibraryGenerate")
        If LibraryGenerate Then
            Attr.Value = "true"
        Else
            Attr.Value = "false"
        End If
        Elem.SetAttributeNode(Attr)
        Attr = XMLDoc.CreateAttribute("ExtendedLayers")
        If ExtendedLayers Then
            Attr.Value = "true"
        Else
            Attr.Value = "false"
        End If
        Elem.SetAttributeNode(Attr)
        Attr = XMLDoc.CreateAttribute("AlphaLoc")
        ' Case Else makes every AlphaLoc other than PartDecal come out as "PART TYPE", which
        ' matches the default that Read falls back to.
        Select Case AlphaLoc
            Case AlphaLocType.PartDecal
                Attr.Value = "PART DECAL"
            Case Else
                Attr.Value = "PART TYPE"
        End Select
        Elem.SetAttributeNode(Attr)

        ' In this class its own attributes are set before the base overload fills the element,
        ' while the PCad and Protel classes add theirs after it.
        MyBase.GenerateNode(XMLDoc, Elem)
        Return Elem
    End Function

    Public Overrides Sub Write(ByVal XMLFilename As String)
        'Since this is a primary object, it will be the sole element of the xml file
        Dim Direction As New Xml.XmlDocument
        Dim rootElement As System.Xml.XmlNode = GenerateNode(Direction)
        Direction.AppendChild(rootElement)
        ' Save replaces any existing file with a document holding only this element. Exceptions
        ' from saving are not caught here, unlike in Read.
        Direction.Save(XMLFilename)
    End Sub

    Public Sub New()
        ' ElementName has to be set before any Read or GenerateNode, because Read compares the
        ' node name with it and GenerateNode uses it as the element name.
        GenerateDefaultInfo()
        Me.ElementName = "Pads"
        Me.Format = PrilaRo.PCBFormat.Pads
    End Sub

#End Region 'Config XML Read, Generate, and Write

End Class

''' <summary>
''' Has no properties of its own, so only the base-class settings and the defaults below distinguish
''' it.
''' </summary>
Public Class PantheonOutputConfig
    Inherits OutputFormatConfig

#Region " Address Defaults "
    ''' <summary>
    ''' Uses fixed layer names instead of shared variables. Each usrLayerName value starts out equal
    ''' to its Layer_map counterpart, and padstack_to_file starts False. It is private, so only the
    ''' constructor applies these defaults.
    ''' </summary>
    Private Sub GenerateDefaultInfo()
        Layer_map_silk = "SILKSCREEN"
        Layer_map_assembly = "COMPONENT_BODY_OUTLINE"
        Layer_map_courtyard = "COMPONENT_PLACEMENT_OUTLINE"
        Layer_map_Pastemask = "PASTE_MASK"
        Layer_map_Pastemaskb = "PASTE_MASK_BOTTOM"
        Layer_map_Soldermask = "SOLDER_MASK"
        Layer_map_Soldermaskb = "SOLDER_MASK_BOTTOM"
        usrLayerNameSilk = Me.Layer_map_silk
        usrLayerNameAssy = Me.Layer_map_assembly
        usrLayerNameCY = Me.Layer_map_courtyard
        usrLayerNamePmask = Me.Layer_map_Pastemask
        usrLayerNamePmaskb = Me.Layer_map_Pastemaskb
        usrLayerNameSmask = Me.Layer_map_Soldermask
        usrLayerNameSmaskb = Me.Layer_map_Soldermaskb
        padstack_to_file = False
    End Sub
#End Region 'Address Defaults

#Region " Config XML Read, Generate, and Write "
    ''' <summary>
    ''' Works like the PadsOutputConfig file Read: a load or parse exception is shown, traced and
    ''' turned into False.
    ''' </summary>
    Public Overrides Function Read(ByVal XMLFilename As String) As Boolean
        'Returns True if successful, otherwise False
        Dim Direction As New Xml.XmlDocument
        Read = True
        Try
            Direction.Load(XMLFilename)
            Read = Me.Read(Direction.DocumentElement)
        Catch Ex As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(Ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Has no attributes of its own, so the result comes only from the base Read and from the
    ''' element-name check.
    ''' </summary>
    Public Overloads Overrides Function Read(ByVal Node As Xml.XmlNode) As Boolean

        Dim RetVal = MyBase.Read(Node)
        If Node.Name = Me.ElementName Then
            Dim Attr As Xml.XmlAttribute
            For Each Attr In Node.Attributes
                Select Case Attr.Name
                End Select
            Next Attr

            Dim Elem As Xml.XmlNode
            For Each Elem In Node.ChildNodes
                Select Case Elem.Name
                End Select
            Next Elem
        Else
            MsgBox(String.Format("Could not find a {0} object in this XML File", Me.ElementName))
            Return False
        End If

        Return RetVal
    End Function

    Public Overrides Function GenerateNode(ByVal XMLDoc As System.Xml.XmlDocument) As System.Xml.XmlNode
        Dim Elem As System.Xml.XmlElement = XMLDoc.CreateElement(Me.ElementName)

        ' The element's content comes entirely from the base overload; no extra attributes are
        ' added.
        MyBase.GenerateNode(XMLDoc, Elem)
        Return Elem
    End Function

    Public Overrides Sub Write(ByVal XMLFilename As String)
        'Since this is a primary object, it will be the sole element of the xml file
        Dim Direction As New Xml.XmlDocument
        Dim rootElement As System.Xml.XmlNode = GenerateNode(Direction)
        Direction.AppendChild(rootElement)
        Direction.Save(XMLFilename)
    End Sub

    Public Sub New()
        GenerateDefaultInfo()
        Me.ElementName = "Pantheon"
        Me.Format = PrilaRo.PCBFormat.Pantheon
        If PrilaRo.PCBVariables.NewPantheonVersion Then
            PrilaRo.PCBVariables.NewPantheonVersion = True
        End If
    End Sub

#End Region 'Config XML Read, Generate, and Write

End Class

Public Class PCadOutputConfig
    Inherits OutputFormatConfig

#Region " Enums, Comparisons "
    ''' <summary>
    ''' Saved and loaded as the Version attribute through the PcadVersion converters; it starts at
    ''' Pcad452.
    ''' </summary>
    Private _Version As PrilaRo.PcadVersion
    Public Property Version() As PrilaRo.PcadVersion
        Get
            Return _Version
        End Get
        Set(ByVal Value As PrilaRo.PcadVersion)
            _Version = Value
        End Set
    End Property

#End Region  'Enums, Comparisons

#Region " Address Defaults "
    ''' <summary>
    ''' Sets only the top-side layer maps, and the same "LayerNumRef n" strings become the starting
    ''' user layer names. The bottom-side Pmaskb and Smaskb names are not assigned here.
    ''' </summary>
    Private Sub GenerateDefaultInfo()
        Version = PrilaRo.PcadVersion.Pcad452
        Layer_map_silk = "LayerNumRef 6"
        Layer_map_assembly = "LayerNumRef 10"
        Layer_map_courtyard = "LayerNumRef 29"
        Layer_map_Pastemask = "LayerNumRef 8"
        Layer_map_Soldermask = "LayerNumRef 9"
        usrLayerNameSilk = Me.Layer_map_silk
        usrLayerNameAssy = Me.Layer_map_assembly
        usrLayerNameCY = Me.Layer_map_courtyard
        usrLayerNamePmask = Me.Layer_map_Pastemask
        usrLayerNameSmask = Me.Layer_map_Soldermask
    End Sub
#End Region 'Address Defaults

#Region " Config XML Read, Generate, and Write "
    Public Overrides Function Read(ByVal XMLFilename As String) As Boolean
        'Returns True if successful, otherwise False
        Dim Direction As New Xml.XmlDocument
        Read = True
        Try
            Direction.Load(XMLFilename)
            Read = Me.Read(Direction.DocumentElement)
        Catch Ex As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(Ex.ToString)
            Return False
        End Try
    End Function

    Public Overloads Overrides Function Read(ByVal Node As Xml.XmlNode) As Boolean

        Dim RetVal = MyBase.Read(Node)
        If Node.Name = Me.ElementName Then
            Dim Attr As Xml.XmlAttribute
            For Each Attr In Node.Attributes
                Select Case Attr.Name
                    Case "Version"
                        ' ConvertStringToPcadVersion turns the attribute text into the version; a
                        ' missing attribute keeps the current Version.
                        Version = PrilaRo.PCBFunctions.ConvertStringToPcadVersion(Attr.Value)
                End Select
            Next Attr

            Dim Elem As Xml.XmlNode
            For Each Elem In Node.ChildNodes
                Select Case Elem.Name
                End Select
            Next Elem
        Else
            MsgBox(String.Format("Could not find a {0} object in this XML File", Me.ElementName))
            Return False
        End If

        Return RetVal
    End Function

    Public Overrides Function GenerateNode(ByVal XMLDoc As System.Xml.XmlDocument) As System.Xml.XmlNode
        Dim Elem As System.Xml.XmlElement = XMLDoc.CreateElement(Me.ElementName)
        ' Base content goes in first and the Version attribute is set afterwards, the reverse of
        ' the order in PadsOutputConfig.
        MyBase.GenerateNode(XMLDoc, Elem)

        Dim Attr As System.Xml.XmlAttribute
        Attr = XMLDoc.CreateAttribute("Version")
        Attr.Value = PrilaRo.PCBFunctions.ConvertPcadVersionToString(Version)
        Elem.SetAttributeNode(Attr)

        Return Elem
    End Function

    Public Overrides Sub Write(ByVal XMLFilename As String)
        'Since this is a primary object, it will be the sole element of the xml file
        Dim Direction As New Xml.XmlDocument
        ' The node is built with this same document so that AppendChild can accept it as the root.
        Dim rootElement As System.Xml.XmlNode = GenerateNode(Direction)
        Direction.AppendChild(rootElement)
        Direction.Save(XMLFilename)
    End Sub

    Public Sub New()
        GenerateDefaultInfo()
        Me.ElementName = "PCad"
        Me.Format = PrilaRo.PCBFormat.PCad
    End Sub

#End Region 'Config XML Read, Generate, and Write

End Class
Public Class ProtelOutputConfig
    Inherits OutputFormatConfig

#Region " Enums, Comparisons "

    ''' <summary>
    ''' Saved and loaded as the ExtendedLayers attribute; it starts from the shared
    ''' PrilaRo.PCBVariables.DoExtendedLayers flag.
    ''' </summary>
    Private _ExtendedLayers As Boolean
    Public Property ExtendedLayers() As Boolean
        Get
            Return _ExtendedLayers
        End Get
        Set(ByVal Value As Boolean)
            _ExtendedLayers = Value
        End Set
    End Property
#End Region  'Enums, Comparisons

#Region " Address Defaults "
    ''' <summary>
    ''' Takes its layer names from the shared Pads layer variables; the silk, silk-name and
    ''' silk-type names all start from the same usrPadsLayerSilk value. DirectImport starts False,
    ''' whereas PadsOutputConfig takes it from the shared DoDirectImport flag.
    ''' </summary>
    Public Sub GenerateDefaultInfo()
        usrLayerNameSilk = PrilaRo.PCBVariables.usrPadsLayerSilk
        usrLayerNameSilkName = PrilaRo.PCBVariables.usrPadsLayerSilk
        usrLayerNameSilkType = PrilaRo.PCBVariables.usrPadsLayerSilk
        usrLayerNameCY = PrilaRo.PCBVariables.usrPadsLayerCY
        usrLayerName3D = PrilaRo.PCBVariables.usrPadsLayer3D
        usrLayerNameAssy = PrilaRo.PCBVariables.usrPadsLayerAssy
        usrLayerNamePmask = PrilaRo.PCBVariables.usrPadsLayerPmask
        usrLayerNamePmaskb = PrilaRo.PCBVariables.usrPadsLayerPmaskb
        usrLayerNameSmask = PrilaRo.PCBVariables.usrPadsLayerSmask
        usrLayerNameSmaskb = PrilaRo.PCBVariables.usrPadsLayerSmaskb
        usrLayerNameSilkb = PrilaRo.PCBVariables.usrPadsLayerSilkb
        usrLayerNameAssyb = PrilaRo.PCBVariables.usrPadsLayerAssyb
        usrLayerNameElecT = PrilaRo.PCBVariables.usrPadsLayerElecT
        usrLayerNameElecB = PrilaRo.PCBVariables.usrPadsLayerElecB
        DirectImport = False
        ExtendedLayers = PrilaRo.PCBVariables.DoExtendedLayers
    End Sub
#End Region 'Address Defaults

#Region " Config XML Read, Generate, and Write "
    Public Overrides Function Read(ByVal XMLFilename As String) As Boolean
        'Returns True if successful, otherwise False
        Dim Direction As New Xml.XmlDocument
        Read = True
        Try
            Direction.Load(XMLFilename)
            Read = Me.Read(Direction.DocumentElement)
        Catch Ex As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(Ex.ToString)
            Return False
        End Try
    End Function

    Public Overloads Overrides Function Read(ByVal Node As Xml.XmlNode) As Boolean

        Dim RetVal = MyBase.Read(Node)
        If Node.Name = Me.ElementName Then
            Dim Attr As Xml.XmlAttribute
            For Each Attr In Node.Attributes
                Select Case Attr.Name
                    Case "ExtendedLayers"
                        ' Cleared first, so any value other than "true" in any case gives False;
                        ' when the attribute is absent, the current value is kept.
                        ExtendedLayers = False
                        If Attr.Value = "true" Then
                            ExtendedLayers = True
                        End If
                End Select
            Next Attr

            Dim Elem As Xml.XmlNode
            For Each Elem In Node.ChildNodes
                Select Case Elem.Name
                End Select
            Next Elem
        Else
            MsgBox(String.Format("Could not find a {0} object in this XML File", Me.ElementName))
            ' A wrong element name returns False even if the base Read succeeded.
            Return False
        End If

        Return RetVal
    End Function

    Public Overrides Function GenerateNode(ByVal XMLDoc As System.Xml.XmlDocument) As System.Xml.XmlNode
        Dim Elem As System.Xml.XmlElement = XMLDoc.CreateElement(Me.ElementName)
        ' Base content is added before the ExtendedLayers attribute.
        MyBase.GenerateNode(XMLDoc, Elem)

        Dim Attr As System.Xml.XmlAttribute
        Attr = XMLDoc.CreateAttribute("ExtendedLayers")
        If ExtendedLayers Then
            Attr.Value = "true"
        Else
            Attr.Value = "false"
        End If
        Elem.SetAttributeNode(Attr)

        Return Elem
    End Function

    Public Overrides Sub Write(ByVal XMLFilename As String)
        'Since this is a primary object, it will be the sole element of the xml file
        Dim Direction As New Xml.XmlDocument
        Dim rootElement As System.Xml.XmlNode = GenerateNode(Direction)
        Direction.AppendChild(rootElement)
        ' Writes a file whose sole root is this element; failures are not caught here.
        Direction.Save(XMLFilename)
    End Sub

    Public Sub New()
        ' Defaults are applied before ElementName and Format are set, and ElementName must be set
        ' before Read or GenerateNode is used.
        GenerateDefaultInfo()
        Me.ElementName = "Protel"
        Me.Format = PrilaRo.PCBFormat.Protel
    End Sub

#End Region 'Config XML Read, Generate, and Write

End Class
