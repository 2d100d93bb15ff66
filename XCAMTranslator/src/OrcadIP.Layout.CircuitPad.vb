' Models the pad shapes on one layer of a through entry and moves them between three forms: shapes
' from the XCAMDLL library, tagged text read with a PCBMatrixParser, and text written to a script
' stream. Each shape subclass sets its Type in its constructor. Import converts an XCAM size into
' integers, Read consumes a form such as "(Round 30000)", and Write emits that same form back.
' OrcadLayoutThruLayer reads an "(L n ...)" entry by testing which tag starts the remaining text
' and handing off to the matching pad class. Its Write dispatches through the base Write, so each
' pad prints its own tag. MyLine is passed ByRef through every Read, so text one parser call
' consumes is gone for the next check.
Option Compare Text

Imports System.Diagnostics
Imports XCAMDLL
Imports System.IO

Public Class OrcadLayoutPad

    Private _Type As OrcadPadType
    Public Property [Type]() As OrcadPadType
        Get
            [Type] = _Type
        End Get
        Set(ByVal Value As OrcadPadType)
            _Type = Value
        End Set
    End Property

    Public Overridable Sub Import(ByVal Pad As XCAMDLL.XCAMPad)

    End Sub

    ''' <summary>
    ''' Empty in the base. OrcadLayoutThruLayer.Write calls Write through this type, so each
    ''' subclass override decides the emitted text.
    ''' </summary>
    Public Overridable Sub Write(ByVal ScriptStream As System.IO.StreamWriter, ByRef CurrentChar As Integer)

    End Sub

End Class

''' <summary>
''' Rectangular pad stored as four integers. Import fills them as half-length, half-width,
''' half-length, half-width, and Read and Write keep them in that order inside "(Rect ...)".
''' </summary>
Public Class OrcadLayoutRectPad : Inherits OrcadLayoutPad

    Private _Dimension1 As Integer
    Public Property Dimension1() As Integer
        Get
            Dimension1 = _Dimension1
        End Get
        Set(ByVal Value As Integer)
            _Dimension1 = Value
        End Set
    End Property

    Private _Dimension2 As Integer
    Public Property Dimension2() As Integer
        Get
            Dimension2 = _Dimension2
        End Get
        Set(ByVal Value As Integer)
            _Dimension2 = Value
        End Set
    End Property

    Private _Dimension3 As Integer
    Public Property Dimension3() As Integer
        Get
            Dimension3 = _Dimension3
        End Get
        Set(ByVal Value As Integer)
            _Dimension3 = Value
        End Set
    End Property

    Private _Dimension4 As Integer
    Public Property Dimension4() As Integer
        Get
            Dimension4 = _Dimension4
        End Get
        Set(ByVal Value As Integer)
            _Dimension4 = Value
        End Set
    End Property

    ''' <summary>
    ''' Converts from XCAM units by halving and scaling by 1000000, then rounding with CInt, which
    ''' rounds halves to even. For example, a length of 0.06 and a width of 0.04 give 30000, 20000,
    ''' 30000, 20000.
    ''' </summary>
    Public Overloads Sub Import(ByVal xRectangle As XCAMRectangle)

        Dimension1 = CInt(xRectangle.Length / 2 * 1000000.0)
        Dimension2 = CInt(xRectangle.Width / 2 * 1000000.0)
        Dimension3 = CInt(xRectangle.Length / 2 * 1000000.0)
        Dimension4 = CInt(xRectangle.Width / 2 * 1000000.0)

    End Sub

    ''' <summary>
    ''' Consumes "(Rect a b c d)" from the front of MyLine. A missing opening tag, or a missing
    ''' closing parenthesis after the four integers, is traced and raises a bare Exception, so
    ''' malformed input ends the read.
    ''' </summary>
    Public Sub Read(ByVal Parser As PCBMatrixParser, ByRef MyLine As String)

        If Parser.StartsWith(MyLine, "^\(Rect") Then

            Parser.Eat_String(MyLine, "^\(Rect")

            Parser.ReadInteger(MyLine, Dimension1)
            Parser.ReadInteger(MyLine, Dimension2)
            Parser.ReadInteger(MyLine, Dimension3)
            Parser.ReadInteger(MyLine, Dimension4)

            If Parser.StartsWith(MyLine, "^\)") Then
                Parser.Eat_String(MyLine, "^\)")
            Else
                Trace.TraceError("Error. Could not parse line:" & MyLine)
                Throw New Exception
            End If

        Else
            Trace.TraceError("Error. Could not locate (Rect start tag")
            Throw New Exception
        End If

    End Sub

    ''' <summary>
    ''' Writes the same "(Rect a b c d)" form that Read accepts, with no line break, so the layer
    ''' entry continues on the same line; CurrentChar is not updated here.
    ''' </summary>
    Public Overrides Sub Write(ByVal ScriptStream As System.IO.StreamWriter, ByRef CurrentChar As Integer)
        ScriptStream.Write("(Rect " & CStr(Dimension1) & " " & CStr(Dimension2) & _
                           " " & CStr(Dimension3) & " " & CStr(Dimension4) & ")")
    End Sub

    ''' <summary>
    ''' Type is fixed at construction so code holding a base OrcadLayoutPad can tell the shape.
    ''' </summary>
    Public Sub New()
        [Type] = OrcadPadType.Rectangle
    End Sub


End Class


''' <summary>
''' Same four-value layout and the same Import conversion as the rectangle, under the "(Oblong" tag.
''' </summary>
Public Class OrcadLayoutOblongPad : Inherits OrcadLayoutPad

    Private _Dimension1 As Integer
    Public Property Dimension1() As Integer
        Get
            Dimension1 = _Dimension1
        End Get
        Set(ByVal Value As Integer)
            _Dimension1 = Value
        End Set
    End Property

    Private _Dimension2 As Integer
    Public Property Dimension2() As Integer
        Get
            Dimension2 = _Dimension2
        End Get
        Set(ByVal Value As Integer)
            _Dimension2 = Value
        End Set
    End Property

    Private _Dimension3 As Integer
    Public Property Dimension3() As Integer
        Get
            Dimension3 = _Dimension3
        End Get
        Set(ByVal Value As Integer)
            _Dimension3 = Value
        End Set
    End Property

    Private _Dimension4 As Integer
    Public Property Dimension4() As Integer
        Get
            Dimension4 = _Dimension4
        End Get
        Set(ByVal Value As Integer)
            _Dimension4 = Value
        End Set
    End Property

    Public Overloads Sub Import(ByVal xRectangle As XCAMRectangle)

        Dimension1 = CInt(xRectangle.Length / 2 * 1000000.0)
        Dimension2 = CInt(xRectangle.Width / 2 * 1000000.0)
        Dimension3 = CInt(xRectangle.Length / 2 * 1000000.0)
        Dimension4 = CInt(xRectangle.Width / 2 * 1000000.0)

    End Sub

    ''' <summary>
    ''' Parses "(Oblong a b c d)" with the same tag and closing checks and the same exceptions as
    ''' the rectangle reader.
    ''' </summary>
    Public Sub Read(ByVal Parser As PCBMatrixParser, ByRef MyLine As String, ByVal ErrorLog As StreamWriter)

        If Parser.StartsWith(MyLine, "^\(Oblong") Then

            Parser.Eat_String(MyLine, "^\(Oblong")
            Parser.ReadInteger(MyLine, Dimension1)
            Parser.ReadInteger(MyLine, Dimension2)
            Parser.ReadInteger(MyLine, Dimension3)
            Parser.ReadInteger(MyLine, Dimension4)

            If Parser.StartsWith(MyLine, "^\)") Then
                Parser.Eat_String(MyLine, "^\)")
            Else
                Trace.TraceError("Error. Could not parse line:" & MyLine)
                Throw New Exception
            End If

        Else
            Trace.TraceError("Error. Could not locate (Rect start tag")
            Throw New Exception
        End If

    End Sub

    Public Overrides Sub Write(ByVal ScriptStream As System.IO.StreamWriter, ByRef CurrentChar As Integer)
        ScriptStream.Write("(Oblong " & CStr(Dimension1) & " " & CStr(Dimension2) & " " & _
                           CStr(Dimension3) & " " & CStr(Dimension4) & ")")
    End Sub

    Public Sub New()

        [Type] = OrcadPadType.Oblong

    End Sub

End Class


''' <summary>
''' Square pad with a single half-size value. Import halves the XCAM size and scales it by 1000000,
''' so a size of 0.05 stores 25000.
''' </summary>
Public Class OrcadLayoutSquarePad : Inherits OrcadLayoutPad

    Private _Size As Integer
    Public Property Size() As Integer
        Get
            Size = _Size
        End Get
        Set(ByVal Value As Integer)
            _Size = Value
        End Set
    End Property

    Public Shadows Sub Import(ByVal xSquare As XCAMSquare)

        Size = CInt(xSquare.Size / 2 * 1000000.0)

    End Sub

    ''' <summary>
    ''' Reads "(Square n)", throwing after a trace when the opening tag or the closing parenthesis
    ''' is missing.
    ''' </summary>
    Public Sub Read(ByVal Parser As PCBMatrixParser, ByRef MyLine As String)

        If Parser.StartsWith(MyLine, "^\(Square") Then

            Parser.Eat_String(MyLine, "^\(Square")
            Parser.ReadInteger(MyLine, Size)

            If Parser.StartsWith(MyLine, "^\)") Then
                Parser.Eat_String(MyLine, "^\)")
            Else
                Trace.TraceError("Error. Could not parse line:" & MyLine)
                Throw New Exception
            End If

        Else
            Trace.TraceError("Error. Could not locate (Rect start tag")
            Throw New Exception
        End If

    End Sub

    Public Overrides Sub Write(ByVal ScriptStream As System.IO.StreamWriter, ByRef CurrentChar As Integer)
        ScriptStream.Write("(Square " & CStr(Size) & ")")
    End Sub

    Public Sub New()

        [Type] = OrcadPadType.Square

    End Sub

End Class


''' <summary>
''' Round pad whose Type is Circle. Radius holds half the XCAM diameter times 1000000, so a diameter
''' of 0.06 gives 30000.
''' </summary>
Public Class OrcadLayoutRoundPad : Inherits OrcadLayoutPad

    Private _Radius As Integer
    Public Property Radius() As Integer
        Get
            Radius = _Radius
        End Get
        Set(ByVal Value As Integer)
            _Radius = Value
        End Set
    End Property

    Public Sub Import(ByVal xCircle As XCAMCircle)

        Radius = CInt(xCircle.Diameter / 2 * 1000000.0)

    End Sub

    ''' <summary>
    ''' Reads "(Round n)" with the same tag and closing-parenthesis checks as the other pads.
    ''' </summary>
    Public Sub Read(ByVal Parser As PCBMatrixParser, ByRef MyLine As String)

        If Parser.StartsWith(MyLine, "^\(Round") Then

            Parser.Eat_String(MyLine, "^\(Round")
            Parser.ReadInteger(MyLine, Radius)

            If Parser.StartsWith(MyLine, "^\)") Then
                Parser.Eat_String(MyLine, "^\)")
            Else
                Trace.TraceError("Error. Could not parse line:" & MyLine)
                Throw New Exception
            End If

        Else
            Trace.TraceError("Error. Could not locate (Round start tag")
            Throw New Exception
        End If

    End Sub

    Public Overrides Sub Write(ByVal ScriptStream As System.IO.StreamWriter, ByRef CurrentChar As Integer)
        ScriptStream.Write("(Round " & CStr(Radius) & ")")

    End Sub

    Public Sub New()
        [Type] = OrcadPadType.Circle
    End Sub

End Class


''' <summary>
''' One layer entry of a through item: a layer number, an optional pad where Nothing stands for
''' "(UNDEF)", and a rotation that is written only when nonzero.
''' </summary>
Public Class OrcadLayoutThruLayer

    Private _LayerNumber As Integer
    Public Property LayerNumber() As Integer
        Get
            LayerNumber = _LayerNumber
        End Get
        Set(ByVal Value As Integer)
            _LayerNumber = Value
        End Set
    End Property

    Private _Pad As OrcadLayoutPad
    Public Property Pad() As OrcadLayoutPad
        Get
            Pad = _Pad
        End Get
        Set(ByVal Value As OrcadLayoutPad)
            _Pad = Value
        End Set
    End Property

    Private _Rotation As Integer
    Public Property Rotation() As Integer
        Get
            Rotation = _Rotation
        End Get
        Set(ByVal Value As Integer)
            _Rotation = Value
        End Set
    End Property


    Public Sub GenerateDefaultInfo()

    End Sub

    Public Sub Import()

    End Sub

    ''' <summary>
    ''' Consumes an entry such as "(L 1(Round 30000)(R 90))" from MyLine. The loop runs until the
    ''' closing ")", and if several pads appear, the last one sets Pad. Rotation is set only when
    ''' "(R" follows a pad or (UNDEF), so a missing rotation leaves the earlier value, which is 0 on
    ''' a new instance. Only Rect, Round, Square, Oblong and UNDEF are recognised; any other tag
    ''' throws.
    ''' </summary>
    Public Sub Read(ByVal Parser As PCBMatrixParser, ByRef MyLine As String)

        If Parser.StartsWith(MyLine, "^\(L") Then

            Parser.Eat_String(MyLine, "^\(L")

            Parser.ReadInteger(MyLine, LayerNumber)

            Dim bDone As Boolean = False

            Dim CurrentPad As OrcadLayoutPad

            ' Each pass reads one pad tag and an optional "(R n)" right after it; the loop repeats
            ' until the closing parenthesis of the layer entry.
            Do While bDone = False

                If Parser.StartsWith(MyLine, "^\(Rect") Then

                    CurrentPad = New OrcadLayoutRectPad
                    CType(CurrentPad, OrcadLayoutRectPad).Read(Parser, MyLine)

                    If Parser.StartsWith(MyLine, "^\(R") Then

                        'Have rotation
                        OrCADFunctions.ReadIntegerAttribute(Parser, MyLine, "R", Rotation)

                    End If

                    Pad = CurrentPad

                ElseIf Parser.StartsWith(MyLine, "^\(Round") = True Then

                    CurrentPad = New OrcadLayoutRoundPad
                    CType(CurrentPad, OrcadLayoutRoundPad).Read(Parser, MyLine)

                    If Parser.StartsWith(MyLine, "^\(R") Then

                        'Have rotation
                        OrCADFunctions.ReadIntegerAttribute(Parser, MyLine, "R", Rotation)

                    End If

                    Pad = CurrentPad

                ElseIf Parser.StartsWith(MyLine, "^\(Square") = True Then

                    CurrentPad = New OrcadLayoutSquarePad
                    CType(CurrentPad, OrcadLayoutSquarePad).Read(Parser, MyLine)

                    If Parser.StartsWith(MyLine, "^\(R") Then

                        'Have rotation
                        OrCADFunctions.ReadIntegerAttribute(Parser, MyLine, "R", Rotation)

                    End If

                    Pad = CurrentPad

                ElseIf Parser.StartsWith(MyLine, "^\(Oblong") = True Then

                    CurrentPad = New OrcadLayoutOblongPad
                    CType(CurrentPad, OrcadLayoutOblongPad).Read(Parser, MyLine, Nothing)

                    If Parser.StartsWith(MyLine, "^\(R") Then

                        'Have rotation
                        OrCADFunctions.ReadIntegerAttribute(Parser, MyLine, "R", Rotation)

                    End If

                    Pad = CurrentPad

                ElseIf Parser.StartsWith(MyLine, "^\(UNDEF\)") = True Then

                    ' "(UNDEF)" is matched whole, parentheses included. Pad is cleared so that
                    ' Write emits "(UNDEF)" again.
                    Parser.Eat_String(MyLine, "^\(UNDEF\)")

                    If Parser.StartsWith(MyLine, "^\(R") Then

                        'Have rotation
                        OrCADFunctions.ReadIntegerAttribute(Parser, MyLine, "R", Rotation)

                    End If

                    Pad = Nothing

                ElseIf Parser.StartsWith(MyLine, "^\)") = True Then

                    ' Closing parenthesis of the whole (L entry; whatever follows stays in MyLine
                    ' for the caller.
                    Parser.Eat_String(MyLine, "^\)")
                    bDone = True

                    'This is the last thing.

                Else
                    ' Any unrecognised token stops the read with a bare Exception after tracing
                    ' the remaining text.
                    Trace.TraceError("Error. Could not parse line:" & MyLine)
                    Throw New Exception
                End If

            Loop

        Else

            Trace.TraceError("Error. Could not locate (L start tag")
            Throw New Exception
        End If

    End Sub

    ''' <summary>
    ''' Writes one line such as "  (L 1(Round 30000)(R 90))", with the pad's own Write supplying its
    ''' tag through the base-type override. A Nothing pad becomes "(UNDEF)", the form Read turns
    ''' back into Nothing.
    ''' </summary>
    Public Sub Write(ByVal ScriptStream As System.IO.StreamWriter, ByRef CurrentChar As Integer)

        'Insert layer number
        ScriptStream.Write("  (L " & CStr(LayerNumber))

        'Write out the pad
        If Pad IsNot Nothing Then
            Pad.Write(ScriptStream, CurrentChar)
        Else
            ScriptStream.Write("(UNDEF)")
        End If

        'Write out the rotation of the pad.. If Rotation is zero, do not print this
        If Rotation <> 0 Then
            ScriptStream.Write("(R " & CStr(Rotation) & ")")
        End If

        ScriptStream.WriteLine(")")

        ' The line has been ended with WriteLine, so CurrentChar is reset to 0 for whatever the
        ' caller writes next.
        CurrentChar = 0

    End Sub

    Public Sub New()
        GenerateDefaultInfo()

    End Sub


End Class
