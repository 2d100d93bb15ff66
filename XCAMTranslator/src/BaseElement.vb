' Models the drawn pieces of a part as elements: a base element that holds one point, a segment
' that is just that point, and an arc that adds two angles and two more points. Each element reads
' its fields in a fixed order from the current text line, writes them back to a stream in the same
' order, and copies them into PartData draw arrays. Coordinates are kept in StoreUnits. Setters
' convert from ReadUnits and getters convert to ExtractUnits, so each value passes through both
' conversions between reading and writing.
Option Strict On

Imports PrilaRo
Imports Geometry
Public Class PadsElement
    Inherits PCBAtom

    ''' <summary>
    ''' The element kind, set by each subclass constructor so callers can tell segments from arcs
    ''' without a type check.
    ''' </summary>
    Private pe_Type As PadsElementType
    ''' <summary>
    ''' Held in StoreUnits and reached only through X, which applies the unit conversions.
    ''' </summary>
    Private pe_X As Double
    Private pe_Y As Double

    Property Type() As PadsElementType
        Get
            Return pe_Type
        End Get
        Set(ByVal Value As PadsElementType)
            pe_Type = Value
        End Set
    End Property

    Property X() As Double
        Get
            ' Callers get ExtractUnits here, not the units the value was read in, so setting X and
            ' reading it back gives the same number only when ReadUnits equals ExtractUnits.
            Return ConvertUnits(pe_X, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            ' Incoming values are taken to be in ReadUnits no matter who calls the setter.
            pe_X = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property

    Property Y() As Double
        Get
            Return ConvertUnits(pe_Y, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pe_Y = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property

    Sub SetFormat(ByVal PartTypeFormat As PCBFormat)
        ' Replaces the format given at construction with the part type's format.
        Format = PartTypeFormat
    End Sub

    Public Overridable Sub Import(ByRef pData As PartData, ByVal Index As Integer)

    End Sub

    ''' <summary>
    ''' The base writes only the point, into the normal or AC draw arrays at Index, and PieceType
    ''' does not affect it. CSng narrows each coordinate to Single, which keeps only about seven
    ''' significant digits.
    ''' </summary>
    Public Overridable Sub Export(ByRef pData As PartData, ByVal Index As Integer, ByVal AC As Boolean, ByVal PieceType As PadsPieceType)
        ' NOTE: This needs to be called with the beginning index into the part.DT_DRAW 
        ' of the current piece
        If AC = False Then
            pData.int_draw_X(Index) = CSng(X)
            pData.int_draw_Y(Index) = CSng(Y)
        Else 'AC
            pData.int_AC_draw_X(Index) = CSng(X)
            pData.int_AC_draw_Y(Index) = CSng(Y)
        End If
    End Sub

    ''' <summary>
    ''' With an empty body this returns False, the default Boolean value.
    ''' </summary>
    Overridable Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean

    End Function

    Overridable Sub Write(ByRef StreamWrite As System.IO.StreamWriter, ByVal Version As PadsVersion)

    End Sub

    Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class

Public Class PadsSegment
    Inherits PadsElement

    ''' <summary>
    ''' Reads X then Y from MyLine. When Parse_Double takes its value ByRef, VB copies the result
    ''' back through the property setters, so the parsed numbers are converted from ReadUnits.
    ''' </summary>
    Public Overrides Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        ' This is a segment

        Parser.Parse_Double(MyLine, X, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, Y, OptionalType.NotOptionalProp)

        ' Moves to the next line so the caller's MyLine already holds the following record. The
        ' function returns True whatever was parsed.
        MyLine = Parser.ReadLine

        Return True

     End Function

    Public Overrides Sub Import(ByRef pData As PartData, ByVal Index As Integer)


    End Sub

    Public Overrides Sub Export(ByRef pData As PartData, ByVal Index As Integer, ByVal AC As Boolean, ByVal PieceType As PadsPieceType)
        ' NOTE: This needs to be called with the beginning index into the part.DT_DRAW 
        ' of the current piece
        MyBase.export(pData, Index, AC, PieceType)

    End Sub

    ''' <summary>
    ''' Writes "X Y" in ExtractUnits, rounded to three decimals. Convert.ToString uses the current
    ''' culture's number format.
    ''' </summary>
    Public Overrides Sub Write(ByRef StreamWrite As System.IO.StreamWriter, ByVal Version As PadsVersion)

        StreamWrite.Write(Convert.ToString(System.Math.Round(X, 3)))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(System.Math.Round(Y, 3)))
        StreamWrite.WriteLine()

    End Sub

    Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ' Runs after the base constructor, so Type is set before anything else can read it.
        Type = PadsElementType.Segment
    End Sub
End Class

Public Class PadsArc
    Inherits PadsElement

    ''' <summary>
    ''' Unlike the coordinates, pa_AB and pa_AA skip ConvertUnits, so they keep exactly the value
    ''' that was set. Write scales them by version.
    ''' </summary>
    Private pa_AB As Double
    Private pa_AA As Double
    ''' <summary>
    ''' The arc's two extra points are stored in StoreUnits, the same way as X and Y.
    ''' </summary>
    Private pa_AX1 As Double
    Private pa_AY1 As Double
    Private pa_AX2 As Double
    Private pa_AY2 As Double

    Property AB() As Double
        Get
            Return pa_AB
        End Get
        Set(ByVal Value As Double)
            pa_AB = Value
        End Set
    End Property

    Property AA() As Double
        Get
            Return pa_AA
        End Get
        Set(ByVal Value As Double)
            pa_AA = Value
        End Set
    End Property

    Property AX1() As Double
        Get
            Return ConvertUnits(pa_AX1, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pa_AX1 = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property

    Property AY1() As Double
        Get
            Return ConvertUnits(pa_AY1, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pa_AY1 = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property

    Property AX2() As Double
        Get
            Return ConvertUnits(pa_AX2, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pa_AX2 = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property

    Property AY2() As Double
        Get
            Return ConvertUnits(pa_AY2, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pa_AY2 = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property

    Public Overrides Sub Import(ByRef pData As PartData, ByVal Index As Integer)


    End Sub

    ''' <summary>
    ''' The base call fills X and Y at Index first. This method then writes the six arc fields into
    ''' either the normal or the AC arrays.
    ''' </summary>
    Public Overrides Sub Export(ByRef pData As PartData, ByVal Index As Integer, ByVal AC As Boolean, ByVal PieceType As PadsPieceType)
        ' NOTE: This needs to be called with the beginning index into the part.DT_DRAW 
        ' of the current piece
        MyBase.export(pData, Index, AC, PieceType)

        If AC = False Then
            pData.int_draw_AB(Index) = CSng(AB)
            pData.int_draw_AA(Index) = CSng(AA)
            pData.int_draw_AX1(Index) = CSng(AX1)
            pData.int_draw_AY1(Index) = CSng(AY1)
            pData.int_draw_AX2(Index) = CSng(AX2)
            pData.int_draw_AY2(Index) = CSng(AY2)
        Else
            ' For an AC Copcls piece, the arc fields go one slot after the point. With Index 4,
            ' int_AC_draw_X(4) and int_AC_draw_Y(4) get the point, and the arc values land at
            ' index 5.
            If PieceType = PadsPieceType.Copcls Then
                pData.int_AC_draw_AB(Index + 1) = CSng(AB)
                pData.int_AC_draw_AA(Index + 1) = CSng(AA)
                pData.int_AC_draw_AX1(Index + 1) = CSng(AX1)
                pData.int_AC_draw_AY1(Index + 1) = CSng(AY1)
                pData.int_AC_draw_AX2(Index + 1) = CSng(AX2)
                pData.int_AC_draw_AY2(Index + 1) = CSng(AY2)
            Else
                pData.int_AC_draw_AB(Index) = CSng(AB)
                pData.int_AC_draw_AA(Index) = CSng(AA)
                pData.int_AC_draw_AX1(Index) = CSng(AX1)
                pData.int_AC_draw_AY1(Index) = CSng(AY1)
                pData.int_AC_draw_AX2(Index) = CSng(AX2)
                pData.int_AC_draw_AY2(Index) = CSng(AY2)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Takes eight fields in this fixed order. A missing field stops the arc from lining up,
    ''' because every field is parsed as NotOptionalProp. Angles are kept in whatever unit the text
    ''' uses.
    ''' </summary>
    Public Overrides Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        'This is the arc

        Parser.Parse_Double(MyLine, X, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, Y, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, AB, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, AA, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, AX1, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, AY1, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, AX2, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, AY2, OptionalType.NotOptionalProp)
        ' Moves on to the next line, as the segment's Read does, so both element kinds leave the
        ' parser in the same place.
        MyLine = Parser.ReadLine

        Return True

    End Function

    Public Overrides Sub Write(ByRef StreamWrite As System.IO.StreamWriter, ByVal Version As PadsVersion)

        ' Fields go out in the same order Read takes them, so a written line can be parsed back
        ' field by field.
        StreamWrite.Write(Convert.ToString(System.Math.Round(X, 3)))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(System.Math.Round(Y, 3)))
        StreamWrite.Write(" ")

        ' For ASCII or PowerPCB_LibraryPartDecalsV2007 the angle is written in tenths of a degree
        ' as a whole number. For example, 45.25 becomes 452.5, which Math.Round rounds to even,
        ' giving 452. Other versions write degrees to one decimal, so 45.25 is written as 45.2.
        If PadsFunctions.IsAscii(Version) Or (Version = PadsVersion.PowerPCB_LibraryPartDecalsV2007) Then
            ' ASCII FORMAT
            ' These angles should be in tenths of degrees for ASCII ONLY
            StreamWrite.Write(Convert.ToString(System.Math.Round(AB * 10, 0)))
        Else
            StreamWrite.Write(Convert.ToString(System.Math.Round(AB, 1)))
        End If
        StreamWrite.Write(" ")
        ' AA follows the same version rule as AB, so both angles on a line always share one unit.
        If PadsFunctions.IsAscii(Version) Or (Version = PadsVersion.PowerPCB_LibraryPartDecalsV2007) Then
            ' ASCII FORMAT
            ' These angles should be in tenths of degrees for ASCII ONLY
            StreamWrite.Write(Convert.ToString(System.Math.Round(AA * 10, 0)))
        Else
            StreamWrite.Write(Convert.ToString(System.Math.Round(AA, 1)))
        End If
        StreamWrite.Write(" ")
        ' The endpoint coordinates are rounded to three decimals in ExtractUnits, like X and Y.
        StreamWrite.Write(Convert.ToString(System.Math.Round(AX1, 3)))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(System.Math.Round(AY1, 3)))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(System.Math.Round(AX2, 3)))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(System.Math.Round(AY2, 3)))
        ' Ends the arc's line so the next element starts on a fresh line.
        StreamWrite.WriteLine()

    End Sub


    Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ' Marks the element as an arc after the base setup, in the same way the segment
        ' constructor marks segments.
        Type = PadsElementType.Arc
    End Sub
End Class
