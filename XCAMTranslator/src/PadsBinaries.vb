' Parses and re-emits a parts-placement pass block from a line-oriented text format. The format
' has a header line with an ENABLED/DISABLED word, a braced block of keyword/value lines, and
' nested braced blocks for the place, eliminate and align phases. PadsPartsPlacementPass.Read
' drives the parse; when it meets a phase keyword, it builds the matching phase object with the
' pass's format and unit settings and hands it the current line and the parser. Every Read follows
' one convention: on entry MyLine holds the header line, and on return it holds the first line
' after the block's closing brace, so the caller can test that line without reading again. Option
' Compare Text makes the = tests on values such as "ON" or "YES" ignore case, but the
' String.StartsWith keyword checks stay case-sensitive.
Option Compare Text
Imports System.Math
Imports PrilaRo

''' <summary>
''' Holds the PLACE_PHASE settings: an ON/OFF status, four integer tuning values and a YES/NO
''' improve flag, filled by Read and emitted by Write.
''' </summary>
Public Class PadsPlacePhase
    Inherits PCBAtom

    ''' <summary>
    ''' Backing fields start at False and 0, so Write emits those defaults for any key the input
    ''' block omitted.
    ''' </summary>
    Private ppp_Status As Boolean
    Private ppp_Iterations As Integer
    Private ppp_Attempts As Integer
    Private ppp_SwapRate As Integer
    Private ppp_EqualRate As Integer
    Private ppp_Improve As Boolean

    Public Property Status() As Boolean
        Get
            Status = ppp_Status
        End Get
        Set(ByVal Value As Boolean)
            ppp_Status = Value
        End Set
    End Property
    Public Property Iterations() As Integer
        Get
            Iterations = ppp_Iterations
        End Get
        Set(ByVal Value As Integer)
            ppp_Iterations = Value
        End Set
    End Property
    Public Property Attempts() As Integer
        Get
            Attempts = ppp_Attempts
        End Get
        Set(ByVal Value As Integer)
            ppp_Attempts = Value
        End Set
    End Property
    Public Property SwapRate() As Integer
        Get
            SwapRate = ppp_SwapRate
        End Get
        Set(ByVal Value As Integer)
            ppp_SwapRate = Value
        End Set
    End Property
    Public Property EqualRate() As Integer
        Get
            EqualRate = ppp_EqualRate
        End Get
        Set(ByVal Value As Integer)
            ppp_EqualRate = Value
        End Set
    End Property
    Public Property Improve() As Boolean
        Get
            Improve = ppp_Improve
        End Get
        Set(ByVal Value As Boolean)
            ppp_Improve = Value
        End Set
    End Property
    ''' <summary>
    ''' Reads one PLACE_PHASE block and always returns True. A malformed structure or an unknown key
    ''' ends the read with a generic System.Exception rather than a False result.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim dummy As String = ""
        Dim iDummy As Integer = 0

        ' Both calls write into dummy, so only what the second one leaves there is tested. A value
        ' other than ON or OFF leaves Status unchanged rather than failing.
        Parser.Parse_String(MyLine, dummy, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_String(MyLine, dummy, StringType.NoQuotes, OptionalType.NotOptionalProp)
        If dummy = "ON" Then
            Status = True
        ElseIf dummy = "OFF" Then
            Status = False
        End If
        MyLine = Parser.ReadLine()

        ' The line after the header must open the block with "{"; anything else throws before any
        ' key is read.
        If MyLine.StartsWith("{") Then
            MyLine = Parser.ReadLine()
            ' Keys may come in any order and may repeat, with the last occurrence winning. The
            ' loop stops at the first line that begins with "}".
            While Not MyLine.StartsWith("}")
                If MyLine.StartsWith("ITERATIONS") Then
                    Parser.Parse_String(MyLine, dummy, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' When a property is passed ByRef, VB copies it into a temporary and calls the
                    ' setter with the result after Parse_Integer returns, so the parsed number
                    ' does reach ppp_Iterations.
                    Parser.Parse_Integer(MyLine, Iterations, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("ATTEMPTS") Then
                    Parser.Parse_String(MyLine, dummy, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, Attempts, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("SWAP_RATE") Then
                    Parser.Parse_String(MyLine, dummy, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, SwapRate, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("EQUAL_RATE") Then
                    Parser.Parse_String(MyLine, dummy, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, EqualRate, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("IMPROVE") Then
                    Parser.Parse_String(MyLine, dummy, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, dummy, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' Any word other than YES, including NO or a misspelling, sets Improve to
                    ' False. OverlapsMayExist in the pass instead throws on anything but YES or
                    ' NO.
                    If dummy = "YES" Then
                        Improve = True
                    Else
                        Improve = False
                    End If
                Else : Throw New System.Exception
                End If
                MyLine = Parser.ReadLine()
            End While
        Else : Throw New System.Exception
        End If
        ' Steps past the closing brace so MyLine ends on the next unread line.
        ' PadsPartsPlacementPass relies on this and does not read a line itself after a phase
        ' returns.
        MyLine = Parser.ReadLine()
        Return True
    End Function
    ''' <summary>
    ''' Writes a header with ON or OFF, an opening brace, one dot-padded label per setting in fixed
    ''' order, and a closing brace. All five settings are written even if Read never saw them.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
        StreamWrite.Write("PLACE_PHASE.......... ")
        If Status = True Then
            StreamWrite.WriteLine("ON")
        Else
            StreamWrite.WriteLine("OFF")
        End If
        StreamWrite.WriteLine("{")
        StreamWrite.Write("ITERATIONS........... ")
        StreamWrite.WriteLine(Convert.ToString(Iterations))
        StreamWrite.Write("ATTEMPTS............. ")
        StreamWrite.WriteLine(Convert.ToString(Attempts))
        StreamWrite.Write("SWAP_RATE............ ")
        StreamWrite.WriteLine(Convert.ToString(SwapRate))
        StreamWrite.Write("EQUAL_RATE........... ")
        StreamWrite.WriteLine(Convert.ToString(EqualRate))
        StreamWrite.Write("IMPROVE.............. ")
        If Improve = True Then
            StreamWrite.WriteLine("YES")
        Else
            StreamWrite.WriteLine("NO")
        End If
        StreamWrite.WriteLine("}")
    End Sub
    ''' <summary>
    ''' Passes the format and the three unit settings straight to PCBAtom; the pass object supplies
    ''' these values when it creates a phase.
    ''' </summary>
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class

''' <summary>
''' Holds the ELIMINATE_PHASE settings: an ON/OFF status, an integer regress value and a YES/NO
''' watch flag, using the same brace layout as the place phase.
''' </summary>
Public Class PadsEliminatePhase
    Inherits PCBAtom

    Private pep_Status As Boolean
    Private pep_Regress As Integer
    Private pep_Watch As Boolean

    Public Property Status() As Boolean
        Get
            Status = pep_Status
        End Get
        Set(ByVal Value As Boolean)
            pep_Status = Value
        End Set
    End Property
    Public Property Regress() As Integer
        Get
            Regress = pep_Regress
        End Get
        Set(ByVal Value As Integer)
            pep_Regress = Value
        End Set
    End Property
    Public Property Watch() As Boolean
        Get
            Watch = pep_Watch
        End Get
        Set(ByVal Value As Boolean)
            pep_Watch = Value
        End Set
    End Property
    ''' <summary>
    ''' Follows the PLACE_PHASE reader step for step, but accepts only REGRESS and WATCH inside the
    ''' braces; any other key throws.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim dummy As String = ""
        Dim iDummy As Integer = 0

        Parser.Parse_String(MyLine, dummy, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_String(MyLine, dummy, StringType.NoQuotes, OptionalType.NotOptionalProp)
        ' Only ON and OFF change Status. A header value of "on" still counts as ON, because Option
        ' Compare Text makes this = test ignore case.
        If dummy = "ON" Then
            Status = True
        ElseIf dummy = "OFF" Then
            Status = False
        End If
        MyLine = Parser.ReadLine()

        If MyLine.StartsWith("{") Then
            MyLine = Parser.ReadLine()
            While Not MyLine.StartsWith("}")
                If MyLine.StartsWith("REGRESS") Then
                    Parser.Parse_String(MyLine, dummy, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, Regress, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("WATCH") Then
                    Parser.Parse_String(MyLine, dummy, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, dummy, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' WATCH YES gives True, and every other word gives False.
                    If dummy = "YES" Then
                        Watch = True
                    Else
                        Watch = False
                    End If
                Else : Throw New System.Exception
                End If
                MyLine = Parser.ReadLine()
            End While
        Else : Throw New System.Exception
        End If
        ' Leaves MyLine on the line after "}" for the caller's loop.
        MyLine = Parser.ReadLine()
        Return True
    End Function
    ''' <summary>
    ''' Always emits REGRESS before WATCH, whatever order they had in the input.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
        StreamWrite.Write("ELIMINATE_PHASE...... ")
        If Status = True Then
            StreamWrite.WriteLine("ON")
        Else
            StreamWrite.WriteLine("OFF")
        End If
        StreamWrite.WriteLine("{")
        StreamWrite.Write("REGRESS.............. ")
        StreamWrite.WriteLine(Convert.ToString(Regress))
        StreamWrite.Write("WATCH................ ")
        If Watch = True Then
            StreamWrite.WriteLine("YES")
        Else
            StreamWrite.WriteLine("NO")
        End If
        StreamWrite.WriteLine("}")
    End Sub
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class

''' <summary>
''' Holds the ALIGN_PHASE settings: an ON/OFF status and two YES/NO flags, CONDITIONAL and WATCH.
''' </summary>
Public Class PadsAlignPhase
    Inherits PCBAtom

    Private pap_Status As Boolean
    Private pap_Conditional As Boolean
    Private pap_Watch As Boolean

    Public Property Status() As Boolean
        Get
            Status = pap_Status
        End Get
        Set(ByVal Value As Boolean)
            pap_Status = Value
        End Set
    End Property
    Public Property Conditional() As Boolean
        Get
            Conditional = pap_Conditional
        End Get
        Set(ByVal Value As Boolean)
            pap_Conditional = Value
        End Set
    End Property
    Public Property Watch() As Boolean
        Get
            Watch = pap_Watch
        End Get
        Set(ByVal Value As Boolean)
            pap_Watch = Value
        End Set
    End Property
    ''' <summary>
    ''' Has the same structure as the other phase readers, but both keys inside the braces are
    ''' YES/NO flags, and neither throws on an unexpected value word.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim dummy As String = ""
        Dim iDummy As Integer = 0

        Parser.Parse_String(MyLine, dummy, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_String(MyLine, dummy, StringType.NoQuotes, OptionalType.NotOptionalProp)
        If dummy = "ON" Then
            Status = True
        ElseIf dummy = "OFF" Then
            Status = False
        End If
        MyLine = Parser.ReadLine()

        If MyLine.StartsWith("{") Then
            MyLine = Parser.ReadLine()
            While Not MyLine.StartsWith("}")
                ' StartsWith compares case-sensitively, so a key line must begin with the exact
                ' uppercase keyword to match. A lowercase key falls through to the throw.
                If MyLine.StartsWith("CONDITIONAL") Then
                    Parser.Parse_String(MyLine, dummy, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, dummy, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If dummy = "YES" Then
                        Conditional = True
                    Else
                        Conditional = False
                    End If
                ElseIf MyLine.StartsWith("WATCH") Then
                    Parser.Parse_String(MyLine, dummy, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, dummy, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If dummy = "YES" Then
                        Watch = True
                    Else
                        Watch = False
                    End If
                Else : Throw New System.Exception
                End If
                MyLine = Parser.ReadLine()
            End While
        Else : Throw New System.Exception
        End If
        ' Consumes the closing-brace line, keeping the shared convention that Read returns
        ' positioned on the next unread line.
        MyLine = Parser.ReadLine()
        Return True
    End Function
    ''' <summary>
    ''' Emits CONDITIONAL then WATCH, each as YES or NO.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
        StreamWrite.Write("ALIGN_PHASE.......... ")
        If Status = True Then
            StreamWrite.WriteLine("ON")
        Else
            StreamWrite.WriteLine("OFF")
        End If
        StreamWrite.WriteLine("{")
        StreamWrite.Write("CONDITIONAL.......... ")
        If Conditional = True Then
            StreamWrite.WriteLine("YES")
        Else
            StreamWrite.WriteLine("NO")
        End If
        StreamWrite.Write("WATCH................ ")
        If Watch = True Then
            StreamWrite.WriteLine("YES")
        Else
            StreamWrite.WriteLine("NO")
        End If
        StreamWrite.WriteLine("}")
    End Sub
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class

''' <summary>
''' Holds a whole PARTS_PLACEMENT_PASS block: an enabled flag, an expansion integer, an overlaps
''' flag, and up to three nested phase objects. Each phase stays Nothing unless its block appears in
''' the input.
''' </summary>
Public Class PadsPartsPlacementPass
    Inherits PCBAtom

    Private pppp_Enabled As Boolean
    Private pppp_Expansion As Integer
    Private pppp_OverlapsMayExist As Boolean
    Private pppp_PlacePhase As PadsPlacePhase
    Private pppp_EliminatePhase As PadsEliminatePhase
    Private pppp_AlignPhase As PadsAlignPhase

    Public Property Enabled() As Boolean
        Get
            Enabled = pppp_Enabled
        End Get
        Set(ByVal Value As Boolean)
            pppp_Enabled = Value
        End Set
    End Property
    Public Property Expansion() As Integer
        Get
            Expansion = pppp_Expansion
        End Get
        Set(ByVal Value As Integer)
            pppp_Expansion = Value
        End Set
    End Property
    Public Property OverlapsMayExist() As Boolean
        Get
            OverlapsMayExist = pppp_OverlapsMayExist
        End Get
        Set(ByVal Value As Boolean)
            pppp_OverlapsMayExist = Value
        End Set
    End Property
    Public Property PlacePhase() As PadsPlacePhase
        Get
            PlacePhase = pppp_PlacePhase
        End Get
        Set(ByVal Value As PadsPlacePhase)
            pppp_PlacePhase = Value
        End Set
    End Property
    Public Property EliminatePhase() As PadsEliminatePhase
        Get
            EliminatePhase = pppp_EliminatePhase
        End Get
        Set(ByVal Value As PadsEliminatePhase)
            pppp_EliminatePhase = Value
        End Set
    End Property
    Public Property AlignPhase() As PadsAlignPhase
        Get
            AlignPhase = pppp_AlignPhase
        End Get
        Set(ByVal Value As PadsAlignPhase)
            pppp_AlignPhase = Value
        End Set
    End Property
    ''' <summary>
    ''' Reads the pass header and braced body and dispatches nested phase blocks to the phase
    ''' classes. Like the phase readers, it throws on structural errors and otherwise returns True.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim dummy As String = ""
        Dim iDummy As Integer = 0

        Parser.Parse_String(MyLine, dummy, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_String(MyLine, dummy, StringType.NoQuotes, OptionalType.NotOptionalProp)
        ' ENABLED and DISABLED set Enabled; any other header word leaves it at its current value,
        ' which is False for a new object.
        If dummy = "DISABLED" Then
            Enabled = False
        ElseIf dummy = "ENABLED" Then
            Enabled = True
        End If
        MyLine = Parser.ReadLine()

        If MyLine.StartsWith("{") Then
            MyLine = Parser.ReadLine()
            While Not MyLine.StartsWith("}")
                If MyLine.StartsWith("EXPANSION") Then
                    Parser.Parse_String(MyLine, dummy, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, Expansion, OptionalType.NotOptionalProp)
                    ' Scalar keys read their own next line here, because this loop has no ReadLine
                    ' at its end.
                    MyLine = Parser.ReadLine()
                ElseIf MyLine.StartsWith("OVERLAPS_MAY_EXIST") Then
                    Parser.Parse_String(MyLine, dummy, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, dummy, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' Unlike the phase flags, this value must be YES or NO; anything else throws.
                    If dummy = "YES" Then
                        OverlapsMayExist = True
                    ElseIf dummy = "NO" Then
                        OverlapsMayExist = False
                    Else : Throw New System.Exception
                    End If
                    MyLine = Parser.ReadLine()
                ElseIf MyLine.StartsWith("PLACE_PHASE") Then
                    ' A fresh phase object is built each time the keyword appears, so a repeated
                    ' PLACE_PHASE block replaces the earlier one. The child receives this pass's
                    ' inherited format and unit settings.
                    PlacePhase = New PadsPlacePhase(Format, ReadUnits, StoreUnits, ExtractUnits)
                    ' No ReadLine follows, because the phase's Read has already moved MyLine past
                    ' its own closing brace; adding one would skip the next key. The returned True
                    ' goes unchecked, since failures arrive as exceptions.
                    PlacePhase.Read(MyLine, Parser)
                ElseIf MyLine.StartsWith("ELIMINATE_PHASE") Then
                    EliminatePhase = New PadsEliminatePhase(Format, ReadUnits, StoreUnits, ExtractUnits)
                    EliminatePhase.Read(MyLine, Parser)
                ElseIf MyLine.StartsWith("ALIGN_PHASE") Then
                    AlignPhase = New PadsAlignPhase(Format, ReadUnits, StoreUnits, ExtractUnits)
                    AlignPhase.Read(MyLine, Parser)
                Else : Throw New System.Exception
                End If
            End While
        Else : Throw New System.Exception
        End If
        ' Moves past the pass's closing brace so the caller resumes on the following line.
        MyLine = Parser.ReadLine()
        Return True
    End Function
    ''' <summary>
    ''' Writes the header and scalar settings, then each phase that was read, always in place,
    ''' eliminate, align order. A phase left as Nothing is omitted entirely rather than written with
    ''' defaults.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
        StreamWrite.Write("PARTS_PLACEMENT_PASS ")
        If Enabled = True Then
            StreamWrite.WriteLine("ENABLED")
        Else
            StreamWrite.WriteLine("DISABLED")
        End If
        StreamWrite.WriteLine("{")
        StreamWrite.Write("EXPANSION............ ")
        StreamWrite.WriteLine(Convert.ToString(Expansion))
        StreamWrite.Write("OVERLAPS_MAY_EXIST... ")
        If OverlapsMayExist = True Then
            StreamWrite.WriteLine("YES")
        Else
            StreamWrite.WriteLine("NO")
        End If
        If PlacePhase IsNot Nothing Then PlacePhase.Write(StreamWrite)
        If EliminatePhase IsNot Nothing Then EliminatePhase.Write(StreamWrite)
        If AlignPhase IsNot Nothing Then AlignPhase.Write(StreamWrite)
        StreamWrite.WriteLine("}")
    End Sub
    ''' <summary>
    ''' Hands the settings to PCBAtom; Read passes the inherited Format, ReadUnits, StoreUnits and
    ''' ExtractUnits on to each nested phase.
    ''' </summary>
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class
