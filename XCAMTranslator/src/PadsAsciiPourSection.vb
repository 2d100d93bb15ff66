' Reads and writes the pour section of a PADS ASCII board file as a three-level tree: the section
' holds pours, each pour holds pieces, and each piece holds corner and arc elements. Each level's
' Read parses its own header from MyLine, advances the shared parser, and then passes the
' following lines to the child level. Each child leaves MyLine on the first line it did not
' consume, so the calls must run in file order with one parser. Write walks the same tree back out
' in the same layout. Option Compare Text makes the tag comparisons below case-insensitive.
Option Compare Text

Imports System.IO
Imports PrilaRo
Imports Geometry

''' <summary>
''' Arc element of a pour piece: the base element fields followed by two angles, which are stored
''' exactly as parsed, with no unit conversion.
''' </summary>
Public Class PadsPourArc
    Inherits PadsPourElement
    Private ppa_BeginAngle As Double
    Private ppa_Rotation As Double

    Public Property BeginAngle() As Double
        Get
            Return ppa_BeginAngle
        End Get
        Set(ByVal Value As Double)
            ppa_BeginAngle = Value
        End Set
    End Property
    Public Property Rotation() As Double
        Get
            Return ppa_Rotation
        End Get
        Set(ByVal Value As Double)
            ppa_Rotation = Value
        End Set
    End Property

    ''' <summary>
    ''' Lets the base element parse its leading fields, then takes the two angles from the rest of
    ''' MyLine. It ends by loading the next line, so the caller's loop starts on the following
    ''' record.
    ''' </summary>
    Public Overrides Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Read = False
        MyBase.Read(MyLine, Parser)
        Parser.Parse_Double(MyLine, BeginAngle, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, Rotation, OptionalType.NotOptionalProp)
        MyLine = Parser.ReadLine
        Read = True
    End Function
    ''' <summary>
    ''' Emits the base fields, then the two angles each preceded by one space, and ends the line, in
    ''' the same order Read parses them.
    ''' </summary>
    Public Overrides Sub Write(ByRef StreamWrite As StreamWriter)
        MyBase.Write(StreamWrite)
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(BeginAngle))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Rotation))
        StreamWrite.WriteLine()
    End Sub

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class

''' <summary>
''' One outline piece of a pour: a header giving its kind, corner and arc counts, width and level,
''' followed by NumCorners + NumArcs element lines held in Elements.
''' </summary>
Public Class PadsPourPiece
    Inherits PCBAtom
    Private pp_Type As PadsPourPieceType
    Private pp_NumCorners As Integer
    Private pp_NumArcs As Integer
    Private pp_Width As Double
    Private pp_Level As Integer
    Private pp_Elements As List(Of PadsPourElement)

    Public Property Type() As PadsPourPieceType
        Get
            Return pp_Type
        End Get
        Set(ByVal Value As PadsPourPieceType)
            pp_Type = Value
        End Set
    End Property

    Public Property NumCorners() As Integer
        Get
            Return pp_NumCorners
        End Get
        Set(ByVal Value As Integer)
            pp_NumCorners = Value
        End Set
    End Property
    Public Property NumArcs() As Integer
        Get
            Return pp_NumArcs
        End Get
        Set(ByVal Value As Integer)
            pp_NumArcs = Value
        End Set
    End Property
    ''' <summary>
    ''' Width is held in StoreUnits: the setter converts from ReadUnits and the getter converts to
    ''' ExtractUnits, so the value read back can be in different units from the one assigned.
    ''' </summary>
    Public Property Width() As Double
        Get
            Return ConvertUnits(pp_Width, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pp_Width = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property Level() As Integer
        Get
            Return pp_Level
        End Get
        Set(ByVal Value As Integer)
            pp_Level = Value
        End Set
    End Property
    Public Property Elements() As List(Of PadsPourElement)
        Get
            Return pp_Elements
        End Get
        Set(ByVal Value As List(Of PadsPourElement))
            pp_Elements = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns 0 when nothing has been added yet, because Elements stays Nothing until the first
    ''' Add.
    ''' </summary>
    Public Function Num_Elements() As Integer
        Num_Elements = 0
        If Elements Is Nothing Then
        Else
            Num_Elements = Elements.Count
        End If
    End Function

    ''' <summary>
    ''' Creates the list on first use; Write and Num_Elements both accept it being Nothing.
    ''' </summary>
    Public Sub Add(ByVal Element As PadsPourElement)
        If Elements Is Nothing Then Elements = New List(Of PadsPourElement)
        Elements.Add(Element)
    End Sub

    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Read = False
        Dim Index As Integer
        Dim NumFields As Integer
        Dim PadsPourArc As PadsPourArc
        Dim PadsPourCorner As PadsPourCorner
        Dim Tag As String = ""

        Parser.Parse_Tag(MyLine, Tag, OptionalType.NotOptionalProp)
        ' A tag outside these five cases leaves Type at its previous value, and no error is
        ' raised.
        Select Case Tag
            Case "SEG"
                Type = PadsPourPieceType.Segment
            Case "POLY"
                Type = PadsPourPieceType.Polygons
            Case "CIRCLE"
                Type = PadsPourPieceType.Circle
            Case "CUTOUT"
                Type = PadsPourPieceType.Cutout
            Case "CIRCUT"
                Type = PadsPourPieceType.CircleCutout
        End Select

        ' The counts taken here set how many element lines the loop below reads. Width is passed
        ' through its property, so any value written back to it goes through the setter's unit
        ' conversion.
        Parser.Parse_Integer(MyLine, NumCorners, OptionalType.NotOptionalProp)
        Parser.Parse_Integer(MyLine, NumArcs, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, Width, OptionalType.NotOptionalProp)
        Parser.Parse_Integer(MyLine, Level, OptionalType.NotOptionalProp)
        MyLine = Parser.ReadLine

        ' Reads exactly NumCorners + NumArcs element lines, whatever their mix; a header with 4
        ' corners and 1 arc runs the loop 5 times. Each element's Read advances MyLine, so every
        ' pass sees a new line. When both counts are zero, no element is read.
        For Index = 1 To NumCorners + NumArcs
            NumFields = PadsPiece.Calculate_Num_Fields(MyLine)
            ' Arc and corner lines are told apart by how many fields they carry: more than two
            ' means an arc with its angles, two or fewer means a plain corner.
            If NumFields > 2 Then
                PadsPourArc = New PadsPourArc(Format, ReadUnits, StoreUnits, ExtractUnits)
                PadsPourArc.Read(MyLine, Parser)
                Add(PadsPourArc)
            Else
                PadsPourCorner = New PadsPourCorner(Format, ReadUnits, StoreUnits, ExtractUnits)
                PadsPourCorner.Read(MyLine, Parser)
                Add(PadsPourCorner)
            End If
        Next Index

        Read = True
    End Function
    ''' <summary>
    ''' Writes the header in the order Read parses it. NumCorners and NumArcs are written as stored
    ''' and are not recounted from Elements, so anyone who edits the list has to keep them in step
    ''' with it.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As StreamWriter)
        ' A Type outside the five known values writes no tag, so the line starts with the space
        ' that follows.
        Select Case Type
            Case PadsPourPieceType.Segment
                StreamWrite.Write("SEG")
            Case PadsPourPieceType.Polygons
                StreamWrite.Write("POLY")
            Case PadsPourPieceType.Circle
                StreamWrite.Write("CIRCLE")
            Case PadsPourPieceType.Cutout
                StreamWrite.Write("CUTOUT")
            Case PadsPourPieceType.CircleCutout
                StreamWrite.Write("CIRCUT")
        End Select
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(NumCorners))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(NumArcs))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Width))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Level))
        StreamWrite.WriteLine()

        Dim PourElement As PadsPourElement
        If Not Elements Is Nothing Then
            For Each PourElement In Elements
                PourElement.Write(StreamWrite)
            Next
        End If
    End Sub

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class

''' <summary>
''' A single pour record: a header line with name, kind, reference point, piece count, flags and
''' optional owner, signal, hatch and priority fields, followed by its pieces.
''' </summary>
Public Class PadsPour
    Inherits PCBAtom
    Private pp_Name As String
    Private pp_Type As PadsPourType
    Private pp_X As Double
    Private pp_Y As Double
    ''' <summary>
    ''' Piece count from the header; it only bounds the read loop, while Write emits the actual
    ''' count of Pieces.
    ''' </summary>
    Private pp_nPieces As Integer
    Private pp_Flags1 As Long
    Private pp_OwnerName As String
    Private pp_SignalName As String
    Private pp_HatchGrid As Double
    Private pp_HatchRad As Double
    Private pp_Priority As Integer
    Private pp_Flags2 As Long
    Private pp_Pieces As List(Of PadsPourPiece)

    Public Property Name() As String
        Get
            Return pp_Name
        End Get
        Set(ByVal Value As String)
            pp_Name = Value
        End Set
    End Property
    Public Property Type() As PadsPourType
        Get
            Return pp_Type
        End Get
        Set(ByVal Value As PadsPourType)
            pp_Type = Value
        End Set
    End Property
    ''' <summary>
    ''' X and Y are held in StoreUnits, converted from ReadUnits on set and to ExtractUnits on get.
    ''' </summary>
    Public Property X() As Double
        Get
            Return ConvertUnits(pp_X, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pp_X = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property Y() As Double
        Get
            Return ConvertUnits(pp_Y, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal Value As Double)
            pp_Y = ConvertUnits(Value, ReadUnits, StoreUnits)
        End Set
    End Property
    Public Property Flags1() As Long
        Get
            Return pp_Flags1
        End Get
        Set(ByVal Value As Long)
            pp_Flags1 = Value
        End Set
    End Property
    Public Property OwnerName() As String
        Get
            Return pp_OwnerName
        End Get
        Set(ByVal Value As String)
            pp_OwnerName = Value
        End Set
    End Property
    Public Property SignalName() As String
        Get
            Return pp_SignalName
        End Get
        Set(ByVal Value As String)
            pp_SignalName = Value
        End Set
    End Property
    ''' <summary>
    ''' Unlike X and Y, HatchGrid is stored without unit conversion.
    ''' </summary>
    Public Property HatchGrid() As Double
        Get
            Return pp_HatchGrid
        End Get
        Set(ByVal Value As Double)
            pp_HatchGrid = Value
        End Set
    End Property
    Public Property Priority() As Integer
        Get
            Return pp_Priority
        End Get
        Set(ByVal Value As Integer)
            pp_Priority = Value
        End Set
    End Property
    Public Property Flags2() As Long
        Get
            Return pp_Flags2
        End Get
        Set(ByVal Value As Long)
            pp_Flags2 = Value
        End Set
    End Property
    Public Property Pieces() As List(Of PadsPourPiece)
        Get
            Return pp_Pieces
        End Get
        Set(ByVal Value As List(Of PadsPourPiece))
            pp_Pieces = Value
        End Set
    End Property

    Public Function Num_Pieces() As Integer
        Num_Pieces = 0
        If Pieces Is Nothing Then
        Else
            Num_Pieces = Pieces.Count
        End If
    End Function

    Public Function Add(ByVal PourPiece As PadsPourPiece) As Integer
        If Pieces Is Nothing Then Pieces = New List(Of PadsPourPiece)
        Pieces.Add(PourPiece)
    End Function

    ''' <summary>
    ''' Parses the header fields in file order, then reads pp_nPieces pieces; each piece consumes
    ''' its own header and element lines.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Read = False
        Dim Index As Integer
        Dim Tag As String = ""
        Dim Piece As PadsPourPiece

        Parser.Parse_String(MyLine, Name, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_Tag(MyLine, Tag, OptionalType.NotOptionalProp)
        ' An unrecognized tag leaves Type unchanged, just as in the piece reader.
        Select Case Tag
            Case "HATOUT"
                Type = PadsPourType.HatchOutline
            Case "PADTHERM"
                Type = PadsPourType.PadThermal
            Case "POUROUT"
                Type = PadsPourType.PourOutline
            Case "VIATHERM"
                Type = PadsPourType.ViaThermal
            Case "VOIDOUT"
                Type = PadsPourType.VoidOutline
        End Select

        Parser.Parse_Double(MyLine, X, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, Y, OptionalType.NotOptionalProp)
        Parser.Parse_Integer(MyLine, pp_nPieces, OptionalType.NotOptionalProp)
        Parser.Parse_Long(MyLine, Flags1, OptionalType.NotOptionalProp)
        ' The trailing fields are parsed as optional. Where one is not set, its constructor
        ' default (Nothing for the names, -1 for the numbers) stays in place, and Write tests for
        ' that default to decide whether to emit the field.
        Parser.Parse_String(MyLine, OwnerName, StringType.NoQuotes, OptionalType.OptionalProp)
        Parser.Parse_String(MyLine, SignalName, StringType.NoQuotes, OptionalType.OptionalProp)
        Parser.Parse_Double(MyLine, HatchGrid, OptionalType.OptionalProp)
        Parser.Parse_Double(MyLine, pp_HatchRad, OptionalType.OptionalProp)
        Parser.Parse_Integer(MyLine, Priority, OptionalType.OptionalProp)
        Parser.Parse_Long(MyLine, Flags2, OptionalType.OptionalProp)
        MyLine = Parser.ReadLine
        ' Blank lines before each piece header are skipped. When pp_nPieces is 0 the loop body
        ' never runs and the pour gets no pieces.
        For Index = 1 To pp_nPieces
            Parser.Eat_White_Space(MyLine)
            While MyLine = ""
                MyLine = Parser.ReadLine
            End While
            Piece = New PadsPourPiece(Format, ReadUnits, StoreUnits, ExtractUnits)
            Piece.Read(MyLine, Parser)
            Add(Piece)
        Next Index
        Read = True
    End Function
    ''' <summary>
    ''' Writes one header line, then each piece with its elements, then an empty line that separates
    ''' this pour from the next.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As StreamWriter)
        Dim Piece As PadsPourPiece

        ' Under VB string comparison, a Name that is Nothing and a Name that is empty both fail
        ' this test, so only the following space is written.
        If Name <> Nothing Then
            StreamWrite.Write(Name)
        End If
        StreamWrite.Write(" ")
        Select Case Type
            Case PadsPourType.HatchOutline
                StreamWrite.Write("HATOUT")
            Case PadsPourType.PadThermal
                StreamWrite.Write("PADTHERM")
            Case PadsPourType.PourOutline
                StreamWrite.Write("POUROUT")
            Case PadsPourType.ViaThermal
                StreamWrite.Write("VIATHERM")
            Case PadsPourType.VoidOutline
                StreamWrite.Write("VOIDOUT")
        End Select
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(X))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Y))
        StreamWrite.Write(" ")
        ' The count comes from the list, so a pour built in code writes a count that matches the
        ' pieces that follow.
        StreamWrite.Write(Convert.ToString(Num_Pieces))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Flags1))
        ' Optional fields are appended only when set: the two names when they are neither Nothing
        ' nor empty, and the numeric fields when they are not -1.
        If OwnerName <> Nothing Then
            StreamWrite.Write(" ")
            StreamWrite.Write(OwnerName)
        End If
        If SignalName <> Nothing Then
            StreamWrite.Write(" ")
            StreamWrite.Write(Convert.ToString(SignalName))
        End If
        If HatchGrid <> -1 Then
            StreamWrite.Write(" ")
            StreamWrite.Write(Convert.ToString(HatchGrid))
        End If
        If pp_HatchRad <> -1 Then
            StreamWrite.Write(" ")
            StreamWrite.Write(Convert.ToString(pp_HatchRad))
        End If
        If Priority <> -1 Then
            StreamWrite.Write(" ")
            StreamWrite.Write(Convert.ToString(Priority))
        End If
        If Flags2 <> -1 Then
            StreamWrite.Write(" ")
            StreamWrite.Write(Convert.ToString(Flags2))
        End If
        StreamWrite.WriteLine()
        If Not Pieces Is Nothing Then
            For Each Piece In Pieces
                Piece.Write(StreamWrite)
            Next
        End If
        StreamWrite.WriteLine()
    End Sub

    ''' <summary>
    ''' -1 marks HatchGrid, the hatch radius, Priority and Flags2 as unset so Write can omit them.
    ''' A genuine value of -1 is therefore never written.
    ''' </summary>
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        HatchGrid = -1
        pp_HatchRad = -1
        Priority = -1
        Flags2 = -1
    End Sub
End Class

''' <summary>
''' The whole pour section: the pours read between this section's header and the next section
''' header.
''' </summary>
Public Class PadsAsciiPourSection
    Inherits PCBAtom
    Private paps_Pours As List(Of PadsPour)

    Public Property Pours() As List(Of PadsPour)
        Get
            Return paps_Pours
        End Get
        Set(ByVal Value As List(Of PadsPour))
            paps_Pours = Value
        End Set
    End Property

    Public Function Num_Pours() As Integer
        Num_Pours = 0
        If Pours Is Nothing Then
        Else
            Num_Pours = Pours.Count
        End If
    End Function
    Public Sub Add(ByVal Pour As PadsPour)
        If Pours Is Nothing Then Pours = New List(Of PadsPour)
        Pours.Add(Pour)
    End Sub

    ''' <summary>
    ''' Expects MyLine to hold the section header, and skips it by reading the next line first. It
    ''' then loops until a listed section header or the end of the stream: remark and blank lines
    ''' are skipped, and any other line starts a new pour, whose Read consumes that pour's header
    ''' and pieces. A header that ends the section is left in MyLine for the caller to dispatch.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim EndOfSection As Boolean = False
        Dim MyPadsPour As PadsPour = Nothing
        Dim Code As ErrorCodes
        Read = False

        Try
            Code = ErrorCodes.PourReadError
            MyLine = Parser.ReadLine
            While Not EndOfSection And Not Parser.EndOfStream
                Parser.Eat_White_Space(MyLine)
                ' StartsWith is a .NET method and is not affected by Option Compare Text, so these
                ' header checks are case-sensitive.
                If MyLine.StartsWith("*REMARK*") Then
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("*PCB*") Or MyLine.StartsWith("*REUSE*") Or MyLine.StartsWith("*CLUSTER*") Or MyLine.StartsWith("*GET*") Or MyLine.StartsWith("*JUMPER*") Or MyLine.StartsWith("*LINES*") Or MyLine.StartsWith("*MISC*") Or MyLine.StartsWith("*NET*") Or MyLine.StartsWith("*PART*") Or MyLine.StartsWith("*PARTDECAL*") Or MyLine.StartsWith("*PARTTYPE*") Or MyLine.StartsWith("*TESTPOINT*") Or MyLine.StartsWith("*ROUTE*") Or MyLine.StartsWith("*TEXT*") Or MyLine.StartsWith("*VIA*") Or MyLine.StartsWith("*CONNECTION*") Or MyLine.StartsWith("*CONN*") Or MyLine.StartsWith("*END*") Then
                    EndOfSection = True
                    Read = True
                ElseIf MyLine = "" Then
                    MyLine = Parser.ReadLine
                Else
                    MyPadsPour = New PadsPour(Format, ReadUnits, StoreUnits, ExtractUnits)
                    MyPadsPour.Read(MyLine, Parser)
                    Add(MyPadsPour)
                End If
                ' Lets the Windows Forms message loop run between records so the UI keeps
                ' responding during long reads.
                Application.DoEvents()
            End While
        Catch ThreadEx As System.Threading.ThreadAbortException
            ' A thread abort is passed on without the error report below.
            Throw ThreadEx
        Catch ex As Exception
            ' Any other failure is reported as a pour read error and then rethrown, so the caller
            ' also sees it.
            PCBFunctions.ProcessErrorCode(Code, "PADS Reader/Writer V1.0", "Pour")
            Throw
        End Try
        ' Also returns True when the stream ends without another section header.
        Read = True
    End Function
    Public Sub Write(ByRef StreamWrite As StreamWriter)
        Dim Pour As PadsPour

        ' Writes the section header, then remark lines naming the fields of the pour, piece and
        ' element lines in the order the Write methods emit them.
        StreamWrite.WriteLine("*POUR*       ITEMS")
        StreamWrite.WriteLine()
        StreamWrite.WriteLine("*REMARK* NAME TYPE XLOC YLOC PIECES FLAGS [OWNERNAME SIGNAME [HATCHGRID HATCHRAD [PRIORITY]]]")
        StreamWrite.WriteLine("*REMARK* PIECETYPE  CORNERS ARCS WIDTH LEVEL")
        StreamWrite.WriteLine("*REMARK* XLOC YLOC BEGINANGLE DELTAANGLE")
        StreamWrite.WriteLine()
        ' The closing empty line is written whenever the list exists, even if it is empty.
        If Not Pours Is Nothing Then
            For Each Pour In Pours
                Pour.Write(StreamWrite)
            Next
            StreamWrite.WriteLine()
        End If
    End Sub

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class
