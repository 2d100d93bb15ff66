' Holds circle artwork, a list of circles, and named colour schemes for layers, and each of these
' saves itself to XML and loads itself back. Read(filename) loads a document and passes its root
' element to Read(node). Read(node) checks the element name, copies the attributes and builds
' child objects. GenerateNode builds the matching element, and Write saves that element as the
' root of a new document. Option Compare Text makes every string comparison and Select Case in
' this file ignore case, including element names, attribute names, true/false values and name
' lookups. Colour lookups go from XCAMColorSchemes by scheme name to XCAMColorScheme, which finds
' the first XCAMColorSet whose Name matches a layer name.
Option Compare Text

Imports PrilaRo
Imports System.Xml


''' <summary>
''' Circle-shaped artwork placed at the inherited X and Y on a named layer. The circle geometry
''' lives in the inherited Primitive, which this class casts to XCAMCircle wherever it needs it.
''' </summary>
<System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.StyleCop.CSharp.DocumentationRules", "SA1650:ElementDocumentationMustBeSpelledCorrectly", Justification:="Reviewed. Suppression is OK here.")> _
Public Class XCAMCircleArtwork
    Inherits XCAMArtwork

    ''' <summary>
    ''' Root element name used by Read and GenerateNode; both constructors set it to CircleArtwork,
    ''' and it must be set before either method runs.
    ''' </summary>
    Protected ElementName As String

    Private _Rotation As Double
    ''' <summary>
    ''' Written to XML only when nonzero, so a missing Rotation attribute leaves the value the
    ''' reading object already had.
    ''' </summary>
    Public Property Rotation() As Double
        Get
            Return _Rotation
        End Get
        Set(ByVal Value As Double)
            _Rotation = Value
        End Set
    End Property


    Private _Layer As String
    ''' <summary>
    ''' Returned and set by the DetermineLayer and SetLayer overrides, and always written to XML.
    ''' </summary>
    Public Property Layer() As String
        Get
            Return _Layer
        End Get
        Set(ByVal Value As String)
            _Layer = Value
        End Set
    End Property

    '
    ' This is the width of the line used draw the line if the circle is not filled
    '
    Private _LineWidth As Double
    ''' <summary>
    ''' Stored internally in StoreUnits. The setter passes an incoming value through ConvertUnits
    ''' from ReadUnits to StoreUnits, and the getter converts from StoreUnits to ExtractUnits. A
    ''' value set and then read back therefore changes scale whenever ReadUnits and ExtractUnits
    ''' differ. Code that copies the width between objects should use _LineWidth, as Clone does.
    ''' </summary>
    Public Property LineWidth() As Double
        Get
            Return ConvertUnits(_LineWidth, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            _LineWidth = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property

    '
    ' This determines if the circle is filled or drawn with an outline
    '
    Private _Filled As Boolean
    Public Property Filled() As Boolean
        Get
            Return _Filled
        End Get
        Set(ByVal Value As Boolean)
            _Filled = Value
        End Set
    End Property

    Private _Centroid As Boolean
    ''' <summary>
    ''' Read from XML like Filled, but the equality operator does not compare it.
    ''' </summary>
    Public Property Centroid() As Boolean
        Get
            Return _Centroid
        End Get
        Set(ByVal Value As Boolean)
            _Centroid = Value
        End Set
    End Property

    Public Overrides Function DetermineLayer() As String
        Return Layer
    End Function

    Public Overrides Sub SetLayer(ByVal LayerName As String)
        Layer = LayerName
    End Sub

    ''' <summary>
    ''' Starts from an empty RectangleF, which is returned when there is no primitive. Otherwise the
    ''' circle's own Extents is computed with the artwork position (X, Y) passed as a point. The
    ''' CType throws InvalidCastException if Primitive holds some other shape type.
    ''' </summary>
    Public Overrides Function Extents(ByVal Part As XCAMLandPattern) As RectangleF
        Dim Circle As XCAMCircle = Nothing

        Extents = New RectangleF()
        If (Not (Primitive Is Nothing)) Then Circle = CType(Primitive, XCAMCircle)
        If (Not (Circle Is Nothing)) Then Return Circle.Extents(New XCAMPoint(Me.X, Me.Y))
    End Function

    ''' <summary>
    ''' Replaces only the one unit setting named by uType. _LineWidth keeps its number, so after a
    ''' Store change that number is taken to be in the new store units rather than converted. With
    ''' Recurse, the same change is passed on to the primitive.
    ''' </summary>
    Public Overrides Sub ChangeUnits(ByVal uType As UnitType, ByVal xUnits As Units, ByVal Recurse As RecursionType)

        Select Case (uType)
            Case UnitType.Extract
                ExtractUnits = xUnits

            Case UnitType.Read
                ReadUnits = xUnits

            Case UnitType.Store
                StoreUnits = xUnits
        End Select

        If (Recurse = RecursionType.Recurse) Then
            If (Not (Primitive Is Nothing)) Then Primitive.ChangeUnits(uType, xUnits, Recurse)
        End If
    End Sub

    ''' <summary>
    ''' Catches any exception from loading or parsing, including the ones thrown for bad Filled or
    ''' Centroid text. The user sees a message box, the details go to Trace, and the result is
    ''' False.
    ''' </summary>
    Public Overrides Function Read(ByVal XMLFilename As String) As Boolean
        Dim XMLDoc As New XmlDocument()

        Read = True
        Try
            XMLDoc.Load(XMLFilename)
            Read = Read(XMLDoc.DocumentElement)
        Catch excep As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(excep.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Applies attributes in document order and ignores unknown attribute names. Numeric attributes
    ''' go through implicit string conversion, so a non-numeric X, Y, Rotation or LineWidth throws.
    ''' </summary>
    Public Overrides Function Read(ByVal Node As XmlNode) As Boolean
        Dim XMLAttribute As XmlAttribute
        Dim ChildNode As XmlNode
        Dim Status As Boolean = True

        ' When the root element has any other name, this shows a message and returns False without
        ' changing any property.
        If (Node.Name = ElementName) Then
            ' This node is a value node. Read all attributes
            For Each XMLAttribute In Node.Attributes
                Select Case (XMLAttribute.Name)
                    Case "ID"
                        ID = XMLAttribute.Value

                    Case "X"
                        X = XMLAttribute.Value

                    Case "Y"
                        Y = XMLAttribute.Value

                    Case "Rotation"
                        Rotation = XMLAttribute.Value

                    Case "Layer"
                        Layer = XMLAttribute.Value

                    Case "LineWidth"
                        ' Goes through the LineWidth setter, so the value from the file is treated
                        ' as being in ReadUnits.
                        LineWidth = XMLAttribute.Value

                    Case "Filled"
                        ' Because of Option Compare Text, TRUE or True also match. Any other text
                        ' throws, which stops the loop: attributes before this one stay applied
                        ' and later ones are skipped.
                        If (XMLAttribute.Value = "true") Then
                            Filled = True
                        ElseIf (XMLAttribute.Value = "false") Then
                            Filled = False
                        Else
                            Throw New Exception
                        End If

                    Case "Centroid"
                        If (XMLAttribute.Value = "true") Then
                            Centroid = True
                        ElseIf (XMLAttribute.Value = "false") Then
                            Centroid = False
                        Else
                            Throw New Exception
                        End If

                    Case "PrimID"
                        ' Only the identifier is stored; the Primitive object itself is not looked
                        ' up or created here.
                        PrimitiveID = XMLAttribute.Value

                End Select
            Next

            ' Now read all of the child nodes
            For Each ChildNode In Node.ChildNodes
                Select Case (ChildNode.Name)

                End Select
            Next

        Else
            ' This node is totally unexpected and we know nothing about it
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Status = False
        End If

        Return Status
    End Function


    ''' <summary>
    ''' Builds the element without attaching it to XMLDoc; Write or a parent collection appends it.
    ''' Rotation is left out when 0, and ID and PrimID when Nothing, while X, Y, Layer and LineWidth
    ''' are always written.
    ''' </summary>
    Public Overrides Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim NewElement As XmlElement = XMLDoc.CreateElement(ElementName)
        Dim NewAttribute As XmlAttribute

        If (ID IsNot Nothing) Then
            NewAttribute = XMLDoc.CreateAttribute("ID")
            NewAttribute.Value = ID
            NewElement.SetAttributeNode(NewAttribute)
        End If

        NewAttribute = XMLDoc.CreateAttribute("X")
        ' Position values pass through RoundValue for ExtractUnits before they are turned into
        ' text.
        NewAttribute.Value = XCAMFunctions.RoundValue(X, ExtractUnits).ToString
        NewElement.SetAttributeNode(NewAttribute)

        NewAttribute = XMLDoc.CreateAttribute("Y")
        NewAttribute.Value = XCAMFunctions.RoundValue(Y, ExtractUnits).ToString
        NewElement.SetAttributeNode(NewAttribute)

        NewAttribute = XMLDoc.CreateAttribute("Layer")
        NewAttribute.Value = Layer
        NewElement.SetAttributeNode(NewAttribute)

        If (Rotation <> 0.0) Then
            NewAttribute = XMLDoc.CreateAttribute("Rotation")
            NewAttribute.Value = XCAMFunctions.RoundValue(Rotation, ExtractUnits).ToString
            NewElement.SetAttributeNode(NewAttribute)
        End If

        NewAttribute = XMLDoc.CreateAttribute("LineWidth")
        ' The getter already returns the width in ExtractUnits, and that number is then rounded
        ' for the same units.
        NewAttribute.Value = XCAMFunctions.RoundValue(LineWidth, ExtractUnits).ToString
        NewElement.SetAttributeNode(NewAttribute)

        If (Primitive IsNot Nothing) Then
            Dim Circle As XCAMCircle = CType(Primitive, XCAMCircle)

            ' Writes Centroid and Filled only for a full circle, StartAngle 0 with SweepAngle 360.
            ' For an arc such as start 90, sweep 180, both attributes are left out, and reading
            ' the file back keeps whatever the reading object already holds.
            If (Circle.StartAngle = 0 And Circle.SweepAngle = 360) Then
                NewAttribute = XMLDoc.CreateAttribute("Centroid")
                If (Centroid = False) Then
                    NewAttribute.Value = "false"
                Else
                    NewAttribute.Value = "true"
                End If
                NewElement.SetAttributeNode(NewAttribute)
            End If
        End If

        If (Primitive IsNot Nothing) Then
            Dim Circle As XCAMCircle = CType(Primitive, XCAMCircle)

            If (Circle.StartAngle = 0 And Circle.SweepAngle = 360) Then
                NewAttribute = XMLDoc.CreateAttribute("Filled")
                If (Filled = False) Then
                    NewAttribute.Value = "false"
                Else
                    NewAttribute.Value = "true"
                End If
                NewElement.SetAttributeNode(NewAttribute)
            End If
        End If

        If (PrimitiveID IsNot Nothing) Then
            NewAttribute = XMLDoc.CreateAttribute("PrimID")
            NewAttribute.Value = PrimitiveID
            NewElement.SetAttributeNode(NewAttribute)
        End If

        Return NewElement
    End Function

    ''' <summary>
    ''' Unlike Read, this does not catch exceptions, so a save failure reaches the caller.
    ''' </summary>
    Public Overrides Sub Write(ByVal XMLFilename As String)
        Dim XMLDoc As New XmlDocument()
        Dim XMLNode As XmlNode

        XMLNode = GenerateNode(XMLDoc)
        XMLDoc.AppendChild(XMLNode)
        XMLDoc.Save(XMLFilename)
    End Sub

    ''' <summary>
    ''' Two Nothing operands are equal, and exactly one Nothing makes them unequal. Otherwise fields
    ''' are compared in order and the first difference decides. LineWidth is compared through the
    ''' getter, so each width is in its own object's ExtractUnits. ID, Centroid and PrimitiveID are
    ''' not compared, and the primitives use the operator defined for their type.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal FirstCircleArtwork As XCAMCircleArtwork, ByVal SecondCircleArtwork As XCAMCircleArtwork) As Boolean
        If (FirstCircleArtwork Is Nothing And SecondCircleArtwork Is Nothing) Then
            Return True
        ElseIf (FirstCircleArtwork Is Nothing And (Not (SecondCircleArtwork Is Nothing))) Then
            Return False
        ElseIf ((Not (FirstCircleArtwork Is Nothing)) And SecondCircleArtwork Is Nothing) Then
            Return False
        ElseIf (FirstCircleArtwork.X <> SecondCircleArtwork.X) Then
            Return False
        ElseIf (FirstCircleArtwork.Y <> SecondCircleArtwork.Y) Then
            Return False
        ElseIf (FirstCircleArtwork.Rotation <> SecondCircleArtwork.Rotation) Then
            Return False
        ElseIf (FirstCircleArtwork.Layer <> SecondCircleArtwork.Layer) Then
            Return False
        ElseIf (FirstCircleArtwork.LineWidth <> SecondCircleArtwork.LineWidth) Then
            Return False
        ElseIf (FirstCircleArtwork.Filled <> SecondCircleArtwork.Filled) Then
            Return False
        ElseIf (FirstCircleArtwork.Primitive <> SecondCircleArtwork.Primitive) Then
            Return False
        Else
            Return True
        End If
    End Operator

    ''' <summary>
    ''' Defined as the exact negation of =, so the two operators can never disagree.
    ''' </summary>
    Public Overloads Shared Operator <>(ByVal FirstCircleArtwork As XCAMCircleArtwork, ByVal SecondCircleArtwork As XCAMCircleArtwork) As Boolean
        If (FirstCircleArtwork = SecondCircleArtwork) Then
            Return False
        Else
            Return True
        End If
    End Operator

    ''' <summary>
    ''' Makes a separate copy with the same format and unit settings. _LineWidth is copied directly
    ''' because the property would convert StoreUnits to ExtractUnits on the way out and then
    ''' ReadUnits to StoreUnits on the way in. The primitive is cloned rather than shared, and stays
    ''' Nothing when the source has none.
    ''' </summary>
    Public Overrides Function Clone() As XCAMArtwork
        Dim NewCircleArtwork As New XCAMCircleArtwork(Format, ReadUnits, StoreUnits, ExtractUnits)

        NewCircleArtwork.ID = Me.ID
        NewCircleArtwork.X = Me.X
        NewCircleArtwork.Y = Me.Y
        NewCircleArtwork.Type = Me.Type
        NewCircleArtwork.Rotation = Me.Rotation
        NewCircleArtwork.Layer = Me.Layer
        NewCircleArtwork._LineWidth = Me._LineWidth
        NewCircleArtwork.Filled = Me.Filled
        NewCircleArtwork.Centroid = Me.Centroid
        NewCircleArtwork.PrimitiveID = Me.PrimitiveID
        If (Me.Primitive IsNot Nothing) Then NewCircleArtwork.Primitive = Me.Primitive.Clone

        Clone = NewCircleArtwork
    End Function


    ''' <summary>
    ''' tLineWidth passes through the LineWidth setter, so it is taken to be in rUnits.
    ''' </summary>
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units, ByVal tX As Double, ByVal tY As Double, ByVal tLayer As String, ByVal tLineWidth As Double, ByVal tFilled As Boolean, ByVal tRotation As Double)
        MyBase.New(Format, rUnits, sUnits, eUnits)

        ElementName = "CircleArtwork"
        Type = XCAMArtworkType.Circle

        X = tX
        Y = tY
        Layer = tLayer
        LineWidth = tLineWidth
        Filled = tFilled
        Rotation = tRotation
    End Sub

    ''' <summary>
    ''' Leaves position, layer and flags at their defaults for Read or Clone to fill in.
    ''' </summary>
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)

        ElementName = "CircleArtwork"
        Type = XCAMArtworkType.Circle
    End Sub
End Class

''' <summary>
''' A growable list of XCAMCircle objects, read and written as a Circles element with one Circle
''' child per entry.
''' </summary>
<System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.StyleCop.CSharp.DocumentationRules", "SA1650:ElementDocumentationMustBeSpelledCorrectly", Justification:="Reviewed. Suppression is OK here.")> _
Public Class XCAMCircles
    Inherits PCBAtom

    ' Start of Generic Code
    Protected ElementName As String

    ''' <summary>
    ''' Created on the first Add, so every member checks for Nothing and treats Nothing as an empty
    ''' list.
    ''' </summary>
    Private _Circles As List(Of XCAMCircle)
    Public Property Circles() As List(Of XCAMCircle)
        Get
            Return _Circles
        End Get
        Set(ByVal Value As List(Of XCAMCircle))
            _Circles = Value
        End Set
    End Property

    Public Sub Add(ByVal xCircle As XCAMCircle)
        If (Circles Is Nothing) Then Circles = New List(Of XCAMCircle)
        Circles.Add(xCircle)
    End Sub

    Public Sub Remove(ByVal xCircle As XCAMCircle)
        ' Removes the first entry the list itself considers equal; nothing happens when there is
        ' no match.
        If (Not (Circles Is Nothing)) Then Circles.Remove(xCircle)
    End Sub

    ''' <summary>
    ''' An index outside 0 to Count-1 makes List.RemoveAt throw ArgumentOutOfRangeException; with no
    ''' list this does nothing.
    ''' </summary>
    Public Sub RemoveAt(ByVal index As Integer)
        If (Not (Circles Is Nothing)) Then Circles.RemoveAt(index)
    End Sub


    ''' <summary>
    ''' Carries the search key into the CircleIDMatch predicate, because List.Find passes only the
    ''' element. FindID sets it right before each search.
    ''' </summary>
    Private CircleFindID As String = ""

    Private Function CircleIDMatch(ByVal xCircle As XCAMCircle) As Boolean
        Dim Status As Boolean = False

        If (xCircle.ID = CircleFindID) Then Status = True
        Return Status
    End Function

    ''' <summary>
    ''' Returns the first circle whose ID equals the given ID, ignoring case. Returns Nothing when
    ''' there is no list, the ID is Nothing, or nothing matches.
    ''' </summary>
    Public Function FindID(ByVal ID As String) As XCAMCircle
        FindID = Nothing
        CircleFindID = ID
        If ((Not (Circles Is Nothing)) And (Not (CircleFindID Is Nothing))) Then Return Circles.Find(AddressOf CircleIDMatch)
    End Function

    ''' <summary>
    ''' Scans linearly using the XCAMCircle = operator rather than reference identity, and returns
    ''' the first match or Nothing.
    ''' </summary>
    Public Function FindCircle(ByVal xCircle As XCAMCircle) As XCAMCircle
        Dim I As Integer = 0
        Dim Found As Boolean = False

        FindCircle = Nothing
        If (Not (Circles Is Nothing)) Then
            While ((I < NumCircles()) And (Not Found))
                Dim CompCircle As XCAMCircle

                CompCircle = Circles(I)
                If (CompCircle = xCircle) Then
                    FindCircle = CompCircle
                    Found = True
                End If
                I += 1
            End While
        End If
    End Function

    ''' <summary>
    ''' Returns Nothing instead of throwing for a bad index; for a list of 3, index 3 or -1 gives
    ''' Nothing.
    ''' </summary>
    Public Function FindCircle(ByVal index As Integer) As XCAMCircle
        FindCircle = Nothing
        If ((Not (Circles Is Nothing)) AndAlso (index >= 0) AndAlso (index < Circles.Count)) Then FindCircle = Circles(index)
    End Function

    Public Function NumCircles() As Integer
        Dim Number As Integer = 0

        If (Not (Circles Is Nothing)) Then Number = Circles.Count
        Return Number
    End Function

    ''' <summary>
    ''' Failures to load show a message box, write the exception to Trace and return False.
    ''' </summary>
    Public Function Read(ByVal XMLFilename As String) As Boolean
        Dim XMLDoc As New XmlDocument()

        Read = True
        Try
            XMLDoc.Load(XMLFilename)
            Read = Read(XMLDoc.DocumentElement)
        Catch excep As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(excep.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Appends to the existing list without clearing it, so reading twice into one object
    ''' duplicates every circle. Each Circle child gets a new XCAMCircle built with this
    ''' collection's format and units, and is added whatever its Read returns. Other child names are
    ''' ignored.
    ''' </summary>
    Public Function Read(ByVal Node As XmlNode) As Boolean
        Dim XMLAttribute As XmlAttribute
        Dim ChildNode As XmlNode
        Dim Status As Boolean = True

        If (Node.Name = ElementName) Then
            ' This node is a value node. Read all attributes
            For Each XMLAttribute In Node.Attributes
                Select Case (XMLAttribute.Name)

                End Select
            Next

            ' Now read all of the child nodes
            For Each ChildNode In Node.ChildNodes
                Select Case (ChildNode.Name)
                    Case "Circle"
                        Dim xCircle As New XCAMCircle(Format, ReadUnits, StoreUnits, ExtractUnits)

                        xCircle.Read(ChildNode)
                        Add(xCircle)

                End Select
            Next

        Else
            ' This node is totally unexpected and we know nothing about it
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Status = False
        End If

        Return Status
    End Function

    ''' <summary>
    ''' Children appear in list order; with no list the element is empty.
    ''' </summary>
    Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim NewElement As XmlElement = XMLDoc.CreateElement(ElementName)
        Dim Circle As XCAMCircle
        If (Not (Circles Is Nothing)) Then
            For Each Circle In Circles
                Dim xCircleNode As XmlNode

                xCircleNode = Circle.GenerateNode(XMLDoc)
                NewElement.AppendChild(xCircleNode)
            Next
        End If

        Return NewElement
    End Function

    Public Sub Write(ByVal XMLFilename As String)
        Dim XMLDoc As New XmlDocument()
        Dim XMLNode As XmlNode

        XMLNode = GenerateNode(XMLDoc)
        XMLDoc.AppendChild(XMLNode)
        XMLDoc.Save(XMLFilename)
    End Sub

    ' End of Generic Code

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ElementName = "Circles"
    End Sub

End Class

''' <summary>
''' A named scheme that maps layer names to colours through its XCAMColorSet entries.
''' </summary>
<System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.StyleCop.CSharp.DocumentationRules", "SA1650:ElementDocumentationMustBeSpelledCorrectly", Justification:="Reviewed. Suppression is OK here.")> _
Public Class XCAMColorScheme
    Protected ElementName As String

    Private _Name As String
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property

    ''' <summary>
    ''' Created on the first Add; FindColor and GenerateNode both handle a list that is still
    ''' Nothing.
    ''' </summary>
    Private _ColorSets As List(Of XCAMColorSet)
    Public Sub Add(ByVal ColorSet As XCAMColorSet)
        If (_ColorSets Is Nothing) Then _ColorSets = New List(Of XCAMColorSet)
        _ColorSets.Add(ColorSet)
    End Sub

    ''' <summary>
    ''' Holds the layer name for ColorMatch, because List.Find passes only the element.
    ''' </summary>
    Private ColorFind As String = ""
    Private Function ColorMatch(ByVal ColorSet As XCAMColorSet) As Boolean
        Dim Status As Boolean = False

        If (ColorSet.Name = ColorFind) Then Status = True
        Return Status
    End Function

    ''' <summary>
    ''' Returns the colour of the first colour set whose Name equals LayerName, ignoring case. With
    ''' no list or no match, Nothing gives the default Color structure, Color.Empty, so callers can
    ''' test IsEmpty.
    ''' </summary>
    Public Function FindColor(ByVal LayerName As String) As Drawing.Color
        Dim ColorSet As XCAMColorSet

        FindColor = Nothing
        ColorFind = LayerName
        If (Not (_ColorSets Is Nothing)) Then
            ColorSet = _ColorSets.Find(AddressOf ColorMatch)
            If (ColorSet IsNot Nothing) Then FindColor = ColorSet.Color
        End If
    End Function

    Public Function Read(ByVal XMLFilename As String) As Boolean
        Dim XMLDoc As New XmlDocument()

        Read = True
        Try
            XMLDoc.Load(XMLFilename)
            Read = Read(XMLDoc.DocumentElement)
        Catch excep As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(excep.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Appends to any colour sets already held, and adds each ColorSet child whatever its Read
    ''' returns.
    ''' </summary>
    Public Function Read(ByVal Node As XmlNode) As Boolean
        Dim XMLAttribute As XmlAttribute
        Dim ChildNode As XmlNode
        Dim Status As Boolean = True

        If (Node.Name = ElementName) Then
            ' This node is a value node. Read all attributes
            For Each XMLAttribute In Node.Attributes
                Select Case (XMLAttribute.Name)
                    Case "Name"
                        Name = XMLAttribute.Value


                End Select
            Next

            ' Now read all of the child nodes
            For Each ChildNode In Node.ChildNodes
                Select Case (ChildNode.Name)
                    Case "ColorSet"
                        Dim xColorSet As New XCAMColorSet

                        xColorSet.Read(ChildNode)
                        Add(xColorSet)

                End Select
            Next

        Else
            ' This node is totally unexpected and we know nothing about it
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Status = False
        End If

        Return Status
    End Function

    ''' <summary>
    ''' Name is left out when Nothing; colour sets follow in the order they were added.
    ''' </summary>
    Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim ColorSet As XCAMColorSet
        Dim NewElement As XmlElement = XMLDoc.CreateElement(ElementName)
        Dim NewAttribute As XmlAttribute
        Dim ColorSetNode As XmlNode

        If (Name IsNot Nothing) Then
            NewAttribute = XMLDoc.CreateAttribute("Name")
            NewAttribute.Value = Name
            NewElement.SetAttributeNode(NewAttribute)
        End If


        If (_ColorSets IsNot Nothing) Then
            For Each ColorSet In _ColorSets
                ColorSetNode = ColorSet.GenerateNode(XMLDoc)
                NewElement.AppendChild(ColorSetNode)
            Next
        End If

        Return NewElement
    End Function

    Public Sub Write(ByVal XMLFilename As String)
        Dim XMLDoc As New XmlDocument()
        Dim XMLNode As XmlNode

        XMLNode = GenerateNode(XMLDoc)
        XMLDoc.AppendChild(XMLNode)
        XMLDoc.Save(XMLFilename)
    End Sub

    Public Sub New()
        ElementName = "ColorScheme"
    End Sub

End Class

''' <summary>
''' Top-level container of colour schemes that are found by name, read and written as a ColorSchemes
''' element.
''' </summary>
<System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.StyleCop.CSharp.DocumentationRules", "SA1650:ElementDocumentationMustBeSpelledCorrectly", Justification:="Reviewed. Suppression is OK here.")> _
Public Class XCAMColorSchemes

    ' Start of Generic Code
    Protected ElementName As String

    ''' <summary>
    ''' Created on the first Add, which also runs for each ColorScheme child read from XML.
    ''' </summary>
    Private _ColorSchemes As List(Of XCAMColorScheme)

    Public Sub Add(ByVal ColorScheme As XCAMColorScheme)
        If (_ColorSchemes Is Nothing) Then _ColorSchemes = New List(Of XCAMColorScheme)
        _ColorSchemes.Add(ColorScheme)
    End Sub

    ''' <summary>
    ''' Search key for ColorSchemeMatch, set by FindColorScheme just before each search.
    ''' </summary>
    Private ColorSchemeName As String = ""

    Private Function ColorSchemeMatch(ByVal ColorScheme As XCAMColorScheme) As Boolean
        Dim Status As Boolean = False

        If (ColorScheme.Name = ColorSchemeName) Then Status = True
        Return Status
    End Function

    ''' <summary>
    ''' Returns the first scheme whose Name equals SchemeName, ignoring case, or Nothing when there
    ''' is no list or no match.
    ''' </summary>
    Public Function FindColorScheme(ByVal SchemeName As String) As XCAMColorScheme
        FindColorScheme = Nothing
        ColorSchemeName = SchemeName
        If (_ColorSchemes IsNot Nothing) Then Return _ColorSchemes.Find(AddressOf ColorSchemeMatch)
    End Function

    Public Function Read(ByVal XMLFilename As String) As Boolean
        Dim XMLDoc As New XmlDocument()

        Read = True
        Try
            XMLDoc.Load(XMLFilename)
            Read = Read(XMLDoc.DocumentElement)
        Catch excep As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(excep.ToString)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Appends schemes read from a file to those already present. If a name then appears twice,
    ''' FindColorScheme returns the earlier one.
    ''' </summary>
    Public Function Read(ByVal Node As XmlNode) As Boolean
        Dim XMLAttribute As XmlAttribute
        Dim ChildNode As XmlNode
        Dim Status As Boolean = True

        If (Node.Name = ElementName) Then
            ' This node is a value node. Read all attributes
            For Each XMLAttribute In Node.Attributes
                Select Case (XMLAttribute.Name)

                End Select
            Next

            ' Now read all of the child nodes
            For Each ChildNode In Node.ChildNodes
                Select Case (ChildNode.Name)
                    Case "ColorScheme"
                        Dim xColorScheme As New XCAMColorScheme()

                        xColorScheme.Read(ChildNode)
                        Add(xColorScheme)

                End Select
            Next

        Else
            ' This node is totally unexpected and we know nothing about it
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Status = False
        End If

        Return Status
    End Function

    ''' <summary>
    ''' Each scheme contributes its own element, including its colour sets, in the order the schemes
    ''' are held.
    ''' </summary>
    Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim NewElement As XmlElement = XMLDoc.CreateElement(ElementName)
        Dim ColorScheme As XCAMColorScheme
        If (_ColorSchemes IsNot Nothing) Then
            For Each ColorScheme In _ColorSchemes
                Dim xColorSchemeNode As XmlNode

                xColorSchemeNode = ColorScheme.GenerateNode(XMLDoc)
                NewElement.AppendChild(xColorSchemeNode)
            Next
        End If

        Return NewElement
    End Function

    ''' <summary>
    ''' Exceptions from building or saving the document are not caught here.
    ''' </summary>
    Public Sub Write(ByVal XMLFilename As String)
        Dim XMLNode As XmlNode
        Dim XMLDoc As New XmlDocument()

        XMLNode = GenerateNode(XMLDoc)
        XMLDoc.AppendChild(XMLNode)
        XMLDoc.Save(XMLFilename)
    End Sub
    ' End of Generic Code

    Public Sub New()
        ElementName = "ColorSchemes"
    End Sub
End Class
