' Holds one routing rule block: a length minimization mode, eight flags that can be Yes, No or
' unset, a route priority, and lists of allowed layer numbers and via type names. Read parses a
' brace-delimited block from a PCBParser line by line. It maps numeric codes and Y/N tokens to
' enums and appends each VALID_LAYER and VALID_VIA_TYPE entry through the Add_ helpers, which
' create the lists on first use. Write emits the block in a fixed keyword order, skipping unset
' flags and absent lists, using the keywords Read accepts. No value in this file passes through
' unit conversion.
Option Compare Text
''' <summary>
''' Inherits the unit settings of PCBAtom, but no member here calls ConvertUnits.
''' </summary>
Public Class PadsRouteRule
    Inherits PrilaRo.PCBAtom

    ''' <summary>
    ''' The file carries this as an integer code from 0 to 6. Read and Write map it through the same
    ''' table in opposite directions.
    ''' </summary>
    Private prr_LengthMinimizationType As PadsLengthMinimizationType
    ''' <summary>
    ''' Each flag stays at the zero value of PadsOptionalBoolean until a Y or N line sets it. Write
    ''' omits any flag equal to None.
    ''' </summary>
    Private prr_PinShare As PadsOptionalBoolean
    Private prr_SMDShare As PadsOptionalBoolean
    Private prr_ViaShare As PadsOptionalBoolean
    Private prr_TraceShare As PadsOptionalBoolean
    Private prr_AutoRoute As PadsOptionalBoolean
    Private prr_RipUp As PadsOptionalBoolean
    Private prr_Shove As PadsOptionalBoolean
    Private prr_ShoveProtected As PadsOptionalBoolean
    ''' <summary>
    ''' Stays 0 when no ROUTE_PRIORITY line is read, and is written in every case.
    ''' </summary>
    Private prr_RoutePriority As Integer
    ''' <summary>
    ''' Both lists stay Nothing until the first Add_ call or a setter assigns them, so every reader
    ''' here checks for Nothing before using them.
    ''' </summary>
    Private prr_ValidLayers As List(Of Integer)
    Private prr_ValidViaTypes As List(Of String)


    Public Property LengthMinimizationType As PadsLengthMinimizationType
        Get
            LengthMinimizationType = prr_LengthMinimizationType
        End Get
        Set(value As PadsLengthMinimizationType)
            prr_LengthMinimizationType = value
        End Set
    End Property
    Public Property PinShare As PadsOptionalBoolean
        Get
            PinShare = prr_PinShare
        End Get
        Set(value As PadsOptionalBoolean)
            prr_PinShare = value
        End Set
    End Property
    Public Property SMDShare As PadsOptionalBoolean
        Get
            SMDShare = prr_SMDShare
        End Get
        Set(value As PadsOptionalBoolean)
            prr_SMDShare = value
        End Set
    End Property
    Public Property ViaShare As PadsOptionalBoolean
        Get
            ViaShare = prr_ViaShare
        End Get
        Set(value As PadsOptionalBoolean)
            prr_ViaShare = value
        End Set
    End Property
    Public Property TraceShare As PadsOptionalBoolean
        Get
            TraceShare = prr_TraceShare
        End Get
        Set(value As PadsOptionalBoolean)
            prr_TraceShare = value
        End Set
    End Property
    Public Property AutoRoute As PadsOptionalBoolean
        Get
            AutoRoute = prr_AutoRoute
        End Get
        Set(value As PadsOptionalBoolean)
            prr_AutoRoute = value
        End Set
    End Property
    Public Property RipUp As PadsOptionalBoolean
        Get
            RipUp = prr_RipUp
        End Get
        Set(value As PadsOptionalBoolean)
            prr_RipUp = value
        End Set
    End Property
    Public Property Shove As PadsOptionalBoolean
        Get
            Shove = prr_Shove
        End Get
        Set(value As PadsOptionalBoolean)
            prr_Shove = value
        End Set
    End Property
    Public Property ShoveProtected As PadsOptionalBoolean
        Get
            ShoveProtected = prr_ShoveProtected
        End Get
        Set(value As PadsOptionalBoolean)
            prr_ShoveProtected = value
        End Set
    End Property
    Public Property RoutePriority As Integer
        Get
            RoutePriority = prr_RoutePriority
        End Get
        Set(value As Integer)
            prr_RoutePriority = value
        End Set
    End Property
    ''' <summary>
    ''' The getter hands out the list object itself, so a caller's changes to it appear in Write's
    ''' output. The setter likewise adopts the caller's list, and it accepts Nothing.
    ''' </summary>
    Public Property ValidLayers As List(Of Integer)
        Get
            ValidLayers = prr_ValidLayers
        End Get
        Set(value As List(Of Integer))
            prr_ValidLayers = value
        End Set
    End Property
    Public Property ValidViaTypes As List(Of String)
        Get
            ValidViaTypes = prr_ValidViaTypes
        End Get
        Set(value As List(Of String))
            prr_ValidViaTypes = value
        End Set
    End Property
    ''' <summary>
    ''' Returns 0 both for a missing list and for an empty one, so callers need not tell the two
    ''' apart.
    ''' </summary>
    Public Function Num_ValidLayers() As Integer
        Num_ValidLayers = 0
        If ValidLayers IsNot Nothing Then Num_ValidLayers = ValidLayers.Count
    End Function
    Public Function Num_ValidViaTypes() As Integer
        Num_ValidViaTypes = 0
        If ValidViaTypes IsNot Nothing Then Num_ValidViaTypes = ValidViaTypes.Count
    End Function
    ''' <summary>
    ''' Creates the list on first use. Duplicates are kept and insertion order is preserved, which
    ''' is the order Write emits.
    ''' </summary>
    Public Sub Add_ValidLayer(ByVal Layer As Integer)
        If ValidLayers Is Nothing Then ValidLayers = New List(Of Integer)
        ValidLayers.Add(Layer)
    End Sub
    ''' <summary>
    ''' Same lazy creation as Add_ValidLayer; names are stored exactly as passed.
    ''' </summary>
    Public Sub Add_ValidViaType(ByVal ViaType As String)
        If ValidViaTypes Is Nothing Then ValidViaTypes = New List(Of String)
        ValidViaTypes.Add(ViaType)
    End Sub

    ''' <summary>
    ''' Same block protocol as the other rule readers: the line after the header must start with
    ''' "{", and the function returns True on success and otherwise throws.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim MySect As String = ""
        Dim TempInteger As Integer
        MyLine = Parser.ReadLine
        If MyLine.StartsWith("{") Then
            MyLine = Parser.ReadLine
            ' Existing list contents are not cleared, so reading into an object that already holds
            ' layers or via types appends to them.
            While Not MyLine.StartsWith("}")
                If MyLine.StartsWith("LENGTH_MINIMIZATION_TYPE") Then
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' Example: "LENGTH_MINIMIZATION_TYPE 3" has its keyword stripped, TempInteger
                    ' becomes 3, and the mode becomes Vertical. A code outside 0 to 6 matches no
                    ' Case and leaves the previous value in place.
                    Parser.Parse_Integer(MyLine, TempInteger, OptionalType.NotOptionalProp)
                    Select Case TempInteger
                        Case 0 : LengthMinimizationType = PadsLengthMinimizationType.None
                        Case 1 : LengthMinimizationType = PadsLengthMinimizationType.TotalLength
                        Case 2 : LengthMinimizationType = PadsLengthMinimizationType.Horizontal
                        Case 3 : LengthMinimizationType = PadsLengthMinimizationType.Vertical
                        Case 4 : LengthMinimizationType = PadsLengthMinimizationType.SerialSource
                        Case 5 : LengthMinimizationType = PadsLengthMinimizationType.ParallelSource
                        Case 6 : LengthMinimizationType = PadsLengthMinimizationType.MidDriven
                    End Select
                ElseIf MyLine.StartsWith("PIN_SHARE") Then
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' The second Parse_String overwrites MySect, which held the keyword, with the
                    ' value token that the test below examines.
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' Under Option Compare Text this comparison ignores case, so y and n are
                    ' accepted as well. Any other token, including an empty one, throws.
                    If MySect = "Y" Then
                        PinShare = PadsOptionalBoolean.Yes
                    ElseIf MySect = "N" Then
                        PinShare = PadsOptionalBoolean.No
                    Else
                        Throw New Exception
                    End If
                ElseIf MyLine.StartsWith("SMD_SHARE") Then
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If MySect = "Y" Then
                        SMDShare = PadsOptionalBoolean.Yes
                    ElseIf MySect = "N" Then
                        SMDShare = PadsOptionalBoolean.No
                    Else
                        Throw New Exception
                    End If
                ElseIf MyLine.StartsWith("VIA_SHARE") Then
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If MySect = "Y" Then
                        ViaShare = PadsOptionalBoolean.Yes
                    ElseIf MySect = "N" Then
                        ViaShare = PadsOptionalBoolean.No
                    Else
                        Throw New Exception
                    End If
                ElseIf MyLine.StartsWith("TRACE_SHARE") Then
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If MySect = "Y" Then
                        TraceShare = PadsOptionalBoolean.Yes
                    ElseIf MySect = "N" Then
                        TraceShare = PadsOptionalBoolean.No
                    Else
                        Throw New Exception
                    End If
                ElseIf MyLine.StartsWith("AUTO_ROUTE") Then
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If MySect = "Y" Then
                        AutoRoute = PadsOptionalBoolean.Yes
                    ElseIf MySect = "N" Then
                        AutoRoute = PadsOptionalBoolean.No
                    Else
                        Throw New Exception
                    End If
                ElseIf MyLine.StartsWith("RIPUP") Then
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If MySect = "Y" Then
                        RipUp = PadsOptionalBoolean.Yes
                    ElseIf MySect = "N" Then
                        RipUp = PadsOptionalBoolean.No
                    Else
                        Throw New Exception
                    End If
                ElseIf MyLine.StartsWith("SHOVE_PROTECTED") Then
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If MySect = "Y" Then
                        ShoveProtected = PadsOptionalBoolean.Yes
                    ElseIf MySect = "N" Then
                        ShoveProtected = PadsOptionalBoolean.No
                    Else
                        Throw New Exception
                    End If
                ElseIf MyLine.StartsWith("SHOVE") Then
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If MySect = "Y" Then
                        Shove = PadsOptionalBoolean.Yes
                    ElseIf MySect = "N" Then
                        Shove = PadsOptionalBoolean.No
                    Else
                        Throw New Exception
                    End If
                ElseIf MyLine.StartsWith("ROUTE_PRIORITY") Then
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' RoutePriority is passed ByRef as a property, so the parsed integer is
                    ' assigned back through its setter after the call.
                    Parser.Parse_Integer(MyLine, RoutePriority, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("VALID_LAYER") Then
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' TempInteger is reused here. Each VALID_LAYER line adds one entry, so lines
                    ' carrying 1, 2 and 2 produce the list 1, 2, 2.
                    Parser.Parse_Integer(MyLine, TempInteger, OptionalType.NotOptionalProp)
                    Add_ValidLayer(TempInteger)
                ElseIf MyLine.StartsWith("VALID_VIA_TYPE") Then
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' The via type token replaces the keyword in MySect and is appended as read,
                    ' without any check against known names.
                    Parser.Parse_String(MyLine, MySect, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Add_ValidViaType(MySect)
                Else
                    Throw New Exception
                End If
                ' Advances only after a recognised line has been consumed. Any unlisted keyword
                ' has already thrown above.
                MyLine = Parser.ReadLine
            End While
        Else
            Throw New Exception
        End If
        ' Moves past "}" so MyLine hands the caller the first line after this block.
        MyLine = Parser.ReadLine
        Read = True
    End Function

    ''' <summary>
    ''' Writes the header and brace, then the mode, the set flags, the priority and the list entries
    ''' in that order.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
        Dim I As Integer
        Dim MyString As String
        StreamWrite.WriteLine("ROUTE_RULE :")
        StreamWrite.WriteLine("{")
        StreamWrite.Write("LENGTH_MINIMIZATION_TYPE ")
        ' The inverse of Read's table, so a code read as 0 to 6 is written back as the same digit.
        Select Case LengthMinimizationType
            Case PadsLengthMinimizationType.None : StreamWrite.WriteLine("0")
            Case PadsLengthMinimizationType.TotalLength : StreamWrite.WriteLine("1")
            Case PadsLengthMinimizationType.Horizontal : StreamWrite.WriteLine("2")
            Case PadsLengthMinimizationType.Vertical : StreamWrite.WriteLine("3")
            Case PadsLengthMinimizationType.SerialSource : StreamWrite.WriteLine("4")
            Case PadsLengthMinimizationType.ParallelSource : StreamWrite.WriteLine("5")
            Case PadsLengthMinimizationType.MidDriven : StreamWrite.WriteLine("6")
        End Select
        ' A flag equal to None is skipped entirely. Yes writes Y, and any other value writes N.
        If PinShare <> PadsOptionalBoolean.None Then
            StreamWrite.Write("PIN_SHARE ")
            If PinShare = PadsOptionalBoolean.Yes Then
                StreamWrite.WriteLine("Y")
            Else
                StreamWrite.WriteLine("N")
            End If
        End If
        If SMDShare <> PadsOptionalBoolean.None Then
            StreamWrite.Write("SMD_SHARE ")
            If SMDShare = PadsOptionalBoolean.Yes Then
                StreamWrite.WriteLine("Y")
            Else
                StreamWrite.WriteLine("N")
            End If
        End If
        If ViaShare <> PadsOptionalBoolean.None Then
            StreamWrite.Write("VIA_SHARE ")
            If ViaShare = PadsOptionalBoolean.Yes Then
                StreamWrite.WriteLine("Y")
            Else
                StreamWrite.WriteLine("N")
            End If
        End If
        If TraceShare <> PadsOptionalBoolean.None Then
            StreamWrite.Write("TRACE_SHARE ")
            If TraceShare = PadsOptionalBoolean.Yes Then
                StreamWrite.WriteLine("Y")
            Else
                StreamWrite.WriteLine("N")
            End If
        End If
        If AutoRoute <> PadsOptionalBoolean.None Then
            StreamWrite.Write("AUTO_ROUTE ")
            If AutoRoute = PadsOptionalBoolean.Yes Then
                StreamWrite.WriteLine("Y")
            Else
                StreamWrite.WriteLine("N")
            End If
        End If
        If RipUp <> PadsOptionalBoolean.None Then
            StreamWrite.Write("RIPUP ")
            If RipUp = PadsOptionalBoolean.Yes Then
                StreamWrite.WriteLine("Y")
            Else
                StreamWrite.WriteLine("N")
            End If
        End If
        If Shove <> PadsOptionalBoolean.None Then
            StreamWrite.Write("SHOVE ")
            If Shove = PadsOptionalBoolean.Yes Then
                StreamWrite.WriteLine("Y")
            Else
                StreamWrite.WriteLine("N")
            End If
        End If
        If ShoveProtected <> PadsOptionalBoolean.None Then
            StreamWrite.Write("SHOVE_PROTECTED ")
            If ShoveProtected = PadsOptionalBoolean.Yes Then
                StreamWrite.WriteLine("Y")
            Else
                StreamWrite.WriteLine("N")
            End If
        End If
        ' Written unconditionally, so a block read without ROUTE_PRIORITY gains a line with 0.
        StreamWrite.Write("ROUTE_PRIORITY ")
        StreamWrite.WriteLine(Convert.ToString(RoutePriority))
        ' A list that is Nothing writes no lines. Otherwise there is one keyword line per entry,
        ' in list order, duplicates included.
        If ValidLayers IsNot Nothing Then
            For Each I In ValidLayers
                StreamWrite.Write("VALID_LAYER ")
                StreamWrite.WriteLine(Convert.ToString(I))
            Next
        End If
        If ValidViaTypes IsNot Nothing Then
            For Each MyString In ValidViaTypes
                StreamWrite.Write("VALID_VIA_TYPE ")
                StreamWrite.WriteLine(MyString)
            Next
        End If
        StreamWrite.WriteLine("}")

    End Sub

    ''' <summary>
    ''' Only forwards the format and the three unit settings to PCBAtom. Both lists start as
    ''' Nothing.
    ''' </summary>
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class
