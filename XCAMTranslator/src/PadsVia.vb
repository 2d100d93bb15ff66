Option Compare Text

Imports PrilaRo

''' <summary>
''' Holds the vias of one *VIA* section in file order. The list stays Nothing until the first Add or
''' an assignment to Vias.
''' </summary>
Public Class PadsAsciiViaSection
    Inherits PCBAtom
    Private pavs_Vias As List(Of PadsVia)

    '    Sections of the Pads V9.x file
    '    *PCB* - Assume the entire design is on a 0 layer (Top most layer).
    '    *REMARK* - Comment.
    '    *LAYERS* - Info on the Padstack name and its physical layer stack.
    '    *PADSTACKS* - Padstack Definition
    '    *PARTTYPES* - Part Type information
    '    *PART* - Part Location information
    '    *TESTPOINTS* - Point location for routing
    '    *NETS* - Net list information
    '    *TEXT* - Text information
    '    *LINES* - Lines & Arcs information.
    '    *TRACK* - Track or Trace information.
    '    *VIAS* - Vias information
    '    *CONNECTIONS* - Information on partial route lines
    '    *POURS* - Information on a Copper pour area aka copper
    '    *VOIDS* - Information on Voids to copper.


    ''' <summary>
    ''' A collection of VIA definitions.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Vias() As List(Of PadsVia)
        Get
            ' Returns the stored list itself, not a copy, so changes made through it change this
            ' section.
            Vias = pavs_Vias
        End Get
        Set(ByVal Value As List(Of PadsVia))
            pavs_Vias = Value
        End Set
    End Property

    ''' <summary>
    ''' Number of vias defined.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function Num_Vias() As Integer
        ' Zero while no via has been added.
        Num_Vias = 0
        If Not Vias Is Nothing Then
            Num_Vias = Vias.Count
        End If
    End Function

    Public Sub Add(ByVal Via As PadsVia)
        If Vias Is Nothing Then
            Vias = New List(Of PadsVia)
        End If
        Vias.Add(Via)
    End Sub


    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser, _
        ByVal Version As PadsVersion) As Boolean
        Dim ErrorCode As ErrorCodes
        Dim EndOfVias As Boolean = False
        Dim aVia As PadsVia = Nothing

        Try
            ErrorCode = ErrorCodes.ViaReadError

            ' Replaces the header line the caller passed in with the first line of the section
            ' body, so the header itself is never parsed here.
            MyLine = Parser.ReadLine
            ' Stops at the next section header or at end of stream, whichever comes first. A
            ' section with no records adds nothing and leaves Vias as it was.
            While Not EndOfVias And Not Parser.EndOfStream
                Parser.Eat_White_Space(MyLine)
                ' StartsWith is a String method, so these header tests stay case-sensitive despite
                ' Option Compare Text. Only the = comparisons in this file ignore case.
                If MyLine.StartsWith("*REMARK*") Then
                    MyLine = Parser.ReadLine()

                ElseIf MyLine.StartsWith("*PCB*") Or MyLine.StartsWith("*REUSE*") Or _
                    MyLine.StartsWith("*CLUSTER*") Or MyLine.StartsWith("*GET*") Or _
                    MyLine.StartsWith("*JUMPER*") Or _
                    MyLine.StartsWith("*LINES*") Or MyLine.StartsWith("*MISC*") Or _
                    MyLine.StartsWith("*NET*") Or MyLine.StartsWith("*PART*") Or _
                    MyLine.StartsWith("*PARTDECAL*") Or _
                    MyLine.StartsWith("*PARTTYPE*") Or MyLine.StartsWith("*POUR*") Or _
                    MyLine.StartsWith("*ROUTE*") Or MyLine.StartsWith("*TESTPOINT*") Or _
                    MyLine.StartsWith("*TEXT*") Or MyLine.StartsWith("*CONNECTION*") Or _
                    MyLine.StartsWith("*CONN*") Or _
                    MyLine.StartsWith("*END*") Then
                    'Stop we have reached another section. Our work here is done.
                    EndOfVias = True
                    ' Leaves MyLine holding the next section's header without consuming it, so the
                    ' caller can dispatch on that line.
                    Read = True

                ElseIf MyLine = "" Then
                    MyLine = Parser.ReadLine()
                Else
                    'At this point we should have a Via
                    aVia = New PadsVia(Format, ReadUnits, StoreUnits, ExtractUnits)
                    ' The via's own Read has to move MyLine past the lines it used. This branch
                    ' reads nothing itself, so if Read left MyLine unchanged, the loop would see
                    ' the same line again on every pass.
                    aVia.Read(MyLine, Parser, Version)
                    Add(aVia)
                End If
                ' Runs on every pass so the Windows Forms UI keeps handling messages during a long
                ' read.
                Application.DoEvents()
            End While
        Catch err As System.Threading.ThreadAbortException
            ' Caught ahead of the general handler so that an aborted reading thread is not
            ' reported as a via read error.
            Throw err

        Catch ex As Exception
            ' ErrorCode is set before any line is read, so every failure in this section is
            ' reported with the via code before the exception goes on to the caller.
            ProcessErrorCode(ErrorCode, "PADS Reader/Writer V1.0", "Via")
            Throw
        End Try

        ' Returns True on every path that does not throw. Failures reach the caller only as
        ' exceptions.
        Read = True
    End Function

    Sub Write(ByRef StreamWrite As System.IO.StreamWriter, ByVal Version As PadsVersion)
        Dim V As PadsVia

        'Via section header
        StreamWrite.WriteLine("*VIA*  ITEMS")
        StreamWrite.WriteLine()

        StreamWrite.WriteLine("*REMARK* NAME  DRILL STACKLINES [DRILL START] [DRILL END]")
        StreamWrite.WriteLine("*REMARK* LEVEL SIZE SHAPE [INNER DIAMETER]")
        StreamWrite.WriteLine()

        If Not IsNothing(Vias) Then
            For Each V In Vias
                V.Write(StreamWrite, Version)
                ' The blank line after each via separates records. The readers skip blank lines,
                ' so it does not change what is read back.
                StreamWrite.WriteLine()
            Next
        End If
    End Sub

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, _
        ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class


''' <summary>
''' One jumper record: a jumper line followed by as many label records as its LABELCOUNT field
''' states.
''' </summary>
Public Class PadsJumper
    Inherits PCBAtom
    '    *JUMPER* ITEMS
    '*REMARK* NAME FLAG MINLENGTH MAXLENGTH LENGTHINCREMENT LABELCOUNT
    '*REMARK* PADSTACK ENDPADSTACK
    '*REMARK* - Text Label Information
    '*REMARK* LABEL XLOC YLOC ORI LEVEL HEIGHT WIDTH MIRRORED HJUST VJUST
    '*REMARK* VISIBLE RIGHTREADING

    Private pj_Name As String
    Private pj_Flags As String
    Private pj_MinLength As Double
    Private pj_MaxLength As Double
    Private pj_LengthIncrement As Double
    Private pj_nLabelCount As Integer
    Private pj_Padstack As String
    Private pj_EndPadstack As String
    Private pj_Labels As List(Of PadsLabel)

    ''' <summary>
    ''' Jumper Line name. First field.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property Name() As String
        Get
            Name = pj_Name
        End Get
        Set(ByVal Value As String)
            pj_Name = Value
        End Set
    End Property

    Property Flags() As String
        Get
            Flags = pj_Flags
        End Get
        Set(ByVal Value As String)
            pj_Flags = Value
        End Set
    End Property

    Property MinLength() As Double
        Get
            MinLength = pj_MinLength
        End Get
        Set(ByVal Value As Double)
            pj_MinLength = Value
        End Set
    End Property

    Property MaxLength() As Double
        Get
            MaxLength = pj_MaxLength
        End Get
        Set(ByVal Value As Double)
            pj_MaxLength = Value
        End Set
    End Property

    Property LengthIncrement() As Double
        Get
            LengthIncrement = pj_LengthIncrement
        End Get
        Set(ByVal Value As Double)
            pj_LengthIncrement = Value
        End Set
    End Property

    Property Padstack() As String
        Get
            Padstack = pj_Padstack
        End Get
        Set(ByVal Value As String)
            pj_Padstack = Value
        End Set
    End Property

    Property EndPadstack() As String
        Get
            EndPadstack = pj_EndPadstack
        End Get
        Set(ByVal Value As String)
            pj_EndPadstack = Value
        End Set
    End Property

    Property Labels() As List(Of PadsLabel)
        Get
            Labels = pj_Labels
        End Get
        Set(ByVal Value As List(Of PadsLabel))
            pj_Labels = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the number of Text labels defined.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function Num_Labels() As Integer
        Num_Labels = 0
        If Not Labels Is Nothing Then
            Num_Labels = Labels.Count
        End If
    End Function

    ''' <summary>
    ''' Adds a Text label object to the end of the list.
    ''' </summary>
    ''' <param name="Label"></param>
    ''' <remarks></remarks>
    Public Sub Add(ByVal Label As PadsLabel)
        If Labels Is Nothing Then
            Labels = New List(Of PadsLabel)
        End If
        Labels.Add(Label)
    End Sub

    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser, _
        ByVal Version As PadsVersion) As Boolean
        Dim Count As Integer
        Dim result As String = ""

        ' Fields are taken from MyLine left to right in the order of the header remark: NAME FLAG
        ' MINLENGTH MAXLENGTH LENGTHINCREMENT LABELCOUNT PADSTACK ENDPADSTACK. Reordering these
        ' calls shifts every later field.
        Parser.Parse_String(MyLine, Name, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_String(MyLine, Flags, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, MinLength, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, MaxLength, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, LengthIncrement, OptionalType.NotOptionalProp)
        ' Kept in a field rather than taken from Labels, because it states how many label records
        ' follow this line in the file.
        Parser.Parse_Integer(MyLine, pj_nLabelCount, OptionalType.NotOptionalProp)

        Parser.Parse_String(MyLine, Padstack, StringType.NoQuotes, OptionalType.NotOptionalProp)
        ' ENDPADSTACK is the only optional field, so a line that ends after PADSTACK still parses.
        Parser.Parse_String(MyLine, EndPadstack, StringType.NoQuotes, OptionalType.OptionalProp)

        Dim Label As PadsLabel
        ' Moves past the jumper line before the labels. With a count of 0 the loop body never
        ' runs, and MyLine is left on the next line for the section loop to examine.
        MyLine = Parser.ReadLine()
        ' Reads exactly pj_nLabelCount labels. Each Label.Read has to leave MyLine on the line
        ' after its record.
        For Count = 1 To pj_nLabelCount
            Parser.Eat_White_Space(MyLine)
            ' Blank lines between label records are skipped and do not count toward
            ' pj_nLabelCount.
            While MyLine = ""
                MyLine = Parser.ReadLine()
            End While

            Label = New PadsLabel(Format, ReadUnits, StoreUnits, ExtractUnits)
            Label.Read(MyLine, Parser, Version)
            Add(Label)
        Next
        Read = True
    End Function

    Sub Write(ByRef StreamWrite As System.IO.StreamWriter, ByVal Version As PadsVersion)
        Dim L As PadsLabel

        StreamWrite.Write(Name)
        StreamWrite.Write(" ")
        StreamWrite.Write(Flags)
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(MinLength))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(MaxLength))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(LengthIncrement))
        StreamWrite.Write(" ")
        ' Writes the number of labels actually held, not the number read, so it always matches the
        ' label records written below.
        StreamWrite.Write(Convert.ToString(Num_Labels))


        ' In VB a Nothing string compares equal to "", so an unset or empty padstack is left out
        ' together with its separating space.
        If Padstack <> vbNullString Then
            StreamWrite.Write(" ")
            StreamWrite.Write(Padstack)
        End If

        ' Written only when set, matching the optional read of ENDPADSTACK.
        If EndPadstack <> vbNullString Then
            StreamWrite.Write(" ")
            StreamWrite.Write(EndPadstack)
        End If
        ' Ends the jumper line. Each label then writes its own lines.
        StreamWrite.WriteLine()

        If Not IsNothing(Labels) Then
            For Each L In Labels
                L.Write(StreamWrite, Version)
            Next
        End If
    End Sub

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, _
        ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class



''' <summary>
''' Holds the jumpers of one *JUMPER* section in file order. The list is Nothing until the first Add
''' or an assignment to Jumpers.
''' </summary>
Public Class PadsAsciiJumperSection
    Inherits PCBAtom
    Private pavs_Jumpers As List(Of PadsJumper)

    Public Property Jumpers() As List(Of PadsJumper)
        Get
            Jumpers = pavs_Jumpers
        End Get
        Set(ByVal Value As List(Of PadsJumper))
            pavs_Jumpers = Value
        End Set
    End Property

    Public Function Num_Jumpers() As Integer
        Num_Jumpers = 0
        If Not Jumpers Is Nothing Then
            Num_Jumpers = Jumpers.Count
        End If
    End Function

    Public Sub Add(ByVal Jumper As PadsJumper)
        If Jumpers Is Nothing Then
            Jumpers = New List(Of PadsJumper)
        End If
        Jumpers.Add(Jumper)
    End Sub


    ''' <summary>
    ''' Decodes a Section of an ASCII Pads file. This section defines the Jumper definitions.
    ''' </summary>
    ''' <param name="MyLine"></param>
    ''' <param name="Parser"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser, _
        ByVal Version As PadsVersion) As Boolean
        Dim ErrorCode As ErrorCodes
        Dim EndofJumper As Boolean = False
        Dim aJumper As PadsJumper = Nothing

        Try
            ErrorCode = ErrorCodes.JumperReadError

            ' Replaces the header line passed in with the first line of the section body.
            MyLine = Parser.ReadLine
            'Get the jumper definitions
            While Not EndofJumper And Not Parser.EndOfStream
                Parser.Eat_White_Space(MyLine)

                If MyLine.StartsWith("*REMARK*") Then
                    MyLine = Parser.ReadLine()

                ElseIf MyLine.StartsWith("*PCB*") Or MyLine.StartsWith("*REUSE*") Or _
                    MyLine.StartsWith("*CLUSTER*") Or MyLine.StartsWith("*GET*") Or _
                    MyLine.StartsWith("*LINES*") Or MyLine.StartsWith("*MISC*") Or _
                    MyLine.StartsWith("*NET*") Or MyLine.StartsWith("*PART*") Or _
                    MyLine.StartsWith("*PARTDECAL*") Or _
                    MyLine.StartsWith("*PARTTYPE*") Or MyLine.StartsWith("*POUR*") Or _
                    MyLine.StartsWith("*ROUTE*") Or MyLine.StartsWith("*TESTPOINT*") Or _
                    MyLine.StartsWith("*TEXT*") Or MyLine.StartsWith("*VIA*") Or _
                    MyLine.StartsWith("*CONNECTION*") Or MyLine.StartsWith("*CONN*") Or _
                     MyLine.StartsWith("*END*") Then
                    'Stop we have reached another section. Our work here is done.
                    EndofJumper = True
                    ' MyLine keeps the next section's header for the caller to dispatch on.
                    Read = True

                ElseIf MyLine = "" Then
                    MyLine = Parser.ReadLine()
                Else
                    'At this point we should have a jumper definition
                    aJumper = New PadsJumper(Format, ReadUnits, StoreUnits, ExtractUnits)
                    ' The jumper's Read consumes its own line and its labels, and it has to
                    ' advance MyLine so this loop moves on.
                    aJumper.Read(MyLine, Parser, Version)
                    Add(aJumper)
                End If
                Application.DoEvents()
            End While

        Catch err As System.Threading.ThreadAbortException
            Throw err

        Catch ex As Exception
            ProcessErrorCode(ErrorCode, "PADS Reader/Writer V1.0", "Jumper")
            Throw
        End Try

        Read = True
    End Function

    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter, ByVal Version As _
        PadsVersion)
        Dim J As PadsJumper

        ' Written without ITEMS and without remark lines, unlike the via, decal and part type
        ' headers.
        StreamWrite.WriteLine("*JUMPER*")
        StreamWrite.WriteLine()

        If Not IsNothing(Jumpers) Then
            For Each J In Jumpers
                J.Write(StreamWrite, Version)
                StreamWrite.WriteLine()
            Next
        End If
    End Sub

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, _
        ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class


''' <summary>
''' Holds the decals of one *PARTDECAL* section in file order. Find looks them up by name.
''' </summary>
Public Class PadsAsciiPartDecalSection
    Inherits PCBAtom
    Private papds_PartDecals As List(Of PadsPartDecal)

    '    *PARTDECAL*  ITEMS

    '*REMARK* NAME UNITS ORIX ORIY PIECES TERMINALS STACKS TEXT LABELS
    '*REMARK* PIECETYPE CORNERS WIDTHHGHT LEVEL RESTRICTIONS
    '*REMARK* PIECETYPE CORNERS WIDTH LEVEL PINNUM
    '*REMARK* XLOC YLOC BEGINANGLE DELTAANGLE
    '*REMARK* XLOC YLOC ORI LEVEL HEIGHT WIDTH MIRRORED HJUST VJUST
    '*REMARK* VISIBLE XLOC YLOC ORI LEVEL HEIGTH WIDTH MIRRORED HJUST VJUST RIGHTREADING
    '*REMARK* FONTSTYLE FONTFACE
    '*REMARK* T XLOC YLOC NMXLOC NMYLOC
    '*REMARK* PAD PIN STACKLINES LEVEL SIZE SHAPE FINORI FINLENGTH FINOFFSET CORNERRADIUS DRILL 
    'PLATED
    '*REMARK* PAD PIN STACKLINES LEVEL SIZE SHAPE FINORI FINLENGTH FINOFFSET DRILL PLATED
    '*REMARK* 1008 pad stack describes an SMT pad
    '*REMARK* LED colors are: Black, Red, Green, Yellow, DYellow, DPurple, Purple, DRed, Gray, 
    'Blue, DGreen, Orange, DOrange, DBlue, White

    Public Property PartDecals() As List(Of PadsPartDecal)
        Get
            PartDecals = papds_PartDecals
        End Get
        Set(ByVal Value As List(Of PadsPartDecal))
            papds_PartDecals = Value
        End Set
    End Property

    Function Num_PartDecals() As Integer
        Num_PartDecals = 0
        If Not PartDecals Is Nothing Then
            Num_PartDecals = PartDecals.Count
        End If
    End Function

    ''' <summary>
    ''' Carries the name into DecalMatch, because the predicate given to List.Find receives only the
    ''' list item. Find sets it afresh before every search.
    ''' </summary>
    Private DecalFind As String = ""
    Private Function DecalMatch(ByVal Decal As PadsPartDecal) As Boolean
        DecalMatch = False
        ' Under Option Compare Text this = ignores case, so "abc" and "ABC" name the same decal.
        If Decal.Name = DecalFind Then
            DecalMatch = True
        End If
    End Function

    ''' <summary>
    ''' Finds a Decal definition in the List that has the same Name.
    ''' </summary>
    ''' <param name="DecalName"></param>
    ''' <returns>A Decal Object or Nothing if the Decal was not found</returns>
    ''' <remarks></remarks>
    Public Function Find(ByVal DecalName As String) As PadsPartDecal
        Dim Decal As PadsPartDecal
        Find = Nothing

        If Not PartDecals Is Nothing Then
            DecalFind = DecalName
            ' List.Find returns the first match, so when two decals share a name, the later one is
            ' never returned.
            Decal = PartDecals.Find(AddressOf DecalMatch)

            If Not Decal Is Nothing Then
                Find = Decal
            End If
        End If
    End Function

    Public Sub Add(ByVal PartDecal As PadsPartDecal)
        If PartDecals Is Nothing Then
            PartDecals = New List(Of PadsPartDecal)
        End If
        PartDecals.Add(PartDecal)
    End Sub

    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim ErrorCode As ErrorCodes
        Dim EndofPartDecal As Boolean = False
        Dim aPartDecal As PadsPartDecal = Nothing

        Try
            ErrorCode = ErrorCodes.PartDecalReadError

            ' Replaces the header line passed in with the first line of the section body.
            MyLine = Parser.ReadLine
            'Get the Decal definitions
            While Not EndofPartDecal And Not Parser.EndOfStream
                Parser.Eat_White_Space(MyLine)
                If MyLine.StartsWith("*REMARK*") Then
                    MyLine = Parser.ReadLine()

                ElseIf MyLine.StartsWith("*PCB*") Or MyLine.StartsWith("*REUSE*") Or _
                    MyLine.StartsWith("*CLUSTER*") Or MyLine.StartsWith("*GET*") Or _
                    MyLine.StartsWith("*JUMPER*") Or MyLine.StartsWith("*LINES*") Or _
                    MyLine.StartsWith("*MISC*") Or MyLine.StartsWith("*NET*") Or _
                    MyLine.StartsWith("*PART*") Or MyLine.StartsWith("*PARTTYPE*") Or _
                    MyLine.StartsWith("*POUR*") Or MyLine.StartsWith("*ROUTE*") Or _
                    MyLine.StartsWith("*TESTPOINT*") Or MyLine.StartsWith("*TEXT*") Or _
                    MyLine.StartsWith("*VIA*") Or MyLine.StartsWith("*CONNECTION*") Or _
                    MyLine.StartsWith("*CONN*") Or _
                    MyLine.StartsWith("*END*") Then
                    'Stop we have reached another section. Our work here is done.
                    EndofPartDecal = True
                    Read = True

                ElseIf MyLine = "" Then
                    MyLine = Parser.ReadLine()
                Else
                    'At this point we should have a Decal definition
                    aPartDecal = New PadsPartDecal(Format, ReadUnits, StoreUnits, _
                      ExtractUnits)
                    ' The decal's Read has to advance MyLine past every line of the decal, because
                    ' this branch reads nothing itself.
                    aPartDecal.Read(MyLine, Parser)
                    Add(aPartDecal)
                End If
                Application.DoEvents()
            End While

        Catch err As System.Threading.ThreadAbortException
            Throw err

        Catch ex As Exception
            ProcessErrorCode(ErrorCode, "PADS Reader/Writer V1.0", _
              "in Part Decal: " & aPartDecal.Name)
            Throw
        End Try

        Read = True
    End Function

    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter, ByVal Version As _
        PadsVersion)
        Dim PartDecal As PadsPartDecal

        'Decal Section header
        StreamWrite.WriteLine("*PARTDECAL*  ITEMS")
        StreamWrite.WriteLine()

        StreamWrite.WriteLine( _
        "*REMARK* NAME UNITS ORIX ORIY PIECES TERMINALS STACKS TEXT LABELS")
        StreamWrite.WriteLine("*REMARK* PIECETYPE CORNERS WIDTHHGHT LEVEL RESTRICTIONS")
        StreamWrite.WriteLine("*REMARK* PIECETYPE CORNERS WIDTH LEVEL PINNUM")
        StreamWrite.WriteLine("*REMARK* XLOC YLOC BEGINANGLE DELTAANGLE")
        StreamWrite.WriteLine( _
          "*REMARK* XLOC YLOC ORI LEVEL HEIGHT WIDTH MIRRORED HJUST VJUST")
        StreamWrite.WriteLine( _
          "*REMARK* VISIBLE XLOC YLOC ORI LEVEL HEIGTH WIDTH MIRRORED HJUST VJUST " & _
          "RIGHTREADING")
        StreamWrite.WriteLine("*REMARK* FONTSTYLE FONTFACE")
        StreamWrite.WriteLine("*REMARK* T XLOC YLOC NMXLOC NMYLOC")
        StreamWrite.WriteLine("*REMARK* PAD PIN STACKLINES")
        StreamWrite.WriteLine("*REMARK* LEVEL SIZE SHAPE IDIA DRILL [PLATED]")
        ' V6.3 and the V9.x versions get the pad remark with CORNERRADIUS and DRILL both optional.
        ' Every other version gets the form in which DRILL is required.
        If Version = PadsVersion.PowerPCB_V2007_0 Or Version = PadsVersion.PowerPCB_V9_0 Or _
        Version = PadsVersion.PowerPCB_V9_1 Or Version = PadsVersion.PowerPCB_V9_2 Or _
        Version = PadsVersion.PowerPCB_V9_3 Or Version = PadsVersion.PowerPCB_V9_5 Then
            StreamWrite.WriteLine( _
              "*REMARK* LEVEL SIZE SHAPE FINORI FINLENGTH FINOFFSET [CORNERRADIUS] " & _
              "[DRILL [PLATED]]")
        Else
            StreamWrite.WriteLine("*REMARK* LEVEL SIZE SHAPE FINORI FINLENGTH " & _
              "FINOFFSET DRILL [PLATED]")
        End If
        StreamWrite.WriteLine()

        If Not IsNothing(PartDecals) Then
            For Each PartDecal In PartDecals
                ' Version is not passed on, so decal bodies are written the same way for every
                ' version and only the remark above differs.
                PartDecal.Write(StreamWrite, 25.0, 12)
                StreamWrite.WriteLine()
            Next
            ' One extra blank line closes the section after the last decal. It is written only
            ' when there are decals.
            StreamWrite.WriteLine()
        End If

    End Sub

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, _
        ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class

''' <summary>
''' Holds the part types of one *PARTTYPE* section in file order. Find looks them up by name.
''' </summary>
Public Class PadsAsciiPartTypeSection
    Inherits PCBAtom
    Private papts_PartTypes As List(Of PadsPartType)
    ''' <summary>
    ''' Carries the name into PartTypeMatch for List.Find. It is meaningful only during a Find call.
    ''' </summary>
    Private PartTypeFind As String = ""

    '    *PARTTYPE*   ITEMS
    '*REMARK* NAME DECALNM TYPE GATES SIGPINS PINNMS FLAGS ECO
    'Change to
    '*REMARK* NAME DECALNM UNITS TYPE GATES SIGPINS PINNMS FLAGS ECO

    '*REMARK* G/S SWAPTYPE PINS
    '*REMARK* PIN.SWAPTYPE.PINTYPE.FUNCNAME
    '*REMARK* SIGPIN PIN WIDTH SIGNAME


    Public Property PartTypes() As List(Of PadsPartType)
        Get
            PartTypes = papts_PartTypes
        End Get
        Set(ByVal Value As List(Of PadsPartType))
            papts_PartTypes = Value
        End Set
    End Property

    Function Num_PartTypes() As Integer
        Num_PartTypes = 0
        If Not PartTypes Is Nothing Then
            Num_PartTypes = PartTypes.Count
        End If
    End Function

    Public Sub Add(ByVal PartType As PadsPartType)
        If PartTypes Is Nothing Then
            PartTypes = New List(Of PadsPartType)
        End If
        PartTypes.Add(PartType)
    End Sub

    Private Function PartTypeMatch(ByVal PartType As PadsPartType) As Boolean
        PartTypeMatch = False
        ' Under Option Compare Text this = ignores case.
        If PartType.Name = PartTypeFind Then
            PartTypeMatch = True
        End If
    End Function

    ''' <summary>
    ''' Searches for a Part Type definition with the matching Name. 
    ''' </summary>
    ''' <param name="PartTypeName"></param>
    ''' <returns>The PartType or Nothing if the PartTypes was not found.</returns>
    ''' <remarks></remarks>
    Public Function Find(ByVal PartTypeName As String) As PadsPartType
        Dim PartType As PadsPartType
        Find = Nothing

        If Not PartTypes Is Nothing Then
            'Marshal the parameters
            PartTypeFind = PartTypeName
            ' Returns the first part type with a matching name, so a later duplicate is never
            ' found.
            PartType = PartTypes.Find(AddressOf PartTypeMatch)

            If Not PartType Is Nothing Then
                Find = PartType
            End If
        End If
    End Function

    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim ErrorCode As ErrorCodes
        Dim EndofPartType As Boolean = False
        Dim aPartType As PadsPartType = Nothing

        Try
            ErrorCode = ErrorCodes.PartTypeReadError

            ' Replaces the header line passed in with the first line of the section body.
            MyLine = Parser.ReadLine
            'Get the PartTypes definitions
            While Not EndofPartType And Not Parser.EndOfStream
                Parser.Eat_White_Space(MyLine)
                If MyLine.StartsWith("*REMARK*") Then
                    MyLine = Parser.ReadLine()

                ElseIf MyLine.StartsWith("*PCB*") Or MyLine.StartsWith("*REUSE*") Or _
                    MyLine.StartsWith("*CLUSTER*") Or MyLine.StartsWith("*GET*") Or _
                    MyLine.StartsWith("*JUMPER*") Or MyLine.StartsWith("*LINES*") Or _
                    MyLine.StartsWith("*MISC*") Or MyLine.StartsWith("*NET*") Or _
                    MyLine.StartsWith("*PART*") Or MyLine.StartsWith("*PARTDECAL*") Or _
                    MyLine.StartsWith("*POUR*") Or MyLine.StartsWith("*ROUTE*") Or _
                    MyLine.StartsWith("*TESTPOINT*") Or MyLine.StartsWith("*TEXT*") Or _
                    MyLine.StartsWith("*VIA*") Or MyLine.StartsWith("*CONNECTION*") Or _
                    MyLine.StartsWith("*CONN*") Or _
                    MyLine.StartsWith("*END*") Then
                    'Stop we have reached another section. Our work here is done.
                    EndofPartType = True
                    Read = True

                ElseIf MyLine = "" Then
                    MyLine = Parser.ReadLine()
                Else
                    'At this point we should have a PartType definition
                    aPartType = New PadsPartType(Format, ReadUnits, StoreUnits, _
                      ExtractUnits)
                    ' The part type's Read has to advance MyLine past all of its lines.
                    aPartType.Read(MyLine, Parser)
                    Add(aPartType)
                End If
            End While
            ' Runs once, after the whole section is read, not on every pass as in the other
            ' section readers.
            Application.DoEvents()

        Catch ex As Exception
            ' Every exception, including a thread abort, goes through ProcessErrorCode here before
            ' it is rethrown.
            ProcessErrorCode(ErrorCode, "PADS Reader/Writer V1.0", "in Part Type: " & _
              aPartType.Name)
            Throw
        End Try

        Read = True
    End Function

    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter, ByVal Version As _
        PadsVersion)
        Dim PartType As PadsPartType

        'PartTypes section header
        StreamWrite.WriteLine("*PARTTYPE*   ITEMS")
        StreamWrite.WriteLine()

        Select Case Version
            ' V9.x and V10.7 get the remark without UNITS. V10, 2001 and any version not listed
            ' get the remark with UNITS after DECALNM.
            Case PadsVersion.PowerPCB_V9_0, PadsVersion.PowerPCB_V9_1, PadsVersion.PowerPCB_V9_2, _
            PadsVersion.PowerPCB_V9_3, PadsVersion.PowerPCB_V9_5, PadsVersion.PowerPCB_V9_4
                StreamWrite.WriteLine( _
                    "*REMARK* NAME DECALNM TYPE GATES SIGPINS PINNMS FLAGS ECO")
            Case PadsVersion.PowerPCB_VX_0, PadsVersion.PowerPCB_V5_0
                StreamWrite.WriteLine( _
                  "*REMARK* NAME DECALNM UNITS TYPE GATES SIGPINS PINNMS FLAGS ECO")
            Case Else
                StreamWrite.WriteLine( _
                    "*REMARK* NAME DECALNM UNITS TYPE GATES SIGPINS PINNMS FLAGS ECO")
        End Select
        StreamWrite.WriteLine("*REMARK* G/S SWAPTYPE PINS")
        StreamWrite.WriteLine("*REMARK* PIN.SWAPTYPE.PINTYPE.FUNCNAME")
        StreamWrite.WriteLine("*REMARK* SIGPIN PIN WIDTH SIGNAME")
        StreamWrite.WriteLine()

        If Not IsNothing(PartTypes) Then
            For Each PartType In PartTypes
                PartType.Write(StreamWrite, Version)
                StreamWrite.WriteLine()
            Next
            ' One extra blank line closes the section, written only when there are part types.
            StreamWrite.WriteLine()
        End If
    End Sub

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, _
        ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class
