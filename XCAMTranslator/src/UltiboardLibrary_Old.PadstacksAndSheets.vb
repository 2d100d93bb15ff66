' Builds comma-separated pad records for an Ultiboard export and defines XML element classes for
' sheet information. write_padstack_to_array reads one padstack's layer entries from pData,
' derives mask flags and a plating flag, and stores a name and a data line in Link_Ulti_Pad_name
' and Link_Ulti_Pad_data at index write_padstack_counter, which every call advances. The sheet
' classes nest as UniqueSheets, SheetInfos, SheetContainer and ExtenableObject, each filling its
' child through Read and emitting it through GenerateNode. Read(file) loads the document and
' passes its root to Read(node), which first checks the element name against ElementName, while
' Write saves the generated element as the root of a new document.
Option Strict Off

Imports System
Imports System.Xml

Imports System.Math

Imports XCAMTranslator
Imports LP_Misc
Imports IPC7x51PadstackName
Imports Geometry

Partial Public Class UltiboardLibrary_Old
    Inherits LineArrayLibrary

    ''' <summary>
    ''' Scale factor applied to widths, lengths and drill size before they are written, so a width
    ''' of 0.5 becomes 500000.
    ''' </summary>
    Private ULTI_multiply As Single = 1000000

    ''' <summary>
    ''' Only padstacks whose first layer entry (PadstackStart + 1) is TOP produce a record, but the
    ''' counter still advances for the others. When a later TOP call grows the arrays with ReDim
    ''' Preserve, the slots for skipped calls stay Nothing.
    ''' </summary>
    Protected Overrides Sub write_padstack_to_array(ByVal PadstackStart As Integer, ByRef padstack_write As String, ByVal mystring As String, ByVal mystring2 As String, ByVal mystring3 As String, ByVal DrillSize As Single, ByVal padstackname() As String, ByVal padstack_count As Integer)
        'Mehr Infos über Layer
        Dim pin_count_first As Single = pData.int_pad_Layer.GetUpperBound(0)
        Dim pin_named() As String

        Dim pmask As Single = 0
        Dim pmask_pindata As Single = 0

        Dim smask As Single = 0
        Dim smask_pindata As Single = 0

        Dim pad_exist As Single

        Dim pindata_name() As String

        Dim ac_pin_count As Single
        Dim Pad_Check As Boolean

        '--- Layer mit implizieten Infos überprüfen
        pin_named = Split(mystring, " ")

        pmask = 0
        smask = 0
        pad_exist = 0

        ' The scan starts at i = 3, so it reads entries PadstackStart + 4 up to PadstackStart +
        ' layer count and skips the first three. With a count of 6, i takes 3, 4 and 5, reading
        ' +4, +5 and +6.
        Dim i As Integer = 3

        If pData.int_pad_Layer(PadstackStart + 1) = "TOP" Then

            ReDim Preserve Link_Ulti_Pad_name(write_padstack_counter)
            ' The suffix is 1-based: counter 0 with prefix "P" gives "P_1". The same text opens
            ' the matching data line, so both arrays pair up by index.
            Link_Ulti_Pad_name(write_padstack_counter) = mystring2 & "_" & (write_padstack_counter + 1)

            ' The guard matters because the loop stops only when i equals the count exactly. With
            ' a count below 3, i would start past that value and never reach it.
            If pData.int_pad_layer_count(PadstackStart) > 3 Then
                While Not i = pData.int_pad_layer_count(PadstackStart)

                    ' Empty and "X" entries are skipped. Each remaining name is compared with the
                    ' four configured mask layer names, and a match sets that flag to 1. Repeated
                    ' layers just set the same flag again, so every flag stays 0 or 1.
                    If Not pData.int_pad_Layer(PadstackStart + i + 1) = vbNullString Then
                        If Not pData.int_pad_Layer(PadstackStart + i + 1) = "X" Then
                            If pData.int_pad_Layer(PadstackStart + i + 1) = Config.usrLayerNameSmask Then
                                smask = 1
                            ElseIf pData.int_pad_Layer(PadstackStart + i + 1) = Config.usrLayerNameSmaskb Then
                                smask_pindata = 1
                            ElseIf pData.int_pad_Layer(PadstackStart + i + 1) = Config.usrLayerNamePmask Then
                                pmask = 1
                            ElseIf pData.int_pad_Layer(PadstackStart + i + 1) = Config.usrLayerNamePmaskb Then
                                pmask_pindata = 1
                            End If
                        End If
                    End If 'Null
                    i = i + 1
                End While
            End If

            ' The drillplated value "N" marks the pad as absent (0), and any other value,
            ' including an empty one, marks it present (1).
            If drillplated = "N" Then
                pad_exist = 0
            Else
                pad_exist = 1
            End If

            ReDim Preserve Link_Ulti_Pad_data(write_padstack_counter)

            ' Geometry comes from entry +1 if its width is nonzero, otherwise from entry +3 if
            ' that width is nonzero, otherwise from +1 anyway with its zero width. The ten fields
            ' are name, shape, width, length, drill, pad_exist, pmask, smask, pmask_pindata and
            ' smask_pindata. Width and length are not rounded and may keep a fractional part, but
            ' the drill is rounded. InvariantCulture keeps the decimal separator a dot, so it
            ' cannot be confused with the field commas.
            If Not pData.int_pad_width(PadstackStart + 1) = 0 Then
                Link_Ulti_Pad_data(write_padstack_counter) = mystring2 & "_" & (write_padstack_counter + 1) & "," & pData.int_pad_shape(PadstackStart + 1) & "," & ((pData.int_pad_width(PadstackStart + 1)) * ULTI_multiply).ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & ((pData.int_pad_length(PadstackStart + 1)) * ULTI_multiply).ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & Round(DrillSize * ULTI_multiply) & "," & pad_exist & "," & pmask & "," & smask & "," & pmask_pindata & "," & smask_pindata
            ElseIf Not pData.int_pad_width(PadstackStart + 3) = 0 Then
                Link_Ulti_Pad_data(write_padstack_counter) = mystring2 & "_" & (write_padstack_counter + 1) & "," & pData.int_pad_shape(PadstackStart + 3) & "," & ((pData.int_pad_width(PadstackStart + 3)) * ULTI_multiply).ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & ((pData.int_pad_length(PadstackStart + 3)) * ULTI_multiply).ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & Round(DrillSize * ULTI_multiply) & "," & pad_exist & "," & pmask & "," & smask & "," & pmask_pindata & "," & smask_pindata
            Else
                Link_Ulti_Pad_data(write_padstack_counter) = mystring2 & "_" & (write_padstack_counter + 1) & "," & pData.int_pad_shape(PadstackStart + 1) & "," & ((pData.int_pad_width(PadstackStart + 1)) * ULTI_multiply).ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & ((pData.int_pad_length(PadstackStart + 1)) * ULTI_multiply).ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & Round(DrillSize * ULTI_multiply) & "," & pad_exist & "," & pmask & "," & smask & "," & pmask_pindata & "," & smask_pindata
            End If

            If pData.int_ac_used Then
                pindata_name = Split(padstack_pin_numbers(padstack_count), ",")
                ac_pin_count = 0
                Pad_Check = False
                For Each pname As String In pData.int_pad_polypin
                    For Each stackname As String In pindata_name
                        If stackname = pname Then
                        End If
                    Next
                    ac_pin_count = ac_pin_count + 1
                Next

            End If

        End If

        ' Runs for TOP and non-TOP padstacks alike, so the counter tracks the number of calls, not
        ' the number of records written.
        write_padstack_counter = write_padstack_counter + 1

    End Sub

    Protected Overrides Sub write_padstack_to_file(ByVal PadstackStart As Integer, ByRef padstack_write As String, ByVal mystring As String, ByVal mystring2 As String, ByVal mystring3 As String, ByVal DrillSize As Single, ByVal padstackname() As String, ByVal padstack_count As Integer)

    End Sub

    ''' <summary>
    ''' Config must be set here because write_padstack_to_array compares layer names against its
    ''' usrLayerName settings.
    ''' </summary>
    Public Sub New(ByVal ConfigFormat As ConfigDLL.OutputFormatConfig)
        MyBase.New()
        Config = ConfigFormat
        ULTI_VERSION = "10.0"
    End Sub

End Class

''' <summary>
''' Has no content of its own: Read only checks the element name, and GenerateNode writes an empty
''' element.
''' </summary>
Public Class UltiboardExtenableObject
    Protected ElementName As String

    Public Sub GenerateDefaultInfo()


    End Sub

    ''' <summary>
    ''' Load or parse failures are caught here. The user gets a message and the result is False. A
    ''' root element of another name also gives False.
    ''' </summary>
    Public Function Read(ByVal XMLFilename As String) As Boolean
        Dim xmldoc As New XmlDocument
        Dim bRet As Boolean = True

        Try
            xmldoc.Load(XMLFilename)
            bRet = Read(xmldoc.DocumentElement)
        Catch
            MsgBox(My.Resources.UnableToLoadXMLFile)
            bRet = False
        End Try

        Return bRet
    End Function

    Public Function Read(ByVal Node As XmlNode) As Boolean
        Dim bRet As Boolean = True

        If (Node.Name <> ElementName) Then
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            bRet = False
        Else
        End If

        Return bRet
    End Function

    Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Return XMLDoc.CreateElement(ElementName)
    End Function

    ''' <summary>
    ''' GenerateNode creates the element inside the new document, and AppendChild makes it the root
    ''' before Save writes it to the file.
    ''' </summary>
    Public Sub Write(ByVal XMLFilename As String)
        Dim xmldoc As New XmlDocument
        Dim node As XmlNode
        node = Me.GenerateNode(xmldoc)
        xmldoc.AppendChild(node)
        xmldoc.Save(XMLFilename)
    End Sub

    Public Sub New()
        ElementName = "ExtenableObject"
    End Sub
End Class
''' <summary>
''' Read accepts "Variable" children without keeping anything from them, and GenerateNode always
''' writes an empty Sheet element.
''' </summary>
Public Class UltiboardSheet
    Protected ElementName As String

    Public Sub GenerateDefaultInfo()


    End Sub

    Public Function Read(ByVal XMLFilename As String) As Boolean
        Dim xmldoc As New XmlDocument
        Dim bRet As Boolean = True

        Try
            xmldoc.Load(XMLFilename)
            bRet = Read(xmldoc.DocumentElement)
        Catch
            MsgBox(My.Resources.UnableToLoadXMLFile)
            bRet = False
        End Try

        Return bRet
    End Function

    Public Function Read(ByVal Node As XmlNode) As Boolean
        Dim bRet As Boolean = True
        If (Node.Name <> ElementName) Then
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            bRet = False
        Else
            For Each subNode As XmlNode In Node.ChildNodes
                Select Case subNode.Name
                    Case "Variable"
                End Select
            Next
        End If

        Return bRet
    End Function

    Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Return XMLDoc.CreateElement(ElementName)
    End Function

    Public Sub Write(ByVal XMLFilename As String)
        Dim xmldoc As New XmlDocument
        Dim node As XmlNode
        node = Me.GenerateNode(xmldoc)
        xmldoc.AppendChild(node)
        xmldoc.Save(XMLFilename)
    End Sub

    Public Sub New()
        ElementName = "Sheet"
    End Sub
End Class
''' <summary>
''' Reads the Class and ObjectID attributes and an ExtenableObject child, and ignores other
''' attributes and children. If several ExtenableObject children appear, the last one read replaces
''' the earlier ones.
''' </summary>
Public Class UltiboardSheetContainer
    Protected ElementName As String

    Private _SheetClass As String
    Public Property SheetClass() As String
        Get
            Return _SheetClass
        End Get
        Set(ByVal Value As String)
            _SheetClass = Value
        End Set
    End Property

    Private _ObjectID As String
    Public Property ObjectID() As String
        Get
            Return _ObjectID
        End Get
        Set(ByVal Value As String)
            _ObjectID = Value
        End Set
    End Property

    Private _ExtenableObject As UltiboardExtenableObject
    Public Property ExtenableObject() As UltiboardExtenableObject
        Get
            Return _ExtenableObject
        End Get
        Set(ByVal Value As UltiboardExtenableObject)
            _ExtenableObject = Value
        End Set
    End Property

    Private _Sheet As UltiboardSheet

    ''' <summary>
    ''' Fills in the values used when no file is read: Class "CSheetContainer", ObjectID "1000000"
    ''' and an empty extendable object.
    ''' </summary>
    Public Sub GenerateDefaultInfo()
        SheetClass = "CSheetContainer"
        ObjectID = "1000000"
        ExtenableObject = New UltiboardExtenableObject
        ExtenableObject.GenerateDefaultInfo()

    End Sub

    Public Function Read(ByVal XMLFilename As String) As Boolean
        Dim xmldoc As New XmlDocument
        Dim bRet As Boolean = True

        Try
            xmldoc.Load(XMLFilename)
            bRet = Read(xmldoc.DocumentElement)
        Catch
            MsgBox(My.Resources.UnableToLoadXMLFile)
            bRet = False
        End Try

        Return bRet
    End Function

    Public Function Read(ByVal Node As XmlNode) As Boolean
        Dim bRet As Boolean = True

        If (Node.Name <> ElementName) Then
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            bRet = False
        Else
            For Each attr As XmlAttribute In Node.Attributes
                Select Case attr.Name
                    Case "Class"
                        SheetClass = attr.Value
                    Case "ObjectID"
                        ObjectID = attr.Value
                End Select
            Next
            For Each subNode As XmlNode In Node.ChildNodes
                Select Case subNode.Name
                    Case "ExtenableObject"
                        ' The child's own name check always passes, because this case was chosen
                        ' by the same element name that the child's constructor sets.
                        Dim extobj As New UltiboardExtenableObject
                        extobj.Read(subNode)
                        ExtenableObject = extobj
                End Select
            Next
        End If

        Return bRet
    End Function

    Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim eObject As XmlElement
        Dim eAttr As XmlAttribute
        Dim extenableobjectNode As XmlNode

        eObject = XMLDoc.CreateElement(ElementName)
        ' Each attribute is written only when its property is not Nothing, so a container read
        ' from XML without Class or ObjectID writes back without them too.
        If SheetClass IsNot Nothing Then
            eAttr = XMLDoc.CreateAttribute("Class")
            eAttr.Value = SheetClass
            eObject.SetAttributeNode(eAttr)
        End If
        If ObjectID IsNot Nothing Then
            eAttr = XMLDoc.CreateAttribute("ObjectID")
            eAttr.Value = ObjectID
            eObject.SetAttributeNode(eAttr)
        End If
        If ExtenableObject IsNot Nothing Then
            extenableobjectNode = ExtenableObject.GenerateNode(XMLDoc)
            eObject.AppendChild(extenableobjectNode)
        End If

        Return eObject
    End Function

    Public Sub Write(ByVal XMLFilename As String)
        Dim xmldoc As New XmlDocument
        Dim node As XmlNode
        node = Me.GenerateNode(xmldoc)
        xmldoc.AppendChild(node)
        xmldoc.Save(XMLFilename)
    End Sub

    Public Sub New()
        ElementName = "SheetContainer"
    End Sub
End Class
''' <summary>
''' Holds at most one SheetContainer. Read keeps the last matching child element, and GenerateNode
''' leaves the element empty when none was read or set.
''' </summary>
Public Class UltiboardSheetInfos
    Protected ElementName As String

    Private _SheetContainer As UltiboardSheetContainer
    Public Property SheetContainer() As UltiboardSheetContainer
        Get
            Return _SheetContainer
        End Get
        Set(ByVal Value As UltiboardSheetContainer)
            _SheetContainer = Value
        End Set
    End Property

    ''' <summary>
    ''' Defaults cascade downward, so the container and its extendable object get their default
    ''' values as well.
    ''' </summary>
    Public Sub GenerateDefaultInfo()
        SheetContainer = New UltiboardSheetContainer
        SheetContainer.GenerateDefaultInfo()

    End Sub

    Public Function Read(ByVal XMLFilename As String) As Boolean
        Dim xmldoc As New XmlDocument
        Dim bRet As Boolean = True

        Try
            xmldoc.Load(XMLFilename)
            bRet = Read(xmldoc.DocumentElement)
        Catch
            MsgBox(My.Resources.UnableToLoadXMLFile)
            bRet = False
        End Try

        Return bRet
    End Function

    Public Function Read(ByVal Node As XmlNode) As Boolean
        Dim bRet As Boolean = True
        If (Node.Name <> ElementName) Then
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            bRet = False
        Else
            For Each subNode As XmlNode In Node.ChildNodes
                Select Case subNode.Name
                    Case "SheetContainer"
                        Dim sheetcont As New UltiboardSheetContainer
                        sheetcont.Read(subNode)
                        SheetContainer = sheetcont
                End Select
            Next
        End If

        Return bRet
    End Function

    Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim eObject As XmlElement
        Dim sheetNode As XmlNode
        eObject = XMLDoc.CreateElement(ElementName)
        If SheetContainer IsNot Nothing Then
            sheetNode = SheetContainer.GenerateNode(XMLDoc)
            eObject.AppendChild(sheetNode)
        End If
        Return eObject
    End Function

    Public Sub Write(ByVal XMLFilename As String)
        Dim xmldoc As New XmlDocument
        Dim node As XmlNode
        node = Me.GenerateNode(xmldoc)
        xmldoc.AppendChild(node)
        xmldoc.Save(XMLFilename)
    End Sub

    Public Sub New()
        ElementName = "SheetInfos"
    End Sub
End Class
''' <summary>
''' Top of the sheet hierarchy. After GenerateDefaultInfo, Write produces UniqueSheets containing
''' SheetInfos, then SheetContainer with Class="CSheetContainer" and ObjectID="1000000", then an
''' empty ExtenableObject.
''' </summary>
Public Class UltiboardUniqueSheets
    Protected ElementName As String

    Private _SheetInfos As UltiboardSheetInfos
    Public Property SheetInfos() As UltiboardSheetInfos
        Get
            Return _SheetInfos
        End Get
        Set(ByVal Value As UltiboardSheetInfos)
            _SheetInfos = Value
        End Set
    End Property

    Public Sub GenerateDefaultInfo()
        SheetInfos = New UltiboardSheetInfos
        SheetInfos.GenerateDefaultInfo()
    End Sub

    ''' <summary>
    ''' Load or parse failures are caught here, so the caller gets False after a message. An
    ''' exception from inside the nested Read calls is caught the same way.
    ''' </summary>
    Public Function Read(ByVal XMLFilename As String) As Boolean
        Dim xmldoc As New XmlDocument
        Dim bRet As Boolean = True

        Try
            xmldoc.Load(XMLFilename)
            bRet = Read(xmldoc.DocumentElement)
        Catch
            MsgBox(My.Resources.UnableToLoadXMLFile)
            bRet = False
        End Try

        Return bRet
    End Function

    Public Function Read(ByVal Node As XmlNode) As Boolean
        Dim bRet As Boolean = True
        If (Node.Name <> ElementName) Then
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            bRet = False
        Else
            ' Only the last SheetInfos child is kept. Its Read result is not consulted, and its
            ' name check cannot fail because the case matched on that same name.
            For Each subNode As XmlNode In Node.ChildNodes
                Select Case subNode.Name
                    Case "SheetInfos"
                        Dim infos As New UltiboardSheetInfos
                        infos.Read(subNode)
                        SheetInfos = infos
                End Select
            Next
        End If

        Return bRet
    End Function

    ''' <summary>
    ''' Generation follows the same order as reading: each level appends its child's element only
    ''' when that child object exists.
    ''' </summary>
    Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim eObject As XmlElement
        Dim sheetNode As XmlNode
        eObject = XMLDoc.CreateElement(ElementName)
        If SheetInfos IsNot Nothing Then
            sheetNode = SheetInfos.GenerateNode(XMLDoc)
            eObject.AppendChild(sheetNode)
        End If
        Return eObject
    End Function

    Public Sub Write(ByVal XMLFilename As String)
        Dim xmldoc As New XmlDocument
        Dim node As XmlNode
        node = Me.GenerateNode(xmldoc)
        xmldoc.AppendChild(node)
        xmldoc.Save(XMLFilename)
    End Sub

    Public Sub New()
        ElementName = "UniqueSheets"
    End Sub
End Class
