' Models one antipad primitive: an ID plus a single size, loaded from and saved to an XML element
' named "Antipad". The size lives in _Size in the store unit. The Size property converts from
' ReadUnits when assigned and to ExtractUnits when read, so XML input is interpreted in read units
' and XML output is written in extract units. ChangeUnits keeps _Size consistent when the store
' unit changes, while Clone copies the raw stored number to skip those conversions. Equality looks
' only at Size.
Option Compare Text

Imports PrilaRo
Imports System.Xml

Public Class XCAMAntipad
    Inherits XCAMPrimitive

    Protected ElementName As String
    Private _Size As Double

    Public Property Size() As Double
        Get
            ' The value is converted on every read, so switching ExtractUnits changes what callers
            ' see without touching _Size.
            Return ConvertUnits(_Size, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            ' Incoming values are taken to be in ReadUnits, so reading back the value just set
            ' returns the same number only when ReadUnits and ExtractUnits match.
            _Size = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property

    'Rounds values that round to zero
    Public Overrides Sub RoundValues()
        _Size = XCAMFunctions.RoundValue(_Size, StoreUnits)
    End Sub

    ''' <summary>
    ''' Changing StoreUnits converts the stored _Size number to the new unit. Recurse is ignored
    ''' because an antipad has no children.
    ''' </summary>
    Public Overrides Sub ChangeUnits(ByVal uType As UnitType, ByVal xUnits As Units, ByVal Recurse As RecursionType)
        Select Case uType
            Case UnitType.Extract
                ExtractUnits = xUnits
            Case UnitType.Read
                ReadUnits = xUnits
            Case UnitType.Store
                ' The conversion needs the old StoreUnits, so it must run before StoreUnits is
                ' overwritten; the Read and Extract cases need no conversion because the property
                ' converts on demand.
                _Size = ConvertUnits(_Size, StoreUnits, xUnits)
                StoreUnits = xUnits
        End Select
    End Sub

    'Reads XML data into an XCAMAntipad structure.  Will return false upon
    'failure.
    Public Overrides Function Read(ByVal XMLFilename As String) As Boolean
        Dim XMLDoc As New XmlDocument
        Dim ExceptionThrown As Exception
        Read = True

        Try
            XMLDoc.Load(XMLFilename)
            ' The result of Read(Node) is returned, so a wrong root element also gives False.
            Read = Read(XMLDoc.DocumentElement)
        Catch ExceptionThrown
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(ExceptionThrown.ToString)
            Return False
        End Try
    End Function

    'Reads XML data into an XCAMAntipad structure.  Will return false upon
    'failure.
    Public Overrides Function Read(ByVal Node As XmlNode) As Boolean
        Read = True
        Dim Attrib As XmlAttribute
        Dim Element As XmlNode
        ' Under Option Compare Text this name test, and the attribute names below, are
        ' case-insensitive, so "antipad" or "size" also match.
        If (Node.Name = ElementName) Then
            'Read attributes
            For Each Attrib In Node.Attributes
                With Attrib
                    Select Case .Name
                        Case "ID"
                            ID = .Value
                        Case "Size"
                            ' The attribute string is implicitly converted to Double and then goes
                            ' through the Size setter in ReadUnits. A non-numeric value throws,
                            ' which Read(filename) catches and reports as a load failure.
                            Size = .Value
                    End Select
                End With
            Next
            'Read subelements
            For Each Element In Node.ChildNodes
                With Element
                    Select Case .Name
                    End Select
                End With
            Next
        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Return False
        End If
    End Function

    Public Overrides Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim Node As XmlElement
        Dim Attrib As XmlAttribute

        Node = XMLDoc.CreateElement(ElementName)

        'Attributes
        If (ID IsNot Nothing) Then
            Attrib = XMLDoc.CreateAttribute("ID")
            Attrib.Value = ID
            Node.SetAttributeNode(Attrib)
        End If

        Attrib = XMLDoc.CreateAttribute("Size")
        ' Size already returns extract units, and the value is rounded in those units before it is
        ' turned into text.
        Attrib.Value = XCAMFunctions.RoundValue(Size, ExtractUnits).ToString
        Node.SetAttributeNode(Attrib)

        Return Node
    End Function

    'Writes XML data to the specified file
    Public Overrides Sub Write(ByVal XMLFilename As String)
        Dim XMLDoc As New XmlDocument
        Dim XMLNode As XmlNode

        ' The generated element becomes the root of a fresh document and Save replaces any
        ' existing file; failures here are not caught.
        XMLNode = GenerateNode(XMLDoc)
        XMLDoc.AppendChild(XMLNode)
        XMLDoc.Save(XMLFilename)
    End Sub

    Public Shared Operator =(ByVal FirstAntipad As XCAMAntipad, ByVal SecondAntipad As XCAMAntipad) As Boolean
        If (FirstAntipad Is Nothing And SecondAntipad Is Nothing) Then
            Return True
        End If
        If (FirstAntipad Is Nothing And SecondAntipad IsNot Nothing) Or (FirstAntipad IsNot Nothing And SecondAntipad Is Nothing) Then
            Return False
        End If
        ' Only Size is compared, in extract units and by exact Double equality, so antipads with
        ' different IDs still count as equal.
        If (FirstAntipad.Size <> SecondAntipad.Size) Then
            Return False
        End If
        Return True
    End Operator

    Public Shared Operator <>(ByVal FirstAntipad As XCAMAntipad, ByVal SecondAntipad As XCAMAntipad) As Boolean
        If (FirstAntipad = SecondAntipad) Then
            Return False
        End If
        Return True
    End Operator

    Public Overrides Function Clone() As XCAMPrimitive
        Dim tAntipad As New XCAMAntipad(Format, ReadUnits, StoreUnits, ExtractUnits)
        ' Copying the field instead of going through the Size property avoids a read-to-store
        ' conversion, which would alter the value when ReadUnits and StoreUnits differ.
        tAntipad._Size = _Size
        Clone = tAntipad
    End Function

    ''' <summary>
    ''' Read and GenerateNode need ElementName, so both constructors assign it; tSize passes through
    ''' the Size setter and is taken in rUnits.
    ''' </summary>
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units, ByVal tSize As Double)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        Type = XCAMPrimitiveType.Antipad
        ElementName = "Antipad"
        Size = tSize
    End Sub

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        Type = XCAMPrimitiveType.Antipad
        ElementName = "Antipad"
    End Sub
End Class
