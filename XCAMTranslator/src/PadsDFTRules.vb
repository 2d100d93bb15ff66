' Keeps a block of test rules: a list of probe definitions plus five size and clearance values
' stored as Doubles. Read walks the brace-delimited body, gives each PROBE line to a new PadsProbe
' that reads its own sub-block, and parses the numeric lines in place. Lines it does not recognise
' are skipped. Write emits the probes first and then the five values in a fixed order.
Option Compare Text

Imports System.IO

Imports PrilaRo

Public Class PadsDFTRules
    Inherits PCBAtom

    ''' <summary>
    ''' Created lazily by Add, so it stays Nothing until the first probe is added. Num_Probes and
    ''' Write both handle the Nothing case.
    ''' </summary>
    Private pdr_Probes As List(Of PadsProbe)

    Public Property Probes() As List(Of PadsProbe)
        Get
            Probes = pdr_Probes
        End Get
        Set(ByVal Value As List(Of PadsProbe))
            pdr_Probes = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns 0 when the list is Nothing, so callers need not test the list themselves.
    ''' </summary>
    Public Function Num_Probes() As Integer
        Num_Probes = 0
        If Probes Is Nothing = False Then Num_Probes = Probes.Count
    End Function

    ''' <summary>
    ''' Appends without clearing, so calling Read twice on one object collects the probes of both
    ''' blocks.
    ''' </summary>
    Public Sub Add(ByVal Probe As PadsProbe)
        If Probes Is Nothing Then Probes = New List(Of PadsProbe)
        Probes.Add(Probe)
    End Sub

    Private pdr_MinViaSize As Double

    Public Property MinViaSize() As Double
        Get
            MinViaSize = pdr_MinViaSize
        End Get
        Set(ByVal Value As Double)
            pdr_MinViaSize = Value
        End Set
    End Property

    Private pdr_MinPadSize As Double

    Public Property MinPadSize() As Double
        Get
            MinPadSize = pdr_MinPadSize
        End Get
        Set(ByVal Value As Double)
            pdr_MinPadSize = Value
        End Set
    End Property

    Private pdr_PinToPin As Double

    Public Property PinToPin() As Double
        Get
            PinToPin = pdr_PinToPin
        End Get
        Set(ByVal Value As Double)
            pdr_PinToPin = Value
        End Set
    End Property

    Private pdr_PinToBoard As Double

    Public Property PinToBoard() As Double
        Get
            PinToBoard = pdr_PinToBoard
        End Get
        Set(ByVal Value As Double)
            pdr_PinToBoard = Value
        End Set
    End Property

    Private pdr_PinToComponent As Double

    Public Property PinToComponent() As Double
        Get
            PinToComponent = pdr_PinToComponent
        End Get
        Set(ByVal Value As Double)
            pdr_PinToComponent = Value
        End Set
    End Property

    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim MyString As String = ""

        MyLine = Parser.ReadLine
        If MyLine.StartsWith("{") Then
            MyLine = Parser.ReadLine
            While Not MyLine.StartsWith("}")
                ' Any line beginning with PROBE lands here. MyLine is handed over still on that
                ' line because PadsProbe.Read parses the size from it. PadsProbe.Read then reads
                ' past its own closing brace, which is why no ReadLine follows in this branch.
                If MyLine.StartsWith("PROBE") Then
                    Dim MyProbe As PadsProbe = New PadsProbe(Format, ReadUnits, StoreUnits, ExtractUnits)
                    MyProbe.Read(MyLine, Parser)
                    Add(MyProbe)
                ElseIf MyLine.StartsWith("MIN_VIA_SIZE") Then
                    Parser.Parse_String(MyLine, MyString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' Each value is parsed directly into its property. A repeated key overwrites
                    ' the earlier value.
                    Parser.Parse_Double(MyLine, MinViaSize, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("MIN_PAD_SIZE") Then
                    Parser.Parse_String(MyLine, MyString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, MinPadSize, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("PIN_TO_PIN") Then
                    Parser.Parse_String(MyLine, MyString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, PinToPin, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("PIN_TO_BOARD") Then
                    Parser.Parse_String(MyLine, MyString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, PinToBoard, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("PIN_TO_COMPONENT") Then
                    Parser.Parse_String(MyLine, MyString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, PinToComponent, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                Else
                    ' Unknown lines are skipped silently rather than rejected.
                    MyLine = Parser.ReadLine
                End If
            End While
        Else
            Throw New System.Exception
        End If
        ' Moves past the closing brace, leaving MyLine on the line after the block.
        MyLine = Parser.ReadLine
        Read = True
    End Function

    Public Sub Write(ByRef StreamWrite As StreamWriter)
        StreamWrite.WriteLine("DFT_RULES PARENT")
        StreamWrite.WriteLine("{")
        If Not Probes Is Nothing Then
            For Each Probe As PadsProbe In Probes
                Probe.Write(StreamWrite)
            Next
        End If
        StreamWrite.Write("MIN_VIA_SIZE ")
        ' Convert.ToString formats Doubles with the current culture, so the decimal separator
        ' follows the machine's settings.
        StreamWrite.Write(Convert.ToString(MinViaSize))
        StreamWrite.WriteLine()
        StreamWrite.Write("MIN_PAD_SIZE ")
        StreamWrite.Write(Convert.ToString(MinPadSize))
        StreamWrite.WriteLine()
        StreamWrite.Write("PIN_TO_PIN ")
        StreamWrite.Write(Convert.ToString(PinToPin))
        StreamWrite.WriteLine()
        StreamWrite.Write("PIN_TO_BOARD ")
        StreamWrite.Write(Convert.ToString(PinToBoard))
        StreamWrite.WriteLine()
        StreamWrite.Write("PIN_TO_COMPONENT ")
        StreamWrite.Write(Convert.ToString(PinToComponent))
        StreamWrite.WriteLine()
        StreamWrite.WriteLine("}")
    End Sub

    Public Sub New(ByVal Format As PCBFormat, _
                   ByVal rUnits As Units, _
                   ByVal sUnits As Units, _
                   ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class
