' Holds three yes/no switches of a probing strategy block and moves them between text and
' properties. Read expects the header line to be current, checks for the opening brace, and maps
' the value of each known key. Write emits the header, the three keys in a fixed order and the
' closing brace.
Option Compare Text

Imports System.IO

Imports PrilaRo

Public Class PadsProbingStrategy
    Inherits PCBAtom

    Private pps_ProbeTopSide As Boolean

    Public Property ProbeTopSide() As Boolean
        Get
            ProbeTopSide = pps_ProbeTopSide
        End Get
        Set(ByVal Value As Boolean)
            pps_ProbeTopSide = Value
        End Set
    End Property

    Private pps_ProbeVias As Boolean

    Public Property ProbeVias() As Boolean
        Get
            ProbeVias = pps_ProbeVias
        End Get
        Set(ByVal Value As Boolean)
            pps_ProbeVias = Value
        End Set
    End Property

    Private pps_ProbeNoConnect As Boolean

    Public Property ProbeNoConnect() As Boolean
        Get
            ProbeNoConnect = pps_ProbeNoConnect
        End Get
        Set(ByVal Value As Boolean)
            pps_ProbeNoConnect = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns True or throws. On return MyLine is on the first line after the block's closing
    ''' brace. Keys are matched with case-sensitive StartsWith.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim MyString As String = ""

        MyLine = Parser.ReadLine
        If MyLine.StartsWith("{") Then
            MyLine = Parser.ReadLine
            While Not MyLine.StartsWith("}")
                If MyLine.StartsWith("PROBE_TOP_SIDE") Then
                    Parser.Parse_String(MyLine, MyString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, MyString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' Only YES sets True, compared case-insensitively under Option Compare Text,
                    ' so yes also counts. NO or any other word sets False, unlike the ON/OFF flags
                    ' of PadsClusterPlace, which keep their value when the word is unknown.
                    If MyString = "YES" Then
                        ProbeTopSide = True
                    Else
                        ProbeTopSide = False
                    End If
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("PROBE_VIAS") Then
                    Parser.Parse_String(MyLine, MyString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, MyString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If MyString = "YES" Then
                        ProbeVias = True
                    Else
                        ProbeVias = False
                    End If
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("PROBE_NO_CONNECT") Then
                    Parser.Parse_String(MyLine, MyString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, MyString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If MyString = "YES" Then
                        ProbeNoConnect = True
                    Else
                        ProbeNoConnect = False
                    End If
                    MyLine = Parser.ReadLine
                Else
                    ' Unknown keys are skipped rather than rejected.
                    MyLine = Parser.ReadLine
                End If
            End While
        Else
            Throw New System.Exception
        End If
        MyLine = Parser.ReadLine
        Read = True
    End Function

    Public Sub Write(ByRef StreamWrite As StreamWriter)
        ' Always writes all three keys, each as YES or NO, which are the values Read recognises.
        StreamWrite.WriteLine("PROBING_STRATEGY PARENT")
        StreamWrite.WriteLine("{")
        StreamWrite.Write("PROBE_TOP_SIDE ")
        If ProbeTopSide Then
            StreamWrite.Write("YES")
        Else
            StreamWrite.Write("NO")
        End If
        StreamWrite.WriteLine()
        StreamWrite.Write("PROBE_VIAS ")
        If ProbeVias Then
            StreamWrite.Write("YES")
        Else
            StreamWrite.Write("NO")
        End If
        StreamWrite.WriteLine()
        StreamWrite.Write("PROBE_NO_CONNECT ")
        If ProbeNoConnect Then
            StreamWrite.Write("YES")
        Else
            StreamWrite.Write("NO")
        End If
        StreamWrite.WriteLine()
        StreamWrite.WriteLine("}")
    End Sub

    ''' <summary>
    ''' All three flags start False until Read or a setter changes them.
    ''' </summary>
    Public Sub New(ByVal Format As PCBFormat, _
                   ByVal rUnits As Units, _
                   ByVal sUnits As Units, _
                   ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class
