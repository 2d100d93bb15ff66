' Models one padstack: a list of pads on named layers, the pin numbers that use it, a hole and a
' pin type, held with units from PCBAtom. Pads come in through Add, either directly or while Read
' walks "Pad" child elements, and GenerateNode and Write emit them as XML under the element named
' in ElementName, which the constructor sets. FindPad and FindLayer search pads by layer name,
' DetermineRotation tallies pad rotations with AddRotation to pick the most common one, and
' Generate_IPCName builds a land name from the pad on layer "TOP". The equality operators compare
' pin type and pads in order, which XCAMPadstacks uses when it filters duplicate padstacks.
Option Compare Text

Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.IO
Imports System.Math
Imports System.Xml

Imports PrilaRo
Imports PrilaRo.PCBFunctions


Imports IPC7x51PadstackName
Imports IPC7x51PadstackName.IPC7x51PadstackNameFunctions
''' <summary>
''' Because Option Compare Text is on, every string comparison with = or Select Case in this class
''' is case-insensitive, so layer "top" matches "TOP" and an "id" attribute or a "padstack" element
''' name is accepted when reading XML.
''' </summary>
Public Class XCAMPadstack
    Inherits PCBAtom

    'This class holds a collection of Pads, allowing padstacks to be easily manipulated
    Protected ElementName As String

    Private _ID As String
    ''' <value>Padstack value as a string.</value>
    ''' <returns>Padstack value as a string.</returns>
    Public Property ID() As String
        Get
            Return _ID
        End Get
        Set(ByVal Value As String)
            _ID = Value
        End Set
    End Property

    Private _IPCName As String
    ''' <summary>
    ''' IPCName of this padstack
    ''' </summary>
    ''' <value>IPCName value to select</value>
    ''' <returns>The IPCName of this padstack</returns>
    Public Property IPCName() As String
        Get
            ' The result of Generate_IPCName is not kept; the getter returns the stored _IPCName,
            ' which only the setter (also used by Read) assigns, so it stays Nothing until set and
            ' GenerateNode then leaves the attribute out.
            Generate_IPCName(Nothing)
            Return _IPCName
        End Get
        Set(ByVal Value As String)
            _IPCName = Value
        End Set
    End Property

    Private _Username As String
    ''' <summary>
    ''' username of this padstack
    ''' </summary>
    ''' <value>User defined name</value>
    ''' <returns>The username of this padstack</returns>
    Public Property Username() As String
        Get
            Return _Username
        End Get
        Set(ByVal Value As String)
            _Username = Value
        End Set
    End Property

    ''' <summary>
    ''' Pin numbers that share this padstack; created on the first Add(Integer) and extended by
    ''' XCAMPadstacks.Add when an equal padstack is merged into this one. Repeated numbers are kept.
    ''' </summary>
    Private _PinNumbers As List(Of Integer)
    Public Property PinNumbers() As List(Of Integer)
        Get
            Return _PinNumbers
        End Get
        Set(ByVal Value As List(Of Integer))
            _PinNumbers = Value
        End Set
    End Property

    ''' <summary>
    ''' Pads in insertion order; stays Nothing until the first Add(XCAMPad), so every reader checks
    ''' for Nothing. The order matters to the = operator, which compares pads index by index.
    ''' </summary>
    Private _Pads As List(Of XCAMPad)
    Public Property Pads() As List(Of XCAMPad)
        Get
            Return _Pads
        End Get
        Set(ByVal Value As List(Of XCAMPad))
            _Pads = Value
        End Set
    End Property

    Private _Hole As XCAMHole
    Public Property Hole() As XCAMHole
        Get
            Return _Hole
        End Get
        Set(ByVal Value As XCAMHole)
            _Hole = Value
        End Set
    End Property

    Private _PinType As XCAMPinType

    ''' <summary>
    ''' Pin Type of this padstack
    ''' </summary>
    ''' <value>The pin type</value>
    ''' <returns>The type of pin (through hole, via, testpoint, etc) of this padstack</returns>
    Public Property PinType() As XCAMPinType
        Get
            Return _PinType
        End Get
        Set(ByVal Value As XCAMPinType)
            _PinType = Value
        End Set
    End Property

    ''' <summary>
    ''' Add a pad to this padstack
    ''' </summary>
    ''' <param name="Pad">Pad to add to this padstack</param>
    ''' <remarks>No check is made to see if a pad on this padstack is on the layer or has the same type!</remarks>
    Public Overloads Sub Add(ByVal Pad As XCAMPad)
        ' Creating the list only here lets a new padstack keep Pads as Nothing, which the =
        ' operator treats as different from an empty list.
        If Pads Is Nothing Then
            Pads = New List(Of XCAMPad)
        End If
        Pads.Add(Pad)
    End Sub

    ''' <summary>
    ''' Same lazy creation as the pad overload; the same pin number can be added more than once.
    ''' </summary>
    Public Overloads Sub Add(ByVal PinNumber As Integer)
        If PinNumbers Is Nothing Then
            PinNumbers = New List(Of Integer)
        End If
        PinNumbers.Add(PinNumber)
    End Sub

    ''' <summary>
    ''' Carries the layer searched by FindPad into PadLayerNameMatch, because the Predicate passed
    ''' to List.Find receives only the pad.
    ''' </summary>
    Private PadLayerName As String = ""
    Private Function PadLayerNameMatch(ByVal Pad As XCAMPad) As Boolean
        Dim Found As Boolean = False
        If Pad.Layer = PadLayerName Then
            Found = True
        End If
        Return Found
    End Function

    ''' <summary>
    ''' Will search for a Pad on a specified layer.
    ''' </summary>
    ''' <param name="LayerName">The name of the layer to search for</param>
    ''' <returns>Pad on given layer</returns>
    Public Function FindPad(ByVal LayerName As String) As XCAMPad
        Dim PadVal As XCAMPad = Nothing
        If Pads IsNot Nothing Then
            ' Must be set before Find so the predicate sees the requested layer; Find returns the
            ' first pad whose layer matches, or Nothing.
            PadLayerName = LayerName
            PadVal = Pads.Find(AddressOf PadLayerNameMatch)
        End If
        Return PadVal
    End Function

    ''' <summary>
    ''' Sets only the unit slot chosen by uType (read, store or extract); with Recurse, each pad
    ''' receives the same call and passes it further down, while any other RecursionType changes
    ''' only this padstack.
    ''' </summary>
    Public Sub ChangeUnits(ByVal uType As UnitType, ByVal xUnits As Units, ByVal Recurse As RecursionType)
        'Need to recurse through all pads on this padstack and all coordinates and components on each pad
        Select Case uType
            Case UnitType.Read
                ReadUnits = xUnits
            Case UnitType.Store
                StoreUnits = xUnits
            Case UnitType.Extract
                ExtractUnits = xUnits
        End Select
        If Recurse = RecursionType.Recurse Then
            If Pads IsNot Nothing Then
                Dim p As XCAMPad
                For Each p In Pads
                    p.ChangeUnits(uType, xUnits, Recurse)
                Next p
            End If
        End If
    End Sub


    'Determine if this padstack occupies a layer
    Public Function FindLayer(ByVal Layer As String) As Boolean
        Dim i As Integer = 0
        Dim Found As Boolean = False
        If Pads IsNot Nothing Then
            ' Stops at the first pad on the layer; an empty or Nothing pad list gives False.
            Do While i < Pads.Count And Found = False
                If Pads.Item(i).Layer = Layer Then
                    Found = True
                End If
                i += 1
            Loop
        End If
        Return Found
    End Function


    'USED IN ROTATION
    Public Sub AddRotation(ByRef Rotations() As Double, ByRef NumRotations() As Integer, ByVal Rotation As Double)
        ' Rotations and NumRotations are parallel arrays in which NumRotations(i) counts how often
        ' Rotations(i) was seen. A value equal to an existing entry raises its count, otherwise
        ' both arrays grow by one, so both must be Nothing together or have the same length.
        Dim i As Integer
        Dim Found As Boolean = False
        If Rotations IsNot Nothing Then
            Dim qq As Double
            i = 0
            Do While i < Rotations.Length And Not Found
                qq = Rotations(i)
                ' Exact Double equality, so rotations that differ only by rounding count as
                ' separate entries.
                If Rotation = qq Then
                    NumRotations(i) += 1
                    Found = True
                End If
                i += 1
            Loop
        End If
        If Found = False Then
            If Rotations Is Nothing Then
                ReDim Rotations(0)
                ReDim NumRotations(0)
                Rotations(0) = Rotation
                NumRotations(0) = 1
            Else
                Dim ArrayLength As Integer = Rotations.Length
                ' ReDim Preserve to the old length adds one slot because VB array bounds are upper
                ' indices; for example length 2 becomes length 3 and the new rotation lands at
                ' index 2 with a count of 1.
                ReDim Preserve Rotations(ArrayLength)
                ReDim Preserve NumRotations(ArrayLength)
                Rotations(Rotations.Length - 1) = Rotation
                NumRotations(Rotations.Length - 1) = 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' This function will determine the most commonly used rotation of all the pad shapes in this Padstack.
    ''' </summary>
    ''' <returns>Most common Rotation used</returns>
    ''' <remarks>
    ''' The return value is returned as radians and ranges from 0 to 2 * PI.
    ''' </remarks>
    Public Function DetermineRotation() As Double
        ' Returns 0 when there are no pads. Example: pad rotations 0, 1.5, 0, 1.5 build Rotations
        ' [0, 1.5] with counts [2, 2].
        Dim Rotations() As Double = Nothing
        Dim NumRotations() As Integer = Nothing
        DetermineRotation = 0
        If Pads IsNot Nothing Then
            Dim p As XCAMPad
            For Each p In Pads
                AddRotation(Rotations, NumRotations, p.Rotation)
            Next p
            If Rotations IsNot Nothing Then
                Dim Biggest As Integer = 0
                Dim Counter As Integer = 0
                ' The >= lets a later entry win a tie: with counts [2, 2], index 0 is taken first,
                ' then index 1 since 2 >= 2, so 1.5 is returned. Entries are in the order their
                ' rotation first appeared among the pads.
                For Each x As Double In NumRotations
                    If x >= NumRotations(Biggest) Then Biggest = Counter
                    Counter += 1
                Next x
                DetermineRotation = Rotations(Biggest)
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns "" when there are no pads, "c0" when no pad is on layer TOP, and otherwise the text
    ''' of an IPC7x51PSName built from that pad's primitive. The result depends only on the TOP pad;
    ''' the Hole argument does not enter it.
    ''' </summary>
    Public Function Generate_IPCName(ByVal Hole As XCAMHole) As String
        Dim IPCPS As New IPC7x51PSName
        If Pads IsNot Nothing Then
            Dim Pad As XCAMPad = FindPad("TOP")
            If Pad IsNot Nothing Then
                If Pad.Primitive IsNot Nothing Then
                    Dim Lnd As New IPC7x51PadstackTopPad
                    Dim c As XCAMCircle
                    Dim s As XCAMSquare
                    Dim r As XCAMRectangle
                    Dim xCorner As IPC7x51PadstackLandShapeCorner
                    ' Only circle, square and rectangle primitives add a land; any other type, or
                    ' a pad without a primitive, leaves IPCPS without a land and its ToString is
                    ' returned as it stands.
                    Select Case Pad.Primitive.Type
                        Case XCAMPrimitiveType.Circle
                            c = DirectCast(Pad.Primitive, XCAMCircle)
                            Lnd.Diameter = c.Diameter
                            IPCPS.Add(Lnd)
                        Case XCAMPrimitiveType.Square
                            s = DirectCast(Pad.Primitive, XCAMSquare)
                            ' Any non-straight corner style records one corner radius for the
                            ' land, taken from CornerLength.
                            If s.CornerStyle <> XCAMCornerStyle.Straight Then
                                Lnd.CornerRadius = s.CornerLength
                                Lnd.CornerBoolean = True
                            End If
                            ' Per-corner data is added only when CornerSwitch holds exactly four
                            ' entries, giving one land corner each for upper left, upper right,
                            ' lower left and lower right. The XCAM corner style is cast by its
                            ' numeric value to the IPC corner shape enum.
                            If s.CornerSwitch IsNot Nothing AndAlso s.CornerSwitch.Count = 4 Then
                                xCorner = New IPC7x51PadstackLandShapeCorner
                                xCorner.CornerRadius = s.UpperLeftCornerLength
                                xCorner.CornerType = CornerSwitchType.UpperLeft
                                xCorner.CornerShapeType = CType(s.UpperLeftCornerStyle, IPC7x51CornersShapeType)
                                xCorner.CornerBoolean = s.UpperLeftCornerSwitch
                                Lnd.Add(xCorner)
                                xCorner = New IPC7x51PadstackLandShapeCorner
                                xCorner.CornerRadius = s.UpperRightCornerLength
                                xCorner.CornerType = CornerSwitchType.UpperRight
                                xCorner.CornerShapeType = CType(s.UpperRightCornerStyle, IPC7x51CornersShapeType)
                                xCorner.CornerBoolean = s.UpperRightCornerSwitch
                                Lnd.Add(xCorner)
                                xCorner = New IPC7x51PadstackLandShapeCorner
                                xCorner.CornerRadius = s.LowerLeftCornerLength
                                xCorner.CornerType = CornerSwitchType.LowerLeft
                                xCorner.CornerShapeType = CType(s.LowerLeftCornerStyle, IPC7x51CornersShapeType)
                                xCorner.CornerBoolean = s.LowerLeftCornerSwitch
                                Lnd.Add(xCorner)
                                xCorner = New IPC7x51PadstackLandShapeCorner
                                xCorner.CornerRadius = s.LowerRightCornerLength
                                xCorner.CornerType = CornerSwitchType.LowerRight
                                xCorner.CornerShapeType = CType(s.LowerRightCornerStyle, IPC7x51CornersShapeType)
                                xCorner.CornerBoolean = s.LowerRightCornerSwitch
                                Lnd.Add(xCorner)
                            End If
                            ' A square is described by one size, which is passed as the land
                            ' diameter.
                            Lnd.Diameter = s.Size
                            IPCPS.Add(Lnd)
                        Case XCAMPrimitiveType.Rectangle
                            r = DirectCast(Pad.Primitive, XCAMRectangle)
                            If r.CornerStyle <> XCAMCornerStyle.Straight Then
                                Lnd.CornerRadius = r.CornerLength
                                Lnd.CornerBoolean = True
                            End If
                            ' Same four-corner block as for the square, read from the rectangle's
                            ' corner properties.
                            If r.CornerSwitch IsNot Nothing AndAlso r.CornerSwitch.Count = 4 Then
                                xCorner = New IPC7x51PadstackLandShapeCorner
                                xCorner.CornerRadius = r.UpperLeftCornerLength
                                xCorner.CornerType = CornerSwitchType.UpperLeft
                                xCorner.CornerShapeType = CType(r.UpperLeftCornerStyle, IPC7x51CornersShapeType)
                                xCorner.CornerBoolean = r.UpperLeftCornerSwitch
                                Lnd.Add(xCorner)
                                xCorner = New IPC7x51PadstackLandShapeCorner
                                xCorner.CornerRadius = r.UpperRightCornerLength
                                xCorner.CornerType = CornerSwitchType.UpperRight
                                xCorner.CornerShapeType = CType(r.UpperRightCornerStyle, IPC7x51CornersShapeType)
                                xCorner.CornerBoolean = r.UpperRightCornerSwitch
                                Lnd.Add(xCorner)
                                xCorner = New IPC7x51PadstackLandShapeCorner
                                xCorner.CornerRadius = r.LowerLeftCornerLength
                                xCorner.CornerType = CornerSwitchType.LowerLeft
                                xCorner.CornerShapeType = CType(r.LowerLeftCornerStyle, IPC7x51CornersShapeType)
                                xCorner.CornerBoolean = r.LowerLeftCornerSwitch
                                Lnd.Add(xCorner)
                                xCorner = New IPC7x51PadstackLandShapeCorner
                                xCorner.CornerRadius = r.LowerRightCornerLength
                                xCorner.CornerType = CornerSwitchType.LowerRight
                                xCorner.CornerShapeType = CType(r.LowerRightCornerStyle, IPC7x51CornersShapeType)
                                xCorner.CornerBoolean = r.LowerRightCornerSwitch
                                Lnd.Add(xCorner)
                            End If
                            ' A rectangle passes length and width separately and leaves Diameter
                            ' unset.
                            Lnd.Length = r.Length
                            Lnd.Width = r.Width
                            IPCPS.Add(Lnd)
                    End Select
                End If
                Return IPCPS.ToString
            Else
                Return "c0"
            End If
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Reads in the XCAMPad data from an XML file.
    ''' </summary>
    ''' <param name="XMLFilename">the file to read</param>
    ''' <returns>true if successful</returns>
    Public Overloads Function Read(ByVal XMLFilename As String) As Boolean
        Dim LoadedXML As New XmlDocument
        ' An exception from loading or reading, or a False from Read(Node), makes this return
        ' False. On an exception the user is shown a message and it is written to the trace.
        Read = True
        Try
            LoadedXML.Load(XMLFilename)
            ' The root element must be named as in ElementName; otherwise Read(Node) shows a
            ' message and returns False without raising an exception.
            Read = Read(LoadedXML.DocumentElement)
        Catch ex As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(ex.ToString)
            Read = False
        End Try
    End Function

    ''' <summary>
    ''' Reads in the XCAM object from an XML element
    ''' </summary>
    ''' <param name="Node">the element to read</param>
    ''' <returns>true if successful</returns>
    Public Overloads Function Read(ByVal Node As XmlNode) As Boolean
        Dim ChildNode As XmlNode
        Dim Attrib As XmlAttribute
        Read = True
        ' Attributes other than ID, IPCName and Username and children other than Pad are ignored.
        ' Pads are appended to any already held, so reading into a padstack that has pads adds to
        ' them.
        If Node.Name = ElementName Then
            For Each Attrib In Node.Attributes
                Select Case Attrib.Name
                    Case "ID"
                        ID = Attrib.Value
                    Case "IPCName"
                        IPCName = Attrib.Value
                    Case "Username"
                        Username = Attrib.Value
                End Select
            Next
            For Each ChildNode In Node.ChildNodes
                Select Case ChildNode.Name
                    Case "Pad"
                        ' Each pad gets this padstack's format and current units; the Boolean from
                        ' p.Read does not change this method's return value.
                        Dim p As New XCAMPad(Format, ReadUnits, StoreUnits, ExtractUnits)
                        p.Read(ChildNode)
                        Add(p)
                End Select
            Next
        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Read = False
        End If
    End Function

    ''' <summary>
    ''' Builds an element named ElementName in XMLDoc without attaching it; the caller appends it.
    ''' Attributes are written only for values that are not Nothing, and pads follow in list order.
    ''' PinNumbers, PinType and Hole are not written, so they do not come back through Read.
    ''' </summary>
    Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim NewNode As XmlElement = XMLDoc.CreateElement(ElementName)
        Dim NewAttrib As XmlAttribute
        If ID IsNot Nothing Then
            NewAttrib = XMLDoc.CreateAttribute("ID")
            NewAttrib.Value = ID
            NewNode.SetAttributeNode(NewAttrib)
        End If
        ' Reading IPCName here runs Generate_IPCName through the property getter.
        If IPCName IsNot Nothing Then
            NewAttrib = XMLDoc.CreateAttribute("IPCName")
            NewAttrib.Value = IPCName
            NewNode.SetAttributeNode(NewAttrib)
        End If
        If Username IsNot Nothing Then
            NewAttrib = XMLDoc.CreateAttribute("Username")
            NewAttrib.Value = Username
            NewNode.SetAttributeNode(NewAttrib)
        End If
        Dim NewChildNode As XmlNode
        If Pads IsNot Nothing Then
            Dim p As XCAMPad
            For Each p In Pads
                NewChildNode = p.GenerateNode(XMLDoc)
                NewNode.AppendChild(NewChildNode)
            Next p
        End If
        Return NewNode
    End Function

    ''' <summary>
    ''' Creates a fresh document whose root is this padstack and saves it to XMLFilename, replacing
    ''' any existing file; exceptions from Save are not caught here.
    ''' </summary>
    Public Overloads Sub Write(ByVal XMLFilename As String)
        Dim NewXML As New XmlDocument
        Dim NewNode As XmlNode
        NewNode = GenerateNode(NewXML)
        NewXML.AppendChild(NewNode)
        NewXML.Save(XMLFilename)
    End Sub


    ''' <summary>
    ''' Two Nothing operands are equal and a single Nothing is not. Otherwise only PinType and the
    ''' pads count, so padstacks with different ID, Username, IPCName, pin numbers or hole can be
    ''' equal. Pads are compared pairwise by index with XCAMPad's &lt;&gt;, so the same pads in
    ''' another order are unequal, and a Nothing pad list differs from an empty one.
    ''' </summary>
    Public Shared Operator =(ByVal FirstPadstack As XCAMPadstack, ByVal SecondPadstack As XCAMPadstack) As Boolean
        If FirstPadstack Is Nothing And SecondPadstack Is Nothing Then
            Return True
        ElseIf (FirstPadstack Is Nothing And SecondPadstack IsNot Nothing) Or (FirstPadstack IsNot Nothing And SecondPadstack Is Nothing) Then
            Return False
        End If
        If FirstPadstack.PinType <> SecondPadstack.PinType Then Return False
        If Not (FirstPadstack.Pads Is Nothing And SecondPadstack.Pads Is Nothing) Then
            If (FirstPadstack.Pads IsNot Nothing And SecondPadstack.Pads Is Nothing) Or (FirstPadstack.Pads Is Nothing And SecondPadstack.Pads IsNot Nothing) Then
                Return False
            ElseIf FirstPadstack.Pads.Count <> SecondPadstack.Pads.Count Then
                Return False
            Else
                For i As Integer = 0 To FirstPadstack.Pads.Count - 1
                    If FirstPadstack.Pads.Item(i) <> SecondPadstack.Pads.Item(i) Then Return False
                Next
            End If
        End If
        Return True
    End Operator

    ''' <summary>
    ''' Defined as the negation of =, so it shares its rules for Nothing and pad order.
    ''' </summary>
    Public Shared Operator <>(ByVal FirstPadstack As XCAMPadstack, ByVal SecondPadstack As XCAMPadstack) As Boolean
        If FirstPadstack = SecondPadstack Then
            Return False
        End If
        Return True
    End Operator

    ''' <summary>
    ''' The copy gets the same format and units; each pad is copied through XCAMPad.Clone, while
    ''' Hole is assigned as it stands. ID, IPCName and PinNumbers are not carried over.
    ''' </summary>
    Public Function Clone() As XCAMPadstack
        Dim ReturnObject As New XCAMPadstack(Format, ReadUnits, StoreUnits, ExtractUnits)
        ReturnObject.Username = Username
        ReturnObject.PinType = PinType
        ReturnObject.Hole = Hole
        If Pads IsNot Nothing Then
            For Each p As XCAMPad In Pads
                ReturnObject.Add(p.Clone)
            Next
        End If
        Return ReturnObject
    End Function

    ''' <summary>
    ''' The ElementName set here is the name Read expects and GenerateNode writes; the format and
    ''' the three unit settings go to PCBAtom.
    ''' </summary>
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ElementName = "Padstack"
    End Sub
End Class
