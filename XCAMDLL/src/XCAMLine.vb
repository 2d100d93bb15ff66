' Represents a straight line as an end-point offset from a start point the caller supplies; the
' line keeps no start of its own. End points are held in StoreUnits: setters convert from
' ReadUnits, getters convert to ExtractUnits, and ChangeUnits rescales the stored numbers when
' StoreUnits changes. Read and GenerateNode map the object to a Line element with ID, EndPointX
' and EndPointY attributes. Extents, the equality operators and Clone work on the same two values.
Option Compare Text
Option Explicit On
Option Strict On

Imports PrilaRo
Imports System.Xml


''' <summary>
''' Both constructors set Type and ElementName, and Read and GenerateNode depend on those values.
''' </summary>
Public Class XCAMLine
    Inherits XCAMPrimitive


    ''' <summary>
    ''' Set to "Line" by both constructors. Read matches it ignoring case, and GenerateNode writes
    ''' it.
    ''' </summary>
    Protected ElementName As String

    Private _EndPointX As Double
    Private _EndPointY As Double

    ''' <summary>
    ''' Callers always see ExtractUnits values while the field keeps StoreUnits. A value set under
    ''' one ReadUnits can read back as a different number when ExtractUnits differs.
    ''' </summary>
    Public Property EndPointX() As Double
        Get
            EndPointX = ConvertUnits(_EndPointX, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal value As Double)
            _EndPointX = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property

    Public Property EndPointY() As Double
        Get
            EndPointY = ConvertUnits(_EndPointY, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal value As Double)
            _EndPointY = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property

    ''' <summary>
    ''' Returns the axis-aligned box around the segment from StartPoint to StartPoint plus the
    ''' offset, in ExtractUnits. It also moves the ByRef StartPoint to the segment's end, so
    ''' consecutive lines can be chained.
    ''' </summary>
    Public Function Extents(ByRef StartPoint As XCAMPoint) As System.Drawing.RectangleF
        Dim tRectangle As New System.Drawing.RectangleF
        tRectangle = New System.Drawing.RectangleF

        If EndPointX < 0 Then
            'then Bounding Rectangle starts at (StartPoint.X + EndPointX, StartPoint.Y)
            tRectangle.X = CSng(StartPoint.X + EndPointX)
        Else
            tRectangle.X = CSng(StartPoint.X)
        End If

        ' Y is taken as the larger of the two end Y values.
        If EndPointY < 0 Then
            'then Bounding Rectangle starts at (StartPoint.X, StartPoint.Y)
            tRectangle.Y = CSng(StartPoint.Y)
        Else
            tRectangle.Y = CSng(StartPoint.Y + EndPointY)
        End If

        ' Example: start (10, 5) with offset (-4, 3) gives X 6, Y 8, width 4 and height 3, and
        ' StartPoint becomes (6, 8). A zero offset gives an empty box at the start point.
        tRectangle.Width = CSng(Math.Abs(EndPointX))
        tRectangle.Height = CSng(Math.Abs(EndPointY))

        'Need to Increment the StartPoint
        StartPoint.X = StartPoint.X + EndPointX
        StartPoint.Y = StartPoint.Y + EndPointY

        Extents = tRectangle
    End Function

    '-----------------------------------------------------------------------------------------------------------------
    Public Overrides Sub RoundValues()
        ' The stored values are rounded in StoreUnits, the units they are kept in.
        _EndPointX = XCAMFunctions.RoundValue(_EndPointX, StoreUnits)
        _EndPointY = XCAMFunctions.RoundValue(_EndPointY, StoreUnits)
    End Sub
    '-----------------------------------------------------------------------------------------------------------------
    Public Overrides Sub ChangeUnits(ByVal uType As UnitType, ByVal xUnits As Units, ByVal Recurse As RecursionType)
        ' A StoreUnits change converts the stored end-point numbers to the new unit.
        Select Case uType
            Case UnitType.Extract
                ExtractUnits = xUnits
            Case UnitType.Read
                ReadUnits = xUnits
            Case UnitType.Store
                ' Both fields are converted from the old StoreUnits, so StoreUnits is replaced
                ' only afterwards.
                _EndPointX = ConvertUnits(_EndPointX, StoreUnits, xUnits)
                _EndPointY = ConvertUnits(_EndPointY, StoreUnits, xUnits)
                StoreUnits = xUnits
        End Select
    End Sub
    '-----------------------------------------------------------------------------------------------------------------
    Public Overrides Function Read(ByVal XMLFilename As String) As Boolean
        ' Load failures and errors from the node overload show a message box, go to Trace, and
        ' return False.
        Dim ParentDoc As New XmlDocument
        Read = True
        Try
            ParentDoc.Load(XMLFilename)
            Read = Read(ParentDoc.DocumentElement)
        Catch ex As Exception
            MsgBox(My.Resources.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(ex.ToString)
            Read = False
        End Try
    End Function
    '-----------------------------------------------------------------------------------------------------------------
    'Added Read from XML
    Public Overrides Function Read(ByVal Node As XmlNode) As Boolean
        Dim TempNode As XmlNode
        Dim TempAttribute As XmlAttribute
        Read = True
        ' A non-matching element shows a message box and returns False.
        If Node.Name = ElementName Then
            For Each TempAttribute In Node.Attributes
                Select Case TempAttribute.Name
                    Case "ID"
                        ' End points go through the setters, so ReadUnits must be set before
                        ' reading. CDbl parses with the current culture and throws on non-numeric
                        ' text. Unknown attributes are ignored.
                        ID = TempAttribute.Value
                    Case "EndPointX"
                        EndPointX = CDbl(TempAttribute.Value)
                    Case "EndPointY"
                        EndPointY = CDbl(TempAttribute.Value)
                End Select
            Next
            ' Child elements are walked, but none is handled.
            For Each TempNode In Node.ChildNodes
                Select Case TempNode.Name
                End Select
            Next
        Else
            MsgBox(String.Format(My.Resources.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Read = False
        End If
    End Function
    '-----------------------------------------------------------------------------------------------------------------
    'GenerateNode
    Public Overrides Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim tAttribute As XmlAttribute
        Dim ReturnNode As XmlElement

        ReturnNode = XMLDoc.CreateElement(ElementName)
        ' ID is written only when set. Both end points are always written, rounded in ExtractUnits
        ' and formatted by CStr with the current culture, the same culture Read's CDbl uses.
        If ID Is Nothing = False Then
            tAttribute = XMLDoc.CreateAttribute("ID")
            tAttribute.Value = ID
            ReturnNode.SetAttributeNode(tAttribute)
        End If
        tAttribute = XMLDoc.CreateAttribute("EndPointX")
        tAttribute.Value = CStr(XCAMFunctions.RoundValue(EndPointX, ExtractUnits))
        ReturnNode.SetAttributeNode(tAttribute)
        tAttribute = XMLDoc.CreateAttribute("EndPointY")
        tAttribute.Value = CStr(XCAMFunctions.RoundValue(EndPointY, ExtractUnits))
        ReturnNode.SetAttributeNode(tAttribute)

        GenerateNode = ReturnNode

    End Function
    '-----------------------------------------------------------------------------------------------------------------
    Public Overrides Sub Write(ByVal XMLFilename As String)

        Dim ParentDoc = New XmlDocument
        Dim Node As XmlNode

        ' Writes this line alone as the document root, overwriting any file at the path.
        Node = GenerateNode(ParentDoc)
        ParentDoc.AppendChild(Node)

        ParentDoc.Save(XMLFilename)

    End Sub
    '-----------------------------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------------------------------
    Public Shared Operator =(ByVal FirstLine As XCAMLine, ByVal SecondLine As XCAMLine) As Boolean
        'First Check for Nulls
        If FirstLine Is Nothing = True And SecondLine Is Nothing = True Then
            Return True
        ElseIf FirstLine Is Nothing = True And SecondLine Is Nothing = False Or FirstLine Is Nothing = False And SecondLine Is Nothing = True Then
            ' Exactly one Nothing operand makes the lines unequal; two Nothing operands are equal
            ' above.
            Return False
        End If

        ' ID is ignored, and the Doubles are compared exactly in each line's own ExtractUnits. Two
        ' lines storing the same numbers with different ExtractUnits can therefore compare
        ' unequal.
        If FirstLine.EndPointX <> SecondLine.EndPointX OrElse FirstLine.EndPointY <> SecondLine.EndPointY Then
            Return False
        Else
            Return True
        End If
    End Operator
    '-----------------------------------------------------------------------------------------------------------------
    Public Shared Operator <>(ByVal FirstLine As XCAMLine, ByVal SecondLine As XCAMLine) As Boolean
        ' Delegates to = so the Nothing rules stay identical.
        If FirstLine = SecondLine Then
            Return False
        Else
            Return True
        End If
    End Operator
    '-----------------------------------------------------------------------------------------------------------------
    Public Overrides Function Clone() As XCAMPrimitive
        ' The clone gets no ID. The stored values are copied, as both lines keep them in StoreUnits.
        Dim ReturnLine As New XCAMLine(Format, ReadUnits, StoreUnits, ExtractUnits)
        ReturnLine._EndPointX = _EndPointX
        ReturnLine._EndPointY = _EndPointY
        Clone = ReturnLine
    End Function
    '-----------------------------------------------------------------------------------------------------------------
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units, _
                   ByVal tEndPointX As Double, ByVal tEndPointY As Double)
        ' The end points go through the setters after the base constructor sets the units, so they
        ' are taken in rUnits.
        MyBase.New(Format, rUnits, sUnits, eUnits)
        Type = XCAMPrimitiveType.Line
        ElementName = "Line"
        EndPointX = tEndPointX
        EndPointY = tEndPointY
    End Sub
    '-----------------------------------------------------------------------------------------------------------------
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        ' Leaves both end points at zero until Read or the setters fill them.
        MyBase.New(Format, rUnits, sUnits, eUnits)
        Type = XCAMPrimitiveType.Line
        ElementName = "Line"
    End Sub

End Class
