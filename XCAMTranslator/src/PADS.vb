' Two classes carry brace-delimited settings blocks between a text parser and a StreamWriter. One
' holds twenty-two Y/N selection flags; the other holds a font face name and three optional style
' flags. Each Read checks for an opening brace, reads one keyword line at a time up to a closing
' brace, and throws a bare exception on an unknown keyword or on any value other than Y or N. Each
' Read returns with MyLine already holding the line after the closing brace, so the calling loop
' must handle that line itself and not read again. Each Write produces the keyword-space-value
' layout that the matching Read accepts, so a block can be read and written back. Option Compare
' Text makes the Y/N equality tests ignore case, but it does not affect the String.StartsWith
' keyword tests.
Option Compare Text
Option Explicit On
Option Strict On

Imports System.IO
Imports PrilaRo.Eagle
Imports System.Math

Imports Kent.Kicad
Imports XCAMTranslator.Geometry

''' <summary>
''' Holds eleven object-kind flags plus eleven counterparts whose file keywords carry an AREA_
''' prefix. Each is a plain Boolean, so it is False until Read or a caller sets it. The class
''' serialises them as a SELECTABILITY DATA block.
''' </summary>
Public Class PadsSelectabilityData
    Inherits PrilaRo.PCBAtom

    ' properties

    Private psd_Parts As Boolean
    ''' <summary>
    ''' Every property in this class only passes its value to and from its backing field, with no
    ''' validation. Write reads the flags back through these properties, so a value set by a caller
    ''' is written exactly as set.
    ''' </summary>
    Public Property Parts() As Boolean
        Get
            Return psd_Parts
        End Get
        Set(ByVal Value As Boolean)
            psd_Parts = Value
        End Set
    End Property

    Private psd_Pins As Boolean
    Public Property Pins() As Boolean
        Get
            Return psd_Pins
        End Get
        Set(ByVal Value As Boolean)
            psd_Pins = Value
        End Set
    End Property

    Private psd_Traces As Boolean
    Public Property Traces() As Boolean
        Get
            Return psd_Traces
        End Get
        Set(ByVal Value As Boolean)
            psd_Traces = Value
        End Set
    End Property

    Private psd_Vias As Boolean
    Public Property Vias() As Boolean
        Get
            Return psd_Vias
        End Get
        Set(ByVal Value As Boolean)
            psd_Vias = Value
        End Set
    End Property

    Private psd_Tacks As Boolean
    Public Property Tacks() As Boolean
        Get
            Return psd_Tacks
        End Get
        Set(ByVal Value As Boolean)
            psd_Tacks = Value
        End Set
    End Property

    Private psd_Unrouted As Boolean
    Public Property Unrouted() As Boolean
        Get
            Return psd_Unrouted
        End Get
        Set(ByVal Value As Boolean)
            psd_Unrouted = Value
        End Set
    End Property

    Private psd_Edges As Boolean
    Public Property Edges() As Boolean
        Get
            Return psd_Edges
        End Get
        Set(ByVal Value As Boolean)
            psd_Edges = Value
        End Set
    End Property

    Private psd_Nodes As Boolean
    Public Property Nodes() As Boolean
        Get
            Return psd_Nodes
        End Get
        Set(ByVal Value As Boolean)
            psd_Nodes = Value
        End Set
    End Property

    Private psd_Shapes As Boolean
    Public Property Shapes() As Boolean
        Get
            Return psd_Shapes
        End Get
        Set(ByVal Value As Boolean)
            psd_Shapes = Value
        End Set
    End Property

    Private psd_Dimensions As Boolean
    Public Property Dimensions() As Boolean
        Get
            Return psd_Dimensions
        End Get
        Set(ByVal Value As Boolean)
            psd_Dimensions = Value
        End Set
    End Property

    Private psd_Text As Boolean
    Public Property Text() As Boolean
        Get
            Return psd_Text
        End Get
        Set(ByVal Value As Boolean)
            psd_Text = Value
        End Set
    End Property

    Private psd_AreaParts As Boolean
    ''' <summary>
    ''' The AREA_ properties match the first eleven one for one. None of the twenty-two file
    ''' keywords is a prefix of another, so the order of the StartsWith tests in Read cannot send a
    ''' line to the wrong branch.
    ''' </summary>
    Public Property AreaParts() As Boolean
        Get
            Return psd_AreaParts
        End Get
        Set(ByVal Value As Boolean)
            psd_AreaParts = Value
        End Set
    End Property

    Private psd_AreaPins As Boolean
    Public Property AreaPins() As Boolean
        Get
            Return psd_AreaPins
        End Get
        Set(ByVal Value As Boolean)
            psd_AreaPins = Value
        End Set
    End Property

    Private psd_AreaTraces As Boolean
    Public Property AreaTraces() As Boolean
        Get
            Return psd_AreaTraces
        End Get
        Set(ByVal Value As Boolean)
            psd_AreaTraces = Value
        End Set
    End Property

    Private psd_AreaVias As Boolean
    Public Property AreaVias() As Boolean
        Get
            Return psd_AreaVias
        End Get
        Set(ByVal Value As Boolean)
            psd_AreaVias = Value
        End Set
    End Property

    Private psd_AreaTacks As Boolean
    Public Property AreaTacks() As Boolean
        Get
            Return psd_AreaTacks
        End Get
        Set(ByVal Value As Boolean)
            psd_AreaTacks = Value
        End Set
    End Property

    Private psd_AreaUnrouted As Boolean
    Public Property AreaUnrouted() As Boolean
        Get
            Return psd_AreaUnrouted
        End Get
        Set(ByVal Value As Boolean)
            psd_AreaUnrouted = Value
        End Set
    End Property

    Private psd_AreaEdges As Boolean
    Public Property AreaEdges() As Boolean
        Get
            Return psd_AreaEdges
        End Get
        Set(ByVal Value As Boolean)
            psd_AreaEdges = Value
        End Set
    End Property

    Private psd_AreaNodes As Boolean
    Public Property AreaNodes() As Boolean
        Get
            Return psd_AreaNodes
        End Get
        Set(ByVal Value As Boolean)
            psd_AreaNodes = Value
        End Set
    End Property

    Private psd_AreaShapes As Boolean
    Public Property AreaShapes() As Boolean
        Get
            Return psd_AreaShapes
        End Get
        Set(ByVal Value As Boolean)
            psd_AreaShapes = Value
        End Set
    End Property

    Private psd_AreaDimensions As Boolean
    Public Property AreaDimensions() As Boolean
        Get
            Return psd_AreaDimensions
        End Get
        Set(ByVal Value As Boolean)
            psd_AreaDimensions = Value
        End Set
    End Property

    Private psd_AreaText As Boolean
    Public Property AreaText() As Boolean
        Get
            Return psd_AreaText
        End Get
        Set(ByVal Value As Boolean)
            psd_AreaText = Value
        End Set
    End Property


    ' methods
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        ' Reused by every branch; it holds only the most recent token, so each branch tests it
        ' right after its own second parse.
        Dim v_String As String = ""

        ' The caller has already consumed the SELECTABILITY DATA header, so this first read must
        ' return the opening brace; any other line reaches the outer Else and throws.
        MyLine = Parser.ReadLine

        If MyLine.StartsWith("{") Then
            ' Step past the brace. From here each line is expected to hold one keyword and one Y/N
            ' flag, until a line starts with a closing brace.
            MyLine = Parser.ReadLine

            ' A brace followed directly by a closing brace is accepted and changes nothing. A flag
            ' missing from the block keeps its earlier value, and a repeated keyword overwrites
            ' the earlier one, so the last occurrence wins.
            While Not MyLine.StartsWith("}")
                If MyLine.StartsWith("PARTS") Then
                    ' The first Parse_String call is spent on the keyword token, so that the
                    ' second call yields the value token that is tested below.
                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)

                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' Under Option Compare Text this comparison ignores case, so y and n are
                    ' accepted as well. For example, the line PARTS Y leaves v_String holding Y
                    ' after the second parse and sets Parts to True, while PARTS 1 or PARTS TRUE
                    ' throws.
                    If v_String = "Y" Then
                        Parts = True
                    ElseIf v_String = "N" Then
                        Parts = False
                    Else
                        ' The exception carries no message and no keyword, so a handler can tell
                        ' only that the block failed to parse.
                        Throw New System.Exception
                    End If

                ElseIf MyLine.StartsWith("PINS") Then
                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)

                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If v_String = "Y" Then
                        Pins = True
                    ElseIf v_String = "N" Then
                        Pins = False
                    Else
                        Throw New System.Exception
                    End If

                ElseIf MyLine.StartsWith("TRACES") Then
                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)

                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If v_String = "Y" Then
                        Traces = True
                    ElseIf v_String = "N" Then
                        Traces = False
                    Else
                        Throw New System.Exception
                    End If

                ElseIf MyLine.StartsWith("VIAS") Then
                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)

                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' Same two-token pattern as the other flags. A value such as YES is not equal
                    ' to Y, even ignoring case, so it falls to the Else and throws.
                    If v_String = "Y" Then
                        Vias = True
                    ElseIf v_String = "N" Then
                        Vias = False
                    Else
                        Throw New System.Exception
                    End If

                ElseIf MyLine.StartsWith("TACKS") Then
                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)

                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If v_String = "Y" Then
                        Tacks = True
                    ElseIf v_String = "N" Then
                        Tacks = False
                    Else
                        Throw New System.Exception
                    End If

                ElseIf MyLine.StartsWith("UNROUTED") Then
                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)

                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If v_String = "Y" Then
                        Unrouted = True
                    ElseIf v_String = "N" Then
                        Unrouted = False
                    Else
                        Throw New System.Exception
                    End If

                ElseIf MyLine.StartsWith("EDGES") Then
                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)

                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If v_String = "Y" Then
                        Edges = True
                    ElseIf v_String = "N" Then
                        Edges = False
                    Else
                        Throw New System.Exception
                    End If

                ElseIf MyLine.StartsWith("NODES") Then
                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)

                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If v_String = "Y" Then
                        Nodes = True
                    ElseIf v_String = "N" Then
                        Nodes = False
                    Else
                        Throw New System.Exception
                    End If

                ElseIf MyLine.StartsWith("SHAPES") Then
                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)

                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' SHAPES is matched only at the start of the line; a line AREA_SHAPES begins
                    ' with AREA_, fails this test and is handled further down the chain.
                    If v_String = "Y" Then
                        Shapes = True
                    ElseIf v_String = "N" Then
                        Shapes = False
                    Else
                        Throw New System.Exception
                    End If

                ElseIf MyLine.StartsWith("DIMENSIONS") Then
                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)

                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If v_String = "Y" Then
                        Dimensions = True
                    ElseIf v_String = "N" Then
                        Dimensions = False
                    Else
                        Throw New System.Exception
                    End If

                ElseIf MyLine.StartsWith("TEXT") Then
                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)

                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' A line AREA_TEXT Y fails this StartsWith test because it begins with AREA_.
                    ' It goes on to the AREA_TEXT branch and cannot set Text by mistake.
                    If v_String = "Y" Then
                        Text = True
                    ElseIf v_String = "N" Then
                        Text = False
                    Else
                        Throw New System.Exception
                    End If

                ElseIf MyLine.StartsWith("AREA_PARTS") Then
                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)

                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' The AREA_ branches follow the plain ones but could sit anywhere in the
                    ' chain, because no AREA_ keyword starts with a plain keyword or the reverse.
                    If v_String = "Y" Then
                        AreaParts = True
                    ElseIf v_String = "N" Then
                        AreaParts = False
                    Else
                        Throw New System.Exception
                    End If

                ElseIf MyLine.StartsWith("AREA_PINS") Then
                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)

                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If v_String = "Y" Then
                        AreaPins = True
                    ElseIf v_String = "N" Then
                        AreaPins = False
                    Else
                        Throw New System.Exception
                    End If

                ElseIf MyLine.StartsWith("AREA_TRACES") Then
                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)

                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If v_String = "Y" Then
                        AreaTraces = True
                    ElseIf v_String = "N" Then
                        AreaTraces = False
                    Else
                        Throw New System.Exception
                    End If

                ElseIf MyLine.StartsWith("AREA_VIAS") Then
                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)

                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If v_String = "Y" Then
                        AreaVias = True
                    ElseIf v_String = "N" Then
                        AreaVias = False
                    Else
                        Throw New System.Exception
                    End If

                ElseIf MyLine.StartsWith("AREA_TACKS") Then
                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)

                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If v_String = "Y" Then
                        AreaTacks = True
                    ElseIf v_String = "N" Then
                        AreaTacks = False
                    Else
                        Throw New System.Exception
                    End If

                ElseIf MyLine.StartsWith("AREA_UNROUTED") Then
                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)

                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If v_String = "Y" Then
                        AreaUnrouted = True
                    ElseIf v_String = "N" Then
                        AreaUnrouted = False
                    Else
                        Throw New System.Exception
                    End If

                ElseIf MyLine.StartsWith("AREA_EDGES") Then
                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)

                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If v_String = "Y" Then
                        AreaEdges = True
                    ElseIf v_String = "N" Then
                        AreaEdges = False
                    Else
                        Throw New System.Exception
                    End If

                ElseIf MyLine.StartsWith("AREA_NODES") Then
                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)

                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If v_String = "Y" Then
                        AreaNodes = True
                    ElseIf v_String = "N" Then
                        AreaNodes = False
                    Else
                        Throw New System.Exception
                    End If

                ElseIf MyLine.StartsWith("AREA_SHAPES") Then
                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)

                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If v_String = "Y" Then
                        AreaShapes = True
                    ElseIf v_String = "N" Then
                        AreaShapes = False
                    Else
                        Throw New System.Exception
                    End If

                ElseIf MyLine.StartsWith("AREA_DIMENSIONS") Then
                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)

                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If v_String = "Y" Then
                        AreaDimensions = True
                    ElseIf v_String = "N" Then
                        AreaDimensions = False
                    Else
                        Throw New System.Exception
                    End If

                ElseIf MyLine.StartsWith("AREA_TEXT") Then
                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)

                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If v_String = "Y" Then
                        AreaText = True
                    ElseIf v_String = "N" Then
                        AreaText = False
                    Else
                        Throw New System.Exception
                    End If

                Else
                    ' Any line that begins with none of the twenty-two keywords ends the read with
                    ' an exception. That includes a blank line inside the block, since an empty
                    ' string starts with none of them and not with a closing brace.
                    Throw New System.Exception
                End If

                ' The read sits at the foot of the loop so that the While test always checks a
                ' fresh line; it is this read that eventually returns the closing brace and ends
                ' the loop.
                MyLine = Parser.ReadLine
            End While

        Else
            ' Reached only when the line after the header does not start with an opening brace;
            ' none of the flags has been touched at that point.
            Throw New System.Exception
        End If
        ' Step past the closing brace so that, on return, MyLine holds the first line after the
        ' block for the caller to dispatch.
        MyLine = Parser.ReadLine

        ' The result is always True; failure shows only as an exception.
        Return True
    End Function

    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
        ' Writes the header, then every flag in a fixed order that does not depend on the order
        ' Read met them. The output always has twenty-two flag lines between the braces, even when
        ' the block that was read listed fewer.
        StreamWrite.WriteLine("SELECTABILITY DATA")
        StreamWrite.WriteLine("{")

        ' Each keyword is written with a trailing space and its flag on the same line, giving for
        ' example PARTS Y. That is the two-token shape Read's paired Parse_String calls take
        ' apart.
        StreamWrite.Write("PARTS ")
        If Parts = True Then
            StreamWrite.WriteLine("Y")
        Else
            StreamWrite.WriteLine("N")
        End If

        StreamWrite.Write("PINS ")
        If Pins = True Then
            StreamWrite.WriteLine("Y")
        Else
            StreamWrite.WriteLine("N")
        End If

        StreamWrite.Write("TRACES ")
        If Traces = True Then
            StreamWrite.WriteLine("Y")
        Else
            StreamWrite.WriteLine("N")
        End If

        StreamWrite.Write("VIAS ")
        If Vias = True Then
            StreamWrite.WriteLine("Y")
        Else
            StreamWrite.WriteLine("N")
        End If

        StreamWrite.Write("TACKS ")
        If Tacks = True Then
            StreamWrite.WriteLine("Y")
        Else
            StreamWrite.WriteLine("N")
        End If

        StreamWrite.Write("UNROUTED ")
        If Unrouted = True Then
            StreamWrite.WriteLine("Y")
        Else
            StreamWrite.WriteLine("N")
        End If

        StreamWrite.Write("EDGES ")
        If Edges = True Then
            StreamWrite.WriteLine("Y")
        Else
            StreamWrite.WriteLine("N")
        End If

        StreamWrite.Write("NODES ")
        If Nodes = True Then
            StreamWrite.WriteLine("Y")
        Else
            StreamWrite.WriteLine("N")
        End If

        StreamWrite.Write("SHAPES ")
        If Shapes = True Then
            StreamWrite.WriteLine("Y")
        Else
            StreamWrite.WriteLine("N")
        End If

        StreamWrite.Write("DIMENSIONS ")
        If Dimensions = True Then
            StreamWrite.WriteLine("Y")
        Else
            StreamWrite.WriteLine("N")
        End If

        StreamWrite.Write("TEXT ")
        If Text = True Then
            StreamWrite.WriteLine("Y")
        Else
            StreamWrite.WriteLine("N")
        End If

        ' The AREA_ group comes after the eleven plain flags, in the same relative order.
        StreamWrite.Write("AREA_PARTS ")
        If AreaParts = True Then
            StreamWrite.WriteLine("Y")
        Else
            StreamWrite.WriteLine("N")
        End If

        StreamWrite.Write("AREA_PINS ")
        If AreaPins = True Then
            StreamWrite.WriteLine("Y")
        Else
            StreamWrite.WriteLine("N")
        End If

        StreamWrite.Write("AREA_TRACES ")
        If AreaTraces = True Then
            StreamWrite.WriteLine("Y")
        Else
            StreamWrite.WriteLine("N")
        End If

        StreamWrite.Write("AREA_VIAS ")
        If AreaVias = True Then
            StreamWrite.WriteLine("Y")
        Else
            StreamWrite.WriteLine("N")
        End If

        StreamWrite.Write("AREA_TACKS ")
        If AreaTacks = True Then
            StreamWrite.WriteLine("Y")
        Else
            StreamWrite.WriteLine("N")
        End If

        StreamWrite.Write("AREA_UNROUTED ")
        If AreaUnrouted = True Then
            StreamWrite.WriteLine("Y")
        Else
            StreamWrite.WriteLine("N")
        End If

        StreamWrite.Write("AREA_EDGES ")
        If AreaEdges = True Then
            StreamWrite.WriteLine("Y")
        Else
            StreamWrite.WriteLine("N")
        End If

        StreamWrite.Write("AREA_NODES ")
        If AreaNodes = True Then
            StreamWrite.WriteLine("Y")
        Else
            StreamWrite.WriteLine("N")
        End If

        StreamWrite.Write("AREA_SHAPES ")
        If AreaShapes = True Then
            StreamWrite.WriteLine("Y")
        Else
            StreamWrite.WriteLine("N")
        End If

        StreamWrite.Write("AREA_DIMENSIONS ")
        If AreaDimensions = True Then
            StreamWrite.WriteLine("Y")
        Else
            StreamWrite.WriteLine("N")
        End If

        StreamWrite.Write("AREA_TEXT ")
        If AreaText = True Then
            StreamWrite.WriteLine("Y")
        Else
            StreamWrite.WriteLine("N")
        End If

        ' No blank line follows the closing brace, so whatever is written next starts on the very
        ' next line. A matching Read leaves MyLine on that line.
        StreamWrite.WriteLine("}")
    End Sub

    ' Constructor
    Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        ' Passes the format and the three unit values to PCBAtom unchanged. The class adds no
        ' initialisation of its own, so every flag starts False.
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class

''' <summary>
''' Holds a font face name and three tri-state style flags. They are read from and written as a
''' FONT_FACE line followed by a brace block of style lines.
''' </summary>
Public Class PadsFont
    Inherits PrilaRo.PCBAtom

    ' properties

    Private pf_FontFace As String
    Public Property FontFace() As String
        Get
            Return pf_FontFace
        End Get
        Set(ByVal Value As String)
            pf_FontFace = Value
        End Set
    End Property

    ''' <summary>
    ''' PadsOptionalBoolean gives each style a None state besides Yes and No. Read only ever sets
    ''' Yes or No, and Write skips a style that is None, so a style missing from the input stays
    ''' missing on output only if the field starts as None.
    ''' </summary>
    Private pf_FontStyleBold As PadsOptionalBoolean
    Public Property FontStyleBold() As PadsOptionalBoolean
        Get
            Return pf_FontStyleBold
        End Get
        Set(ByVal Value As PadsOptionalBoolean)
            pf_FontStyleBold = Value
        End Set
    End Property

    Private pf_FontStyleItalic As PadsOptionalBoolean
    Public Property FontStyleItalic() As PadsOptionalBoolean
        Get
            Return pf_FontStyleItalic
        End Get
        Set(ByVal Value As PadsOptionalBoolean)
            pf_FontStyleItalic = Value
        End Set
    End Property

    Private pf_FontStyleUnderline As PadsOptionalBoolean
    Public Property FontStyleUnderline() As PadsOptionalBoolean
        Get
            Return pf_FontStyleUnderline
        End Get
        Set(ByVal Value As PadsOptionalBoolean)
            pf_FontStyleUnderline = Value
        End Set
    End Property


    ' methods
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim v_String As String = ""

        ' Unlike the selectability Read, MyLine on entry is the face line itself. This call
        ' removes the leading keyword, whose text is never compared, and after Eat_White_Space
        ' whatever remains of the line becomes the face name, inner spaces included.
        Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Eat_White_Space(MyLine)
        FontFace = MyLine

        ' The face line is finished, so the next line must be the opening brace or the outer Else
        ' throws.
        MyLine = Parser.ReadLine

        If MyLine.StartsWith("{") Then
            MyLine = Parser.ReadLine

            ' Same loop rules as the selectability block: an empty block is accepted, a missing
            ' style is left untouched, and a repeated style keyword overwrites the earlier one.
            While Not MyLine.StartsWith("}")
                If MyLine.StartsWith("FONT_STYLE_BOLD") Then
                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)

                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' Case is ignored here as well, so FONT_STYLE_BOLD y gives Yes. Any value
                    ' other than Y or N throws, and the three-state field is never set to None
                    ' from the file.
                    If v_String = "Y" Then
                        FontStyleBold = PadsOptionalBoolean.Yes
                    ElseIf v_String = "N" Then
                        FontStyleBold = PadsOptionalBoolean.No
                    Else
                        Throw New System.Exception
                    End If

                ElseIf MyLine.StartsWith("FONT_STYLE_ITALIC") Then
                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)

                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If v_String = "Y" Then
                        FontStyleItalic = PadsOptionalBoolean.Yes
                    ElseIf v_String = "N" Then
                        FontStyleItalic = PadsOptionalBoolean.No
                    Else
                        Throw New System.Exception
                    End If

                ElseIf MyLine.StartsWith("FONT_STYLE_UNDERLINE") Then
                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)

                    Parser.Parse_String(MyLine, v_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If v_String = "Y" Then
                        FontStyleUnderline = PadsOptionalBoolean.Yes
                    ElseIf v_String = "N" Then
                        FontStyleUnderline = PadsOptionalBoolean.No
                    Else
                        Throw New System.Exception
                    End If

                Else
                    ' Any other line inside the braces, including a blank one, ends the read with
                    ' an exception.
                    Throw New System.Exception
                End If

                MyLine = Parser.ReadLine
            End While

        Else
            Throw New System.Exception
        End If
        ' Leaves MyLine on the first line after the closing brace, for the caller to dispatch.
        MyLine = Parser.ReadLine

        Return True
    End Function

    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
        ' The single space after the keyword is what Read's Parse_String and Eat_White_Space strip
        ' off, so the face name comes back exactly as written, spaces included.
        StreamWrite.Write("FONT_FACE ")
        StreamWrite.WriteLine(FontFace)

        StreamWrite.WriteLine("{")

        ' A style that is None writes no line at all. If all three are None, the output is an
        ' empty brace pair, which Read accepts and which leaves the styles unchanged.
        If FontStyleBold <> PadsOptionalBoolean.None Then
            StreamWrite.Write("FONT_STYLE_BOLD ")
            If FontStyleBold = PadsOptionalBoolean.Yes Then
                StreamWrite.WriteLine("Y")
            Else
                StreamWrite.WriteLine("N")
            End If
        End If

        If FontStyleItalic <> PadsOptionalBoolean.None Then
            StreamWrite.Write("FONT_STYLE_ITALIC ")
            If FontStyleItalic = PadsOptionalBoolean.Yes Then
                StreamWrite.WriteLine("Y")
            Else
                StreamWrite.WriteLine("N")
            End If
        End If

        If FontStyleUnderline <> PadsOptionalBoolean.None Then
            StreamWrite.Write("FONT_STYLE_UNDERLINE ")
            If FontStyleUnderline = PadsOptionalBoolean.Yes Then
                StreamWrite.WriteLine("Y")
            Else
                StreamWrite.WriteLine("N")
            End If
        End If

        ' The closing brace is written on its own line, where Read's loop test looks for it.
        StreamWrite.WriteLine("}")
    End Sub

    ' Constructor
    Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        ' Passes the format and the three unit values to PCBAtom unchanged. FontFace starts as
        ' Nothing until Read or a caller sets it.
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class
