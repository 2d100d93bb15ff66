Option Compare Text

Imports System.Xml
Imports PrilaRo
Imports Geometry

''' <summary>
''' List of rectangle primitives, read from and written as a "Rectangles" element with one
''' "Rect" child each. The list stays Nothing until the first Add.
''' </summary>
Public Class XCAMRectangles
    Inherits PCBAtom

    ''' <summary>
    ''' Set only by the constructor. Read rejects a node whose name differs, ignoring case, and
    ''' GenerateNode uses it as the element name, so a file written here reads back.
    ''' </summary>
    Protected ElementName As String

    ''' <summary>
    ''' The public setter lets a caller replace or clear the list. Every member below treats Nothing
    ''' as an empty collection.
    ''' </summary>
    Public Property Rectangles As List(Of XCAMRectangle)

#Region " Rectangle Primitive Management "

    Public Sub Add(xRectangle As XCAMRectangle)
        ' There is no duplicate check, so the same rectangle can be stored twice. Remove then
        ' drops only its first occurrence.
        If Me.Rectangles Is Nothing Then Me.Rectangles = New List(Of XCAMRectangle)
        Me.Rectangles.Add(xRectangle)
    End Sub

    Public Sub Remove(xRectangle As XCAMRectangle)
        If Not Me.Rectangles Is Nothing Then
            ' List.Remove matches with Equals, not the = operator that FindRectangle uses, and
            ' does nothing when no entry matches. Unless XCAMRectangle overrides Equals, only the
            ' same instance is removed.
            Me.Rectangles.Remove(xRectangle)
        End If
    End Sub

    ''' <summary>
    ''' Does nothing while the list is Nothing. Otherwise an index out of range throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Public Sub RemoveAt(index As Integer)
        If Not Me.Rectangles Is Nothing Then
            ' Later entries shift down one place, so indexes held from FindRectangle(index) move
            ' after this call.
            Me.Rectangles.RemoveAt(index)
        End If
    End Sub

    ''' <summary>
    ''' Holds the ID for RectangleIDMatch, because the Predicate passed to List.Find takes only
    ''' the rectangle. FindID must not run concurrently on one instance.
    ''' </summary>
    Dim RectangleFindID As String = ""
    ''' <summary>
    ''' Called once for each entry by List.Find, in list order, until it returns True. It reads the
    ''' search ID from the shared field rather than from a parameter.
    ''' </summary>
    Private Function RectangleIDMatch(xRectangle As XCAMRectangle) As Boolean
        Dim IDMatch As Boolean
        IDMatch = False
        ' Option Compare Text makes the ID match case-insensitive.
        If xRectangle.ID = RectangleFindID Then
            IDMatch = True
        End If
        Return IDMatch
    End Function

    ''' <summary>
    ''' Returns the first rectangle whose ID matches. Returns Nothing when the list or the ID is
    ''' Nothing.
    ''' </summary>
    Public Function FindID(ID As String) As XCAMRectangle
        Dim FoundRectangle As XCAMRectangle
        FoundRectangle = Nothing
        ' The field is assigned before the Nothing checks, so it keeps the last ID searched even
        ' when the search is skipped.
        RectangleFindID = ID
        ' Uses And, not AndAlso, so both tests always run. Both are Is checks, so neither can
        ' throw.
        If Not Me.Rectangles Is Nothing And Not RectangleFindID Is Nothing Then
            ' Find returns the first entry for which the predicate is True, or Nothing when no
            ' entry matches. With duplicate IDs, the earlier one wins.
            FoundRectangle = Me.Rectangles.Find(AddressOf RectangleIDMatch)
        End If
        Return FoundRectangle
    End Function

    ''' <summary>
    ''' Compares with XCAMRectangle's = operator and returns the first stored rectangle equal to
    ''' the argument, not the argument itself. Returns Nothing when none match.
    ''' </summary>
    Public Function FindRectangle(xRectangle As XCAMRectangle) As XCAMRectangle
        Dim i As Integer
        i = 0
        Dim FoundRect As Boolean
        FoundRect = False
        Dim FoundRectangle As XCAMRectangle
        FoundRectangle = Nothing
        If Not Me.Rectangles Is Nothing Then
            ' NumRectangles is called on each pass. The FoundRect flag ends the loop at the first
            ' equal entry. For three stored rectangles where the second is equal, passes run at
            ' i=0 and i=1, then i becomes 2 and the loop exits.
            While (i < NumRectangles() And FoundRect = False)
                Dim tRect As XCAMRectangle
                tRect = Me.Rectangles.Item(i)
                ' This uses XCAMRectangle's overloaded = operator, so a different instance with
                ' equal values counts as found.
                If tRect = xRectangle Then
                    FoundRectangle = tRect
                    FoundRect = True
                End If
                i += 1
            End While
        End If
        Return FoundRectangle
    End Function

    ''' <summary>
    ''' An index outside 0 to Count-1 returns Nothing instead of throwing.
    ''' </summary>
    Public Function FindRectangle(index As Integer) As XCAMRectangle
        Dim FoundRectangle As XCAMRectangle
        FoundRectangle = Nothing
        ' AndAlso keeps Count from being read while the list is Nothing. With three entries, index
        ' 2 returns the last one, and index 3 or -1 returns Nothing.
        If Not Me.Rectangles Is Nothing AndAlso index >= 0 AndAlso index < Me.Rectangles.Count Then
            FoundRectangle = Me.Rectangles.Item(index)
        End If
        Return FoundRectangle
    End Function

    ''' <summary>
    ''' Gives 0 both for an empty list and for a list that was never created, so callers cannot tell
    ''' those cases apart.
    ''' </summary>
    Public Function NumRectangles() As Integer
        Dim tNumRectangles As Integer = 0
        If Not Me.Rectangles Is Nothing Then
            tNumRectangles = Me.Rectangles.Count
        End If
        Return tNumRectangles
    End Function

#End Region

    ''' <summary>
    ''' The root element of the file must itself be the "Rectangles" element. Exceptions from
    ''' loading or from the nested Read are caught here.
    ''' </summary>
    Public Function Read(XMLFilename As String) As Boolean
        Dim xmlDoc As XmlDocument
        xmlDoc = New XmlDocument
        Dim Success As Boolean
        Success = True
        Try
            xmlDoc.Load(XMLFilename)
            Success = Me.Read(xmlDoc.DocumentElement)
        Catch ex As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(ex.ToString)
            Success = False
        End Try
        Return Success
    End Function

    ''' <summary>
    ''' New rectangles are appended to any already held; the list is not cleared first. Reading the
    ''' same node twice therefore stores every rectangle twice.
    ''' </summary>
    Public Function Read(Node As XmlNode) As Boolean
        Dim Success As Boolean
        Success = True

        Dim xmlAttr As XmlAttribute
        Dim xmlNod As XmlNode
        Dim xRectangle As XCAMRectangle

        ' The element-name check is case-insensitive. Attributes are ignored and only "Rect"
        ' children are read. Each rectangle takes this collection's units.
        If Node.Name = Me.ElementName Then
            For Each xmlAttr In Node.Attributes
                Select Case xmlAttr.Name
                End Select
            Next
            For Each xmlNod In Node.ChildNodes
                ' Children with any other name, including comments and whitespace nodes, fall
                ' through the Select and are skipped.
                Select Case xmlNod.Name
                    Case "Rect"
                        xRectangle = New XCAMRectangle(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                        ' The Boolean result is not checked. A Rect child that fails its own Read
                        ' is still added, and this method still returns True.
                        xRectangle.Read(xmlNod)
                        Me.Add(xRectangle)
                End Select
            Next
        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, Me.ElementName))
            Success = False
        End If
        Return Success
    End Function

    ''' <summary>
    ''' The element is created by XMLDoc but not attached to it, so the caller must append it.
    ''' Children follow list order, so Read rebuilds the same order.
    ''' </summary>
    Public Function GenerateNode(XMLDoc As XmlDocument) As XmlNode

        Dim xParentNode As XmlElement
        xParentNode = XMLDoc.CreateElement(Me.ElementName)
        ' With no rectangles, an empty element is written.
        If Not Me.Rectangles Is Nothing Then
            For Each xRectangle In Me.Rectangles
                Dim n As XmlNode
                n = xRectangle.GenerateNode(XMLDoc)
                xParentNode.AppendChild(n)
            Next
        End If
        Return xParentNode
    End Function

    ''' <summary>
    ''' Builds a new document with the generated element as its root and saves it, replacing any
    ''' existing file. Unlike Read, this method has no Try, so load or save errors reach the caller.
    ''' </summary>
    Public Sub Write(XMLFilename As String)
        Dim xmlDoc As XmlDocument
        Dim xmlNode As XmlNode
        xmlDoc = New XmlDocument
        xmlNode = Me.GenerateNode(xmlDoc)
        xmlDoc.AppendChild(xmlNode)
        xmlDoc.Save(XMLFilename)
    End Sub


    Public Sub New(Format As PCBFormat, rUnits As Units, sUnits As Units, eUnits As Units)
        ' The base constructor receives the three unit settings. Read later passes them on to each
        ' XCAMRectangle it creates.
        MyBase.New(Format, rUnits, sUnits, eUnits)
        Me.ElementName = "Rectangles"
    End Sub

End Class

''' <summary>
''' Value holder for a primitive's geometry. Every backing field is public, so the properties
''' add no checks.
''' </summary>
Public Class XCAMShapeInfo
    ''' <summary>
    ''' Public fields, so code can bypass the properties below, which add no logic of their own.
    ''' </summary>
    Public _PrimitiveType As XCAMPrimitiveType
    Public _X As Double
    Public _Y As Double
    Public _Size As Double
    Public _Length As Double
    Public _Width As Double
    Public _Diameter As Double
    Public _EndPointX As Double
    Public _EndPointY As Double
    ''' <summary>
    ''' When set, the = operator reads indexes 1 to 4 of each corner list, so a set list needs at
    ''' least five entries or the comparison throws ArgumentOutOfRangeException. Index 0 is not
    ''' compared.
    ''' </summary>
    Public _CornerLengths As List(Of Double)
    Public _CornerStyles As List(Of XCAMCornerStyle)
    Public _CornerSwitches As List(Of Boolean)
    Public _Vertexes As List(Of XCAMVertex)

    Public Property PrimitiveType As XCAMPrimitiveType
        Get
            Return _PrimitiveType
        End Get
        Set(value As XCAMPrimitiveType)
            _PrimitiveType = value
        End Set
    End Property
    Public Property X As Double
        Get
            Return _X
        End Get
        Set(value As Double)
            _X = value
        End Set
    End Property
    Public Property Y As Double
        Get
            Return _Y
        End Get
        Set(value As Double)
            _Y = value
        End Set
    End Property
    Public Property Size As Double
        Get
            Return _Size
        End Get
        Set(value As Double)
            _Size = value
        End Set
    End Property
    Public Property Length As Double
        Get
            Return _Length
        End Get
        Set(value As Double)
            _Length = value
        End Set
    End Property
    Public Property Width As Double
        Get
            Return _Width
        End Get
        Set(value As Double)
            _Width = value
        End Set
    End Property
    Public Property Diameter As Double
        Get
            Return _Diameter
        End Get
        Set(value As Double)
            _Diameter = value
        End Set
    End Property
    Public Property EndPointX As Double
        Get
            Return _EndPointX
        End Get
        Set(value As Double)
            _EndPointX = value
        End Set
    End Property
    Public Property EndPointY As Double
        Get
            Return _EndPointY
        End Get
        Set(value As Double)
            _EndPointY = value
        End Set
    End Property
    Public Property CornerLengths As List(Of Double)
        Get
            Return _CornerLengths
        End Get
        Set(value As List(Of Double))
            _CornerLengths = value
        End Set
    End Property
    Public Property CornerStyles As List(Of XCAMCornerStyle)
        Get
            Return _CornerStyles
        End Get
        Set(value As List(Of XCAMCornerStyle))
            _CornerStyles = value
        End Set
    End Property
    Public Property CornerSwitches As List(Of Boolean)
        Get
            Return _CornerSwitches
        End Get
        Set(value As List(Of Boolean))
            _CornerSwitches = value
        End Set
    End Property
    Public Property Vertexes As List(Of XCAMVertex)
        Get
            Return _Vertexes
        End Get
        Set(value As List(Of XCAMVertex))
            _Vertexes = value
        End Set
    End Property

#Region " Operators "

    ''' <summary>
    ''' Is checks with And and Or evaluate every operand, but none can throw. After the first two
    ''' checks, both arguments are known to be non-Nothing.
    ''' </summary>
    Public Shared Operator =(ByVal FirstShapeInfo As XCAMShapeInfo, ByVal SecondShapeInfo As XCAMShapeInfo) As Boolean
        If FirstShapeInfo Is Nothing And SecondShapeInfo Is Nothing Then Return True
        If (FirstShapeInfo Is Nothing And Not SecondShapeInfo Is Nothing) Or _
            (Not FirstShapeInfo Is Nothing And SecondShapeInfo Is Nothing) Then Return False

        ' Each of the three corner lists must be Nothing on both sides or set on both sides; a
        ' mismatch returns False.
        If FirstShapeInfo.CornerLengths Is Nothing And Not SecondShapeInfo.CornerLengths Is Nothing Or Not FirstShapeInfo.CornerLengths Is Nothing And SecondShapeInfo.CornerLengths Is Nothing Or FirstShapeInfo.CornerStyles Is Nothing And Not SecondShapeInfo.CornerStyles Is Nothing Or Not FirstShapeInfo.CornerStyles Is Nothing And SecondShapeInfo.CornerStyles Is Nothing Or FirstShapeInfo.CornerSwitches Is Nothing And Not SecondShapeInfo.CornerSwitches Is Nothing Or Not FirstShapeInfo.CornerSwitches Is Nothing And SecondShapeInfo.CornerSwitches Is Nothing Then Return False

        ' The empty branch is for lists that are Nothing. The earlier check guarantees the other
        ' side is Nothing too, so there is nothing to compare.
        If FirstShapeInfo.CornerLengths Is Nothing Then
        ElseIf FirstShapeInfo.CornerLengths(1) = SecondShapeInfo.CornerLengths(1) Then
            ' Reached only when index 1 matched. For lengths {0,1,2,3,4} and {0,1,2,9,4}, this
            ' passes and the next line returns False at index 3.
            If FirstShapeInfo.CornerLengths(2) <> SecondShapeInfo.CornerLengths(2) Then Return False
            If FirstShapeInfo.CornerLengths(3) <> SecondShapeInfo.CornerLengths(3) Then Return False
            If FirstShapeInfo.CornerLengths(4) <> SecondShapeInfo.CornerLengths(4) Then Return False
        Else
            Return False
        End If
        ' Same pattern as the lengths: skipped when both are Nothing, False on the first differing
        ' index from 1 to 4.
        If FirstShapeInfo.CornerStyles Is Nothing Then
        ElseIf FirstShapeInfo.CornerStyles(1) = SecondShapeInfo.CornerStyles(1) Then
            If FirstShapeInfo.CornerStyles(2) <> SecondShapeInfo.CornerStyles(2) Then Return False
            If FirstShapeInfo.CornerStyles(3) <> SecondShapeInfo.CornerStyles(3) Then Return False
            If FirstShapeInfo.CornerStyles(4) <> SecondShapeInfo.CornerStyles(4) Then Return False
        Else
            Return False
        End If
        ' Same pattern again, for the Boolean switches.
        If FirstShapeInfo.CornerSwitches Is Nothing Then
        ElseIf FirstShapeInfo.CornerSwitches(1) = SecondShapeInfo.CornerSwitches(1) Then
            If FirstShapeInfo.CornerSwitches(2) <> SecondShapeInfo.CornerSwitches(2) Then Return False
            If FirstShapeInfo.CornerSwitches(3) <> SecondShapeInfo.CornerSwitches(3) Then Return False
            If FirstShapeInfo.CornerSwitches(4) <> SecondShapeInfo.CornerSwitches(4) Then Return False
        Else
            Return False
        End If

        ' Different primitive types are never equal. Size and Vertexes are not compared.
        If FirstShapeInfo.PrimitiveType = SecondShapeInfo.PrimitiveType Then
            ' Doubles are compared exactly, so 1.0 and 1.0000001 differ. Every field is compared
            ' whatever the primitive type, so fields a type does not use must match too.
            If FirstShapeInfo.X <> SecondShapeInfo.X Then Return False
            If FirstShapeInfo.Y <> SecondShapeInfo.Y Then Return False
            If FirstShapeInfo.Length <> SecondShapeInfo.Length Then Return False
            If FirstShapeInfo.Width <> SecondShapeInfo.Width Then Return False
            If FirstShapeInfo.EndPointX <> SecondShapeInfo.EndPointX Then Return False
            If FirstShapeInfo.EndPointY <> SecondShapeInfo.EndPointY Then Return False
            If FirstShapeInfo.Diameter <> SecondShapeInfo.Diameter Then Return False
        Else
            Return False
        End If

        Return True
    End Operator
    ''' <summary>
    ''' Defined as the negation of =, so both operators always agree, including when either argument
    ''' is Nothing.
    ''' </summary>
    Public Shared Operator <>(ByVal FirstShapeInfo As XCAMShapeInfo, ByVal SecondShapeInfo As XCAMShapeInfo) As Boolean
        If (FirstShapeInfo = SecondShapeInfo) Then Return False
        Return True
    End Operator

#End Region

    ''' <summary>
    ''' OldInfo must not be Nothing. The corner lists are copied into new lists, so changing one
    ''' object's lists does not change the other's. An empty source list gives Nothing, not an
    ''' empty list.
    ''' </summary>
    Public Sub New(OldInfo As XCAMShapeInfo)
        ' The scalar fields are value types, so assigning them copies them outright.
        Me.PrimitiveType = OldInfo.PrimitiveType
        Me.X = OldInfo.X
        Me.Y = OldInfo.Y
        Me.Size = OldInfo.Size
        Me.Length = OldInfo.Length
        Me.Width = OldInfo.Width
        Me.Diameter = OldInfo.Diameter
        Me.EndPointX = OldInfo.EndPointX
        Me.EndPointY = OldInfo.EndPointY
        Me.CornerLengths = Nothing
        If Not OldInfo.CornerLengths Is Nothing Then
            ' Copies entries in order. A source list {0,1,2,3,4} gives a new list holding the same
            ' five values, so a later Add to either list does not affect the other.
            For Each oldLength In OldInfo.CornerLengths
                If Me.CornerLengths Is Nothing Then
                    Me.CornerLengths = New List(Of Double)
                End If
                Me.CornerLengths.Add(oldLength)
            Next
        End If
        Me.CornerStyles = Nothing
        If Not OldInfo.CornerStyles Is Nothing Then
            ' Each entry is copied in order into a list created on the first pass. An empty source
            ' list therefore leaves CornerStyles as Nothing.
            For Each oldStyle In OldInfo.CornerStyles
                If Me.CornerStyles Is Nothing Then
                    Me.CornerStyles = New List(Of XCAMCornerStyle)
                End If
                Me.CornerStyles.Add(oldStyle)
            Next
        End If
        Me.CornerSwitches = Nothing
        If Not OldInfo.CornerSwitches Is Nothing Then
            ' The switches are Booleans, so the new list holds fully independent values.
            For Each oldSwitch In OldInfo.CornerSwitches
                If Me.CornerSwitches Is Nothing Then
                    Me.CornerSwitches = New List(Of Boolean)
                End If
                Me.CornerSwitches.Add(oldSwitch)
            Next
        End If
        ' Vertexes is assigned by reference, so both objects share one list.
        Me.Vertexes = OldInfo.Vertexes
    End Sub

    ''' <summary>
    ''' Leaves every list Nothing and every number zero.
    ''' </summary>
    Public Sub New()

    End Sub

End Class
