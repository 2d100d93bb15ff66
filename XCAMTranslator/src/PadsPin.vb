' Holds one pin of a part decal: the pin position, the pin-text position, a pin number, a name and
' a type. A pin is either filled from PartData by index or read from a text line with a
' one-character tag, and it is written back as a "T" line. Coordinates are stored in StoreUnits
' and converted on every access: values are read in ReadUnits and returned in ExtractUnits. The
' units therefore come from the constructor before any coordinate is touched. Whether the pin
' number appears on the line depends on the file version.
Option Compare Text
Imports System.IO
Public Class PadsPin : Inherits PrilaRo.PCBAtom
    Private pp_X As Double
    Private pp_Y As Double
    Private pp_tX As Double
    Private pp_tY As Double
    Private pp_PinNum As String
    Private pp_Name As String
    Private pp_Type As String

    Public Property X() As Double
        Get
            ' A stored value goes through two conversions on its way out: it is converted from
            ' ReadUnits to StoreUnits by the setter and then from StoreUnits to ExtractUnits here.
            X = ConvertUnits(pp_X, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pp_X = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property Y() As Double
        Get
            Y = ConvertUnits(pp_Y, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pp_Y = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property tX() As Double
        Get
            tX = ConvertUnits(pp_tX, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pp_tX = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property tY() As Double
        Get
            tY = ConvertUnits(pp_tY, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pp_tY = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property PinNum() As String
        Get
            PinNum = pp_PinNum
        End Get
        Set(ByVal Value As String)
            pp_PinNum = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Name = pp_Name
        End Get
        Set(ByVal Value As String)
            pp_Name = Value
        End Set
    End Property

    Public Property Type() As String
        Get
            Type = pp_Type
        End Get
        Set(ByVal Value As String)
            pp_Type = Value
        End Set
    End Property

    ''' <summary>
    ''' Replaces the format taken from the constructor, so the pin follows the format of its part
    ''' type.
    ''' </summary>
    Public Sub SetFormat(ByVal PartTypeFormat As PrilaRo.PCBFormat)

        Format = PartTypeFormat

    End Sub

    Public Sub Import(ByVal pData As PartData, ByVal index As Integer)

        X = pData.int_pin_x(index)
        Y = pData.int_pin_y(index)
        tX = pData.int_pintxt_x(index)
        tY = pData.int_pintxt_y(index)
        ' Pin numbers here are one-based: index 0 becomes "1". The Integer is turned into a String
        ' by implicit conversion.
        PinNum = index + 1

    End Sub

    Public Overloads Function Read(ByRef MyLine As String, ByRef Parser As PCBParser, _
      ByVal Version As PrilaRo.PadsVersion) As Boolean

        ' Drops the leading tag character, the "T" that Write emits, before the numbers are
        ' parsed.
        MyLine = MyLine.Substring(1)
        ' Passing a property ByRef copies the parsed value back through the setter, so each
        ' coordinate is converted from ReadUnits. The four values are read in the same order that
        ' Write emits them.
        Parser.Parse_Double(MyLine, X, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, Y, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, tX, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, tY, OptionalType.NotOptionalProp)
        ' Only the listed versions carry a pin number. For any other version, Read leaves PinNum
        ' as it was.
        Select Case Version
            Case PrilaRo.PadsVersion.PowerPCB_V9_0, PrilaRo.PadsVersion.PowerPCB_V9_2, PrilaRo.PadsVersion.PowerPCB_V9_3, _
                PrilaRo.PadsVersion.PowerPCB_V9_4, PrilaRo.PadsVersion.PowerPCB_V2004_0, PrilaRo.PadsVersion.PowerPCB_V2007_0, PrilaRo.PadsVersion.PowerPCB_LibraryPartDecalsV9, PrilaRo.PadsVersion.PowerPCB_V3_0
                Parser.Parse_String(MyLine, PinNum, StringType.Normal, OptionalType.NotOptionalProp)
        End Select
        ' Advances the parser so the caller receives the next line in MyLine.
        MyLine = Parser.ReadLine

        Read = True

    End Function

    Public Overloads Sub Write(ByRef StreamWrite As StreamWriter, ByVal Version As PrilaRo.PadsVersion)

        StreamWrite.Write("T")
        StreamWrite.Write(Convert.ToString(X))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Y))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(tX))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(tY))
        ' The pin number is appended only for these versions. For all others the line ends after
        ' the four coordinates.
        If Version = PrilaRo.PadsVersion.PowerPCB_LibraryPartDecalsV9 Or Version = PrilaRo.PadsVersion.PowerPCB_V3_0 Or _
          Version = PrilaRo.PadsVersion.PowerPCB_V9_0 Or Version = PrilaRo.PadsVersion.PowerPCB_V9_2 Or _
          Version = PrilaRo.PadsVersion.PowerPCB_V9_3 Or Version = PrilaRo.PadsVersion.PowerPCB_V9_4 Or _
          Version = PrilaRo.PadsVersion.PowerPCB_V2004_0 Then
            StreamWrite.Write(" ")
            StreamWrite.Write(PinNum)
        End If
        StreamWrite.WriteLine()

    End Sub

    ''' <summary>
    ''' The three unit settings go to the base class, and the coordinate properties convert between
    ''' them.
    ''' </summary>
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)

        MyBase.New(Format, rUnits, sUnits, eUnits)

    End Sub

End Class
