' Represents a circle or arc primitive by its diameter, start angle and sweep angle, and moves it
' to and from an XML element named "Circle". The diameter is kept in StoreUnits: the setter
' converts incoming values from ReadUnits and the getter converts to ExtractUnits, while the
' angles are kept in degrees without conversion. A sweep of 360 is treated as a full circle, and
' GenerateNode then writes no angles. Extents hands the geometry to Geometry.Circle and passes the
' updated start point back to the caller.
Option Compare Text

Imports System.Xml

Public Class XCAMCircle
    Inherits XCAMPrimitive

    Protected ElementName As String
    Private _Diameter As Double             'Circle diameter.
    Private _StartAngle As Double           'Angle to start at
    Private _SweepAngle As Double           'Number of degrees in which to sweep.

    Public Property Diameter() As Double    'Circle diameter.
        Get
            ' Every read of Diameter, including in Extents, the = operator and GenerateNode, goes
            ' through this conversion to ExtractUnits.
            Diameter = ConvertUnits(Me._Diameter, Me.StoreUnits, Me.ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            Me._Diameter = ConvertUnits(Value, Me.ReadUnits, Me.StoreUnits)
        End Set
    End Property

    Public Property StartAngle() As Double  'Start angle in degrees.
        Get
            StartAngle = Me._StartAngle
        End Get
        Set(ByVal Value As Double)
            Me._StartAngle = Value
        End Set
    End Property

    Public Property SweepAngle() As Double 'Sweep angle in degrees.
        Get
            SweepAngle = Me._SweepAngle
        End Get
        Set(ByVal Value As Double)
            Me._SweepAngle = Value
        End Set
    End Property

    ''' <summary>
    ''' Only the unit setting changes; _Diameter is not converted, so changing StoreUnits makes the
    ''' same stored number count in the new units. Recurse is not used.
    ''' </summary>
    Public Overrides Sub ChangeUnits(ByVal uType As PrilaRo.UnitType, ByVal xUnits As PrilaRo.Units, ByVal Recurse As PrilaRo.RecursionType)
        Select Case uType
            Case PrilaRo.UnitType.Extract : Me.ExtractUnits = xUnits
            Case PrilaRo.UnitType.Read : Me.ReadUnits = xUnits
            Case PrilaRo.UnitType.Store : Me.StoreUnits = xUnits
        End Select
    End Sub

    Public Function Extents(ByRef StartPoint As XCAMPoint) As Drawing.RectangleF
        Dim myCircle As Geometry.Circle
        Dim myGeometryPoint As Geometry.Point
        Dim myExtents As System.Drawing.RectangleF

        myExtents = New System.Drawing.RectangleF
        ' The circle is built at the origin with the diameter in ExtractUnits; the position comes
        ' only from StartPoint.
        myCircle = New Geometry.Circle(0, 0, Me.Diameter, Me.StartAngle, Me.SweepAngle)
        myGeometryPoint = New Geometry.Point(StartPoint.X, StartPoint.Y)
        myExtents = myCircle.Extents(myGeometryPoint)
        ' The coordinates myGeometryPoint holds after the call are written back into the caller's
        ' StartPoint, which is passed ByRef.
        StartPoint.X = myGeometryPoint.X
        StartPoint.Y = myGeometryPoint.Y

        Return myExtents
    End Function

    Public Overrides Sub RoundValues()
        ' The stored value is rounded in StoreUnits, the units it is kept in.
        Me._Diameter = XCAMFunctions.RoundValue(Me._Diameter, Me.StoreUnits)
    End Sub

    Public Overrides Function Read(ByVal XMLFilename As String) As Boolean
        Dim XMLDoc As XmlDocument
        Dim Status As Boolean

        XMLDoc = New XmlDocument
        Status = True

        Try
            XMLDoc.Load(XMLFilename)
            Status = Me.Read(XMLDoc.DocumentElement)
        Catch myException As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(myException.ToString)
            Status = False
        End Try

        Return Status
    End Function

    ''' <summary>
    ''' Attribute strings are turned into Double implicitly, so a non-numeric value throws;
    ''' Read(XMLFilename) catches that, but a direct call does not. An attribute that is absent
    ''' leaves the current value in place.
    ''' </summary>
    Public Overrides Function Read(ByVal Node As XmlNode) As Boolean
        Dim myXMLAttribute As XmlAttribute
        Dim myXMLNode As XmlNode
        Dim Status As Boolean

        Status = True
        If Node.Name = Me.ElementName Then
            For Each myXMLAttribute In Node.Attributes
                Select Case myXMLAttribute.Name
                    Case "ID" : Me.ID = myXMLAttribute.Value
                    ' The diameter goes through the setter, so the file value is taken to be in
                    ' ReadUnits.
                    Case "Diameter" : Me.Diameter() = myXMLAttribute.Value
                    Case "StartAngle" : Me.StartAngle = myXMLAttribute.Value
                    Case "SweepAngle" : Me.SweepAngle = myXMLAttribute.Value
                End Select
            Next
            ' No child element names are handled, so any children of a Circle are ignored.
            For Each myXMLNode In Node.ChildNodes
                Select Case myXMLNode.Name
                End Select
            Next
        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, Me.ElementName))
            Status = False
        End If

        Return Status
    End Function

    Public Overrides Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim myXMLAttribute As XmlAttribute
        Dim CircleNode As XmlElement

        CircleNode = XMLDoc.CreateElement(Me.ElementName)
        With CircleNode
            If Not Me.ID Is Nothing Then
                myXMLAttribute = XMLDoc.CreateAttribute("ID")
                myXMLAttribute.Value = Me.ID
                .SetAttributeNode(myXMLAttribute)
            End If
            myXMLAttribute = XMLDoc.CreateAttribute("Diameter")
            ' The value written is in ExtractUnits, rounded by RoundValue for those units.
            myXMLAttribute.Value = XCAMFunctions.RoundValue(Me.Diameter, Me.ExtractUnits)
            .SetAttributeNode(myXMLAttribute)
            ' With a sweep of exactly 360 neither angle is written, so a reader keeps whatever
            ' angles the receiving circle already holds (0 and 360 for a new one).
            If Me.SweepAngle <> 360 Then
                myXMLAttribute = XMLDoc.CreateAttribute("StartAngle")
                myXMLAttribute.Value = XCAMFunctions.RoundValue(Me.StartAngle, Me.ExtractUnits)
                .SetAttributeNode(myXMLAttribute)
                myXMLAttribute = XMLDoc.CreateAttribute("SweepAngle")
                myXMLAttribute.Value = XCAMFunctions.RoundValue(Me.SweepAngle, Me.ExtractUnits)
                .SetAttributeNode(myXMLAttribute)
            End If
        End With

        Return CircleNode
    End Function

    Public Overrides Sub Write(ByVal XMLFilename As String)
        Dim XMLDoc As XmlDocument
        Dim XMLNode As XmlNode

        XMLDoc = New XmlDocument
        XMLNode = Me.GenerateNode(XMLDoc)
        XMLDoc.AppendChild(XMLNode)
        XMLDoc.Save(XMLFilename)
    End Sub

    ''' <summary>
    ''' Two Nothing values are equal and one Nothing is unequal to anything else; otherwise
    ''' diameters (both in ExtractUnits) and both angles must match exactly as Doubles. ID is not
    ''' compared.
    ''' </summary>
    Public Shared Operator =(ByVal FirstCircle As XCAMCircle, ByVal SecondCircle As XCAMCircle) As Boolean
        If FirstCircle Is Nothing And SecondCircle Is Nothing Then
            Return True
        ElseIf (FirstCircle Is Nothing And Not SecondCircle Is Nothing) Or (Not FirstCircle Is Nothing And SecondCircle Is Nothing) Then
            Return False
        End If
        If FirstCircle.Diameter <> SecondCircle.Diameter Then Return False
        If FirstCircle.StartAngle <> SecondCircle.StartAngle Then Return False
        If FirstCircle.SweepAngle <> SecondCircle.SweepAngle Then Return False

        Return True
    End Operator

    ''' <summary>
    ''' Always the opposite of the = operator.
    ''' </summary>
    Public Shared Operator <>(ByVal FirstCircle As XCAMCircle, ByVal SecondCircle As XCAMCircle) As Boolean
        If FirstCircle = SecondCircle Then Return False
        Return True
    End Operator

    ''' <summary>
    ''' The copy gets the same format and unit settings and the same geometry; ID is not copied.
    ''' </summary>
    Public Overrides Function Clone() As XCAMPrimitive
        Dim clonedCircle As XCAMCircle

        clonedCircle = New XCAMCircle(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
        ' The stored value is copied directly, as both circles keep it in the same StoreUnits.
        clonedCircle._Diameter = Me._Diameter
        clonedCircle.StartAngle = Me.StartAngle
        clonedCircle.SweepAngle = Me.SweepAngle

        Return clonedCircle
    End Function

    Public Sub New(ByVal Format As PrilaRo.PCBFormat, _
                   ByVal rUnits As PrilaRo.Units, _
                   ByVal sUnits As PrilaRo.Units, _
                   ByVal eUnits As PrilaRo.Units, _
                   ByVal tDiameter As Double, _
                   Optional ByVal tStartAngle As Double = 0, _
                   Optional ByVal tSweepAngle As Double = 360)
        ' The base constructor runs first so that ReadUnits and StoreUnits are set before the
        ' Diameter setter converts tDiameter, which is therefore taken to be in rUnits.
        MyBase.New(Format, rUnits, sUnits, eUnits)

        Me.Type = XCAMPrimitiveType.Circle
        Me.ElementName = "Circle"

        Me.Diameter = tDiameter
        Me.StartAngle = tStartAngle
        Me.SweepAngle = tSweepAngle
    End Sub


    ''' <summary>
    ''' Creates a zero-diameter full circle, the default that Read and Clone then fill in.
    ''' </summary>
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, _
                   ByVal rUnits As PrilaRo.Units, _
                   ByVal sUnits As PrilaRo.Units, _
                   ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)

        Me.Type = XCAMPrimitiveType.Circle
        Me.ElementName = "Circle"

        Me.Diameter = 0
        Me.StartAngle = 0
        Me.SweepAngle = 360
    End Sub

End Class
