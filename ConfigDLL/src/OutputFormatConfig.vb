' Holds one set of output-format settings and moves it to and from XML attributes on a single
' element named by ElementName. The settings are a format, units, directory options and many
' optional layer-name and layer-map strings. Read(filename) loads a file and passes its root
' element to Read(node), which copies each recognised attribute into a property. GenerateNode
' fills an element using the same attribute names, and Write saves that element as the document
' root. The constructor's defaults are what any attribute missing from the XML leaves in place.
' Option Compare Text makes every string comparison here case-insensitive, including element
' names, attribute names and the "true" checks.
Option Compare Text
Option Explicit On

Imports System.Xml
Imports PrilaRo

Public Class OutputFormatConfig
    ''' <summary>
    ''' Read(node) only proceeds when the XML element name equals this value, and GenerateNode uses
    ''' it as the new element's name; nothing in this class assigns it, so it stays Nothing until a
    ''' caller or derived class sets it.
    ''' </summary>
    Private _ElementName As String
    Public Property ElementName As String
        Get
            Return _ElementName
        End Get
        Set(value As String)
            _ElementName = value
        End Set
    End Property

    ''' <summary>
    ''' Converted to and from text by PCBFunctions on read and write; the constructor does not set
    ''' it, so it starts at the enum's default value.
    ''' </summary>
    Private _Format As PCBFormat
    Public Property Format As PCBFormat
        Get
            Return _Format
        End Get
        Set(ByVal value As PCBFormat)
            _Format = value
        End Set
    End Property

    Private _LibraryDirectory As String
    Public Property LibraryDirectory As String
        Get
            Return _LibraryDirectory
        End Get
        Set(value As String)
            _LibraryDirectory = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as text while the property exposes a Boolean, so each set stores the Boolean's string
    ''' form and each get converts it back; the constructor sets it to True, so the getter has a
    ''' value from the start.
    ''' </summary>
    Private _DirectoryStructure As String
    Public Property DirectoryStructure As Boolean
        Get
            Return _DirectoryStructure
        End Get
        Set(ByVal value As Boolean)
            _DirectoryStructure = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to Units.Mils in the constructor and is serialised through PCBFunctions as the
    ''' "Units" attribute.
    ''' </summary>
    Private _OutputUnits As Units
    Public Property OutputUnits As Units
        Get
            Return _OutputUnits
        End Get
        Set(ByVal value As Units)
            _OutputUnits = value
        End Set
    End Property

    Private _NewCodeVersion As Boolean
    Public Property NewCodeVersion As Boolean
        Get
            Return _NewCodeVersion
        End Get
        Set(ByVal value As Boolean)
            _NewCodeVersion = value
        End Set
    End Property

    ''' <summary>
    ''' This and the other usrLayerName* strings are written only when not Nothing, under an
    ''' attribute with the same name as the property, so a value left at Nothing round-trips as an
    ''' absent attribute.
    ''' </summary>
    Private _usrLayerNameElecT As String
    Public Property usrLayerNameElecT As String
        Get
            Return _usrLayerNameElecT
        End Get
        Set(value As String)
            _usrLayerNameElecT = value
        End Set
    End Property

    Private _usrLayerNameElecB As String
    Public Property usrLayerNameElecB As String
        Get
            Return _usrLayerNameElecB
        End Get
        Set(value As String)
            _usrLayerNameElecB = value
        End Set
    End Property

    Private _usrLayerNameSilk As String
    Public Property usrLayerNameSilk As String
        Get
            Return _usrLayerNameSilk
        End Get
        Set(value As String)
            _usrLayerNameSilk = value
        End Set
    End Property

    Private _usrLayerNameSilkb As String
    Public Property usrLayerNameSilkb As String
        Get
            Return _usrLayerNameSilkb
        End Get
        Set(value As String)
            _usrLayerNameSilkb = value
        End Set
    End Property

    Private _usrLayerNameSilkName As String
    Public Property usrLayerNameSilkName As String
        Get
            Return _usrLayerNameSilkName
        End Get
        Set(value As String)
            _usrLayerNameSilkName = value
        End Set
    End Property

    Private _usrLayerNameSilkType As String
    Public Property usrLayerNameSilkType As String
        Get
            Return _usrLayerNameSilkType
        End Get
        Set(value As String)
            _usrLayerNameSilkType = value
        End Set
    End Property

    Private _usrLayerNameCY As String
    Public Property usrLayerNameCY As String
        Get
            Return _usrLayerNameCY
        End Get
        Set(value As String)
            _usrLayerNameCY = value
        End Set
    End Property

    Private _usrLayerName3D As String
    Public Property usrLayerName3D As String
        Get
            Return _usrLayerName3D
        End Get
        Set(value As String)
            _usrLayerName3D = value
        End Set
    End Property

    Private _usrLayerNameAssy As String
    Public Property usrLayerNameAssy As String
        Get
            Return _usrLayerNameAssy
        End Get
        Set(value As String)
            _usrLayerNameAssy = value
        End Set
    End Property

    Private _usrLayerNameAssyb As String
    Public Property usrLayerNameAssyb As String
        Get
            Return _usrLayerNameAssyb
        End Get
        Set(value As String)
            _usrLayerNameAssyb = value
        End Set
    End Property

    Private _usrLayerNamePmask As String
    Public Property usrLayerNamePmask As String
        Get
            Return _usrLayerNamePmask
        End Get
        Set(value As String)
            _usrLayerNamePmask = value
        End Set
    End Property

    Private _usrLayerNamePmaskb As String
    Public Property usrLayerNamePmaskb As String
        Get
            Return _usrLayerNamePmaskb
        End Get
        Set(value As String)
            _usrLayerNamePmaskb = value
        End Set
    End Property

    Private _usrLayerNameSmask As String
    Public Property usrLayerNameSmask As String
        Get
            Return _usrLayerNameSmask
        End Get
        Set(value As String)
            _usrLayerNameSmask = value
        End Set
    End Property

    Private _usrLayerNameSmaskb As String
    Public Property usrLayerNameSmaskb As String
        Get
            Return _usrLayerNameSmaskb
        End Get
        Set(value As String)
            _usrLayerNameSmaskb = value
        End Set
    End Property

    Private _DirectImport As Boolean
    Public Property DirectImport As Boolean
        Get
            Return _DirectImport
        End Get
        Set(value As Boolean)
            _DirectImport = value
        End Set
    End Property

    ''' <summary>
    ''' The Layer_map_* and Line_map_* properties are stored under attribute names without
    ''' underscores, for example Layer_map_top as "LayerMapTop"; Read and GenerateNode must use the
    ''' same spelling or the value is lost on a save and reload.
    ''' </summary>
    Private _Layer_map_top As String
    Public Property Layer_map_top As String
        Get
            ' Assigning to the property name inside Get sets its return value, the same as Return
            ' in the earlier properties.
            Layer_map_top = _Layer_map_top
        End Get
        Set(ByVal value As String)
            _Layer_map_top = value
        End Set
    End Property

    Private _Layer_map_bottom As String
    Public Property Layer_map_bottom As String
        Get
            Layer_map_bottom = _Layer_map_bottom
        End Get
        Set(ByVal value As String)
            _Layer_map_bottom = value
        End Set
    End Property

    Private _Layer_map_silk As String
    Public Property Layer_map_silk As String
        Get
            Layer_map_silk = _Layer_map_silk
        End Get
        Set(ByVal value As String)
            _Layer_map_silk = value
        End Set
    End Property

    Private _Layer_map_silkb As String
    Public Property Layer_map_silkb As String
        Get
            Layer_map_silkb = _Layer_map_silkb
        End Get
        Set(ByVal value As String)
            _Layer_map_silkb = value
        End Set
    End Property

    Private _Layer_map_assembly As String
    Public Property Layer_map_assembly As String
        Get
            Layer_map_assembly = _Layer_map_assembly
        End Get
        Set(ByVal value As String)
            _Layer_map_assembly = value
        End Set
    End Property

    Private _Layer_map_assemblyb As String
    Public Property Layer_map_assemblyb As String
        Get
            Layer_map_assemblyb = _Layer_map_assemblyb
        End Get
        Set(ByVal value As String)
            _Layer_map_assemblyb = value
        End Set
    End Property

    Private _Layer_map_courtyard As String
    Public Property Layer_map_courtyard As String
        Get
            Layer_map_courtyard = _Layer_map_courtyard
        End Get
        Set(ByVal value As String)
            _Layer_map_courtyard = value
        End Set
    End Property

    Private _Layer_map_Pastemask As String
    Public Property Layer_map_Pastemask As String
        Get
            Layer_map_Pastemask = _Layer_map_Pastemask
        End Get
        Set(ByVal value As String)
            _Layer_map_Pastemask = value
        End Set
    End Property

    Private _Layer_map_Pastemaskb As String
    Public Property Layer_map_Pastemaskb As String
        Get
            Layer_map_Pastemaskb = _Layer_map_Pastemaskb
        End Get
        Set(ByVal value As String)
            _Layer_map_Pastemaskb = value
        End Set
    End Property

    Private _Layer_map_soldermask As String
    Public Property Layer_map_Soldermask As String
        Get
            Layer_map_Soldermask = _Layer_map_soldermask
        End Get
        Set(ByVal value As String)
            _Layer_map_soldermask = value
        End Set
    End Property

    Private _Layer_map_soldermaskb As String
    Public Property Layer_map_Soldermaskb As String
        Get
            Layer_map_Soldermaskb = _Layer_map_soldermaskb
        End Get
        Set(ByVal value As String)
            _Layer_map_soldermaskb = value
        End Set
    End Property

    Private _Line_map_silk As String
    Public Property Line_map_silk As String
        Get
            Line_map_silk = _Line_map_silk
        End Get
        Set(ByVal value As String)
            _Line_map_silk = value
        End Set
    End Property

    Private _Line_map_assembly As String
    Public Property Line_map_assembly As String
        Get
            Line_map_assembly = _Line_map_assembly
        End Get
        Set(ByVal value As String)
            _Line_map_assembly = value
        End Set
    End Property

    Private _Line_map_courtyard As String
    Public Property Line_map_courtyard As String
        Get
            Line_map_courtyard = _Line_map_courtyard
        End Get
        Set(ByVal value As String)
            _Line_map_courtyard = value
        End Set
    End Property

    ''' <summary>
    ''' Saved under the attribute "ftin_path" only when not Nothing.
    ''' </summary>
    Private _ftin_path As String
    Public Property ftin_path As String
        Get
            ftin_path = _ftin_path
        End Get
        Set(ByVal value As String)
            _ftin_path = value
        End Set
    End Property

    ''' <summary>
    ''' Written to XML only when True; when the attribute is absent on reload, the constructor's
    ''' False stays in place.
    ''' </summary>
    Private _padstack_to_file As Boolean
    Public Property padstack_to_file As Boolean
        Get
            padstack_to_file = _padstack_to_file
        End Get
        Set(ByVal value As Boolean)
            _padstack_to_file = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True only when the file loads and Read(node) on its root element succeeds. Any
    ''' exception along the way, from a missing file, malformed XML or the node reader, shows a
    ''' message box, writes the details to the trace output and returns False.
    ''' </summary>
    Public Overridable Function Read(ByVal XMLFilename As String) As Boolean
        Dim XMLDoc As XmlDocument = New XmlDocument
        ' With no resolver, loading does not fetch external DTDs or entities that the file refers
        ' to.
        XMLDoc.XmlResolver = Nothing
        Read = True

        Try

            XMLDoc.Load(XMLFilename)
            ' Read(node) is Overridable, so a derived class's override handles the root element
            ' here.
            Read = Read(XMLDoc.DocumentElement)

        Catch ex As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(ex.ToString)
            Read = False
        End Try

    End Function

    ''' <summary>
    ''' Copies each recognised attribute of Node into the matching property and ignores unknown
    ''' attribute names; properties with no attribute keep their current values. When the element
    ''' name differs from ElementName, it shows a message box, changes nothing and returns False.
    ''' </summary>
    Public Overridable Function Read(ByVal Node As XmlNode) As Boolean
        Dim Attr As XmlAttribute
        Dim ChildNode As XmlNode
        Read = True

        ' Case-insensitive under Option Compare Text, so an element named "pads" matches an
        ' ElementName of "Pads".
        If Node.Name = ElementName Then
            For Each Attr In Node.Attributes
                Select Case Attr.Name
                Case "Format"
                    Format = PCBFunctions.ConvertStringToFormat(Attr.Value)
                Case "LibraryDirectory"
                    LibraryDirectory = Attr.Value
                Case "DirectoryStructure"
                    ' Only the text "true" in any case gives True; values such as "1", "yes" or an
                    ' empty string all give False.
                    If Attr.Value = "true" Then
                        DirectoryStructure = True
                    Else
                        DirectoryStructure = False
                    End If
                Case "Units"
                    OutputUnits = PCBFunctions.ConvertStringToUnits(Attr.Value)
                Case "NewCodeVersion"
                    If Attr.Value = "true" Then
                        NewCodeVersion = True
                    Else
                        NewCodeVersion = False
                    End If
                Case "usrLayerNameElecT"
                    usrLayerNameElecT = Attr.Value
                Case "usrLayerNameElecB"
                    usrLayerNameElecB = Attr.Value
                Case "usrLayerNameSilk"
                    usrLayerNameSilk = Attr.Value
                Case "usrLayerNameSilkb"
                    usrLayerNameSilkb = Attr.Value
                Case "usrLayerNameSilkName"
                    usrLayerNameSilkName = Attr.Value
                Case "usrLayerNameSilkType"
                    usrLayerNameSilkType = Attr.Value
                Case "usrLayerNameCY"
                    usrLayerNameCY = Attr.Value
                Case "usrLayerName3D"
                    usrLayerName3D = Attr.Value
                Case "usrLayerNameAssy"
                    usrLayerNameAssy = Attr.Value
                Case "usrLayerNameAssyb"
                    usrLayerNameAssyb = Attr.Value
                Case "usrLayerNamePmask"
                    usrLayerNamePmask = Attr.Value
                Case "usrLayerNamePmaskb"
                    usrLayerNamePmaskb = Attr.Value
                Case "usrLayerNameSmask"
                    usrLayerNameSmask = Attr.Value
                Case "usrLayerNameSmaskb"
                    usrLayerNameSmaskb = Attr.Value
                Case "DirectImport"
                    ' Cleared first so that any value other than "true" ends as False, the same
                    ' outcome as the If/Else used for the other Boolean attributes.
                    DirectImport = False
                    If Attr.Value = "true" Then
                        DirectImport = True
                    End If
                Case "LayerMapTop"
                    Layer_map_top = Attr.Value
                Case "LayerMapBottom"
                    Layer_map_bottom = Attr.Value
                Case "LayerMapSilk"
                    Layer_map_silk = Attr.Value
                Case "LayerMapSilkb"
                    Layer_map_silkb = Attr.Value
                Case "LayerMapAssembly"
                    Layer_map_assembly = Attr.Value
                Case "LayerMapAssemblyb"
                    Layer_map_assemblyb = Attr.Value
                Case "LayerMapCourtyard"
                    Layer_map_courtyard = Attr.Value
                Case "LayerMapPastemask"
                    Layer_map_Pastemask = Attr.Value
                Case "LayerMapPastemaskb"
                    Layer_map_Pastemaskb = Attr.Value
                Case "LayerMapSoldermask"
                    Layer_map_Soldermask = Attr.Value
                Case "LayerMapSoldermaskb"
                    Layer_map_Soldermaskb = Attr.Value
                Case "ftin_path"
                    ftin_path = Attr.Value
                Case "LineMapSilk"
                    Line_map_silk = Attr.Value
                Case "LineMapAssembly"
                    Line_map_assembly = Attr.Value
                Case "LineMapCourtyard"
                    Line_map_courtyard = Attr.Value
                ' Read accepts this attribute with either value, though GenerateNode writes it
                ' only when True.
                Case "PadstackToFile"
                    padstack_to_file = False
                    If Attr.Value = "true" Then
                        padstack_to_file = True
                    End If
                End Select
            Next

            For Each ChildNode In Node.ChildNodes

            Next

        Else
            ' String.Format turns a Nothing ElementName into an empty name in this message.
            MsgBox(String.Format("Could not find a {0} object in this XML File", ElementName))
            Read = False
        End If

    End Function

    ''' <summary>
    ''' Adds an attribute named p_usrLayerNameAttrID holding p_usrLayerName, and skips it when the
    ''' value is Nothing; an empty string is still written, so Nothing and "" stay distinct across a
    ''' save and reload.
    ''' </summary>
    Private Sub SetAttributeNode(ByVal p_XMLDoc As XmlDocument, ByRef p_Element As XmlElement, ByVal p_usrLayerName As String, ByVal p_usrLayerNameAttrID As String)
        If p_usrLayerName IsNot Nothing Then
            Dim Attr As XmlAttribute
            Attr = p_XMLDoc.CreateAttribute(p_usrLayerNameAttrID)
            Attr.Value = p_usrLayerName
            p_Element.SetAttributeNode(Attr)
        End If
    End Sub

    ''' <summary>
    ''' Writes the current settings as attributes on Element. Format, DirectoryStructure, Units,
    ''' NewCodeVersion and DirectImport are always written, strings only when not Nothing, and
    ''' PadstackToFile only when True. Each attribute name here must match its Case label in
    ''' Read(node) so that saving and then reading restores the same values.
    ''' </summary>
    Public Overridable Sub GenerateNode(ByVal XMLDoc As XmlDocument, ByRef Element As XmlElement)
        Dim Attr As XmlAttribute

        ' Written unconditionally, so an unset Format is saved as whatever string its default
        ' value converts to.
        Attr = XMLDoc.CreateAttribute("Format")
        Attr.Value = PCBFunctions.ConvertFormatToString(Format)
        Element.SetAttributeNode(Attr)

        If LibraryDirectory IsNot Nothing Then
            Attr = XMLDoc.CreateAttribute("LibraryDirectory")
            Attr.Value = LibraryDirectory
            Element.SetAttributeNode(Attr)
        End If

        Attr = XMLDoc.CreateAttribute("DirectoryStructure")
        ' Written as lowercase "true" or "false", which Read(node) maps back exactly.
        If DirectoryStructure = True Then
            Attr.Value = "true"
        Else
            Attr.Value = "false"
        End If
        Element.SetAttributeNode(Attr)

        Attr = XMLDoc.CreateAttribute("Units")
        Attr.Value = PCBFunctions.ConvertUnitsToString(OutputUnits)
        Element.SetAttributeNode(Attr)

        Attr = XMLDoc.CreateAttribute("NewCodeVersion")
        If NewCodeVersion = True Then
            Attr.Value = "true"
        Else
            Attr.Value = "false"
        End If
        Element.SetAttributeNode(Attr)

        SetAttributeNode(XMLDoc, Element, usrLayerNameElecT, "usrLayerNameElecT")
        SetAttributeNode(XMLDoc, Element, usrLayerNameElecB, "usrLayerNameElecB")
        SetAttributeNode(XMLDoc, Element, usrLayerNameSilk, "usrLayerNameSilk")
        SetAttributeNode(XMLDoc, Element, usrLayerNameSilkb, "usrLayerNameSilkb")
        SetAttributeNode(XMLDoc, Element, usrLayerNameSilkName, "usrLayerNameSilkName")
        SetAttributeNode(XMLDoc, Element, usrLayerNameSilkType, "usrLayerNameSilkType")
        SetAttributeNode(XMLDoc, Element, usrLayerNameCY, "usrLayerNameCY")
        SetAttributeNode(XMLDoc, Element, usrLayerName3D, "usrLayerName3D")
        SetAttributeNode(XMLDoc, Element, usrLayerNameAssy, "usrLayerNameAssy")
        SetAttributeNode(XMLDoc, Element, usrLayerNameAssyb, "usrLayerNameAssyb")
        SetAttributeNode(XMLDoc, Element, usrLayerNamePmask, "usrLayerNamePmask")
        SetAttributeNode(XMLDoc, Element, usrLayerNamePmaskb, "usrLayerNamePmaskb")
        SetAttributeNode(XMLDoc, Element, usrLayerNameSmask, "usrLayerNameSmask")
        SetAttributeNode(XMLDoc, Element, usrLayerNameSmaskb, "usrLayerNameSmaskb")

        Attr = XMLDoc.CreateAttribute("DirectImport")
        If DirectImport = True Then
            Attr.Value = "true"
        Else
            Attr.Value = "false"
        End If
        Element.SetAttributeNode(Attr)

        SetAttributeNode(XMLDoc, Element, Layer_map_top, "LayerMapTop")
        SetAttributeNode(XMLDoc, Element, Layer_map_bottom, "LayerMapBottom")
        SetAttributeNode(XMLDoc, Element, Layer_map_silk, "LayerMapSilk")
        SetAttributeNode(XMLDoc, Element, Layer_map_silkb, "LayerMapSilkb")
        SetAttributeNode(XMLDoc, Element, Layer_map_assembly, "LayerMapAssembly")
        SetAttributeNode(XMLDoc, Element, Layer_map_assemblyb, "LayerMapAssemblyb")
        SetAttributeNode(XMLDoc, Element, Layer_map_courtyard, "LayerMapCourtyard")
        SetAttributeNode(XMLDoc, Element, Layer_map_Pastemask, "LayerMapPastemask")
        SetAttributeNode(XMLDoc, Element, Layer_map_Pastemaskb, "LayerMapPastemaskb")
        SetAttributeNode(XMLDoc, Element, Layer_map_Soldermask, "LayerMapSoldermask")
        SetAttributeNode(XMLDoc, Element, Layer_map_Soldermaskb, "LayerMapSoldermaskb")
        SetAttributeNode(XMLDoc, Element, ftin_path, "ftin_path")
        SetAttributeNode(XMLDoc, Element, Line_map_silk, "LineMapSilk")
        SetAttributeNode(XMLDoc, Element, Line_map_assembly, "LineMapAssembly")
        SetAttributeNode(XMLDoc, Element, Line_map_courtyard, "LineMapCourtyard")

        ' Omitted when False; on reload the missing attribute leaves padstack_to_file at the
        ' constructor's False, which gives the same result.
        If padstack_to_file = True Then
            Attr = XMLDoc.CreateAttribute("PadstackToFile")
            Attr.Value = "true"
            Element.SetAttributeNode(Attr)
        End If

    End Sub

    ''' <summary>
    ''' Creates an element named ElementName and fills it through the Overridable Sub overload, so
    ''' attributes a derived class adds there are included. The element is returned unattached, and
    ''' the caller must append it.
    ''' </summary>
    Public Overridable Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim Element As XmlElement
        Element = XMLDoc.CreateElement(ElementName)

        GenerateNode(XMLDoc, Element)
        Return Element
    End Function

    ''' <summary>
    ''' Builds a fresh document whose only root is this element and saves it, overwriting any
    ''' existing file; unlike Read, errors from Save are not caught and reach the caller.
    ''' </summary>
    Public Overridable Sub Write(ByVal XMLFilename As String)
        Dim XMLDoc As XmlDocument = New XmlDocument
        Dim Node As XmlNode

        Node = GenerateNode(XMLDoc)
        'Add the root node to the document
        XMLDoc.AppendChild(Node)
        XMLDoc.Save(XMLFilename)
    End Sub

    ''' <summary>
    ''' Clears the three Boolean flags, sets OutputUnits to Mils and DirectoryStructure to True, and
    ''' sets many strings to Nothing. Strings not listed here, such as LibraryDirectory and
    ''' Layer_map_top, also start as Nothing because that is a String field's default.
    ''' </summary>
    Private Sub GenerateDefaultInfo()
        DirectoryStructure = True
        OutputUnits = Units.Mils
        Layer_map_silk = Nothing
        Layer_map_assembly = Nothing
        Layer_map_assemblyb = Nothing
        Layer_map_courtyard = Nothing
        Layer_map_Pastemask = Nothing
        Layer_map_Soldermask = Nothing
        Layer_map_Pastemaskb = Nothing
        Layer_map_Soldermaskb = Nothing
        usrLayerNameSilk = Nothing
        usrLayerNameSilkb = Nothing
        usrLayerNameSilkName = Nothing
        usrLayerNameSilkType = Nothing
        usrLayerNameAssy = Nothing
        usrLayerNameAssyb = Nothing
        usrLayerNameCY = Nothing
        usrLayerNamePmask = Nothing
        usrLayerNamePmaskb = Nothing
        usrLayerNameSmask = Nothing
        usrLayerNameSmaskb = Nothing
        usrLayerName3D = Nothing
        NewCodeVersion = False
        padstack_to_file = False
        DirectImport = False
    End Sub

    ''' <summary>
    ''' Defaults are applied before any Read, so a loaded file only overrides the attributes it
    ''' contains.
    ''' </summary>
    Public Sub New()
        GenerateDefaultInfo()
    End Sub

End Class
