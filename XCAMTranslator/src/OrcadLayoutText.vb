' Holds one OrCAD Layout text item and converts it between three forms: the parenthesized "(Text
' ...)" block handled by Read and Write, and XCAM text artwork handled by Import and Export. Sizes
' and coordinates are stored as integers at 1,000,000 times the XCAM values. The constructor seeds
' a default aspect and position, and Export maps those default positions to the origin. Write
' shares a running UID and a running line-length count with its caller through ByRef arguments, so
' consecutive texts continue both sequences.
Option Compare Text
Imports System.IO
Imports XCAMDLL
Imports PrilaRo
Imports CADEnums.CADTranslator.OrCAD

Public Class OrcadLayoutText
    Private _TextNumber As Integer
    Private _N1 As String
    Private _N2 As String
    Private _UID As Integer
    Private _W As Integer
    Private _H As Integer
    Private _X As Integer
    Private _Y As Integer
    ''' <summary>
    ''' Optional link to the owning symbol; when it is set, SymbolNumber reads and writes through it
    ''' instead of the local field.
    ''' </summary>
    Private _Symbol As OrcadLayoutSymbol
    Private _SymbolNumber As Integer
    Private _Aspect As Integer
    Private _Layer As Integer
    Private _TextType As OrcadLayoutTextType
    Public Property TextNumber() As Integer
        Get
            Return _TextNumber
        End Get
        Set(ByVal Value As Integer)
            _TextNumber = Value
        End Set
    End Property
    Public Property N1() As String
        Get
            Return _N1
        End Get
        Set(ByVal Value As String)
            _N1 = Value
        End Set
    End Property
    Public Property N2() As String
        Get
            Return _N2
        End Get
        Set(ByVal Value As String)
            _N2 = Value
        End Set
    End Property
    Public Property UID() As Integer
        Get
            Return _UID
        End Get
        Set(ByVal Value As Integer)
            _UID = Value
        End Set
    End Property
    Public Property W() As Integer
        Get
            Return _W
        End Get
        Set(ByVal Value As Integer)
            _W = Value
        End Set
    End Property
    Public Property H() As Integer
        Get
            Return _H
        End Get
        Set(ByVal Value As Integer)
            _H = Value
        End Set
    End Property
    Public Property X() As Integer
        Get
            Return _X
        End Get
        Set(ByVal Value As Integer)
            _X = Value
        End Set
    End Property
    Public Property Y() As Integer
        Get
            Return _Y
        End Get
        Set(ByVal Value As Integer)
            _Y = Value
        End Set
    End Property
    Public Property Symbol() As OrcadLayoutSymbol
        Get
            Return _Symbol
        End Get
        Set(ByVal Value As OrcadLayoutSymbol)
            _Symbol = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the linked symbol's number when there is one, otherwise the stored number; the
    ''' setter updates both so they stay equal.
    ''' </summary>
    Public Property SymbolNumber() As Integer
        Get
            If Not Symbol Is Nothing Then
                Return Symbol.SymbolNumber
            Else
                Return _SymbolNumber
            End If
        End Get
        Set(ByVal Value As Integer)
            _SymbolNumber = Value
            If Not Symbol Is Nothing Then Symbol.SymbolNumber = Value
        End Set
    End Property
    Public Property Aspect() As Integer
        Get
            Return _Aspect
        End Get
        Set(ByVal Value As Integer)
            _Aspect = Value
        End Set
    End Property
    Public Property Layer() As Integer
        Get
            Return _Layer
        End Get
        Set(ByVal Value As Integer)
            _Layer = Value
        End Set
    End Property
    Public Property TextType() As OrcadLayoutTextType
        Get
            Return _TextType
        End Get
        Set(ByVal Value As OrcadLayoutTextType)
            _TextType = Value
        End Set
    End Property
    ''' <summary>
    ''' These X and Y values act as placeholders: Export maps X = -2500000 and Y = -750000 back to
    ''' 0.
    ''' </summary>
    Private Sub GenerateDefaultInfo()
        Aspect = 100
        X = -2500000
        Y = -750000
    End Sub
    ''' <summary>
    ''' Does nothing unless the artwork carries a Text primitive; a text from any other source
    ''' leaves N1 and TextType unchanged.
    ''' </summary>
    Public Sub Import(ByVal xTextArtwork As XCAMTextArtwork)
        If Not xTextArtwork.Primitive Is Nothing Then
            If xTextArtwork.Primitive.Type = XCAMPrimitiveType.Text Then
                Dim xText As XCAMText = xTextArtwork.Primitive
                ' Scales to integer units, e.g. a width of 0.05 becomes 50000; CInt rounds any
                ' finer fraction.
                W = CInt(xTextArtwork.Width * 1000000)
                H = CInt(xTextArtwork.Height * 1000000)
                ' Get information from several sources for TextType
                If xText.Source = XCAMTextSource.RefDes Then
                    N1 = "&Comp"
                    TextType = OrcadLayoutTextType.RefDes
                ElseIf xText.Source = XCAMTextSource.PartType Then
                    TextType = OrcadLayoutTextType.CompValue
                    N1 = "&Value"
                    ' Overrides the default X; Export also recognizes -3000000 and returns 0 for
                    ' it.
                    X = -3000000
                End If
                ' Layer numbers are translated rather than copied, so the two layer numbering
                ' schemes can differ.
                Layer = MapXCAMLayerToOrCADLayer(xTextArtwork.Layer)
            End If
        End If
    End Sub
    Public Sub Export(ByVal xLandPattern As XCAMLandPattern)
        ' The text and its artwork reuse the land pattern's format and unit settings so both match
        ' the pattern they are added to.
        Dim xText As XCAMText = New XCAMText(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
        ' Option Compare Text makes these comparisons case-insensitive, so "&comp" also maps to
        ' RefDes; any other N1, including Nothing, becomes a Value source.
        If N1 = "&Comp" Then
            xText.Source = XCAMTextSource.RefDes
        ElseIf N1 = "&Value" Then
            xText.Source = XCAMTextSource.PartType
        Else
            xText.Source = XCAMTextSource.Value
        End If
        xLandPattern.Add(xText)
        Dim xTextArtwork As XCAMTextArtwork = New XCAMTextArtwork(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
        ' Placeholder X values become 0; other values are scaled down, e.g. 1500000 becomes 1.5.
        If X = -2500000 Or X = -3000000 Then xTextArtwork.X = 0 Else xTextArtwork.X = X / 1000000
        ' Y also treats -2500000 as a placeholder, besides the constructor's -750000.
        If Y = -2500000 Or Y = -750000 Then xTextArtwork.Y = 0 Else xTextArtwork.Y = Y / 1000000
        xTextArtwork.Width = W / 1000000
        xTextArtwork.Height = H / 1000000
        xTextArtwork.Layer = MapOrcadLayerToXCAMLayer(Layer)
        xTextArtwork.Primitive = xText
        xLandPattern.Add(xTextArtwork)
    End Sub
    ''' <summary>
    ''' Expects MyLine to begin with "(Text" and consumes tokens from it until the closing
    ''' parenthesis; MyLine is passed ByRef so the caller continues after the block.
    ''' </summary>
    Public Sub Read(ByVal Parser As PCBMatrixParser, ByRef MyLine As String)
        If Parser.StartsWith(MyLine, "^\(Text") Then
            Parser.Eat_String(MyLine, "^\(Text")
            Parser.ReadInteger(MyLine, TextNumber)
            ' Counts N attributes so the first goes to N1 and the second to N2.
            Dim EndOfBlock As Boolean = False, AttributeCount As Integer = 1
            Do Until EndOfBlock
                If Parser.StartsWith(MyLine, "^\(N") And AttributeCount = 1 Then
                    ReadStringAttribute(Parser, MyLine, "N", True, N1)
                    AttributeCount += 1
                ElseIf Parser.StartsWith(MyLine, "^\(N") And AttributeCount = 2 Then
                    ReadStringAttribute(Parser, MyLine, "N", True, N2)
                    AttributeCount += 1
                ElseIf Parser.StartsWith(MyLine, "^\(Uid") Then
                    Dim myUid As Integer
                    ' The value is parsed so MyLine advances past it, but it is stored only in a
                    ' local, so the UID property is not set from the file.
                    ReadIntegerAttribute(Parser, MyLine, "Uid", myUid)
                ElseIf Parser.StartsWith(MyLine, "^\(W") Then
                    ReadIntegerAttribute(Parser, MyLine, "W", W)
                ElseIf Parser.StartsWith(MyLine, "^\(H") Then
                    ReadIntegerAttribute(Parser, MyLine, "H", H)
                ElseIf Parser.StartsWith(MyLine, "^\(Sym") Then
                    ' Goes through the SymbolNumber property, so a linked Symbol gets this number
                    ' too.
                    ReadIntegerAttribute(Parser, MyLine, "Sym", SymbolNumber)
                ElseIf Parser.StartsWith(MyLine, "^\(Aspect") Then
                    ReadIntegerAttribute(Parser, MyLine, "Aspect", Aspect)
                ElseIf Parser.StartsWith(MyLine, "^\(L") Then
                    ReadIntegerAttribute(Parser, MyLine, "L", Layer)
                ElseIf Parser.StartsWith(MyLine, "^\(RefDes\)") Then
                    Parser.Eat_String(MyLine, "^\(RefDes\)")
                    TextType = OrcadLayoutTextType.RefDes
                ElseIf Parser.StartsWith(MyLine, "^\(CompValue\)") Then
                    Parser.Eat_String(MyLine, "^\(CompValue\)")
                    TextType = OrcadLayoutTextType.CompValue
                ElseIf Parser.StartsWith(MyLine, "^\(.*? .*?\)") Then
                    Dim myVertex As New OrcadLayoutVertex
                    myVertex.Read(Parser, MyLine)
                    X = myVertex.X
                    Y = myVertex.Y
                ElseIf Parser.StartsWith(MyLine, "^\)") Then
                    Parser.Eat_String(MyLine, "^\)")
                    EndOfBlock = True
                Else
                    ' Any token not listed above stops the read with an exception after logging
                    ' the remaining line.
                    Trace.TraceError("Error. Could not parse line:" + MyLine)
                    Throw New Exception
                End If
            Loop
        Else
            Trace.TraceError("Error. Could not locate (Text start tag")
            Throw New Exception
        End If
    End Sub
    ''' <summary>
    ''' Writes the whole block on one line in a fixed tag order, then ends the line.
    ''' </summary>
    Public Sub Write(ByVal ScriptStream As StreamWriter, ByRef CurrentUID As Integer, ByRef CurrentChar As Integer)
        Dim TempString As String
        TempString = "(Text " & TextNumber.ToString
        ' Every fragment is first checked against the running CurrentChar and then added to it, so
        ' the count always matches what has been written on the current line.
        CheckCurrentChar(ScriptStream, TempString, CurrentChar)
        CurrentChar += TempString.Length
        ScriptStream.Write(TempString)
        If Not N1 Is Nothing Then
            TempString = "(N " & Chr(34) & N1 & Chr(34) & ")"
            CheckCurrentChar(ScriptStream, TempString, CurrentChar)
            CurrentChar += TempString.Length
            ScriptStream.Write(TempString)
        End If
        If Not N2 Is Nothing Then
            TempString = "(N " & Chr(34) & N2 & Chr(34) & ")"
            CheckCurrentChar(ScriptStream, TempString, CurrentChar)
            CurrentChar += TempString.Length
            ScriptStream.Write(TempString)
        End If
        ' The UID comes from the caller's counter, not from this object, and the counter is
        ' decremented afterwards, so successive writes get descending UIDs such as 100, 99, 98.
        TempString = "(Uid " & CurrentUID.ToString & ")"
        CheckCurrentChar(ScriptStream, TempString, CurrentChar)
        CurrentChar += TempString.Length
        ScriptStream.Write(TempString)
        CurrentUID -= 1
        TempString = "(W " & W.ToString & ")"
        CheckCurrentChar(ScriptStream, TempString, CurrentChar)
        CurrentChar += TempString.Length
        ScriptStream.Write(TempString)
        TempString = "(H " & H.ToString & ")"
        CheckCurrentChar(ScriptStream, TempString, CurrentChar)
        CurrentChar += TempString.Length
        ScriptStream.Write(TempString)
        ' The position is written as a bare "(X Y)" pair, which is the shape Read's coordinate
        ' pattern accepts.
        TempString = "(" & X.ToString & " " & Y.ToString & ")"
        CheckCurrentChar(ScriptStream, TempString, CurrentChar)
        CurrentChar += TempString.Length
        ScriptStream.Write(TempString)
        ' The Sym tag is written only when a Symbol object is linked; a number held only in the
        ' local field is not written.
        If Not Symbol Is Nothing Then
            TempString = "(Sym " & Symbol.SymbolNumber.ToString & ")"
            CheckCurrentChar(ScriptStream, TempString, CurrentChar)
            CurrentChar += TempString.Length
            ScriptStream.Write(TempString)
        End If
        TempString = "(Aspect " & Aspect.ToString & ")"
        CheckCurrentChar(ScriptStream, TempString, CurrentChar)
        CurrentChar += TempString.Length
        ScriptStream.Write(TempString)
        TempString = "(L " & Layer.ToString & ")"
        CheckCurrentChar(ScriptStream, TempString, CurrentChar)
        CurrentChar += TempString.Length
        ScriptStream.Write(TempString)
        ' Texts of type None get no type tag.
        If Not TextType = OrcadLayoutTextType.None Then
            Select Case TextType
                Case OrcadLayoutTextType.CompValue
                    TempString = "(CompValue)"
                Case OrcadLayoutTextType.RefDes
                    TempString = "(RefDes)"
            End Select
            CheckCurrentChar(ScriptStream, TempString, CurrentChar)
            CurrentChar += TempString.Length
            ScriptStream.Write(TempString)
        End If
        ScriptStream.WriteLine(")")
        ' The line was just ended, so the count restarts for the next block.
        CurrentChar = 0
    End Sub
    ''' <summary>
    ''' New texts start with the placeholder aspect and position from GenerateDefaultInfo.
    ''' </summary>
    Public Sub New()
        GenerateDefaultInfo()
    End Sub
End Class
