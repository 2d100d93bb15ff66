' Holds one piece of text artwork: a position, a layer, a rotation, a mirror flag, a height and
' width, and an optional nested Primitive. Height and width are kept internally in StoreUnits.
' Their setters take values in ReadUnits and their getters return ExtractUnits, so the three unit
' settings must be in place before any length is assigned. Read(file) loads a document and passes
' its root to Read(node), which fills the properties from the attributes of an element named by
' ElementName. GenerateNode builds the matching element, and Write saves it as a document root.
' Option Compare Text makes every string comparison here case-insensitive, including element
' names, attribute names and layer names.
Option Compare Text

Imports XML = System.XML
Imports XCAMDLL.XCAMFunctions

Public Class XCAMTextArtwork
    Inherits XCAMArtwork

    ''' <summary>
    ''' Tag name that Read(node) requires and GenerateNode emits; both constructors set it to
    ''' "TextArtwork" before anything reads or writes XML.
    ''' </summary>
    Protected ElementName As String

    ''' <summary>
    ''' Kept in StoreUnits; only the Height and Width properties convert on the way in and out, so
    ''' assigning these fields directly, as Clone does, skips conversion.
    ''' </summary>
    Private _Height As Double
    Private _Width As Double
    Private _Rotation As Double
    Private _Mirror As Boolean
    Private _Layer As String

    Public Property Height() As Double
        Get
            Return ConvertUnits(_Height, StoreUnits, ExtractUnits)
        End Get

        Set(ByVal Value As Double)
            _Height = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property

    Public Property Width() As Double
        Get
            Return ConvertUnits(_Width, StoreUnits, ExtractUnits)
        End Get

        Set(ByVal Value As Double)
            _Width = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property

    Public Property Rotation() As Double
        Get
            Return _Rotation
        End Get

        Set(ByVal Value As Double)
            _Rotation = Value
        End Set
    End Property

    Public Property Mirror() As Boolean
        Get
            Return _Mirror
        End Get

        Set(ByVal Value As Boolean)
            _Mirror = Value
        End Set
    End Property

    Public Property Layer() As String
        Get
            Return _Layer
        End Get

        Set(ByVal Value As String)
            _Layer = Value
        End Set
    End Property

    Public Overrides Function DetermineLayer() As String
        Return Layer
    End Function

    Public Overrides Sub SetLayer(ByVal LayerName As String)
        Layer = LayerName
    End Sub

    Public Overrides Function Extents(ByVal Part As XCAMLandPattern) As System.Drawing.RectangleF
        Dim tExtents As New System.Drawing.RectangleF
        Return tExtents
    End Function

    ' Change Units
    Public Overrides Sub ChangeUnits(ByVal uType As PrilaRo.UnitType, ByVal xUnits As PrilaRo.Units, ByVal Recurse As PrilaRo.RecursionType)
        ' Only the unit setting changes; _Height and _Width keep their numbers, so switching
        ' StoreUnits makes the same stored number be read in the new units, while switching
        ' ReadUnits or ExtractUnits affects only later sets or gets.
        Select Case uType
            Case PrilaRo.UnitType.Extract
                ExtractUnits = xUnits
            Case PrilaRo.UnitType.Read
                ReadUnits = xUnits
            Case PrilaRo.UnitType.Store
                StoreUnits = xUnits
        End Select

        ' With Recurse, the nested Primitive, when present, gets the same unit change so its
        ' settings stay in step with this object.
        If Recurse = PrilaRo.RecursionType.Recurse Then
            If Not (Primitive Is Nothing) Then
                Primitive.ChangeUnits(uType, xUnits, Recurse)
            End If
        End If

    End Sub

    ' Read from XML File
    Public Overrides Function Read(ByVal XMLFilename As String) As Boolean
        Dim xDoc As New XML.XmlDocument
        Dim tBoolean As Boolean = True

        Try
            xDoc.Load(XMLFilename)
            ' The Boolean from Read(node) is returned. A wrong root element shows a message and
            ' returns False, as does a load or conversion that threw.
            tBoolean = Read(xDoc.DocumentElement)
        Catch e As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(e.ToString)
            tBoolean = False
        End Try

        Return tBoolean
    End Function

    ' Read from Node
    Public Overrides Function Read(ByVal Node As System.Xml.XmlNode) As Boolean
        Dim tBoolean As Boolean
        Dim XA As XML.XmlAttribute
        Dim XN As XML.XmlNode

        tBoolean = True

        ' Matched case-insensitively under Option Compare Text, so an element spelled
        ' "textartwork" is accepted too.
        If Node.Name = ElementName Then

            ' Unknown attributes are ignored. CDbl parses with the current culture and throws on
            ' text that is not a number; that exception is not caught here, only by Read(file).
            For Each XA In Node.Attributes
                Select Case XA.Name
                    Case "ID"
                        ID = XA.Value
                    Case "X"
                        X = CDbl(XA.Value)
                    Case "Y"
                        Y = CDbl(XA.Value)
                    ' Height and Width go through their setters, so the file values are taken as
                    ' ReadUnits and converted to StoreUnits.
                    Case "Height"
                        Height = CDbl(XA.Value)
                    Case "Width"
                        Width = CDbl(XA.Value)
                    Case "Rotation"
                        Rotation = CDbl(XA.Value)
                    Case "Mirror"
                        ' Case-insensitive, so "True" also sets the flag; any other value leaves
                        ' Mirror as it was rather than clearing it, which depends on the
                        ' constructors starting it at False.
                        If XA.Value = "true" Then
                            Mirror = True
                        End If
                    Case "Layer"
                        Layer = XA.Value
                    Case "PrimID"
                        PrimitiveID = XA.Value
                End Select
            Next XA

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

    ' Generate Node For Writing XML Files
    Public Overrides Function GenerateNode(ByVal XMLDoc As System.Xml.XmlDocument) As System.Xml.XmlNode
        Dim TextArtworkNode As XML.XmlElement
        Dim XA As XML.XmlAttribute

        ' ElementName must already be set, as the constructors do, since it names the element.
        TextArtworkNode = XMLDoc.CreateElement(ElementName)

        ' ID and PrimID are written only when set; X, Y, Height, Width, Rotation and Layer are
        ' always written.
        If Not (ID Is Nothing) Then
            XA = XMLDoc.CreateAttribute("ID")
            XA.Value = ID
            TextArtworkNode.SetAttributeNode(XA)
        End If

        XA = XMLDoc.CreateAttribute("X")
        XA.Value = RoundValue(X, ExtractUnits)
        TextArtworkNode.SetAttributeNode(XA)

        XA = XMLDoc.CreateAttribute("Y")
        XA.Value = RoundValue(Y, ExtractUnits)
        TextArtworkNode.SetAttributeNode(XA)

        ' Height and Width come from their getters, already in ExtractUnits, and are rounded for
        ' those units before becoming attribute text.
        XA = XMLDoc.CreateAttribute("Height")
        XA.Value = RoundValue(Height, ExtractUnits)
        TextArtworkNode.SetAttributeNode(XA)

        XA = XMLDoc.CreateAttribute("Width")
        XA.Value = RoundValue(Width, ExtractUnits)
        TextArtworkNode.SetAttributeNode(XA)

        XA = XMLDoc.CreateAttribute("Rotation")
        XA.Value = RoundValue(Rotation, ExtractUnits)
        TextArtworkNode.SetAttributeNode(XA)

        ' Mirror is written only when True; on reading, a missing attribute leaves the constructor
        ' default of False.
        If Mirror = True Then
            XA = XMLDoc.CreateAttribute("Mirror")
            XA.Value = "true"
            TextArtworkNode.SetAttributeNode(XA)
        End If

        XA = XMLDoc.CreateAttribute("Layer")
        XA.Value = Layer
        TextArtworkNode.SetAttributeNode(XA)

        If Not (PrimitiveID Is Nothing) Then
            XA = XMLDoc.CreateAttribute("PrimID")
            XA.Value = PrimitiveID
            TextArtworkNode.SetAttributeNode(XA)
        End If

        Return TextArtworkNode
    End Function

    'Write to XML File
    Public Overrides Sub Write(ByVal XMLFilename As String)
        Dim xDoc As New XML.XmlDocument
        Dim xNode As XML.XmlNode

        ' Builds a fresh document whose root is this object's element; XmlDocument.Save replaces
        ' any existing file at the path.
        xNode = GenerateNode(xDoc)
        xDoc.AppendChild(xNode)
        xDoc.Save(XMLFilename)

    End Sub

    Public Shared Operator =(ByVal FirstTextArtwork As XCAMTextArtwork, ByVal SecondTextArtwork As XCAMTextArtwork) As Boolean
        ' Two Nothings are equal and exactly one Nothing is unequal; the plain And and Or evaluate
        ' both sides, which causes no error because each side is only an Is Nothing test.
        If FirstTextArtwork Is Nothing And SecondTextArtwork Is Nothing Then
            Return True
        End If

        If (FirstTextArtwork Is Nothing And Not (SecondTextArtwork Is Nothing)) Or (Not (FirstTextArtwork Is Nothing) And SecondTextArtwork Is Nothing) Then
            Return False
        End If

        ' Any mismatch jumps to NotEqual, and a different X skips the block and falls through to
        ' it as well. Doubles are compared exactly, so 1.0 and 1.0000001 differ. Height and Width
        ' are compared through their getters, in each object's ExtractUnits. ID and Type are not
        ' compared.
        If (FirstTextArtwork.X = SecondTextArtwork.X) Then
            If FirstTextArtwork.Y <> SecondTextArtwork.Y Then
                GoTo NotEqual
            End If
            If FirstTextArtwork.Height <> SecondTextArtwork.Height Then
                GoTo NotEqual
            End If
            If FirstTextArtwork.Width <> SecondTextArtwork.Width Then
                GoTo NotEqual
            End If
            If FirstTextArtwork.Rotation <> SecondTextArtwork.Rotation Then
                GoTo NotEqual
            End If
            If FirstTextArtwork.Mirror <> SecondTextArtwork.Mirror Then
                GoTo NotEqual
            End If
            ' Case-insensitive under Option Compare Text, so "Top" equals "TOP".
            If FirstTextArtwork.Layer <> SecondTextArtwork.Layer Then
                GoTo NotEqual
            End If

            ' Uses the <> operator of the primitive's own type; only when that reports no
            ' difference is the result True.
            If Not (FirstTextArtwork.Primitive <> SecondTextArtwork.Primitive) Then
                GoTo ObjectsEqual
            End If
        End If

NotEqual:
        Return False
ObjectsEqual:
        Return True
    End Operator

    Public Shared Operator <>(ByVal FirstTextArtwork As XCAMTextArtwork, ByVal SecondTextArtwork As XCAMTextArtwork) As Boolean
        If (FirstTextArtwork = SecondTextArtwork) Then
            Return False
        End If

        Return True
    End Operator

    'Create a copy of this object
    Public Overrides Function Clone() As XCAMArtwork
        ' The copy takes this object's format and unit settings, so the raw stored values copied
        ' below mean the same thing in it.
        Dim TextArtwork As New XCAMTextArtwork(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)

        TextArtwork.ID = ID
        TextArtwork.X = X
        TextArtwork.Y = Y
        TextArtwork.Type = Type
        TextArtwork.Rotation = Rotation
        TextArtwork.Layer = Layer
        ' Stored fields are copied directly, because the properties would read a value in
        ' ExtractUnits and store it as if it were ReadUnits, which changes it whenever those two
        ' settings differ.
        TextArtwork._Height = _Height
        TextArtwork._Width = _Width
        TextArtwork.Mirror = Mirror
        ' The primitive is cloned rather than shared, so later edits to one object's primitive do
        ' not reach the other.
        If Not (Me.Primitive Is Nothing) Then TextArtwork.Primitive = Me.Primitive.Clone()

        Return TextArtwork
    End Function

    'Creates object and sets properties
    Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units, ByVal tX As Double, ByVal tY As Double, ByVal tLayer As String, ByVal tRotation As Double, ByVal tHeight As Double, ByVal tWidth As Double, Optional ByVal tMirror As Boolean = False)
        ' The base constructor runs first so the unit settings exist before the Height and Width
        ' setters convert tHeight and tWidth from ReadUnits.
        MyBase.New(Format, rUnits, sUnits, eUnits)

        ElementName = "TextArtwork"

        Type = XCAMArtworkType.Text
        X = tX
        Y = tY
        Layer = tLayer
        Rotation = tRotation
        Height = tHeight
        Width = tWidth
        Mirror = tMirror

    End Sub

    'Creates object, but sets no properties
    Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        ' Height, Width, Rotation and Layer keep their field defaults, 0 and Nothing, until Read
        ' or the property setters fill them.
        MyBase.New(Format, rUnits, sUnits, eUnits)

        ElementName = "TextArtwork"

        Type = XCAMArtworkType.Text

        ' Mirror starts False so that Read only has to handle the "true" case.
        Mirror = False

    End Sub

End Class
