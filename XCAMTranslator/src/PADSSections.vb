' Reads and writes four CAM sections of a PADS ASCII file: the CAM document list, the drill
' speed/feed table, the aperture table and the drill symbol table. Each section is held by a table
' class whose list of record objects is filled by Read and replayed by Write. Reading is line
' driven through a shared PCBParser, with the ByRef MyLine acting as the cursor: a table's Read
' starts on its header line, requires the next line to start with "{", hands each following line
' to a record until a line starts with "}", then reads one more line so the caller resumes after
' the section. The record Reads shown here consume their line token by token and end by reading
' the next line, which is what moves each table loop forward. A missing opening brace, or an
' unrecognised line in the document and drill symbol sections, raises a plain Exception, and Read
' otherwise always returns True.
Option Compare Text

Imports System.Text
Imports PrilaRo
Imports LayerStructure

''' <summary>
''' The ASCII file produced by PADS contains different sections.
''' The CAMDocument section uses the following keyword CAM_DOC_LIST PARENT ... 
''' containing PADSCAMDocument turned on
''' </summary>
''' <remarks></remarks>
Public Class PadsCAMDocumentSection
    Inherits PCBAtom

    ''' <summary>
    ''' Text that followed the CAM_DOC_DIRECTORY keyword, kept whole including any inner spaces;
    ''' Write emits the keyword line even when this was never set.
    ''' </summary>
    Private pcds_Directory As String
    ''' <summary>
    ''' Stays Nothing until Add or the setter assigns a list; Num_CAMDocuments and Write treat
    ''' Nothing as an empty section.
    ''' </summary>
    Private pcds_CAMDocuments As List(Of PadsCAMDocument)

#Region "Properties"

    Public Property Directory() As String
        Get
            Return pcds_Directory
        End Get
        Set(ByVal Value As String)
            pcds_Directory = Value
        End Set
    End Property

    Public Property CAMDocuments() As List(Of PadsCAMDocument)
        Get
            Return pcds_CAMDocuments
        End Get
        Set(ByVal Value As List(Of PadsCAMDocument))
            pcds_CAMDocuments = Value
        End Set
    End Property

#End Region

    'routines
    Public Function Num_CAMDocuments() As Integer

        ' Counts without creating the list, so a section that never received a document reports 0
        ' rather than failing on Nothing.
        Dim Num As Integer = 0

        If (CAMDocuments IsNot Nothing) Then
            Num = CAMDocuments.Count
        End If

        Return Num

    End Function

    ''' <summary>
    ''' Creates the list lazily on first use; duplicates are not checked, and documents keep the
    ''' order they were added in, which is the order Write emits them.
    ''' </summary>
    Public Sub Add(ByVal CAMDocument As PadsCAMDocument)

        If (CAMDocuments Is Nothing) Then
            CAMDocuments = New List(Of PadsCAMDocument)
        End If

        CAMDocuments.Add(CAMDocument)

    End Sub

    ''' <summary>
    ''' Called with MyLine on the CAM_DOC_LIST header, which is skipped unread; the line after it
    ''' must start with "{". Inside the braces a CAM_DOC_DIRECTORY line sets Directory, a
    ''' CAM_DOC_NAME line starts a document record, and any other line raises an Exception. The loop
    ''' advances only through the directory branch's own ReadLine and through whatever line
    ''' CAMDoc.Read leaves in MyLine.
    ''' </summary>
    Public Overloads Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean

        Dim St As String = ""

        MyLine = Parser.ReadLine()

        If (MyLine.StartsWith("{")) Then
            MyLine = Parser.ReadLine()
            Do While Not (MyLine.StartsWith("}"))
                If (MyLine.StartsWith("CAM_DOC_DIRECTORY")) Then
                    ' Parses the keyword off the front of the line into St, which is then
                    ' discarded; after the following whitespace is eaten, the rest of the line,
                    ' spaces and all, becomes Directory. For example "CAM_DOC_DIRECTORY cam out"
                    ' gives Directory "cam out".
                    Parser.Parse_String(MyLine, St, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Eat_White_Space(MyLine)
                    Me.Directory = MyLine
                    MyLine = Parser.ReadLine()
                ElseIf (MyLine.StartsWith("CAM_DOC_NAME")) Then
                    ' The document is built with this section's format and unit settings so that
                    ' parent and child share them.
                    Dim CAMDoc As PadsCAMDocument = New PadsCAMDocument(Format, ReadUnits, StoreUnits, ExtractUnits)
                    CAMDoc.Read(MyLine, Parser)
                    Me.Add(CAMDoc)
                Else
                    ' StartsWith is the .NET string method, so Option Compare Text does not apply
                    ' to it and a keyword written in another case falls through to this Exception.
                    Throw New Exception()
                End If
            Loop
        Else
            Throw New Exception()
        End If
        ' Steps past the closing brace so the caller's next check sees the line after this
        ' section.
        MyLine = Parser.ReadLine()
        Return True

    End Function

    ''' <summary>
    ''' Writes a fixed layout: header, opening brace, the directory line, each document through its
    ''' own Write in list order, then the closing brace.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As IO.StreamWriter)

        StreamWrite.WriteLine("CAM_DOC_LIST PARENT")
        StreamWrite.WriteLine("{")

        StreamWrite.Write("CAM_DOC_DIRECTORY ")
        StreamWrite.WriteLine(Me.Directory)

        Dim newdcs As PadsCAMDocument

        If (Not CAMDocuments Is Nothing) Then
            For Each newdcs In CAMDocuments
                newdcs.Write(StreamWrite)
            Next
        End If
        StreamWrite.WriteLine("}")

    End Sub

    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class

''' <summary>
''' The ASCII file produced by PADS contains different sections.
''' The Drill Speed/Feed Table section uses the following keyword CAM_DRILL_SPEED_FEED_TABLE PARENT ... 
''' containing Pads Drill Speed Feeds
''' </summary>
''' <remarks></remarks>
Public Class PadsCAMDrillSpeedFeed
    Inherits PCBAtom

    Private pcdsf_Name As String
    Private pcdsf_MinDrillSize As Double
    Private pcdsf_MaxDrillSize As Double
    Private pcdsf_Feed As Double
    Private pcdsf_Speed As Double
    Private pcdsf_AssemblyOption As String

#Region "Properties"

    Public Property Name() As String
        Get
            Return pcdsf_Name
        End Get
        Set(ByVal Value As String)
            pcdsf_Name = Value
        End Set
    End Property

    Public Property MinDrillSize() As Double
        Get
            Return pcdsf_MinDrillSize
        End Get
        Set(ByVal Value As Double)
            pcdsf_MinDrillSize = Value
        End Set
    End Property

    Public Property MaxDrillSize() As Double
        Get
            Return pcdsf_MaxDrillSize
        End Get
        Set(ByVal Value As Double)
            pcdsf_MaxDrillSize = Value
        End Set
    End Property

    Public Property Feed() As Double
        Get
            Return pcdsf_Feed
        End Get
        Set(ByVal Value As Double)
            pcdsf_Feed = Value
        End Set
    End Property

    Public Property Speed() As Double
        Get
            Return pcdsf_Speed
        End Get
        Set(ByVal Value As Double)
            pcdsf_Speed = Value
        End Set
    End Property

    Public Property AssemblyOption() As String
        Get
            Return pcdsf_AssemblyOption
        End Get
        Set(ByVal Value As String)
            pcdsf_AssemblyOption = Value
        End Set
    End Property

#End Region

    'routines

    Public Overloads Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean

        ' Parses one table line as tokens in a fixed order: name, minimum and maximum drill size,
        ' feed, speed, then an optional assembly option. For "D1 10 20 5 100" Name is "D1", the
        ' sizes are 10 and 20, Feed is 5 and Speed is 100.
        Parser.Parse_String(MyLine, Me.Name, StringType.NoQuotes, OptionalType.NotOptionalProp)

        Parser.Parse_Double(MyLine, Me.MinDrillSize, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, Me.MaxDrillSize, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, Me.Feed, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, Me.Speed, OptionalType.NotOptionalProp)
        Parser.Parse_String(MyLine, Me.AssemblyOption, StringType.NoQuotes, OptionalType.OptionalProp)

        ' Advances the cursor; PadsCAMDrillSpeedFeedTable.Read relies on this to reach the next
        ' record or the closing brace.
        MyLine = Parser.ReadLine()

        Return True

    End Function

    Public Sub Write(ByRef StreamWrite As IO.StreamWriter)

        ' Writes the tokens in the same order Read parses them; the name is followed by two spaces
        ' and each number by a single space.
        StreamWrite.Write(Me.Name)
        StreamWrite.Write("  ")
        ' Convert.ToString is given the invariant culture, so the decimal separator does not
        ' depend on the thread's culture settings.
        StreamWrite.Write(Convert.ToString(Me.MinDrillSize, System.Globalization.CultureInfo.InvariantCulture))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Me.MaxDrillSize, System.Globalization.CultureInfo.InvariantCulture))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Me.Feed, System.Globalization.CultureInfo.InvariantCulture))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Me.Speed, System.Globalization.CultureInfo.InvariantCulture))
        ' The assembly option is appended only when it is set, so a record without one ends right
        ' after the speed value.
        If (Not Me.AssemblyOption Is Nothing) Then
            StreamWrite.Write(" ")
            StreamWrite.Write(Me.AssemblyOption)
        End If
        StreamWrite.WriteLine()

    End Sub

    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class

''' <summary>
''' The ASCII file produced by PADS contains different sections.
''' The Drill SpeedFeed section uses the following keyword CAM_DRILL_SPEED_FEED_TABLE PARENT ... 
''' containing Pads Drill SpeedFeed
''' </summary>
''' <remarks></remarks>
Public Class PadsCAMDrillSpeedFeedTable
    Inherits PCBAtom

    ''' <summary>
    ''' Records in file order; Nothing until the first Add or assignment.
    ''' </summary>
    Private pcdsft_DrillSpeedFeeds As List(Of PadsCAMDrillSpeedFeed)

#Region "Properties"

    Public Property DrillSpeedFeeds() As List(Of PadsCAMDrillSpeedFeed)
        Get
            Return pcdsft_DrillSpeedFeeds
        End Get
        Set(ByVal Value As List(Of PadsCAMDrillSpeedFeed))
            pcdsft_DrillSpeedFeeds = Value
        End Set
    End Property

#End Region

    'routines

    ''' <summary>
    ''' Num_DrillSpeedFeeds
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Num_DrillSpeedFeeds() As Integer

        ' Returns 0 for a table whose list was never created.
        Dim Num As Integer = 0

        If (DrillSpeedFeeds IsNot Nothing) Then
            Num = DrillSpeedFeeds.Count
        End If

        Return Num

    End Function

    ''' <summary>
    ''' Builds the list on first use; records keep insertion order, which Write reproduces.
    ''' </summary>
    Public Sub Add(ByVal DrillSpeedFeed As PadsCAMDrillSpeedFeed)

        If (Me.DrillSpeedFeeds Is Nothing) Then
            Me.DrillSpeedFeeds = New List(Of PadsCAMDrillSpeedFeed)
        End If
        Me.DrillSpeedFeeds.Add(DrillSpeedFeed)

    End Sub

    ''' <summary>
    ''' Called with MyLine on the CAM_DRILL_SPEED_FEED_TABLE header, which is skipped unread; the
    ''' next line must start with "{". There is no keyword check inside the braces, so every line
    ''' that does not start with "}" is handed to PadsCAMDrillSpeedFeed.Read as a record.
    ''' </summary>
    Public Overloads Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean

        Dim St As String = ""

        MyLine = Parser.ReadLine()

        If (MyLine.StartsWith("{")) Then
            MyLine = Parser.ReadLine()
            Do While (Not MyLine.StartsWith("}"))
                Dim dsf As PadsCAMDrillSpeedFeed = New PadsCAMDrillSpeedFeed(Format, ReadUnits, StoreUnits, ExtractUnits)
                dsf.Read(MyLine, Parser)
                Me.Add(dsf)
            Loop
        Else
            Throw New Exception()
        End If
        ' Moves past the closing brace so the caller continues with the next section.
        MyLine = Parser.ReadLine()
        Return True

    End Function

    ''' <summary>
    ''' Always writes the header and both braces, so an empty or never-filled table still produces
    ''' an empty braced section.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As IO.StreamWriter)

        Dim newdsf As PadsCAMDrillSpeedFeed

        StreamWrite.WriteLine("CAM_DRILL_SPEED_FEED_TABLE PARENT")
        StreamWrite.WriteLine("{")

        If Not Me.DrillSpeedFeeds Is Nothing Then
            For Each newdsf In Me.DrillSpeedFeeds
                newdsf.Write(StreamWrite)
            Next
        End If

        StreamWrite.WriteLine("}")

    End Sub

    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class

''' <summary>
''' One aperture record of the Pads CAM aperture table
''' </summary>
''' <remarks></remarks>
Public Class PadsCAMAperture
    Inherits PCBAtom

    'Shape records
    Private pca_Name As String
    Private pca_DCode As Integer
    Private pca_Width As Double
    Private pca_Height As Double
    ''' <summary>
    ''' Decoded from the shape keyword in Read and turned back into it in Write.
    ''' </summary>
    Private pca_Shape As PadsApertureShape

#Region "Properties"

    Public Property Name() As String
        Get
            Return pca_Name
        End Get
        Set(ByVal Value As String)
            pca_Name = Value
        End Set
    End Property

    Public Property DCode() As Integer
        Get
            Return pca_DCode
        End Get
        Set(ByVal Value As Integer)
            pca_DCode = Value
        End Set
    End Property

    Public Property Width() As Double
        Get
            Return pca_Width
        End Get
        Set(ByVal Value As Double)
            pca_Width = Value
        End Set
    End Property

    Public Property Height() As Double
        Get
            Return pca_Height
        End Get
        Set(ByVal Value As Double)
            pca_Height = Value
        End Set
    End Property

    Public Property Shape() As PadsApertureShape
        Get
            Return pca_Shape
        End Get
        Set(ByVal Value As PadsApertureShape)
            pca_Shape = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Parses name, D code, width, height and shape keyword in that order from one table line; for
    ''' "A1 10 50 50 RND" Name is "A1", DCode 10, Width and Height 50 and Shape Round.
    ''' </summary>
    Public Overloads Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean

        Dim ApertureShapeString As String = ""

        Parser.Parse_String(MyLine, Me.Name, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_Integer(MyLine, Me.DCode, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, Me.Width, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, Me.Height, OptionalType.NotOptionalProp)
        Parser.Parse_String(MyLine, ApertureShapeString, StringType.NoQuotes, OptionalType.NotOptionalProp)
        ' Option Compare Text makes Select Case ignore case, so "rnd" also maps to Round. A token
        ' matching none of the seven cases leaves Shape as it was, which for a fresh record is the
        ' enum's default value.
        Select Case ApertureShapeString
            Case "RND"
                Me.Shape = PadsApertureShape.Round
            Case "SQR"
                Me.Shape = PadsApertureShape.Square
            Case "OVAL"
                Me.Shape = PadsApertureShape.Oval
            Case "RECT"
                Me.Shape = PadsApertureShape.Rectangular
            Case "ANNL"
                Me.Shape = PadsApertureShape.Annular
            Case "THER"
                Me.Shape = PadsApertureShape.Thermal
            Case "ODD"
                Me.Shape = PadsApertureShape.Odd
        End Select

        ' Reading the next line here is what moves the aperture table loop on to the following
        ' record.
        MyLine = Parser.ReadLine()

        Return True

    End Function

    ''' <summary>
    ''' Mirrors Read: name, two spaces, then D code, width, height and shape keyword separated by
    ''' single spaces. Convert.ToString is called without a format provider here, so the numbers
    ''' follow the current culture.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As IO.StreamWriter)

        StreamWrite.Write(Me.Name)
        StreamWrite.Write("  ")
        StreamWrite.Write(Convert.ToString(Me.DCode))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Me.Width))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Me.Height))
        StreamWrite.Write(" ")
        ' Each shape maps back to the keyword Read accepted for it; a Shape outside these seven
        ' cases writes no keyword, and the line ends after the height and a space.
        Select Case Me.Shape
            Case PadsApertureShape.Round
                StreamWrite.Write("RND")
            Case PadsApertureShape.Square
                StreamWrite.Write("SQR")
            Case PadsApertureShape.Oval
                StreamWrite.Write("OVAL")
            Case PadsApertureShape.Rectangular
                StreamWrite.Write("RECT")
            Case PadsApertureShape.Annular
                StreamWrite.Write("ANNL")
            Case PadsApertureShape.Thermal
                StreamWrite.Write("THER")
            Case PadsApertureShape.Odd
                StreamWrite.Write("ODD")
        End Select
        StreamWrite.WriteLine()

    End Sub

    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class

''' <summary>
''' The ASCII file produced by PADS contains different sections.
''' The Aperture section uses the following keyword CAM_APERTURE_TABLE PARENT ... 
''' containing Pads CAM Apertures
''' </summary>
''' <remarks></remarks>
Public Class PadsCAMApertureTable
    Inherits PCBAtom

    ''' <summary>
    ''' Apertures in file order; Nothing until the first Add or assignment.
    ''' </summary>
    Private pcat_Apertures As List(Of PadsCAMAperture)

#Region "Properties"

    Public Property Apertures() As List(Of PadsCAMAperture)
        Get
            Return pcat_Apertures
        End Get
        Set(ByVal Value As List(Of PadsCAMAperture))
            pcat_Apertures = Value
        End Set
    End Property

#End Region

    'routines

    'Num_Aperture
    Public Function Num_Apertures() As Integer

        ' A table that never received an aperture reports 0 instead of failing on the Nothing
        ' list.
        Dim Num As Integer = 0

        If (Apertures IsNot Nothing) Then
            Num = Apertures.Count
        End If

        Return Num

    End Function

    ''' <summary>
    ''' Lazily creates the list; repeated names or D codes are not checked.
    ''' </summary>
    Public Sub Add(ByVal Aperture As PadsCAMAperture)

        If (Apertures Is Nothing) Then
            Apertures = New List(Of PadsCAMAperture)
        End If
        Apertures.Add(Aperture)

    End Sub

    ''' <summary>
    ''' Called with MyLine on the CAM_APERTURE_TABLE header, which is skipped unread; the next line
    ''' must start with "{" or an Exception is raised. Each line up to one starting with "}" becomes
    ''' a PadsCAMAperture, whose Read advances MyLine.
    ''' </summary>
    Public Overloads Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean

        Dim St As String = ""

        MyLine = Parser.ReadLine()

        If (MyLine.StartsWith("{")) Then
            MyLine = Parser.ReadLine()
            Do While (Not MyLine.StartsWith("}"))
                Dim dcs As PadsCAMAperture = New PadsCAMAperture(Format, ReadUnits, StoreUnits, ExtractUnits)
                dcs.Read(MyLine, Parser)
                Me.Add(dcs)
            Loop
        Else
            Throw New Exception()
        End If
        ' Leaves MyLine on the line after the closing brace for the caller.
        MyLine = Parser.ReadLine()
        Return True

    End Function

    ''' <summary>
    ''' Writes the header and braces unconditionally, with each aperture on its own line in list
    ''' order.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As IO.StreamWriter)

        Dim newdcs As PadsCAMAperture

        StreamWrite.WriteLine("CAM_APERTURE_TABLE PARENT")
        StreamWrite.WriteLine("{")

        If Not Me.Apertures Is Nothing Then
            For Each newdcs In Me.Apertures
                newdcs.Write(StreamWrite)
            Next
        End If

        StreamWrite.WriteLine("}")

    End Sub

    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class

''' <summary>
''' One drill symbol record of the Pads CAM drill symbol table
''' </summary>
''' <remarks></remarks>
Public Class PadsCAMDrillSymbol
    Inherits PCBAtom

    'Symbol records
    Private pcds_Name As String
    Private pcds_DrillSize As Double
    ''' <summary>
    ''' Set only from a P or N token; any other token leaves it at its previous value.
    ''' </summary>
    Private pcds_Plated As PadsPlated
    Private pcds_Symbol As String
    ''' <summary>
    ''' Optional trailing number; the constructor sets it to -1000, which Write treats as absent.
    ''' </summary>
    Private pcds_Unknown As Double

#Region "Properties"

    Public Property Name() As String
        Get
            Return pcds_Name
        End Get
        Set(ByVal Value As String)
            pcds_Name = Value
        End Set
    End Property

    Public Property DrillSize() As Double
        Get
            Return pcds_DrillSize
        End Get
        Set(ByVal Value As Double)
            pcds_DrillSize = Value
        End Set
    End Property

    Public Property Plated() As PadsPlated
        Get
            Return pcds_Plated
        End Get
        Set(ByVal Value As PadsPlated)
            pcds_Plated = Value
        End Set
    End Property

    Public Property Symbol() As String
        Get
            Return pcds_Symbol
        End Get
        Set(ByVal Value As String)
            pcds_Symbol = Value
        End Set
    End Property

    Public Property Unknown() As Double
        Get
            Return pcds_Unknown
        End Get
        Set(ByVal Value As Double)
            pcds_Unknown = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Parses name, drill size, plating token, symbol token and an optional trailing number from
    ''' one symbol line. For "SYMBOL1 30 P X", Name is "SYMBOL1", DrillSize 30, Plated Plated and
    ''' Symbol "X"; a fifth token, when present, goes into Unknown.
    ''' </summary>
    Public Overloads Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean

        Dim PlatedString As String = ""

        Parser.Parse_String(MyLine, Me.Name, StringType.NoQuotes, OptionalType.NotOptionalProp)
        ' The drill size is parsed with NotOptionalProp, like the other required numbers in
        ' this file.
        Parser.Parse_Double(MyLine, Me.DrillSize, OptionalType.NotOptionalProp)

        Parser.Parse_String(MyLine, PlatedString, StringType.NoQuotes, OptionalType.NotOptionalProp)
        ' Under Option Compare Text this = comparison ignores case, so "p" and "n" are accepted as
        ' well.
        If (PlatedString = "P") Then
            Me.Plated = PadsPlated.Plated
        ElseIf (PlatedString = "N") Then
            Me.Plated = PadsPlated.NonPlated
        End If

        Parser.Parse_String(MyLine, Me.Symbol, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, Me.Unknown, OptionalType.OptionalProp)


        ' Advancing to the next line here is what moves PadsCAMDrillSymbolTable.Read on to the
        ' next entry.
        MyLine = Parser.ReadLine()

        Return True

    End Function

    ''' <summary>
    ''' Writes the fields in the order Read parses them, separated by single spaces.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As IO.StreamWriter)

        StreamWrite.Write(Me.Name)
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Me.DrillSize))
        StreamWrite.Write(" ")
        ' Only the two known plating values produce a letter; any other value leaves two adjacent
        ' spaces between the size and the symbol.
        Select Case Me.Plated
            Case PadsPlated.Plated
                StreamWrite.Write("P")
            Case PadsPlated.NonPlated
                StreamWrite.Write("N")
        End Select
        StreamWrite.Write(" ")
        StreamWrite.Write(Me.Symbol)
        ' -1000 is the constructor's marker for no trailing number, so the value is written only
        ' after a different one was parsed or assigned; a value of exactly -1000 is therefore
        ' treated the same as none.
        If (Not Me.Unknown = -1000) Then
            StreamWrite.Write(" ")
            StreamWrite.Write(Convert.ToString(Me.Unknown))
        End If
        StreamWrite.WriteLine()

    End Sub

    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)

        MyBase.New(Format, rUnits, sUnits, eUnits)

        'init
        Me.Unknown = -1000

    End Sub

End Class

''' <summary>
''' The ASCII file produced by PADS contains different sections.
''' The Drill Symbol section uses the keyword CAM_DRILL_SYMBOL_TABLE PARENT
''' or CAM_DRILL_SYMBOL_TABLE_EXTENDED PARENT ... 
''' containing Pads CAM Drill Symbols
''' </summary>
''' <remarks></remarks>
Public Class PadsCAMDrillSymbolTable
    Inherits PCBAtom

    'Keywords 
    ' CAM_DRILL_SYMBOL_TABLE PARENT
    ' CAM_DRILL_SYMBOL_TABLE_EXTENDED PARENT

    Private pcdst_Extended As Boolean
    ''' <summary>
    ''' The numeric settings keep 0 when their keyword is absent from the input, and Write still
    ''' emits them with that value.
    ''' </summary>
    Private pcdst_MarkerSize As Double
    Private pcdst_MarkerLineWidth As Double
    Private pcdst_MarkerCharHeight As Double
    Private pcdst_ChartTextHeight As Double
    Private pcdst_ChartLineWidth As Double
    ''' <summary>
    ''' The three sorting orders, DefaultTolerance and DrillUnit are written only for an extended
    ''' table.
    ''' </summary>
    Private pcdst_SizeValuesSortingOrder As Double
    Private pcdst_QuantityValuesSortingOrder As Double
    Private pcdst_PlatedValuesSortingOrder As Double
    Private pcdst_DefaultTolerance As String
    Private pcdst_DrillUnit As Integer
    ''' <summary>
    ''' Symbol records in file order; Nothing until the first Add or assignment.
    ''' </summary>
    Private pcdst_DrillSymbols As List(Of PadsCAMDrillSymbol)

#Region "Properties"

    ''' <summary>
    ''' True when the header was CAM_DRILL_SYMBOL_TABLE_EXTENDED; Write uses it both to pick the
    ''' header and to decide whether the extended settings are emitted.
    ''' </summary>
    Public Property Extended() As Boolean
        Get
            Return pcdst_Extended
        End Get
        Set(ByVal Value As Boolean)
            pcdst_Extended = Value
        End Set
    End Property

    Public Property MarkerSize() As Double
        Get
            Return pcdst_MarkerSize
        End Get
        Set(ByVal Value As Double)
            pcdst_MarkerSize = Value
        End Set
    End Property

    Public Property MarkerLineWidth() As Double
        Get
            Return pcdst_MarkerLineWidth
        End Get
        Set(ByVal Value As Double)
            pcdst_MarkerLineWidth = Value
        End Set
    End Property

    Public Property MarkerCharHeight() As Double
        Get
            Return pcdst_MarkerCharHeight
        End Get
        Set(ByVal Value As Double)
            pcdst_MarkerCharHeight = Value
        End Set
    End Property

    Public Property ChartTextHeight() As Double
        Get
            Return pcdst_ChartTextHeight
        End Get
        Set(ByVal Value As Double)
            pcdst_ChartTextHeight = Value
        End Set
    End Property

    Public Property ChartLineWidth() As Double
        Get
            Return pcdst_ChartLineWidth
        End Get
        Set(ByVal Value As Double)
            pcdst_ChartLineWidth = Value
        End Set
    End Property

    Public Property SizeValuesSortingOrder() As Double
        Get
            Return pcdst_SizeValuesSortingOrder
        End Get
        Set(ByVal Value As Double)
            pcdst_SizeValuesSortingOrder = Value
        End Set
    End Property

    Public Property QuantityValuesSortingOrder() As Double
        Get
            Return pcdst_QuantityValuesSortingOrder
        End Get
        Set(ByVal Value As Double)
            pcdst_QuantityValuesSortingOrder = Value
        End Set
    End Property

    Public Property PlatedValuesSortingOrder() As Double
        Get
            Return pcdst_PlatedValuesSortingOrder
        End Get
        Set(ByVal Value As Double)
            pcdst_PlatedValuesSortingOrder = Value
        End Set
    End Property

    Public Property DefaultTolerance() As String
        Get
            Return pcdst_DefaultTolerance
        End Get
        Set(ByVal Value As String)
            pcdst_DefaultTolerance = Value
        End Set
    End Property

    Public Property DrillUnit() As Integer
        Get
            Return pcdst_DrillUnit
        End Get
        Set(ByVal Value As Integer)
            pcdst_DrillUnit = Value
        End Set
    End Property

    Public Property DrillSymbols() As List(Of PadsCAMDrillSymbol)
        Get
            Return pcdst_DrillSymbols
        End Get
        Set(ByVal Value As List(Of PadsCAMDrillSymbol))
            pcdst_DrillSymbols = Value
        End Set
    End Property

#End Region

    'routines

    'Num Symbols
    Public Function Num_Symbols() As Integer

        ' Returns 0 when no symbol was ever added.
        Dim Num As Integer = 0

        If (DrillSymbols IsNot Nothing) Then
            Num = DrillSymbols.Count
        End If

        Return Num

    End Function

    ''' <summary>
    ''' Creates the list on first use; symbols keep insertion order, which Write reproduces.
    ''' </summary>
    Public Sub Add(ByVal Symbol As PadsCAMDrillSymbol)

        If (Me.DrillSymbols Is Nothing) Then
            Me.DrillSymbols = New List(Of PadsCAMDrillSymbol)
        End If
        Me.DrillSymbols.Add(Symbol)

    End Sub

    ''' <summary>
    ''' Unlike the other tables, this Read inspects its header: the first token of MyLine picks the
    ''' extended or plain form, and anything else raises an Exception before the brace is checked.
    ''' </summary>
    Public Overloads Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean

        Dim St As String = ""

        Parser.Parse_String(MyLine, St, StringType.NoQuotes, OptionalType.NotOptionalProp)
        ' The extended keyword must be tested first because the plain keyword is a prefix of it;
        ' in the reverse order an extended header would match the plain branch and set Extended to
        ' False.
        If (St.StartsWith("CAM_DRILL_SYMBOL_TABLE_EXTENDED")) Then
            Extended = True
        ElseIf (St.StartsWith("CAM_DRILL_SYMBOL_TABLE")) Then
            Extended = False
        Else
            Throw New Exception()
        End If
        MyLine = Parser.ReadLine()

        If (MyLine.StartsWith("{")) Then
            MyLine = Parser.ReadLine()
            ' Each setting line starts with its keyword, which is parsed into St and discarded
            ' before the value; settings may come in any order, and a repeated keyword overwrites
            ' the earlier value. Any line not matching a known keyword or a symbol record raises
            ' an Exception.
            Do While (Not MyLine.StartsWith("}"))
                If (MyLine.StartsWith("MARKER_SIZE")) Then
                    Parser.Parse_String(MyLine, St, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, Me.MarkerSize, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine()
                ElseIf (MyLine.StartsWith("MARKER_LINE_WIDTH")) Then
                    Parser.Parse_String(MyLine, St, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, Me.MarkerLineWidth, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine()
                ElseIf (MyLine.StartsWith("MARKER_CHAR_HEIGHT")) Then
                    Parser.Parse_String(MyLine, St, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, Me.MarkerCharHeight, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine()
                ElseIf (MyLine.StartsWith("CHART_TEXT_HEIGHT")) Then
                    Parser.Parse_String(MyLine, St, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, Me.ChartTextHeight, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine()
                ElseIf (MyLine.StartsWith("CHART_LINE_WIDTH")) Then
                    Parser.Parse_String(MyLine, St, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, Me.ChartLineWidth, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine()
                ElseIf (MyLine.StartsWith("SIZE_VALUES_SORTING_ORDER")) Then
                    Parser.Parse_String(MyLine, St, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, Me.SizeValuesSortingOrder, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine()
                ElseIf (MyLine.StartsWith("QUANTITY_VALUES_SORTING_ORDER")) Then
                    Parser.Parse_String(MyLine, St, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, Me.QuantityValuesSortingOrder, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine()
                ElseIf (MyLine.StartsWith("PLATED_VALUES_SORTING_ORDER")) Then
                    Parser.Parse_String(MyLine, St, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, Me.PlatedValuesSortingOrder, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine()
                ElseIf (MyLine.StartsWith("DEFAULT_TOLERANCE")) Then
                    Parser.Parse_String(MyLine, St, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' DefaultTolerance is kept as its raw token text rather than a number.
                    Parser.Parse_String(MyLine, Me.DefaultTolerance, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine()
                ElseIf (MyLine.StartsWith("DRILL_UNIT")) Then
                    Parser.Parse_String(MyLine, St, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, Me.DrillUnit, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine()
                ElseIf (MyLine.StartsWith("SYMBOL") Or MyLine.StartsWith("NUMBER")) Then
                    Dim dcs As PadsCAMDrillSymbol = New PadsCAMDrillSymbol(Format, ReadUnits, StoreUnits, ExtractUnits)
                    dcs.Read(MyLine, Parser)
                    Me.Add(dcs)
                Else
                    Throw New Exception()
                End If
            Loop
        Else
            Throw New Exception()
        End If
        ' Steps past the closing brace so the caller resumes on the next section's header.
        MyLine = Parser.ReadLine()
        Return True

    End Function

    ''' <summary>
    ''' Writes settings in a fixed order whatever order they were read in, each keyword followed by
    ''' two spaces, then the symbols in list order and the closing brace.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As IO.StreamWriter)

        Dim newdcs As PadsCAMDrillSymbol

        If (Me.Extended) Then
            StreamWrite.WriteLine("CAM_DRILL_SYMBOL_TABLE_EXTENDED PARENT")
        Else
            StreamWrite.WriteLine("CAM_DRILL_SYMBOL_TABLE PARENT")
        End If
        StreamWrite.WriteLine("{")

        StreamWrite.Write("MARKER_SIZE  ")
        StreamWrite.WriteLine(Convert.ToString(Me.MarkerSize))
        StreamWrite.Write("MARKER_LINE_WIDTH  ")
        StreamWrite.WriteLine(Convert.ToString(Me.MarkerLineWidth))
        StreamWrite.Write("MARKER_CHAR_HEIGHT  ")
        StreamWrite.WriteLine(Convert.ToString(Me.MarkerCharHeight))
        StreamWrite.Write("CHART_TEXT_HEIGHT  ")
        StreamWrite.WriteLine(Convert.ToString(Me.ChartTextHeight))
        StreamWrite.Write("CHART_LINE_WIDTH  ")
        StreamWrite.WriteLine(Convert.ToString(Me.ChartLineWidth))
        ' Emitted only for an extended table, so these values, if read under a plain header, are
        ' not written back.
        If (Me.Extended) Then
            StreamWrite.Write("SIZE_VALUES_SORTING_ORDER  ")
            StreamWrite.WriteLine(Convert.ToString(Me.SizeValuesSortingOrder))
            StreamWrite.Write("QUANTITY_VALUES_SORTING_ORDER  ")
            StreamWrite.WriteLine(Convert.ToString(Me.QuantityValuesSortingOrder))
            StreamWrite.Write("PLATED_VALUES_SORTING_ORDER  ")
            StreamWrite.WriteLine(Convert.ToString(Me.PlatedValuesSortingOrder))
            StreamWrite.Write("DEFAULT_TOLERANCE  ")
            StreamWrite.WriteLine(Me.DefaultTolerance)
            StreamWrite.Write("DRILL_UNIT  ")
            StreamWrite.WriteLine(Convert.ToString(Me.DrillUnit))
        End If

        If Not Me.DrillSymbols Is Nothing Then
            For Each newdcs In Me.DrillSymbols
                newdcs.Write(StreamWrite)
            Next
        End If

        StreamWrite.WriteLine("}")

    End Sub

    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class
