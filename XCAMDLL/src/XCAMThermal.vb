' Describes a primitive defined by an inner and an outer diameter plus a spoke count, a spoke
' angle and a spoke width, and moves it to and from XML. The three lengths are stored in
' StoreUnits: setters convert from ReadUnits and getters return ExtractUnits, while Spokes and
' SpokeAngle are plain values. Read(file) loads a document and hands its root to Read(node), which
' parses the attributes of an element named "Thermal". GenerateNode builds that element and Write
' saves it as a whole document. Equality compares all five values, and Clone copies the stored
' values without conversion.
Option Compare Text

Imports XML = System.XML
Imports XCAMDLL.XCAMFunctions

Public Class XCAMThermal
    Inherits XCAMPrimitive

    ''' <summary>
    ''' Tag name used by both Read(node) and GenerateNode; both constructors set it to "Thermal".
    ''' </summary>
    Protected ElementName As String

    ''' <summary>
    ''' Diameters and spoke width are held in StoreUnits; Clone and RoundValues work on these fields
    ''' directly, bypassing conversion.
    ''' </summary>
    Private _InnerDiameter As Double
    Private _OuterDiameter As Double
    Private _Spokes As Integer
    Private _SpokeAngle As Double
    Private _SpokeWidth As Double

    Public Property InnerDiameter() As Double
        Get
            Return ConvertUnits(_InnerDiameter, StoreUnits, ExtractUnits)
        End Get

        Set(ByVal Value As Double)
            _InnerDiameter = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property

    Public Property OuterDiameter() As Double
        Get
            Return ConvertUnits(_OuterDiameter, StoreUnits, ExtractUnits)
        End Get

        Set(ByVal Value As Double)
            _OuterDiameter = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property

    ''' <summary>
    ''' A count with no unit; the setter takes any Integer, including zero or negatives.
    ''' </summary>
    Public Property Spokes() As Integer
        Get
            Return _Spokes
        End Get

        Set(ByVal Value As Integer)
            _Spokes = Value
        End Set
    End Property

    ''' <summary>
    ''' Not unit-converted, so the number is returned exactly as set.
    ''' </summary>
    Public Property SpokeAngle() As Double
        Get
            Return _SpokeAngle
        End Get

        Set(ByVal Value As Double)
            _SpokeAngle = Value
        End Set
    End Property

    Public Property SpokeWidth() As Double
        Get
            Return ConvertUnits(_SpokeWidth, StoreUnits, ExtractUnits)
        End Get

        Set(ByVal Value As Double)
            _SpokeWidth = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property

    ' Round Values
    Public Overrides Sub RoundValues()
        ' Each stored diameter is rounded for StoreUnits and kept in StoreUnits.
        ' SpokeWidth, Spokes and SpokeAngle are left unrounded.
        _InnerDiameter = RoundValue(_InnerDiameter, StoreUnits)
        _OuterDiameter = RoundValue(_OuterDiameter, StoreUnits)

    End Sub

    ' Change Units
    Public Overrides Sub ChangeUnits(ByVal uType As PrilaRo.UnitType, ByVal xUnits As PrilaRo.Units, ByVal Recurse As PrilaRo.RecursionType)
        ' Only the setting changes; stored diameters and spoke width keep their numbers, so
        ' switching StoreUnits makes them be read in the new units.
        Select Case uType
            Case PrilaRo.UnitType.Extract
                ExtractUnits = xUnits
            Case PrilaRo.UnitType.Read
                ReadUnits = xUnits
            Case PrilaRo.UnitType.Store
                StoreUnits = xUnits
        End Select
    End Sub

    ' Read from XML File
    Public Overrides Function Read(ByVal XMLFilename As String) As Boolean
        Dim xDoc As New XML.XmlDocument
        Dim tBoolean As Boolean = True

        Try
            xDoc.Load(XMLFilename)
            ' The Boolean from Read(node) is returned. False also means the load or a conversion
            ' threw.
            tBoolean = Read(xDoc.DocumentElement)
        Catch e As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(e.ToString)
            tBoolean = False
        End Try

        Return tBoolean
    End Function

    Public Overrides Function Read(ByVal Node As XML.XmlNode) As Boolean
        Dim tBoolean As Boolean
        Dim XA As XML.XmlAttribute
        Dim XN As XML.XmlNode

        tBoolean = True

        If Node.Name = ElementName Then
            ' Unknown attributes are ignored, and names match case-insensitively. A value that
            ' CDbl or CInt cannot parse throws, and only Read(file) catches it.
            For Each XA In Node.Attributes
                Select Case XA.Name
                    Case "ID"
                        ID = XA.Value
                    Case "InnerDiameter"
                        ' The three lengths pass through their setters, so file values are taken
                        ' as ReadUnits and converted to StoreUnits.
                        InnerDiameter = CDbl(XA.Value)
                    Case "OuterDiameter"
                        OuterDiameter = CDbl(XA.Value)
                    Case "Spokes"
                        ' CInt rounds halves to even, so "4.5" gives 4 and "5.5" gives 6.
                        Spokes = CInt(XA.Value)
                    Case "SpokeAngle"
                        SpokeAngle = CDbl(XA.Value)
                    Case "SpokeWidth"
                        SpokeWidth = CDbl(XA.Value)
                End Select
            Next

            For Each XN In Node.ChildNodes
                Select Case XN.Name
                End Select
            Next

        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            tBoolean = False
        End If

        Return tBoolean
    End Function

    'Generate Node For Writing XML Files
    Public Overrides Function GenerateNode(ByVal XMLDoc As System.Xml.XmlDocument) As System.Xml.XmlNode
        Dim ThermalNode As XML.XmlElement
        Dim XA As XML.XmlAttribute

        ThermalNode = XMLDoc.CreateElement(ElementName)

        ' ID is written only when set; all five geometry attributes are always written.
        If Not (ID Is Nothing) Then
            XA = XMLDoc.CreateAttribute("ID")
            XA.Value = ID
            ThermalNode.SetAttributeNode(XA)
        End If

        ' Lengths come from the getters in ExtractUnits and are rounded for those units before
        ' becoming attribute text.
        XA = XMLDoc.CreateAttribute("InnerDiameter")
        XA.Value = RoundValue(InnerDiameter, ExtractUnits)
        ThermalNode.SetAttributeNode(XA)

        XA = XMLDoc.CreateAttribute("OuterDiameter")
        XA.Value = RoundValue(OuterDiameter, ExtractUnits)
        ThermalNode.SetAttributeNode(XA)

        XA = XMLDoc.CreateAttribute("Spokes")
        ' Written as the Integer's text, with no rounding.
        XA.Value = Spokes
        ThermalNode.SetAttributeNode(XA)

        XA = XMLDoc.CreateAttribute("SpokeAngle")
        XA.Value = RoundValue(SpokeAngle, ExtractUnits)
        ThermalNode.SetAttributeNode(XA)

        XA = XMLDoc.CreateAttribute("SpokeWidth")
        XA.Value = RoundValue(SpokeWidth, ExtractUnits)
        ThermalNode.SetAttributeNode(XA)

        Return ThermalNode

    End Function

    'Write to XML File
    Public Overrides Sub Write(ByVal XMLFilename As String)
        Dim xDoc As New XML.XmlDocument
        Dim xNode As XML.XmlNode

        ' The Thermal element becomes the document root; Save overwrites any existing file.
        xNode = GenerateNode(xDoc)
        xDoc.AppendChild(xNode)
        xDoc.Save(XMLFilename)

    End Sub

    Public Shared Operator =(ByVal FirstThermal As XCAMThermal, ByVal SecondThermal As XCAMThermal) As Boolean
        ' Two Nothings are equal and exactly one Nothing is unequal; And and Or evaluate both
        ' sides, which causes no error because each is only an Is Nothing test.
        If FirstThermal Is Nothing And SecondThermal Is Nothing Then
            Return True
        End If

        If (FirstThermal Is Nothing And Not (SecondThermal Is Nothing)) Or (Not (FirstThermal Is Nothing) And SecondThermal Is Nothing) Then
            Return False
        End If

        ' Doubles are compared exactly, with lengths in each object's ExtractUnits. A different
        ' InnerDiameter or Spokes skips its block and falls through to NotEqual, and ObjectsEqual
        ' is reached only when SpokeWidth also matches. ID is not compared.
        If (FirstThermal.InnerDiameter = SecondThermal.InnerDiameter) Then
            If FirstThermal.OuterDiameter <> SecondThermal.OuterDiameter Then
                GoTo NotEqual
            End If
            If (FirstThermal.Spokes = SecondThermal.Spokes) Then
                If FirstThermal.SpokeAngle <> SecondThermal.SpokeAngle Then
                    GoTo NotEqual
                End If
                If FirstThermal.SpokeWidth = SecondThermal.SpokeWidth Then
                    GoTo ObjectsEqual
                End If
            End If
        End If
NotEqual:
        Return False
ObjectsEqual:
        Return True
    End Operator

    Public Shared Operator <>(ByVal FirstThermal As XCAMThermal, ByVal SecondThermal As XCAMThermal) As Boolean
        ' Defined as the negation of =, so the two operators always agree.
        If (FirstThermal = SecondThermal) Then
            Return False
        End If

        Return True
    End Operator

    'Create a copy of this object
    Public Overrides Function Clone() As XCAMPrimitive
        ' The copy gets the same three unit settings. Converted values are copied as stored, in
        ' StoreUnits.
        Dim Thermal As New XCAMThermal(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)

        Thermal._InnerDiameter = _InnerDiameter
        Thermal._OuterDiameter = _OuterDiameter
        ' Spokes and SpokeAngle have no conversion, so copying them through the properties is
        ' exact.
        Thermal.Spokes = Spokes
        Thermal.SpokeAngle = SpokeAngle
        Thermal._SpokeWidth = _SpokeWidth

        Return Thermal
    End Function

    'Creates object and sets properties
    Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units, ByVal tInnerDiameter As Double, ByVal tOuterDiameter As Double, ByVal tSpokes As Integer, ByVal tSpokeAngle As Double, ByVal tSpokeWidth As Double)
        ' The base constructor runs first so the unit settings are in place before the setters
        ' convert the length arguments from ReadUnits.
        MyBase.new(Format, rUnits, sUnits, eUnits)

        Me.Type = XCAMPrimitiveType.Thermal
        ElementName = "Thermal"

        Me.InnerDiameter = tInnerDiameter
        Me.OuterDiameter = tOuterDiameter
        Me.Spokes = tSpokes
        Me.SpokeAngle = tSpokeAngle
        Me.SpokeWidth = tSpokeWidth

    End Sub

    'Creates object, but sets no properties
    Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)

        MyBase.new(Format, rUnits, sUnits, eUnits)

        Me.Type = XCAMPrimitiveType.Thermal
        ElementName = "Thermal"

        ' Every value is assigned through its setter, so each field starts from a defined value
        ' before Read or later property sets.
        Me.InnerDiameter = 0
        Me.OuterDiameter = 0
        Me.Spokes = 0
        Me.SpokeAngle = 0
        Me.SpokeWidth = 0

    End Sub

End Class
