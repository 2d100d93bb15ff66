' Holds one probe definition: a size taken from the PROBE line itself, plus a drill size and an
' enable flag from the brace block beneath it. PadsDFTRules.Read creates each probe and calls Read
' with MyLine still on the PROBE line. Write produces the same layout.
Option Compare Text

Imports System.IO

Imports PrilaRo

Public Class PadsProbe
    Inherits PCBAtom

    Private pp_Size As Double

    Public Property Size() As Double
        Get
            Size = pp_Size
        End Get
        Set(ByVal Value As Double)
            pp_Size = Value
        End Set
    End Property

    Private pp_DrillSize As Double

    Public Property DrillSize() As Double
        Get
            DrillSize = pp_DrillSize
        End Get
        Set(ByVal Value As Double)
            pp_DrillSize = Value
        End Set
    End Property

    Private pp_Enable As Boolean

    Public Property Enable() As Boolean
        Get
            Enable = pp_Enable
        End Get
        Set(ByVal Value As Boolean)
            pp_Enable = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other readers, it parses the current line before reading on. After the closing
    ''' brace it reads one more line, so the caller's loop sees the next unconsumed line. For
    ''' example, PROBE 50 sets Size to 50.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim MyString As String = ""

        Parser.Parse_String(MyLine, MyString, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_Double(MyLine, Size, OptionalType.NotOptionalProp)
        MyLine = Parser.ReadLine
        If MyLine.StartsWith("{") Then
            MyLine = Parser.ReadLine
            While Not MyLine.StartsWith("}")
                ' Lines other than DRILL_SIZE and ENABLE are ignored. The single ReadLine at the
                ' end of the loop advances past every kind of line.
                If MyLine.StartsWith("DRILL_SIZE") Then
                    Parser.Parse_String(MyLine, MyString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, DrillSize, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("ENABLE") Then
                    Parser.Parse_String(MyLine, MyString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, MyString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' The test is case-insensitive under Option Compare Text. Any value except
                    ' YES, including a missing one, sets False.
                    If MyString = "YES" Then
                        Enable = True
                    Else
                        Enable = False
                    End If
                End If
                MyLine = Parser.ReadLine
            End While
        Else
            Throw New System.Exception
        End If
        MyLine = Parser.ReadLine
        Read = True
    End Function

    Public Sub Write(ByRef StreamWrite As StreamWriter)
        StreamWrite.Write("PROBE ")
        StreamWrite.WriteLine(Convert.ToString(Size))
        StreamWrite.WriteLine("{")
        StreamWrite.Write("DRILL_SIZE ")
        StreamWrite.WriteLine(Convert.ToString(DrillSize))
        StreamWrite.Write("ENABLE ")
        If Enable Then
            StreamWrite.WriteLine("YES")
        Else
            StreamWrite.WriteLine("NO")
        End If
        StreamWrite.WriteLine("}")
    End Sub

    Public Sub New(ByVal Format As PCBFormat, _
                   ByVal rUnits As Units, _
                   ByVal sUnits As Units, _
                   ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class
