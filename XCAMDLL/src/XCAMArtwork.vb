' Abstract base for placed drawing items, each with an ID, an X/Y position, an optional linked
' primitive and a type tag. Coordinates are stored in the store unit; values assigned are
' converted from ReadUnits and values read are converted to ExtractUnits. Subclasses supply layer
' handling, unit changes, extents, cloning and XML reading and writing, while the base supplies a
' layer-name abbreviation and an = operator. That operator checks the type tag and all three unit
' settings, then casts both operands to the matching subclass and defers to that subclass's own =
' operator.
Option Compare Text

Imports PrilaRo
Imports System.Xml
Imports System.Drawing

Public MustInherit Class XCAMArtwork
    Inherits PCBAtom

    'Coordinates
    Private _ID As String
    Public Property ID() As String
        Get
            Return _ID
        End Get
        Set(ByVal Value As String)
            _ID = Value
        End Set
    End Property
    Private _X As Double
    ''' <summary>
    ''' X and Y are kept in StoreUnits; assigned values are taken as ReadUnits and read values are
    ''' returned in ExtractUnits.
    ''' </summary>
    Public Property X() As Double
        Get
            Return ConvertUnits(_X, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            _X = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Private _Y As Double
    Public Property Y() As Double
        Get
            Return ConvertUnits(_Y, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            _Y = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property

    'Primitive defining the artwork, and a way to ID the primitive for read-in
    Private _Primitive As XCAMPrimitive
    Public Property Primitive() As XCAMPrimitive
        Get
            Return _Primitive
        End Get
        Set(ByVal Value As XCAMPrimitive)
            _Primitive = Value
        End Set
    End Property
    Private _PrimitiveID As String
    Public Property PrimitiveID() As String
        Get
            ' A linked primitive's ID wins over _PrimitiveID: after PrimitiveID is set to "P1" and
            ' a primitive whose ID is "P2" is then linked, this returns "P2".
            If (Primitive IsNot Nothing) Then
                Return Primitive.ID
            Else
                Return _PrimitiveID
            End If
        End Get
        Set(ByVal Value As String)
            ' The field keeps the value for use before a primitive is linked; when one is linked,
            ' its ID is overwritten too, so both stay in step.
            _PrimitiveID = Value
            If (Primitive IsNot Nothing) Then
                Primitive.ID = Value
            End If
        End Set
    End Property

    'Artwork type
    Private _Type As XCAMArtworkType
    Public Property Type() As XCAMArtworkType
        Get
            Return _Type
        End Get
        Set(ByVal Value As XCAMArtworkType)
            _Type = Value
        End Set
    End Property

    'Set the layer
    Public MustOverride Sub SetLayer(ByVal LayerName As String)

    'Determines the layer name
    Public MustOverride Function DetermineLayer() As String

    Public MustOverride Sub ChangeUnits(ByVal uType As UnitType, ByVal xUnits As Units, ByVal Recurse As RecursionType)

    ''' <summary>
    ''' Known layer names map to three-letter codes and match case-insensitively under Option
    ''' Compare Text, so "silkscreen top" gives "SST". Any other name takes its first three
    ''' characters, so "COPPER TOP" gives "COP", and a name shorter than three characters makes
    ''' Substring throw. A Nothing layer returns Nothing.
    ''' </summary>
    Function GenerateLayerName(ByVal Layer As String) As String
        GenerateLayerName = Nothing
        If (Layer IsNot Nothing) Then
            Select Case Layer
                Case "KEEPOUT OPP SIDE"
                    GenerateLayerName = "KPO"
                Case "KEEPOUT ALL LAYERS"
                    GenerateLayerName = "KPA"
                Case "KEEPOUT TOP SIDE"
                    GenerateLayerName = "KPT"
                Case "SILKSCREEN TOP"
                    GenerateLayerName = "SST"
                Case "SILKSCREEN BOTTOM"
                    GenerateLayerName = "SSB"
                Case "PASTEMASK TOP"
                    GenerateLayerName = "PMT"
                Case "PASTEMASK BOTTOM"
                    GenerateLayerName = "PMB"
                Case "ASSEMBLY TOP"
                    GenerateLayerName = "AST"
                Case "ASSEMBLY BOTTOM"
                    GenerateLayerName = "ASB"
                Case "SOLDERMASK TOP"
                    GenerateLayerName = "SMT"
                Case "SOLDERMASK BOTTOM"
                    GenerateLayerName = "SMB"
                Case Else
                    GenerateLayerName = Layer.Substring(0, 3)
            End Select
        End If
    End Function

    Public MustOverride Function Extents(ByVal Part As XCAMLandPattern) As RectangleF

    ''' <summary>
    ''' The base returns Nothing, so only subclasses that override this produce a copy.
    ''' </summary>
    Public Overridable Function Clone() As XCAMArtwork
        Return Nothing
    End Function

    Public Shared Operator =(ByVal FirstArtwork As XCAMArtwork, ByVal SecondArtwork As XCAMArtwork) As Boolean
        ' Two Nothing operands are equal, while exactly one Nothing operand makes them unequal.
        If (FirstArtwork Is Nothing And SecondArtwork Is Nothing) Then
            Return True
        End If
        If (FirstArtwork Is Nothing And SecondArtwork IsNot Nothing) Or (FirstArtwork IsNot Nothing And SecondArtwork Is Nothing) Then
            Return False
        End If
        Dim test As Boolean = False
        ' AndAlso stops at the first mismatch, so identical geometry stored with different read,
        ' store or extract units is never equal.
        If ((FirstArtwork.Type = SecondArtwork.Type) AndAlso (FirstArtwork.ReadUnits = SecondArtwork.ReadUnits) AndAlso (FirstArtwork.StoreUnits = SecondArtwork.StoreUnits) AndAlso (FirstArtwork.ExtractUnits = SecondArtwork.ExtractUnits)) Then
            'Units match and basic data matches
            Select Case SecondArtwork.Type

                ' The Type tags already match here, so both operands are cast to the same
                ' subclass; a tag that disagrees with the real class makes the cast throw. Any
                ' Type value not listed here leaves test False, so such artworks never compare
                ' equal, even with themselves.
                Case XCAMArtworkType.Circle
                    Dim TestArtwork As XCAMCircleArtwork = SecondArtwork
                    ' Calls the subclass's = operator, chosen from the declared types after the
                    ' casts.
                    If (TestArtwork = CType(FirstArtwork, XCAMCircleArtwork)) Then
                        test = True
                    End If

                Case XCAMArtworkType.Line
                    Dim TestArtwork As XCAMLineArtwork = SecondArtwork
                    If (TestArtwork = CType(FirstArtwork, XCAMLineArtwork)) Then
                        test = True
                    End If

                Case XCAMArtworkType.Poly
                    Dim TestArtwork As XCAMPolyArtwork = SecondArtwork
                    If (TestArtwork = CType(FirstArtwork, XCAMPolyArtwork)) Then
                        test = True
                    End If

                Case XCAMArtworkType.Rectangle
                    Dim TestArtwork As XCAMRectangleArtwork = SecondArtwork
                    If (TestArtwork = CType(FirstArtwork, XCAMRectangleArtwork)) Then
                        test = True
                    End If

                Case XCAMArtworkType.Square
                    Dim TestArtwork As XCAMSquareArtwork = SecondArtwork
                    If (TestArtwork = CType(FirstArtwork, XCAMSquareArtwork)) Then
                        test = True
                    End If

                Case XCAMArtworkType.Text
                    Dim TestArtwork As XCAMTextArtwork = SecondArtwork
                    If (TestArtwork = CType(FirstArtwork, XCAMTextArtwork)) Then
                        test = True
                    End If
            End Select
        End If
        Return test
    End Operator

    Public Shared Operator <>(ByVal FirstArtwork As XCAMArtwork, ByVal SecondArtwork As XCAMArtwork) As Boolean
        ' Defined as the exact negation of =.
        If (FirstArtwork = SecondArtwork) Then
            Return False
        End If
        Return True
    End Operator

    'Reads XML data into a XCAMArtwork structure.  Will return false upon
    'failure.
    Public MustOverride Function Read(ByVal XMLFilename As String) As Boolean

    'Reads XML data into a XCAMArtwork structure.  Will return false upon
    'failure.
    Public MustOverride Function Read(ByVal Node As XmlNode) As Boolean

    'Writes XML data into an XmlNode, which can then be appended.
    Public MustOverride Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode

    'Writes XML data to the specified file
    Public MustOverride Sub Write(ByVal XMLFilename As String)

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class
