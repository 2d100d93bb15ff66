Option Compare Text

Imports System.Drawing
Imports System.Windows.Forms
Imports System.Xml

Imports PrilaRo
Imports IPC7x51PadstackName

'================================================================================
' Class: XCAMSquares
'
' Description:
'       A list of XCAMSquare objects.
'================================================================================
Public Class XCAMSquares
   Inherits PCBAtom

   ''' <summary>
   ''' This is the XML element name that Read requires as the node name and GenerateNode writes.
   ''' Each constructor sets it.
   ''' </summary>
   Protected ElementName As String

#Region " XCAMSquares Class Member Variable Declarations "
   '================================================================================
   ' Group: Class (global) variables reflecting the properties.
   '================================================================================
   Private _Squares As List(Of XCAMSquare)
   Private SquareFindID As String = ""
#End Region

#Region " XCAMSquares Class Properties "
   '================================================================================
   ' Group: XCAMSquares Class Properties
   '================================================================================
   '--------------------------------------------------------------------------------
   ' Property: Squares As List(Of XCAMSquare)
   '--------------------------------------------------------------------------------
   Public Property Squares() As List(Of XCAMSquare)
      Get
         Squares = _Squares
      End Get
      Set(ByVal Value As List(Of XCAMSquare))
         _Squares = Value
      End Set
   End Property 'Squares

#End Region

#Region " XCAMSquares Class Methods "
   '================================================================================
   ' Group: XCAMSquares Class Methods
   '================================================================================
   '--------------------------------------------------------------------------------
   ' Sub: Add(ByVal xSquare As XCAMSquare)
   '
   ' Description:
   '       Adds the XCAMSquare object to the Squares list.
   '--------------------------------------------------------------------------------
   Public Sub Add(ByVal xSquare As XCAMSquare)

      ' The list is created on first use, so a list that never received a square stays Nothing.
      ' Duplicates are not checked.
      If Squares Is Nothing Then
         Squares = New List(Of XCAMSquare)
      End If

      Squares.Add(xSquare)

   End Sub 'Add

   '--------------------------------------------------------------------------------
   ' Sub: Remove(ByVal xSquare As XCAMSquare)
   '
   ' Description:
   '       Removes the XCAMSquare object from the Squares list.
   '
   '--------------------------------------------------------------------------------
   Public Sub Remove(ByVal xSquare As XCAMSquare)

      If (Not Squares Is Nothing) Then
         ' List.Remove removes only the first matching entry and does nothing when there is
         ' none.
         Squares.Remove(xSquare)
      End If

   End Sub 'Remove

   '--------------------------------------------------------------------------------
   ' Sub: RemoveAt(ByVal index As Integer)
   '
   ' Description:
   '       Removes the XCAMSquare, at the index position, from the Squares list.
   '
   '--------------------------------------------------------------------------------
   Public Sub RemoveAt(ByVal index As Integer)

      If (Not Squares Is Nothing) Then
         ' An index outside 0 to Count - 1 throws ArgumentOutOfRangeException from
         ' List.RemoveAt.
         Squares.RemoveAt(index)
      End If

   End Sub 'RemoveAt

   '--------------------------------------------------------------------------------
   ' Function: SquareIDMatch(ByVal xSquare As XCAMSquare) As Boolean
   '
   ' Description:
   '     Used by the FindID function.
   '--------------------------------------------------------------------------------
   Private Function SquareIDMatch(ByVal xSquare As XCAMSquare) As Boolean
      SquareIDMatch = False
      ' Option Compare Text makes IDs match case-insensitively.
      If xSquare.ID = SquareFindID Then
         SquareIDMatch = True
      End If
   End Function 'SquareIDMatch

   '--------------------------------------------------------------------------------
   ' Function: FindID(ByVal ID As String) As XCAMSquare
   '
   ' Description:
   '    Returns a reference to an XCAMSquare that matches the ID of the XCAMSquare.
   '    If no match is found, then nothing is returned.
   '
   '--------------------------------------------------------------------------------
   Public Function FindID(ByVal ID As String) As XCAMSquare

      FindID = Nothing

      ' List.Find passes only the square to the predicate, so the search key travels through
      ' this field for SquareIDMatch to read.
      SquareFindID = ID
      If (Not Squares Is Nothing) And (Not SquareFindID Is Nothing) Then
         ' Find returns the first square whose ID matches, or Nothing when none does.
         FindID = Squares.Find(AddressOf SquareIDMatch)
      End If

   End Function 'FindID

   '--------------------------------------------------------------------------------
   ' Function: FindSquare(ByVal xSquare As XCAMSquare) As XCAMSquare
   '
   ' Description:
   '    Returns a reference to an XCAMSquare that matches the parameters of the object
   '    referred to by xSquare.
   '    If no match is found, then nothing is returned.
   '
   '--------------------------------------------------------------------------------
   Public Function FindSquare(ByVal xSquare As XCAMSquare) As XCAMSquare
      Dim SquaresIndex As Integer = 0
      Dim SquareFound As Boolean = False

      FindSquare = Nothing

      If (Not Squares Is Nothing) Then
         ' The loop stops at the first match, so later equal squares are never returned.
         While (SquaresIndex < NumSquares()) And (Not SquareFound)
            Dim xCurrentSquare As XCAMSquare = Squares(SquaresIndex)
            ' This uses XCAMSquare's = operator, so the first square equal by value is
            ' returned. That need not be the very instance passed in.
            If xCurrentSquare = xSquare Then
               FindSquare = xCurrentSquare
               SquareFound = True
            End If
            SquaresIndex += 1
         End While
      End If

   End Function 'FindSquare

   '--------------------------------------------------------------------------------
   ' Function: FindSquare(ByVal index As Integer) As XCAMSquare
   '
   ' Description:
   '    Returns a reference to an XCAMSquare that matches the array index of a
   '    XCAMSquare.
   '    If no match is found, then nothing is returned.
   '
   '--------------------------------------------------------------------------------
   Public Function FindSquare(ByVal index As Integer) As XCAMSquare

      FindSquare = Nothing

      ' A negative or too-large index returns Nothing rather than throwing, unlike RemoveAt.
      If (Not Squares Is Nothing) AndAlso (index >= 0) AndAlso (index < Squares.Count) Then
         FindSquare = Squares(index)
      End If

   End Function 'FindSquare

   '--------------------------------------------------------------------------------
   ' Function: NumSquares() As Integer
   '
   ' Description:
   '    Returns the total number of Squares contained in the Squares array.
   '
   '--------------------------------------------------------------------------------
   Public Function NumSquares() As Integer
      NumSquares = 0
      If Not Squares Is Nothing Then
         NumSquares = Squares.Count
      End If
   End Function 'NumSquares
#End Region

#Region " XCAMSquares File Access Methods "
   '================================================================================
   ' Group: XCAMSquares File Access Methods
   '--------------------------------------------------------------------------------
   ' Function: Read(ByVal XMLFilename As String) As Boolean
   '--------------------------------------------------------------------------------
   Public Function Read(ByVal XMLFilename As String) As Boolean

      Dim xmlDoc As New XmlDocument

      Read = True

      Try
         ' Load the XML file
         xmlDoc.Load(XMLFilename)

         ' Read the XML File
         Read = Read(xmlDoc.DocumentElement)
      Catch ex As Exception
         ' Any failure, from loading or from Read(Node), lands here. The user sees one generic
         ' message, the details go to the trace output, and the result is False.
         MsgBox(My.Resources.UnableToLoadXMLFile)
         Trace.WriteLine(ex.ToString)
         Read = False
      End Try

   End Function 'Read

   '--------------------------------------------------------------------------------
   ' Function: Read(ByVal Node As XmlNode) As Boolean
   '--------------------------------------------------------------------------------
   Public Function Read(ByVal Node As XmlNode) As Boolean
      Dim xAttr As XmlAttribute
      Dim xCurrentNode As XmlNode
      Dim xSquare As XCAMSquare

      Read = True

      ' Under Option Compare Text the element name match is case-insensitive. A wrong root
      ' shows a message and returns False without reading anything.
      If Node.Name <> ElementName Then
         MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
         Read = False
         Exit Function
      End If

      ' Loop through the attributes
      For Each xAttr In Node.Attributes
         Select Case xAttr.Name
         End Select
      Next

      ' Loop through any child nodes
      For Each xCurrentNode In Node.ChildNodes
         Select Case xCurrentNode.Name
            Case "Square"
               ' Each square gets this list's format and units, so its values are read in the
               ' list's ReadUnits.
               xSquare = New XCAMSquare(Format, ReadUnits, StoreUnits, ExtractUnits)
               xSquare.Read(xCurrentNode)
               ' Squares are appended to whatever the list already holds, so reading twice into
               ' the same object accumulates entries.
               Add(xSquare)
         End Select
      Next

   End Function 'Read

   '--------------------------------------------------------------------------------
   ' Function: GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
   '--------------------------------------------------------------------------------
   Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
      Dim xElement As XmlElement
      Dim xNewChild As XmlNode

      ' Add the top-level Squares object
      xElement = XMLDoc.CreateElement(ElementName)

      ' Add the Squares
      If Not Squares Is Nothing Then
         ' With no squares the element is written empty. Reading it back never calls Add, so
         ' Squares stays Nothing.
         For Each xSquare As XCAMSquare In Squares
            xNewChild = xSquare.GenerateNode(XMLDoc)
            xElement.AppendChild(xNewChild)
         Next
      End If

      GenerateNode = xElement

   End Function 'GenerateNode

   '--------------------------------------------------------------------------------
   ' Sub: Write(ByVal XMLFilename As String)
   '--------------------------------------------------------------------------------
   Public Sub Write(ByVal XMLFilename As String)
      ' Create an XML instance
      Dim xmlDoc As New XmlDocument
      ' XmlDocument.Save overwrites an existing file, and its exceptions are not caught here,
      ' unlike in Read.
      Dim xmlNode As XmlNode

      ' Generate the XML file nodes
      xmlNode = GenerateNode(xmlDoc)

      ' Append to XML document
      xmlDoc.AppendChild(xmlNode)

      ' Save to file
      xmlDoc.Save(XMLFilename)

   End Sub 'Write

#End Region

#Region " XCAMSquares Class Constructor "
   '================================================================================
   ' Group: XCAMSquares Class Constructor
   '================================================================================
   Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
      MyBase.New(Format, rUnits, sUnits, eUnits)
      ElementName = "Squares"
   End Sub

#End Region

End Class 'XCAMSquares

#Region " XCAMSquareArtwork Class "
'================================================================================
' Class: XCAMSquareArtwork
'================================================================================
Public Class XCAMSquareArtwork
   Inherits XCAMArtwork

   ''' <summary>
   ''' This is the XML element name that Read requires as the node name and GenerateNode writes.
   ''' Both constructors set it to "SquareArtwork".
   ''' </summary>
   Protected ElementName As String

#Region " XCAMSquareArtwork Class Member Variable Declarations "
   '================================================================================
   ' Group: Class (global) variables reflecting the properties.
   '================================================================================
   Private _Layer As String
   Private _Rotation As Double
   Private _LineWidth As Double
   Private _Filled As Boolean
#End Region


#Region " XCAMSquareArtwork Class Properties "
   '================================================================================
   ' Group: XCAMSquareArtwork Class Properties
   '================================================================================
   '--------------------------------------------------------------------------------
   ' Property: Layer As String
   '--------------------------------------------------------------------------------
   Public Property Layer() As String
      Get
         Layer = _Layer
      End Get
      Set(ByVal Value As String)
         _Layer = Value
      End Set
   End Property 'Layer

   '--------------------------------------------------------------------------------
   ' Property: Rotation As Double
   '--------------------------------------------------------------------------------
   Public Property Rotation() As Double
      Get
         Rotation = _Rotation
      End Get
      Set(ByVal Value As Double)
         _Rotation = Value
      End Set
   End Property 'Rotation

   '--------------------------------------------------------------------------------
   ' Property: LineWidth() As Double
   '--------------------------------------------------------------------------------
   Public Property LineWidth() As Double
      Get
         ' The value is held in StoreUnits; the getter converts it to ExtractUnits and the
         ' setter converts from ReadUnits. Changing Extract or Read units therefore alters what
         ' passes through the property without touching the stored number.
         LineWidth = ConvertUnits(_LineWidth, StoreUnits, ExtractUnits)
      End Get
      Set(ByVal Value As Double)
         _LineWidth = ConvertUnits(Value, ReadUnits, StoreUnits)
      End Set
   End Property

   '--------------------------------------------------------------------------------
   ' Property: Filled
   '--------------------------------------------------------------------------------
   Public Property Filled() As Boolean
      Get
         Filled = _Filled
      End Get
      Set(ByVal Value As Boolean)
         _Filled = Value
      End Set
   End Property

#End Region

#Region " XCAMSquareArtwork Class Methods "
   '================================================================================
   ' Group: XCAMSquareArtwork Class Methods
   '================================================================================
   '--------------------------------------------------------------------------------
   ' Function: DetermineLayer() As String
   '
   ' Description:
   '       Returns the layer associated with this artwork.
   '--------------------------------------------------------------------------------
   Public Overrides Function DetermineLayer() As String
      DetermineLayer = Layer
   End Function 'DetermineLayer

   '--------------------------------------------------------------------------------
   ' Sub: SetLayer(ByVal LayerName As String)
   '
   ' Description:
   '		Sets the layer name.
   '--------------------------------------------------------------------------------
   Public Overrides Sub SetLayer(ByVal LayerName As String)
      Layer = LayerName
   End Sub 'SetLayer

   '--------------------------------------------------------------------------------
   ' Function: Extents(ByVal Part As XCAMLandPattern) As RectangleF
   '
   ' Description:	Returns the extents of this artwork relative to its associated
   '             land pattern.
   '--------------------------------------------------------------------------------
   Public Overrides Function Extents(ByVal Part As XCAMLandPattern) As RectangleF
      Dim xPrim As XCAMSquare = Nothing
      ' Nothing on a structure is the default RectangleF, so without a primitive the result is
      ' an all-zero rectangle, not Nothing.
      Extents = Nothing

      If Not Primitive Is Nothing Then
         ' Assigning Primitive narrows it to XCAMSquare, so a primitive of any other kind
         ' throws an InvalidCastException here. Square artwork must carry a square primitive.
         xPrim = Primitive
      End If

      If Not xPrim Is Nothing Then
         ' Y is the top edge, so the rectangle assumes Y grows upward. For example, a square of
         ' Size 4 centred at X=10, Y=5 gives X=8, Y=7, Width=4, Height=4.
         With Extents
            .X = X - xPrim.Size / 2
            .Y = Y + xPrim.Size / 2
            .Width = xPrim.Size
            .Height = xPrim.Size
         End With
      End If

   End Function 'Extents

   '--------------------------------------------------------------------------------
   ' Sub: ChangeUnits(ByVal uType As UnitType, ByVal xUnits As Units, ByVal Recurse As RecursionType)
   '--------------------------------------------------------------------------------
   Public Overrides Sub ChangeUnits(ByVal uType As UnitType, ByVal xUnits As Units, ByVal Recurse As RecursionType)

      Select Case uType
         Case UnitType.Extract
            ExtractUnits = xUnits
         Case UnitType.Read
            ReadUnits = xUnits
         Case UnitType.Store
            ' _LineWidth is converted to the new StoreUnits before the unit setting changes.
            _LineWidth = ConvertUnits(_LineWidth, StoreUnits, xUnits)
            StoreUnits = xUnits
      End Select

      ' With Recurse, the primitive receives the same unit change; otherwise it keeps its own
      ' units.
      If Recurse = RecursionType.Recurse Then
         If Not Primitive Is Nothing Then
            Primitive.ChangeUnits(uType, xUnits, Recurse)
         End If
      End If

   End Sub 'ChangeUnits
#End Region

#Region " XCAMSquareArtwork File Access Methods "
   '================================================================================
   ' Group: XCAMSquareArtwork File Access Methods
   '--------------------------------------------------------------------------------
   ' Function: Read(ByVal XMLFilename As String) As Boolean
   '--------------------------------------------------------------------------------
   Public Overrides Function Read(ByVal XMLFilename As String) As Boolean
      Dim xDoc As New XmlDocument

      Read = True

      Try
         ' Load the XML file
         xDoc.Load(XMLFilename)

         ' Read the XML document
         Read = Read(xDoc.DocumentElement)
      Catch ex As Exception
         MsgBox(My.Resources.UnableToLoadXMLFile)
         Trace.WriteLine(ex.ToString)
         Read = False
      End Try

   End Function 'Read

   '--------------------------------------------------------------------------------
   ' Function: Read(ByVal Node As XmlNode) As Boolean
   '--------------------------------------------------------------------------------
   Public Overrides Function Read(ByVal Node As XmlNode) As Boolean

      Dim xAttr As XmlAttribute
      Dim xCurrentNode As XmlNode

      Read = True

      If Node.Name <> ElementName Then
         MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
         Read = False
         Exit Function
      End If

      ' Loop through the attributes
      For Each xAttr In Node.Attributes
         Select Case xAttr.Name
            Case "ID"
               ID = xAttr.Value
            Case "X"
               ' Visual Basic's implicit conversion turns the text into a Double using the
               ' current culture. Text that won't parse throws, and the file-level Read reports
               ' that as a load failure.
               X = xAttr.Value
            Case "Y"
               Y = xAttr.Value
            Case "Rotation"
               Rotation = xAttr.Value
            Case "Layer"
               Layer = xAttr.Value
            Case "LineWidth"
               ' The setter takes the attribute to be in ReadUnits and stores it in StoreUnits,
               ' while GenerateNode writes it in ExtractUnits. A written file reads back to the
               ' same width only when ReadUnits and ExtractUnits match.
               LineWidth = xAttr.Value
            Case "Filled"
               ' Option Compare Text makes this match case-insensitive, so "TRUE" is accepted.
               ' Any other value throws. Through Read(XMLFilename) that becomes a message and a
               ' False result, but a direct caller of Read(Node) gets the exception.
               If xAttr.Value = "true" Then
                  Filled = True
               ElseIf xAttr.Value = "false" Then
                  Filled = False
               Else
                  Throw New Exception
               End If
            Case "PrimID"
               ' Only the ID is recorded; no primitive object is attached here.
               PrimitiveID = xAttr.Value
         End Select
      Next

      ' Loop through any child nodes
      For Each xCurrentNode In Node.ChildNodes
         Select Case xCurrentNode.Name
         End Select
      Next

   End Function 'Read

   '--------------------------------------------------------------------------------
   ' Function:  GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
   '--------------------------------------------------------------------------------
   Public Overrides Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
      Dim xAttr As XmlAttribute
      Dim xElement As XmlElement

      xElement = XMLDoc.CreateElement(ElementName)

      ' ID and PrimID are written only when set, and Read leaves them unset when the attribute
      ' is missing.
      If (Not ID Is Nothing) Then
         xAttr = XMLDoc.CreateAttribute("ID")
         xAttr.Value = ID
         xElement.SetAttributeNode(xAttr)
      End If

      xAttr = XMLDoc.CreateAttribute("X")
      xAttr.Value = RoundValue(X, ExtractUnits)
      xElement.SetAttributeNode(xAttr)

      xAttr = XMLDoc.CreateAttribute("Y")
      xAttr.Value = RoundValue(Y, ExtractUnits)
      xElement.SetAttributeNode(xAttr)

      ' A zero rotation is left out. Read leaves Rotation at its default of 0 when the
      ' attribute is absent, so the round trip holds.
      If Rotation <> 0 Then
         xAttr = XMLDoc.CreateAttribute("Rotation")
         xAttr.Value = RoundValue(Rotation, ExtractUnits)
         xElement.SetAttributeNode(xAttr)
      End If

      xAttr = XMLDoc.CreateAttribute("Layer")
      xAttr.Value = Layer
      xElement.SetAttributeNode(xAttr)

      xAttr = XMLDoc.CreateAttribute("LineWidth")
      xAttr.Value = RoundValue(LineWidth, ExtractUnits)
      xElement.SetAttributeNode(xAttr)

      xAttr = XMLDoc.CreateAttribute("Filled")
      If Not Filled Then
         xAttr.Value = "false"
      Else
         xAttr.Value = "true"
      End If
      xElement.SetAttributeNode(xAttr)

      If Not PrimitiveID Is Nothing Then
         xAttr = XMLDoc.CreateAttribute("PrimID")
         xAttr.Value = PrimitiveID
         xElement.SetAttributeNode(xAttr)
      End If

      GenerateNode = xElement

   End Function 'GenerateNode

   '--------------------------------------------------------------------------------
   ' Sub: Write(ByVal XMLFilename As String)
   '--------------------------------------------------------------------------------
   Public Overrides Sub Write(ByVal XMLFilename As String)
      ' Create an XML instance
      Dim xmlDoc As New XmlDocument
      Dim xmlNode As XmlNode

      ' Generate the XML file nodes
      xmlNode = GenerateNode(xmlDoc)

      ' Append to XML document
      xmlDoc.AppendChild(xmlNode)

      ' Save to file
      xmlDoc.Save(XMLFilename)

   End Sub 'Write

   Public Shared Operator =(ByVal FirstSquareArtwork As XCAMSquareArtwork, ByVal SecondSquareArtwork As XCAMSquareArtwork) As Boolean
      If (FirstSquareArtwork Is Nothing) And (SecondSquareArtwork Is Nothing) Then Return True
      If ((FirstSquareArtwork Is Nothing) And (Not SecondSquareArtwork Is Nothing)) Or ((Not FirstSquareArtwork Is Nothing) And (SecondSquareArtwork Is Nothing)) Then Return False
      ' ID and Type are not compared, so artworks that differ only in ID are equal. LineWidth
      ' is compared as each getter returns it, in each object's own ExtractUnits. Layer is
      ' compared case-insensitively under Option Compare Text, and the primitives are compared
      ' with XCAMPrimitive's <> operator.
      If (FirstSquareArtwork.X = SecondSquareArtwork.X) AndAlso _
      (FirstSquareArtwork.Y = SecondSquareArtwork.Y) AndAlso _
      (FirstSquareArtwork.Rotation = SecondSquareArtwork.Rotation) AndAlso _
      (FirstSquareArtwork.Layer = SecondSquareArtwork.Layer) AndAlso _
      (FirstSquareArtwork.LineWidth = SecondSquareArtwork.LineWidth) AndAlso _
      (FirstSquareArtwork.Filled = SecondSquareArtwork.Filled) AndAlso _
      Not (FirstSquareArtwork.Primitive <> SecondSquareArtwork.Primitive) Then
         Return True
      End If
      Return False
   End Operator

   Public Shared Operator <>(ByVal FirstSquareArtwork As XCAMSquareArtwork, ByVal SecondSquareArtwork As XCAMSquareArtwork) As Boolean
      ' Defined as the negation of = so the two operators never disagree; Visual Basic requires
      ' them as a pair.
      If FirstSquareArtwork = SecondSquareArtwork Then Return False
      Return True
   End Operator

#End Region

#Region " XCAMSquareArtwork Class CONSTRUCTOR "
   '================================================================================
   ' Group: XCAMSquareArtwork Class Constructor Overload List
   '================================================================================
   Public Overrides Function Clone() As XCAMArtwork
      Dim xArtwork As New XCAMSquareArtwork(Format, ReadUnits, StoreUnits, ExtractUnits)
      xArtwork.ID = ID
      xArtwork.X = X
      xArtwork.Y = Y
      xArtwork.Type = Type
      xArtwork.Rotation = Rotation
      xArtwork.Layer = Layer
      xArtwork._LineWidth = _LineWidth
      xArtwork.Filled = Filled
      If Not Primitive Is Nothing Then
         ' The primitive is cloned rather than shared, so changes to the copy's primitive leave
         ' this one untouched.
         xArtwork.Primitive = Primitive.Clone
      End If

      Clone = xArtwork

   End Function

   '--------------------------------------------------------------------------------
   ' Constructor: New(ByVal Format As PCBFormat, _
   '                  ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units, _
   '                  ByVal tX As Double, ByVal tY As Double, _
   '                  ByVal tLayer As String, ByVal tLineWidth As Double, _
   '                  ByVal tFilled As Boolean, _
   '                  ByVal tRotation As Double)
   '--------------------------------------------------------------------------------
   Public Sub New(ByVal Format As PCBFormat, _
                  ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units, _
                  ByVal tX As Double, ByVal tY As Double, _
                  ByVal tLayer As String, ByVal tLineWidth As Double, _
                  ByVal tFilled As Boolean, _
                  ByVal tRotation As Double)
      MyBase.New(Format, rUnits, sUnits, eUnits)
      ElementName = "SquareArtwork"

      ' Type marks this artwork as square; Clone copies it to the new object.
      Type = XCAMArtworkType.Square

      X = tX
      Y = tY
      Layer = tLayer
      ' The setter treats tLineWidth as being in rUnits and stores it converted to sUnits. The
      ' base constructor has already set those units.
      LineWidth = tLineWidth
      Filled = tFilled
      Rotation = tRotation

   End Sub

   '--------------------------------------------------------------------------------
   ' Constructor: New(ByVal Format As PCBFormat, _
   '                  ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
   '--------------------------------------------------------------------------------
   Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
      MyBase.New(Format, rUnits, sUnits, eUnits)
      ElementName = "SquareArtwork"
      Type = XCAMArtworkType.Square
   End Sub

#End Region

End Class 'XCAMSquareArtwork Class

#End Region

#Region " XCAMTextPrimitive Class "
'================================================================================
' Class: XCAMText
' 
' Description: This object contains the information used to derive a text primitive.
'
'================================================================================
Public Class XCAMText
   Inherits XCAMPrimitive

   ''' <summary>
   ''' This is the XML element name that Read requires as the node name and GenerateNode writes.
   ''' Both constructors set it to "Text".
   ''' </summary>
   Protected ElementName As String

#Region " XCAMText Class Member Variable Declarations "
   '================================================================================
   ' Group: Class (global) variables reflecting the properties.
   '================================================================================
   Private _Source As XCAMTextSource
   Private _Value As String
#End Region


#Region " XCAMText Properties "
   '================================================================================
   ' Group: XCAMText Properties
   '================================================================================
   Public Property Source() As XCAMTextSource
      Get
         Source = _Source
      End Get
      Set(ByVal Value As XCAMTextSource)
         _Source = Value
      End Set
   End Property

   Public Property Value() As String
      Get
         Value = _Value
      End Get
      Set(ByVal Value As String)
         _Value = Value
      End Set
   End Property
#End Region

#Region " XCAMText Class Methods "
   '================================================================================
   ' Group: XCAMText Class Methods
   '================================================================================
   Public Overrides Sub RoundValues()
   End Sub

   ''' <summary>
   ''' Text has no dimensions, so only the unit settings change and Recurse is ignored.
   ''' </summary>
   Public Overrides Sub ChangeUnits(ByVal uType As UnitType, ByVal xUnits As Units, ByVal Recurse As RecursionType)
      Select Case uType
         Case UnitType.Extract
            ExtractUnits = xUnits
         Case UnitType.Read
            ReadUnits = xUnits
         Case UnitType.Store
            StoreUnits = xUnits
      End Select
   End Sub
#End Region

#Region " ATOM File Access Functions "
   '================================================================================
   ' Group: ATOM File Access Functions
   '================================================================================
   '--------------------------------------------------------------------------------
   ' Function: Read(ByVal XMLFilename As String) As Boolean
   '--------------------------------------------------------------------------------
   Public Overrides Function Read(ByVal XMLFilename As String) As Boolean
      Dim xDoc As New XmlDocument

      Read = True

      Try
         ' Load the XML file
         xDoc.Load(XMLFilename)

         ' Read the XML document
         Read = Read(xDoc.DocumentElement)
      Catch ex As Exception
         MsgBox(My.Resources.UnableToLoadXMLFile)
         Trace.WriteLine(ex.ToString)
         Read = False
      End Try

   End Function 'Read

   '--------------------------------------------------------------------------------
   ' Function: Read(ByVal Node As XmlNode) As Boolean
   '--------------------------------------------------------------------------------
   Public Overrides Function Read(ByVal Node As XmlNode) As Boolean
      Dim xAttr As XmlAttribute
      Dim xCurrentNode As XmlNode

      Read = True

      If Node.Name <> ElementName Then
         MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
         Read = False
         Exit Function
      End If

      ' Loop through the attributes
      For Each xAttr In Node.Attributes
         Select Case xAttr.Name
            Case "ID"
               ID = xAttr.Value
            Case "Source"
               ' Option Compare Text makes these matches case-insensitive. An unknown source
               ' throws, which is reported as a load failure when reached through
               ' Read(XMLFilename).
               If xAttr.Value = "REFDES" Then
                  Source = XCAMTextSource.RefDes
               ElseIf xAttr.Value = "PARTTYPE" Then
                  Source = XCAMTextSource.PartType
               ElseIf xAttr.Value = "VALUE" Then
                  Source = XCAMTextSource.Value
               Else
                  Throw New Exception
               End If
            Case "Value"
               Value = xAttr.Value
         End Select
      Next

      ' Loop through any child nodes
      For Each xCurrentNode In Node.ChildNodes
      Next

   End Function 'Read

   '--------------------------------------------------------------------------------
   ' Function: GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
   '--------------------------------------------------------------------------------
   Public Overrides Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode

      Dim xAttr As XmlAttribute
      Dim xElement As XmlElement

      ' Add the top level Text object
      xElement = XMLDoc.CreateElement(ElementName)

      ' Add the ID
      If (Not ID Is Nothing) Then
         xAttr = XMLDoc.CreateAttribute("ID")
         xAttr.Value = ID
         xElement.SetAttributeNode(xAttr)
      End If

      ' Add the source information
      xAttr = XMLDoc.CreateAttribute("Source")
      ' Every source other than RefDes and PartType is written as "VALUE", which Read maps back
      ' to XCAMTextSource.Value.
      If Source = XCAMTextSource.RefDes Then
         xAttr.Value = "REFDES"
      ElseIf Source = XCAMTextSource.PartType Then
         xAttr.Value = "PARTTYPE"
      Else
         xAttr.Value = "VALUE"
      End If
      xElement.SetAttributeNode(xAttr)

      ' Add the value property (if this value is filled in)
      If (Not Value Is Nothing) Then
         ' Value is written only when set, so a Nothing Value leaves the attribute out and Read
         ' leaves it Nothing.
         xAttr = XMLDoc.CreateAttribute("Value")
         xAttr.Value = Value
         xElement.SetAttributeNode(xAttr)
      End If

      GenerateNode = xElement
   End Function 'GenerateNode

   '--------------------------------------------------------------------------------
   ' Sub: Write(ByVal XMLFilename As String)
   '--------------------------------------------------------------------------------
   Public Overrides Sub Write(ByVal XMLFilename As String)
      ' Create an XML instance
      Dim xmlDoc As New XmlDocument
      Dim xmlNode As XmlNode

      ' Generate the XML file nodes
      xmlNode = GenerateNode(xmlDoc)

      ' Append to XML document
      xmlDoc.AppendChild(xmlNode)

      ' Save to file
      xmlDoc.Save(XMLFilename)

   End Sub 'Write

   '====================================================================================
   ' Group: Operators to be redefined included in this group
   '
   '====================================================================================
   Public Shared Operator =(ByVal FirstText As XCAMText, ByVal SecondText As XCAMText) As Boolean
      If (FirstText Is Nothing) And (SecondText Is Nothing) Then Return True
      If ((FirstText Is Nothing) And (Not SecondText Is Nothing)) Or ((Not FirstText Is Nothing) And (SecondText Is Nothing)) Then Return False
      If (FirstText.Source <> SecondText.Source) Then Return False
      ' Value only counts toward equality for Value-sourced text. RefDes and PartType texts
      ' compare equal whatever their Value, and ID is never compared. The string comparison is
      ' case-insensitive under Option Compare Text.
      If FirstText.Source = XCAMTextSource.Value Then
         ' A Nothing Value equals only another Nothing Value.
         If (FirstText.Value Is Nothing) And (SecondText.Value Is Nothing) Then Return True
         If (FirstText.Value Is Nothing) And (Not SecondText.Value Is Nothing) Then Return False
         If (Not FirstText.Value Is Nothing) And (SecondText.Value Is Nothing) Then Return False
         If FirstText.Value = SecondText.Value Then Return True
         Return False
      End If
      Return True
   End Operator

   Public Shared Operator <>(ByVal FirstText As XCAMText, ByVal SecondText As XCAMText) As Boolean
      ' Defined as the negation of = so the two operators never disagree.
      If FirstText = SecondText Then Return False
      Return True
   End Operator

#End Region

#Region " XCAMText Class Constructor "
   '--------------------------------------------------------------------------------
   ' Function: Clone() As XCAMPrimitive
   '--------------------------------------------------------------------------------
   Public Overrides Function Clone() As XCAMPrimitive
      Dim xText As New XCAMText(Format, ReadUnits, StoreUnits, ExtractUnits)
      xText.Source = Source
      xText.Value = Value
      Clone = xText
   End Function

   '--------------------------------------------------------------------------------
   ' Constructor: New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units, ByVal tSource As XCAMTextSource)
   '
   ' Description:
   ' 		Instantiates a new XCAMText object.
   '--------------------------------------------------------------------------------
   Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units, ByVal tSource As XCAMTextSource)

      MyBase.New(Format, rUnits, sUnits, eUnits)

      ' Set the type
      Type = XCAMPrimitiveType.Text

      ' Set the member variables
      Source = tSource

      ' Set the element name
      ElementName = "Text"

   End Sub 'New

   Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)

      MyBase.New(Format, rUnits, sUnits, eUnits)

      ' Set the type
      Type = XCAMPrimitiveType.Text

      ' Set the element name
      ElementName = "Text"

   End Sub 'New

#End Region

End Class

#End Region
