' Models one thru definition for OrCAD Layout: a set of flags, a name N1 and an ordered list of
' per-layer pads, with sizes in nanometres. GenerateDefaultInfo must run before Import, because
' Import and GenerateName address layers by fixed list index (0 to 13) in the 18 layers it
' creates. Import turns an XCAM padstack into those slots, counts the filled ones in NumUsedLayers
' and derives N1 from the result. Read parses a "(THRU" block and Write emits one. Add either
' numbers layers in sequence or inserts them sorted, depending on CurrentThruLayerNumber.
Option Compare Text
Option Explicit On 
Option Strict On
Imports System.IO
Public Class OrcadLayoutThru
#Region "Variable Declarations"
    '--------------------- EVERYTHING IN UNITS OF NM-------------------------
    Public Property ThruNumber() As Integer
    Public Property N1() As String
    Public Property BlockHolder() As OrcadLayoutBoolean
    Public Property TestPt() As OrcadLayoutBoolean
    Public Property NonPlated() As OrcadLayoutBoolean
    Public Property LgThermal() As OrcadLayoutBoolean
    Public Property DirectHit() As OrcadLayoutBoolean
    Public Property ThruLayers() As List(Of OrcadLayoutThruLayer)
    Public Property NumUsedLayers() As Integer
    Public Property CurrentThruLayerNumber() As Integer
#End Region

#Region "Constructor/Destructor"
    ''' <summary>
    ''' Copies every field. ThruLayers is a reference assignment, so the copy and the source share
    ''' one layer list and its pads.
    ''' </summary>
    Public Sub New(ByVal Thru As OrcadLayoutThru)
        ThruNumber = Thru.ThruNumber
        N1 = Thru.N1
        BlockHolder = Thru.BlockHolder
        TestPt = Thru.TestPt
        NonPlated = Thru.NonPlated
        LgThermal = Thru.LgThermal
        DirectHit = Thru.DirectHit
        ThruLayers = Thru.ThruLayers
        NumUsedLayers = Thru.NumUsedLayers
        CurrentThruLayerNumber = Thru.CurrentThruLayerNumber
    End Sub

    Public Sub New()

    End Sub
#End Region

#Region "Public Subroutines and Functions"
    ''' <summary>
    ''' Handles three cases. With no list yet, the layer starts the list and a nonzero counter moves
    ''' on. With a nonzero CurrentThruLayerNumber, the layer is appended and renumbered from the
    ''' counter. With a zero counter, the layer is inserted sorted by its own LayerNumber.
    ''' </summary>
    Public Sub Add(ByVal ThruLayer As OrcadLayoutThruLayer)
        If ThruLayers Is Nothing Then
            ThruLayers = New List(Of OrcadLayoutThruLayer)
            ThruLayers.Add(ThruLayer)
            ' The first layer is not renumbered. In GenerateDefaultInfo it already carries 1,
            ' which matches the counter before the counter moves to 2.
            If CurrentThruLayerNumber <> 0 Then CurrentThruLayerNumber += 1
        ElseIf CurrentThruLayerNumber <> 0 Then
            ThruLayers.Add(ThruLayer)
            ' A Nothing layer is still appended but takes no number, so the counter does not
            ' advance.
            If Not ThruLayer Is Nothing Then
                ThruLayer.LayerNumber = CurrentThruLayerNumber
                CurrentThruLayerNumber += 1
            End If
        Else
            Dim pos As Integer
            Dim found As Boolean
            Dim counter As Integer
            Dim ThruLayerNumber As Integer
            ThruLayerNumber = ThruLayer.LayerNumber
            found = False
            counter = ThruLayers.Count - 1
            ' Scans from the end for the last layer with a smaller number. Example: adding 4 to
            ' layers 1,3,5 stops at 3 and inserts at index 2, giving 1,3,4,5. An equal number does
            ' not stop the scan, so adding 3 gives 1,3(new),3,5.
            Do While ((Not found) And (Not counter = -1))
                If (ThruLayerNumber > ThruLayers(counter).LayerNumber) Then
                    found = True
                Else
                    counter -= 1
                End If
            Loop
            If found Then
                pos = counter + 1
                If pos = ThruLayers.Count Then
                    ThruLayers.Add(ThruLayer)
                Else
                    ThruLayers.Insert(pos, ThruLayer)
                End If
            Else
                ' No smaller number exists, so the layer goes first, or alone into an empty list.
                If ThruLayers.Count = 0 Then
                    ThruLayers.Add(ThruLayer)
                Else
                    ThruLayers.Insert(0, ThruLayer)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets the flags to _Off, N1 to Nothing and NumUsedLayers to 0, then builds layers 1 to 18
    ''' through Add with the counter starting at 1. On a fresh thru they sit at indexes 0 to 17 in
    ''' order and the counter ends at 19. An existing ThruLayers list is appended to, not cleared.
    ''' </summary>
    Public Sub GenerateDefaultInfo()
        Dim TLayer As OrcadLayoutThruLayer
        Dim IndLayer As Integer
        CurrentThruLayerNumber = 1
        NumUsedLayers = 0
        N1 = Nothing
        BlockHolder = OrcadLayoutBoolean._Off
        TestPt = OrcadLayoutBoolean._Off
        NonPlated = OrcadLayoutBoolean._Off
        LgThermal = OrcadLayoutBoolean._Off
        DirectHit = OrcadLayoutBoolean._Off
        For IndLayer = 1 To 18
            TLayer = New OrcadLayoutThruLayer
            TLayer.LayerNumber = IndLayer
            Add(TLayer)
        Next
    End Sub

    ''' <summary>
    ''' Pad sizes are stored as half-dimensions in nanometres, so each case doubles them and divides
    ''' by 1,000,000 to get a full size in millimetres with two decimals. Example: Radius 750000
    ''' gives 1500000 nm, then 1.5 mm, then "Round 1.50". The result is Nothing for a missing layer
    ''' or pad, or for a pad type not listed.
    ''' </summary>
    Private Function GeneratePadName(ByVal ThruLayer As OrcadLayoutThruLayer) As String
        Dim RoundPad As OrcadLayoutRoundPad
        Dim RectPad As OrcadLayoutRectPad
        Dim SquarePad As OrcadLayoutSquarePad
        Dim OblongPad As OrcadLayoutOblongPad
        Dim RadiusNM As Double
        Dim DiamMM As Double
        Dim Dimension1NM As Double
        Dim Dimension2NM As Double
        Dim SizeNM As Double
        Dim SizeMM As Double
        Dim Dimension1MM As Double
        Dim Dimension2MM As Double
        Dim Name As String
        Name = Nothing
        If Not ThruLayer Is Nothing Then
            If Not ThruLayer.Pad Is Nothing Then
                Select Case ThruLayer.Pad.Type
                    Case OrcadPadType.Circle
                        RoundPad = CType(ThruLayer.Pad, OrcadLayoutRoundPad)
                        RadiusNM = RoundPad.Radius * 2
                        DiamMM = RadiusNM / 1000000
                        Name = "Round " & DiamMM.ToString("0.00")
                    Case OrcadPadType.Oblong
                        OblongPad = CType(ThruLayer.Pad, OrcadLayoutOblongPad)
                        Dimension1NM = OblongPad.Dimension1 * 2
                        Dimension1MM = Dimension1NM / 1000000
                        Dimension2NM = OblongPad.Dimension2 * 2
                        Dimension2MM = Dimension2NM / 1000000
                        Name = "Oblong " & Dimension1MM.ToString("0.00") & "x" & Dimension2MM.ToString("0.00")
                    Case OrcadPadType.Rectangle
                        RectPad = CType(ThruLayer.Pad, OrcadLayoutRectPad)
                        Dimension1NM = RectPad.Dimension1 * 2
                        Dimension1MM = Dimension1NM / 1000000
                        Dimension2NM = RectPad.Dimension2 * 2
                        Dimension2MM = Dimension2NM / 1000000
                        Name = "Rect " & Dimension1MM.ToString("0.00") & "x" & Dimension2MM.ToString("0.00")
                    Case OrcadPadType.Square
                        SquarePad = CType(ThruLayer.Pad, OrcadLayoutSquarePad)
                        SizeNM = SquarePad.Size * 2
                        SizeMM = SizeNM / 1000000
                        Name = "Square " & SizeMM.ToString("0.00")
                End Select
            End If
        End If
        Return Name
    End Function

    ''' <summary>
    ''' Builds N1 from the slot contents. If slot 3 (where Import puts the inner-layer pad) has a
    ''' pad, the name is "TH", then the drill in mm, then P or N for plating, then the top pad name
    ''' (the bottom's when top is empty), then the used-layer count. Otherwise it is "SM" with the
    ''' top or bottom pad name and "Top" or "Bot". Example: drill 0.8, plated, top Radius 750000 and
    ''' five used layers give "TH 0.80P Round 1.50 L5".
    ''' </summary>
    Private Function GenerateName(ByVal DrillSize As Double, ByVal Plated As Boolean) As String
        Dim TopThruLayer As OrcadLayoutThruLayer
        Dim BottomThruLayer As OrcadLayoutThruLayer
        Dim Name As String
        ' Needs at least four layers. Slots 0 and 1 are the ones Import fills for TOP and BOTTOM.
        TopThruLayer = ThruLayers(0)
        BottomThruLayer = ThruLayers(1)
        Name = Nothing
        If Not ThruLayers(3).Pad Is Nothing Then
            Name = "TH " & DrillSize.ToString("0.00")
            If Plated Then
                Name = Name & "P"
            Else
                Name = Name & "N"
            End If
            If Not TopThruLayer.Pad Is Nothing Then
                Name = Name & " " & GeneratePadName(TopThruLayer)
            Else
                Name = Name & " " & GeneratePadName(BottomThruLayer)
            End If
            Name = Name & " L" & CStr(NumUsedLayers)
        Else
            Name = "SM"
            If Not TopThruLayer.Pad Is Nothing Then
                Name = Name & " " & GeneratePadName(TopThruLayer) & " Top"
            Else
                ' If neither top nor bottom has a pad, GeneratePadName returns Nothing, which
                ' joins as empty text, giving "SM  Bot L0" for example.
                Name = Name & " " & GeneratePadName(BottomThruLayer) & " Bot"
            End If
            Name = Name & " L" & CStr(NumUsedLayers)
        End If
        Return Name
    End Function

    ''' <summary>
    ''' Turns a drill diameter in millimetres into a round pad holding the radius in nanometres, so
    ''' 0.8 gives Radius 400000. CInt rounds to the nearest integer, with halves going to even.
    ''' </summary>
    Private Function GeneratePad(ByVal DrillSize As Double) As OrcadLayoutPad
        Dim RoundPad As New OrcadLayoutRoundPad
        RoundPad.Radius = CInt(DrillSize / 2 * 1000000)
        Return RoundPad
    End Function

    ''' <summary>
    ''' Maps an XCAM pad primitive to the matching OrCAD pad, halving each size and scaling it by
    ''' 1,000,000 as GeneratePad(Double) does. Circles, rectangles and squares are handled. Any
    ''' other primitive, or a missing pad or primitive, gives Nothing.
    ''' </summary>
    Private Function GeneratePad(ByVal xPad As XCAMDLL.XCAMPad) As OrcadLayoutPad
        Dim RoundPad As OrcadLayoutRoundPad
        Dim RectPad As OrcadLayoutRectPad
        Dim SquarePad As OrcadLayoutSquarePad
        Dim OblongPad As OrcadLayoutOblongPad
        Dim Pad As OrcadLayoutPad
        Dim xCircle As XCAMDLL.XCAMCircle
        Dim xRect As XCAMDLL.XCAMRectangle
        Dim xSquare As XCAMDLL.XCAMSquare
        Pad = Nothing
        If Not xPad Is Nothing Then
            If Not xPad.Primitive Is Nothing Then
                Select Case xPad.Primitive.Type
                    Case XCAMDLL.XCAMPrimitiveType.Circle
                        xCircle = CType(xPad.Primitive, XCAMDLL.XCAMCircle)
                        RoundPad = New OrcadLayoutRoundPad
                        RoundPad.Radius = CInt(xCircle.Diameter / 2 * 1000000)
                        Pad = RoundPad
                    Case XCAMDLL.XCAMPrimitiveType.Rectangle
                        xRect = CType(xPad.Primitive, XCAMDLL.XCAMRectangle)
                        ' A chamfered rectangle with all four corner switches set becomes an
                        ' oblong, and any other rectangle becomes a plain rectangle pad. AndAlso
                        ' checks that CornerSwitch is not Nothing before it is indexed.
                        If (xRect.CornerStyle = XCAMDLL.XCAMCornerStyle.Chamfer And Not xRect.CornerSwitch Is Nothing) AndAlso _
                            (xRect.CornerSwitch(0) And xRect.CornerSwitch(1) And xRect.CornerSwitch(2) And _
                            xRect.CornerSwitch(3)) Then
                            OblongPad = New OrcadLayoutOblongPad
                            ' A rotation that is not a multiple of 180 swaps length and width, not only 90 degrees.
                            ' Dimension3 and Dimension4 repeat Dimension1 and Dimension2.
                            If xPad.Rotation Mod 180 = 0 Then
                                OblongPad.Dimension1 = CInt(xRect.Length / 2 * 1000000)
                                OblongPad.Dimension2 = CInt(xRect.Width / 2 * 1000000)
                                OblongPad.Dimension3 = CInt(xRect.Length / 2 * 1000000)
                                OblongPad.Dimension4 = CInt(xRect.Width / 2 * 1000000)
                            Else
                                ' Example: a 2.0 by 1.0 rectangle at 90 degrees gets Dimension1
                                ' 500000 and Dimension2 1000000.
                                OblongPad.Dimension1 = CInt(xRect.Width / 2 * 1000000)
                                OblongPad.Dimension2 = CInt(xRect.Length / 2 * 1000000)
                                OblongPad.Dimension3 = CInt(xRect.Width / 2 * 1000000)
                                OblongPad.Dimension4 = CInt(xRect.Length / 2 * 1000000)
                            End If
                            Pad = OblongPad
                        Else
                            RectPad = New OrcadLayoutRectPad
                            If xPad.Rotation Mod 180 = 0 Then
                                RectPad.Dimension1 = CInt(xRect.Length / 2 * 1000000)
                                RectPad.Dimension2 = CInt(xRect.Width / 2 * 1000000)
                                RectPad.Dimension3 = CInt(xRect.Length / 2 * 1000000)
                                RectPad.Dimension4 = CInt(xRect.Width / 2 * 1000000)
                            Else
                                RectPad.Dimension1 = CInt(xRect.Width / 2 * 1000000)
                                RectPad.Dimension2 = CInt(xRect.Length / 2 * 1000000)
                                RectPad.Dimension3 = CInt(xRect.Width / 2 * 1000000)
                                RectPad.Dimension4 = CInt(xRect.Length / 2 * 1000000)
                            End If
                            Pad = RectPad
                        End If
                    Case XCAMDLL.XCAMPrimitiveType.Square
                        xSquare = CType(xPad.Primitive, XCAMDLL.XCAMSquare)
                        SquarePad = New OrcadLayoutSquarePad
                        SquarePad.Size = CInt(xSquare.Size / 2 * 1000000)
                        Pad = SquarePad
                End Select
            End If
        End If
        Return Pad
    End Function

    ''' <summary>
    ''' A padstack with ID "P_BLANK" only gets N1 "NULL". Otherwise each XCAM pad goes by its layer
    ''' name to a fixed slot: TOP 0, BOTTOM 1, INNER LAYERS 3 (with its antipad as a round pad in
    ''' slot 2), SOLDERMASK TOP 4 and BOTTOM 5, PASTEMASK TOP 6 and BOTTOM 7, DOCUMENTATION 12 and
    ''' 13. NumUsedLayers rises once per slot filled, and unlisted names are ignored. Under Option
    ''' Compare Text these names match regardless of case.
    ''' </summary>
    Public Sub Import(ByVal xPadstack As XCAMDLL.XCAMPadstack, ByVal DrillSize As Double, ByVal Plated As Boolean)
        Dim ThruLayer As OrcadLayoutThruLayer
        Dim AntipadThruLayer As OrcadLayoutThruLayer
        Dim AntiPad As XCAMDLL.XCAMAntipad
        Dim xLayer As XCAMDLL.XCAMPad
        Dim AntipadPad As OrcadLayoutRoundPad
        If xPadstack.ID <> "P_BLANK" Then
            If Not xPadstack.Pads Is Nothing Then
                For Each xLayer In xPadstack.Pads
                    Select Case xLayer.Layer
                        Case "TOP"
                            ThruLayer = ThruLayers(0)
                            ThruLayer.Pad = GeneratePad(xLayer)
                            NumUsedLayers += 1
                        Case "BOTTOM"
                            ThruLayer = ThruLayers(1)
                            ThruLayer.Pad = GeneratePad(xLayer)
                            NumUsedLayers += 1
                        Case "INNER LAYERS"
                            ThruLayer = ThruLayers(3)
                            ThruLayer.Pad = GeneratePad(xLayer)
                            If Not xLayer.Antipad Is Nothing Then
                                AntiPad = xLayer.Antipad
                                AntipadPad = New OrcadLayoutRoundPad
                                AntipadPad.Radius = CInt(AntiPad.Size / 2 * 1000000)
                                AntipadThruLayer = ThruLayers(2)
                                AntipadThruLayer.Pad = AntipadPad
                                NumUsedLayers += 1
                            End If
                            NumUsedLayers += 1
                        Case "DOCUMENTATION"
                            ThruLayer = ThruLayers(12)
                            ThruLayer.Pad = GeneratePad(xLayer)
                            NumUsedLayers += 1
                            ThruLayer = ThruLayers(13)
                            ThruLayer.Pad = GeneratePad(xLayer)
                            NumUsedLayers += 1
                        Case "SOLDERMASK TOP"
                            ThruLayer = ThruLayers(4)
                            ThruLayer.Pad = GeneratePad(xLayer)
                            NumUsedLayers += 1
                        Case "SOLDERMASK BOTTOM"
                            ThruLayer = ThruLayers(5)
                            ThruLayer.Pad = GeneratePad(xLayer)
                            NumUsedLayers += 1
                        Case "PASTEMASK TOP"
                            ThruLayer = ThruLayers(6)
                            ThruLayer.Pad = GeneratePad(xLayer)
                            NumUsedLayers += 1
                        Case "PASTEMASK BOTTOM"
                            ThruLayer = ThruLayers(7)
                            ThruLayer.Pad = GeneratePad(xLayer)
                            NumUsedLayers += 1
                    End Select
                Next
                ' A nonzero drill overwrites slots 12 and 13 with a drill-sized round pad,
                ' replacing any DOCUMENTATION pad there, and counts both again. With both present,
                ' those two slots add four to NumUsedLayers.
                If DrillSize <> 0 Then
                    ThruLayer = ThruLayers(12)
                    ThruLayer.Pad = GeneratePad(DrillSize)
                    NumUsedLayers += 1
                    ThruLayer = ThruLayers(13)
                    ThruLayer.Pad = GeneratePad(DrillSize)
                    NumUsedLayers += 1
                End If
            End If
            ' Runs after the slots are filled because the name is derived from them. It runs even
            ' when the padstack has no pads, which yields an "SM" name.
            N1 = GenerateName(DrillSize, Plated)
            If Plated Then
                NonPlated = OrcadLayoutBoolean._Off
            Else
                NonPlated = OrcadLayoutBoolean._On
            End If
        Else
            N1 = "NULL"
        End If
    End Sub

    ''' <summary>
    ''' Reads attributes and layers in any order until the closing parenthesis; the Uid is consumed
    ''' but not kept. Each "(L" entry is parsed by a new OrcadLayoutThruLayer and passed to Add,
    ''' which sorts it by LayerNumber only while CurrentThruLayerNumber is 0.
    ''' </summary>
    Public Sub Read(ByVal Parser As PCBMatrixParser, ByRef MyLine As String)
        Dim NewThruLayer As OrcadLayoutThruLayer
        Dim EndThru As Boolean
        Dim tempint As Integer
        If Parser.StartsWith(MyLine, "^\(THRU") Then
            Parser.Eat_String(MyLine, "^\(THRU")
            Parser.ReadInteger(MyLine, ThruNumber)
            EndThru = False
            Do While (Not EndThru)
                ' NonPlated is tested before the shorter "(N" pattern, which would otherwise also
                ' match it and read it as the name.
                If Parser.StartsWith(MyLine, "^\(NonPlated") Then
                    OrCADFunctions.ReadBooleanAttribute(Parser, MyLine, "NonPlated", NonPlated)
                ElseIf Parser.StartsWith(MyLine, "^\(N") Then
                    OrCADFunctions.ReadStringAttribute(Parser, MyLine, "N", True, N1)
                ElseIf Parser.StartsWith(MyLine, "^\(Uid") Then
                    OrCADFunctions.ReadIntegerAttribute(Parser, MyLine, "Uid", tempint)
                ElseIf Parser.StartsWith(MyLine, "^\(BlockHolder") Then
                    OrCADFunctions.ReadBooleanAttribute(Parser, MyLine, "BlockHolder", BlockHolder)
                ElseIf Parser.StartsWith(MyLine, "^\(TestPt") Then
                    OrCADFunctions.ReadBooleanAttribute(Parser, MyLine, "TestPt", TestPt)
                ElseIf Parser.StartsWith(MyLine, "^\(LgThermal") Then
                    OrCADFunctions.ReadBooleanAttribute(Parser, MyLine, "LgThermal", LgThermal)
                ElseIf Parser.StartsWith(MyLine, "^\(DirectHit") Then
                    OrCADFunctions.ReadBooleanAttribute(Parser, MyLine, "DirectHit", DirectHit)
                ElseIf Parser.StartsWith(MyLine, "^\(L.*\)") Then
                    NewThruLayer = New OrcadLayoutThruLayer
                    NewThruLayer.Read(Parser, MyLine)
                    Add(NewThruLayer)
                ElseIf Parser.StartsWith(MyLine, "^\)") Then
                    Parser.Eat_String(MyLine, "^\)")
                    EndThru = True
                Else
                    ' Any text not recognised here ends the whole read with an exception.
                    Trace.TraceError("Error. Could not parse line:" & MyLine)
                    Throw New Exception
                End If
            Loop
        Else
            Trace.TraceError("Error. Could not locate (THRU start tag")
            Throw New Exception
        End If
    End Sub

    ''' <summary>
    ''' Writes the header and flags on one line, then each layer through ThruLayer.Write, then "
    ''' )". The thru takes CurrentUID and lowers it by one, so thrus written with the same counter
    ''' get descending Uids. CurrentChar is the running column passed to CheckCurrentChar and is
    ''' reset to 0 after each WriteLine.
    ''' </summary>
    Public Sub Write(ByVal ScriptStream As StreamWriter, ByRef CurrentUID As Integer, ByRef CurrentChar As Integer)
        Dim CurrentString As String
        Dim ThruLayer As OrcadLayoutThruLayer
        CurrentString = "(THRU " & CStr(ThruNumber)
        OrCADFunctions.CheckCurrentChar(ScriptStream, CurrentString, CurrentChar)
        CurrentChar = CurrentChar + CurrentString.Length
        ScriptStream.Write(CurrentString)
        If Not N1 Is Nothing Then
            CurrentString = "(N " & Chr(34) & N1 & Chr(34) & ")"
            OrCADFunctions.CheckCurrentChar(ScriptStream, CurrentString, CurrentChar)
            CurrentChar = CurrentChar + CurrentString.Length
            ScriptStream.Write(CurrentString)
        End If
        CurrentString = "(Uid " & CStr(CurrentUID) & ")"
        OrCADFunctions.CheckCurrentChar(ScriptStream, CurrentString, CurrentChar)
        CurrentChar = CurrentChar + CurrentString.Length
        ScriptStream.Write(CurrentString)
        CurrentUID = CurrentUID - 1
        OrCADFunctions.WriteBooleanAttribute(ScriptStream, BlockHolder, "BlockHolder", CurrentChar)
        OrCADFunctions.WriteBooleanAttribute(ScriptStream, TestPt, "TestPt", CurrentChar)
        OrCADFunctions.WriteBooleanAttribute(ScriptStream, NonPlated, "NonPlated", CurrentChar)
        OrCADFunctions.WriteBooleanAttribute(ScriptStream, LgThermal, "LgThermal", CurrentChar)
        OrCADFunctions.WriteBooleanAttribute(ScriptStream, DirectHit, "DirectHit", CurrentChar)
        ScriptStream.WriteLine()
        CurrentChar = 0
        If Not ThruLayers Is Nothing Then
            For Each ThruLayer In ThruLayers
                ThruLayer.Write(ScriptStream, CurrentChar)
            Next
        End If
        ScriptStream.WriteLine("  )")
        CurrentChar = 0
    End Sub
#End Region

End Class
