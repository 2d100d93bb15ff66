' Holds one footprint symbol of an OrCAD Layout file, with its name, height and numbered pins, and
' moves it between three forms. Import builds it from an XCAM land pattern, scaling coordinates to
' integers and registering each pin's padstack with the shared thru section. Read parses it from
' text through PCBMatrixParser, and Write emits it back as a (SYM ...) block. Pins are numbered in
' the order Add receives them, using the CurrentPin counter, which Import resets to 1 and Read
' leaves untouched. Write shares a descending UID counter and a line-length counter with the pin
' writers.
Option Compare Text
Option Explicit On
Option Strict On

Imports XCAMDLL
Imports PrilaRo
Public Class OrcadLayoutSymbol
    Private _SymbolNumber As Integer
    Public Property SymbolNumber() As Integer
        Get
            Return Me._SymbolNumber
        End Get
        Set(ByVal Value As Integer)
            Me._SymbolNumber = Value
        End Set
    End Property

    Private _Name As String
    Public Property Name() As String
        Get
            Return Me._Name
        End Get
        Set(ByVal Value As String)
            Me._Name = Value
        End Set
    End Property

    Private _Height As Integer
    Public Property Height() As Integer
        Get
            Return Me._Height
        End Get
        Set(ByVal Value As Integer)
            Me._Height = Value
        End Set
    End Property

    Private _Pins As List(Of OrcadLayoutPin)
    Public Property Pins() As List(Of OrcadLayoutPin)
        Get
            Return Me._Pins
        End Get
        Set(ByVal Value As List(Of OrcadLayoutPin))
            Me._Pins = Value
        End Set
    End Property

    ''' <summary>
    ''' Next pin number Add assigns; Import sets it to 1, and Read leaves it unchanged, so pins read
    ''' into a new instance start at 0.
    ''' </summary>
    Private CurrentPin As Integer
    ''' <summary>
    ''' Creates the list on first use. A Nothing pin is still appended but gets no number and does
    ''' not advance the counter.
    ''' </summary>
    Public Sub Add(ByVal Pin As OrcadLayoutPin)
        If Me.Pins Is Nothing Then
            Me.Pins = New List(Of OrcadLayoutPin)
        End If
        Me.Pins.Add(Pin)
        If Not Pin Is Nothing Then
            Pin.PinNumber = Me.CurrentPin
            Me.CurrentPin += 1
        End If
    End Sub


    Public Sub Import(ByVal xLandPattern As XCAMLandPattern, ByVal ThruSection As OrcadLayoutThruSection)
        ' Numbering restarts at 1 for each import, and pins are numbered in land-pattern order.
        Me.CurrentPin = 1
        Me.Name = xLandPattern.Name
        ' Lengths are scaled by one million and rounded to integers, so a height of 0.0025 becomes
        ' 2500; pin X and Y below use the same scale.
        Me.Height = CInt(xLandPattern.Height * 10 ^ 6)
        If Not xLandPattern.Pins Is Nothing Then
            With xLandPattern.Pins
                If Not .Pins Is Nothing Then
                    For Each Pin As XCAMPin In .Pins
                        Dim LayoutPin As New OrcadLayoutPin
                        LayoutPin.PinName = Pin.Name
                        LayoutPin.X = CInt(Pin.X * 10 ^ 6)
                        LayoutPin.Y = CInt(Pin.Y * 10 ^ 6)
                        ' The pin is added before its padstack is handled, so it keeps its number
                        ' even when no thru gets attached.
                        Me.Add(LayoutPin)
                        'See if there is a pad on this pin
                        If Not Pin.Padstack Is Nothing Then
                            Dim Padstack As XCAMPadstack = Pin.Padstack
                            'Get Pad
                            Dim Diameter As Double
                            Dim Plated As Boolean
                            Dim xHole As XCAMHole = Pin.FindFirstHole
                            'First look for a thru pad
                            If Not xHole Is Nothing Then
                                If Not xHole.Primitive Is Nothing Then
                                    Dim Shape As XCAMPrimitive = xHole.Primitive
                                    Select Case Shape.Type
                                        Case XCAMPrimitiveType.Circle
                                            Dim xCircle As XCAMCircle = CType(xHole.Primitive, XCAMCircle)
                                            Diameter = xCircle.Diameter
                                            Plated = xHole.Plated
                                        Case Else
                                    End Select
                                End If
                            End If
                            Dim Thru As New OrcadLayoutThru
                            Thru.GenerateDefaultInfo()
                            Thru.Import(Padstack, Diameter, Plated)
                            ' A thru is registered and attached only when Import has set N1;
                            ' otherwise the pin has no Thru.
                            If Not Thru.N1 Is Nothing Then
                                Dim NewThru As OrcadLayoutThru
                                ' When the section returns an instance, the pin refers to that one
                                ' instead of the local Thru, so pins can share entries held by the
                                ' section.
                                NewThru = ThruSection.Add(Thru)
                                If Not NewThru Is Nothing Then
                                    Thru = NewThru
                                End If
                                LayoutPin.Thru = Thru
                            End If
                        End If
                    Next 'Pin
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' Expects MyLine to begin with "(SYM" and consumes child attributes until the closing
    ''' parenthesis; MyLine is ByRef because each parser call removes the text it read. Any
    ''' unrecognised attribute is traced and raises an exception.
    ''' </summary>
    Public Sub Read(ByVal Parser As PCBMatrixParser, ByRef MyLine As String)
        Dim tempUID1 As Integer
        Dim tempUID2 As Integer
        Dim tempUID3 As Integer
        Dim tempHeight As Integer
        Dim tempDerived As Integer
        If Parser.StartsWith(MyLine, "^\(SYM") Then
            Parser.Eat_String(MyLine, "^\(SYM")
            Parser.ReadInteger(MyLine, Me.SymbolNumber)
            Dim Closed As Boolean = False
            Do Until Closed
                If Parser.StartsWith(MyLine, "^\(N") Then
                    OrCADFunctions.ReadStringAttribute(Parser, MyLine, "N", True, Me.Name)
                ElseIf Parser.StartsWith(MyLine, "^\(Uid") Then
                    ' Of the five Uid integers only the fourth is kept, as Height; Write generates
                    ' fresh UIDs.
                    OrCADFunctions.ReadFiveIntegerAttribute(Parser, MyLine, "Uid", tempUID1, tempUID2, tempUID3, Me.Height, tempHeight)
                ElseIf Parser.StartsWith(MyLine, "^\(Derived") Then
                    OrCADFunctions.ReadIntegerAttribute(Parser, MyLine, "Derived", tempDerived)
                ElseIf Parser.StartsWith(MyLine, "^\(P") Then
                    Dim Pin As New OrcadLayoutPin
                    ' The pin parses its own block, and Add then numbers it.
                    Pin.Read(Parser, MyLine)
                    Me.Add(Pin)
                ElseIf Parser.StartsWith(MyLine, "^\)") Then
                    Parser.Eat_String(MyLine, "^\)")
                    Closed = True
                Else
                    System.Diagnostics.Trace.TraceError("Error. Could not parse line:" + MyLine)
                    Throw New System.Exception
                End If
            Loop
        Else
            System.Diagnostics.Trace.TraceError("Error. Could not locate Orcad Min File (MIN start tag")
            Throw New System.Exception()
        End If
    End Sub

    ''' <summary>
    ''' CurrentChar holds the length of text already on the current output line and goes to
    ''' CheckCurrentChar before each chunk is counted and written. CurrentUID is shared with the
    ''' pins and counts down by one for each object written.
    ''' </summary>
    Public Sub Write(ByVal ScriptStream As IO.StreamWriter, ByRef CurrentUID As Integer, ByRef CurrentChar As Integer)
        Dim Line As String
        'Symbol Number
        Line = "(SYM " & Me.SymbolNumber
        OrCADFunctions.CheckCurrentChar(ScriptStream, Line, CurrentChar)
        CurrentChar += Line.Length
        ScriptStream.Write(Line)
        'Symbol Name
        If Not Me.Name Is Nothing Then
            Line = "(N """ & Me.Name & """)"
            OrCADFunctions.CheckCurrentChar(ScriptStream, Line, CurrentChar)
            CurrentChar += Line.Length
            ScriptStream.Write(Line)
        End If

        ' For CurrentUID 500 and Height 2500 this writes "(Uid 500 0 0 2500 0)" and leaves 499 for
        ' the first pin, keeping Height in the fourth position where Read picks it up.
        Line = "(Uid " & CStr(CurrentUID) & " 0 0 " & CStr(Me.Height) & " 0)"
        OrCADFunctions.CheckCurrentChar(ScriptStream, Line, CurrentChar)
        CurrentChar += Line.Length
        ScriptStream.Write(Line)
        CurrentUID -= 1

        Line = "(Derived 0)"
        OrCADFunctions.CheckCurrentChar(ScriptStream, Line, CurrentChar)
        CurrentChar += Line.Length
        ScriptStream.Write(Line)
        ' The header ends its line here, so the counter restarts at 0 before the pins write.
        ScriptStream.WriteLine()
        CurrentChar = 0

        If Not Me.Pins Is Nothing Then
            For Each Pin As OrcadLayoutPin In Me.Pins
                Pin.Write(ScriptStream, CurrentUID, CurrentChar)
            Next
        End If
        ' Closes the (SYM block opened at the start.
        ScriptStream.WriteLine("  )")
        CurrentChar = 0

    End Sub

End Class
