' Models one item of the PADS lines section: a named line with a type keyword, an origin, an
' optional signal string, optional reuse data, and counted lists of pieces and texts. Read parses
' the header line, an optional REUSE line, then the stated number of pieces followed by the stated
' number of texts. Write emits the same parts in the same order. Export turns the pieces into a
' single XCAM graphic on the board, placed at the line's origin. Option Compare Text makes the =
' comparisons and Select Case here ignore case.
Option Compare Text

Imports PrilaRo

Public Class PadsLine
    Inherits PCBAtom

    Private pl_Name As String
    Private pl_LineType As PadsLineType
    Private pl_X As Double
    Private pl_Y As Double
    Private pl_SigStr As String
    Private pl_ReuseName, pl_ReuseSignal As String
    ''' <summary>
    ''' Both lists stay Nothing until the first matching Add; the Add overload is chosen by the
    ''' argument's type.
    ''' </summary>
    Private pl_Pieces As List(Of PadsPiece)
    Private pl_Texts As List(Of PadsText)

    Property Name() As String
        Get
            Return pl_Name
        End Get
        Set(ByVal Value As String)
            pl_Name = Value
        End Set
    End Property

    Property LineType() As PadsLineType
        Get
            Return pl_LineType
        End Get
        Set(ByVal Value As PadsLineType)
            pl_LineType = Value
        End Set
    End Property

    ''' <summary>
    ''' Takes values in ReadUnits on set, keeps them in StoreUnits and returns them in ExtractUnits.
    ''' </summary>
    Property X() As Double
        Get
            Return ConvertUnits(pl_X, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pl_X = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property

    Property Y() As Double
        Get
            Return ConvertUnits(pl_Y, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pl_Y = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property

    Property SigStr() As String
        Get
            Return pl_SigStr
        End Get
        Set(ByVal Value As String)
            pl_SigStr = Value
        End Set
    End Property

    Property ReuseName() As String
        Get
            Return pl_ReuseName
        End Get
        Set(ByVal Value As String)
            pl_ReuseName = Value
        End Set
    End Property

    Property ReuseSignal() As String
        Get
            Return pl_ReuseSignal
        End Get
        Set(ByVal Value As String)
            pl_ReuseSignal = Value
        End Set
    End Property

    Property Pieces() As List(Of PadsPiece)
        Get
            Return pl_Pieces
        End Get
        Set(ByVal value As List(Of PadsPiece))
            pl_Pieces = value
        End Set
    End Property

    Property Texts() As List(Of PadsText)
        Get
            Return pl_Texts
        End Get
        Set(ByVal value As List(Of PadsText))
            pl_Texts = value
        End Set
    End Property

    Function Num_Pieces() As Integer
        Dim N_Pieces As Integer = 0

        If Not Pieces Is Nothing Then
            N_Pieces = Pieces.Count
        End If
        Return N_Pieces
    End Function

    Function Num_Text() As Integer
        Dim N_Text As Integer = 0

        If Not Texts Is Nothing Then
            N_Text = Texts.Count
        End If
        Return N_Text
    End Function

    Sub Add(ByVal Piece As PadsPiece)
        If Pieces Is Nothing Then
            Pieces = New List(Of PadsPiece)
        End If
        Pieces.Add(Piece)
    End Sub

    Sub Add(ByVal Text As PadsText)
        If Texts Is Nothing Then
            Texts = New List(Of PadsText)
        End If
        Texts.Add(Text)
    End Sub

    ''' <summary>
    ''' Builds one XCAMGraphic holding, piece by piece, every primitive and then every artwork each
    ''' piece produces. Each piece gets fresh empty collections, so its output never mixes with the
    ''' previous piece's. Nothing reaches the board when Pieces is Nothing.
    ''' </summary>
    Sub Export(ByRef xBoard As XCAMDLL.XCAMBoard, _
               ByVal Layers As PadsLayers, ByVal ExtendedLayers As Boolean)
        Dim Geometry As XCAMDLL.XCAMGraphic
        Dim xGeometry As XCAMDLL.XCAMGraphicPlacement
        Dim MyArtworks As XCAMDLL.XCAMArtworks
        Dim Artwork As XCAMDLL.XCAMArtwork
        Dim Piece As PadsPiece
        Dim MyPins As XCAMDLL.XCAMPins
        Dim Primitives As XCAMDLL.XCAMPrimitives
        Dim Primitive As XCAMDLL.XCAMPrimitive

        If Not Pieces Is Nothing Then
            Geometry = New XCAMDLL.XCAMGraphic(PCBFormat.XCAM, xBoard.BoardUnits, xBoard.BoardUnits, xBoard.BoardUnits)

            For Each Piece In Pieces
                MyArtworks = New XCAMDLL.XCAMArtworks(PCBFormat.XCAM, xBoard.BoardUnits, xBoard.BoardUnits, xBoard.BoardUnits)
                Primitives = New XCAMDLL.XCAMPrimitives(PCBFormat.XCAM, xBoard.BoardUnits, xBoard.BoardUnits, xBoard.BoardUnits, False)
                MyPins = New XCAMDLL.XCAMPins(PCBFormat.XCAM, xBoard.BoardUnits, xBoard.BoardUnits, xBoard.BoardUnits)
                Piece.Export(MyArtworks, Primitives, MyPins, _
                             ExtendedLayers)
                If Not Primitives Is Nothing Then
                    If Not Primitives.Primitives Is Nothing Then
                        For Each Primitive In Primitives.Primitives
                            Geometry.Add(Primitive)
                        Next
                    End If
                End If
                If Not MyArtworks Is Nothing Then
                    If Not MyArtworks.Artworks Is Nothing Then
                        For Each Artwork In MyArtworks.Artworks
                            Geometry.Add(Artwork)
                        Next
                    End If
                End If
            Next
            ' The graphic is added to the board before the placement that refers to it.
            xBoard.Add(Geometry)

            xGeometry = New XCAMDLL.XCAMGraphicPlacement(PCBFormat.XCAM, xBoard.BoardUnits, xBoard.BoardUnits, xBoard.BoardUnits)
            ' Uses the raw stored fields rather than the X and Y properties, converting straight
            ' from StoreUnits to the board's units, so ExtractUnits plays no part in the
            ' placement.
            xGeometry.Location = New XCAMDLL.XCAMPoint(ConvertUnits(pl_X, StoreUnits, xBoard.BoardUnits), _
                                                       ConvertUnits(pl_Y, StoreUnits, xBoard.BoardUnits))
            xGeometry.Graphic = Geometry
            xGeometry.GenerateName()

            xBoard.Add(xGeometry)
        End If
    End Sub

    ''' <summary>
    ''' Consumes the header line and any REUSE line itself; the following lines are left to
    ''' PadsPiece.Read and PadsText.Read, called N_Pieces and N_Text times.
    ''' </summary>
    Function Read(ByRef MyLine As String, ByRef Parser As PCBParser, _
                  ByVal Version As PadsVersion) As Boolean
        Dim MyTag As String = ""
        Dim I, N_Pieces, N_Text As Integer
        Dim Piece As PadsPiece
        Dim Text As PadsText

        'Read Line Name
        Parser.Parse_String(MyLine, Name, StringType.NoQuotes)

        'Read Line Type
        Parser.Parse_Tag(MyLine, MyTag)
        ' An unrecognised tag leaves LineType at its current value.
        Select Case MyTag
            Case "LINES"
                LineType = PadsLineType.Lines
            Case "BOARD"
                LineType = PadsLineType.Board
            Case "COPPER"
                LineType = PadsLineType.Copper
            Case "COPCUT"
                LineType = PadsLineType.Copcut
            Case "KEEPOUT"
                LineType = PadsLineType.Keepout
        End Select

        'Read X & Y
        Parser.Parse_Double(MyLine, X)
        Parser.Parse_Double(MyLine, Y)

        'Read Number of Pieces and Text
        Parser.Parse_Integer(MyLine, N_Pieces)
        ' The text count is optional; N_Text starts at 0, so if the parser leaves it unset the
        ' text loop does not run.
        Parser.Parse_Integer(MyLine, N_Text, OptionalType.OptionalProp)

        'Read Signal String
        Parser.Parse_String(MyLine, SigStr, StringType.NoQuotes, OptionalType.OptionalProp)

        MyLine = Parser.ReadLine

        'Read Reuse
        If MyLine.StartsWith("REUSE") Then
            ' String.StartsWith is not affected by Option Compare Text, so the REUSE keyword must
            ' match its case. The keyword itself is parsed into MyTag and discarded; the reuse
            ' signal is optional.
            Parser.Parse_String(MyLine, MyTag, StringType.NoQuotes)
            Parser.Parse_String(MyLine, ReuseName, StringType.NoQuotes)
            Parser.Parse_String(MyLine, ReuseSignal, StringType.NoQuotes, OptionalType.OptionalProp)
            MyLine = Parser.ReadLine
        End If

        'Process pieces
        For I = 1 To N_Pieces
            ' Pieces are read before texts, the order Write uses. Empty lines are skipped before
            ' each piece.
            Parser.Eat_White_Space(MyLine)
            Do Until (Not MyLine = "")
                MyLine = Parser.ReadLine
            Loop
            Piece = New PadsPiece(Format, ReadUnits, StoreUnits, ExtractUnits)
            Piece.Read(MyLine, Parser, Version)
            Add(Piece)
        Next I

        'Process Text
        For I = 1 To N_Text
            Parser.Eat_White_Space(MyLine)
            Do Until (Not MyLine = "")
                MyLine = Parser.ReadLine
            Loop
            Text = New PadsText(Format, ReadUnits, StoreUnits, ExtractUnits)
            Text.Read(MyLine, Parser, Version)
            Add(Text)
        Next I

        Return True
    End Function

    ''' <summary>
    ''' Mirrors Read: header line, optional REUSE line, then pieces and texts. Optional fields are
    ''' dropped when empty, so a line without texts goes out with only the piece count.
    ''' </summary>
    Sub Write(ByRef StreamWrite As System.IO.StreamWriter, ByVal Version As PadsVersion)
        Dim Piece As PadsPiece
        Dim Text As PadsText

        StreamWrite.Write(Name)
        StreamWrite.Write(" ")

        'Write Line Type
        Select Case LineType
            Case PadsLineType.Lines
                StreamWrite.Write("LINES")
            Case PadsLineType.Board
                StreamWrite.Write("BOARD")
            Case PadsLineType.Copper
                StreamWrite.Write("COPPER")
            Case PadsLineType.Copcut
                StreamWrite.Write("COPCUT")
            Case PadsLineType.Keepout
                StreamWrite.Write("KEEPOUT")
        End Select
        StreamWrite.Write(" ")

        'Write X & Y
        StreamWrite.Write(Convert.ToString(X))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Y))
        StreamWrite.Write(" ")

        'Write Number of Pieces and Text
        StreamWrite.Write(Convert.ToString(Num_Pieces()))
        ' The text count is omitted when zero, matching its optional parse.
        If Not Num_Text() = 0 Then
            StreamWrite.Write(" ")
            StreamWrite.Write(Convert.ToString(Num_Text()))
        End If

        'Wite Signal String
        If Not SigStr = Nothing Then
            ' Comparing a string with Nothing treats Nothing as an empty string, so an empty
            ' SigStr is skipped as well.
            StreamWrite.Write(" ")
            StreamWrite.Write(SigStr)
        End If
        StreamWrite.WriteLine()

        ' The REUSE line is written only when ReuseName is non-empty, and its signal only when
        ' that is non-empty too.
        If Not ReuseName = Nothing Then
            StreamWrite.Write("REUSE ")
            StreamWrite.Write(ReuseName)
            If Not ReuseSignal = Nothing Then
                StreamWrite.Write(" " & ReuseSignal)
            End If
            StreamWrite.WriteLine()
        End If

        If Not Pieces Is Nothing Then
            For Each Piece In Pieces
                Piece.Write(StreamWrite, Version)
            Next
        End If

        If Not Texts Is Nothing Then
            For Each Text In Texts
                Text.Write(StreamWrite, Version)
            Next
        End If
    End Sub

    Sub New(ByVal Ver As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Ver, rUnits, sUnits, eUnits)
    End Sub
End Class
