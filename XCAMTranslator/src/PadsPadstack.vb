' Models one pad stack of a part: a pin number, a plating flag, a drill size, an optional slot and
' a list of stack lines kept in ascending layer order. Data comes in through Read from a text
' parser and through Import from either PartData arrays or an XCAM padstack. It goes out through
' Write to a stream or through Export back into PartData, and all of these paths add stack lines
' through Add, which keeps them sorted. A drill size of -1, set by the constructor, marks an unset
' drill: Write leaves plating and drill off for it, and the XCAM Import turns it into 0. Option
' Compare Text makes string comparisons such as layer names and the plating tag case-insensitive.
Option Compare Text
Imports PrilaRo
Imports XCAMDLL
Imports System.Math
Public Class PadsPadstack
    Inherits PCBAtom

#Region "Properties"

    ''' <summary>
    ''' Padstack name, copied from an XCAM padstack on import and written to PartData.UserNames on
    ''' export.
    ''' </summary>
    Private pps_Username As String

    ''' <summary>
    ''' name of padstack
    ''' </summary>
    Public Property Username() As String
        Get
            Return Me.pps_Username
        End Get
        Set(ByVal value As String)
            Me.pps_Username = value
        End Set
    End Property

    ''' <summary>
    ''' Also the first number Write puts after the PAD keyword.
    ''' </summary>
    Private pps_PinNumber As Integer

    ''' <summary>
    ''' PAD &lt;pad number&gt; &lt;number of pad stack lines&gt;
    ''' </summary>
    Public Property PinNumber() As Integer
        Get
            Return Me.pps_PinNumber
        End Get
        Set(ByVal value As Integer)
            Me.pps_PinNumber = value
        End Set
    End Property

    Private pps_Plated As String

    ''' <summary>
    ''' PAD &lt;pad number&gt; &lt;number of pad stack lines&gt; &lt;drill type&gt; &lt;drill diameter&gt;
    ''' </summary>
    Public Property Plated() As String
        Get
            ' An unset plating flag reads as "N", so Write and Export never emit Nothing for it.
            If pps_Plated Is Nothing Then pps_Plated = "N"
            Return Me.pps_Plated
        End Get
        Set(ByVal value As String)
            Me.pps_Plated = value
        End Set
    End Property

    ''' <summary>
    ''' Holds -1 from the constructor until a drill is known; Write and the XCAM Import treat -1 as
    ''' no drill.
    ''' </summary>
    Private pps_DrillSize As Double

    ''' <summary>
    ''' PAD &lt;pad number&gt; &lt;number of pad stack lines&gt; &lt;drill type&gt; &lt;drill diameter&gt;
    ''' </summary>
    Public Property DrillSize() As Double
        Get
            Return Me.pps_DrillSize
        End Get
        Set(ByVal value As Double)
            Me.pps_DrillSize = value
        End Set
    End Property

    ''' <summary>
    ''' The three slot fields are imported, exported and written only when SlotLength is nonzero, so
    ''' SlotLength alone decides whether a slot exists.
    ''' </summary>
    Private pps_SlotOrientation As Double

    ''' <summary>
    ''' present if pad&lt;n&gt; is a slot pad
    ''' </summary>
    Public Property SlotOrientation() As Double
        Get
            Return Me.pps_SlotOrientation
        End Get
        Set(ByVal value As Double)
            Me.pps_SlotOrientation = value
        End Set
    End Property

    Private pps_SlotOffset As Double

    ''' <summary>
    ''' if zero probably not present 
    ''' </summary>
    Public Property SlotOffset() As Double
        Get
            Return Me.pps_SlotOffset
        End Get
        Set(ByVal value As Double)
            Me.pps_SlotOffset = value
        End Set
    End Property

    Private pps_SlotLength As Double

    ''' <summary>
    ''' present if pad&lt;n&gt; is a slot pad
    ''' </summary>
    Public Property SlotLength() As Double
        Get
            Return Me.pps_SlotLength
        End Get
        Set(ByVal value As Double)
            Me.pps_SlotLength = value
        End Set
    End Property

    ''' <summary>
    ''' Stack lines in ascending Layer order when filled through Add; Nothing until the first line
    ''' is added.
    ''' </summary>
    Private pps_StackLines As List(Of PadsStackLine)


    Public Property StackLines() As List(Of PadsStackLine)
        Get
            Return pps_StackLines
        End Get
        Set(ByVal value As List(Of PadsStackLine))
            pps_StackLines = value
        End Set
    End Property

    ''' <summary>
    ''' Returns 0 instead of failing when no stack line exists yet; Write and Export use it as the
    ''' line count.
    ''' </summary>
    Public Function Num_Stacklines() As Integer

        Num_Stacklines = 0
        If Not StackLines Is Nothing Then Num_Stacklines = StackLines.Count

    End Function

#End Region

    ''' <summary>
    ''' Stores the new format on this padstack and pushes the same format into each existing stack
    ''' line.
    ''' </summary>
    Public Sub SetFormat(ByVal PartTypeFormat As PrilaRo.PCBFormat)


        Format = PartTypeFormat
        If Not StackLines Is Nothing Then
            For Each Stackline In StackLines

                Stackline.SetFormat(PartTypeFormat)

            Next

        End If

    End Sub

    ''' <summary>
    ''' Passes each stack line to one of two handlers, together with the position X, Y, this pin
    ''' number, the size limits and the shared Pieces list passed ByRef.
    ''' </summary>
    Public Sub HandleInvalidPads(ByVal X As Double, ByVal Y As Double, ByRef Pieces As List(Of PadsPiece), ByVal MaxLength As Double, ByVal MaxWidth As Double, ByVal pVersion As PadsVersion)
        If Not StackLines Is Nothing Then
            For Each Stackline In StackLines

                ' Rounded handling applies only when the line has a corner radius and the version
                ' is none of the six PowerPCB versions listed; otherwise, including every line
                ' with zero corner radius, the oversized handler runs.
                If Stackline.CornerRadius <> 0 And Not pVersion = PadsVersion.PowerPCB_V2004_0 And Not pVersion = PadsVersion.PowerPCB_V2005_0 And Not pVersion = PadsVersion.PowerPCB_V2005_2 And Not pVersion = PadsVersion.PowerPCB_V2007_0 And Not pVersion = PadsVersion.PowerPCB_V9_0 And Not pVersion = PadsVersion.PowerPCB_V9_1 Then
                    ' Finger shapes pass their own FingerOrientation as the rotation argument; all
                    ' other shapes pass 0.
                    If Stackline.Shape = PadsShapeType.RectFinger Or Stackline.Shape = PadsShapeType.OvalFinger Then
                        Stackline.HandleRoundedPad(X, Y, PinNumber, Stackline.FingerOrientation, Pieces, MaxLength, MaxWidth)
                    Else
                        Stackline.HandleRoundedPad(X, Y, PinNumber, 0, Pieces, MaxLength, MaxWidth)
                    End If
                Else
                    If Stackline.Shape = PadsShapeType.RectFinger Or Stackline.Shape = PadsShapeType.OvalFinger Then
                        Stackline.HandleOversizedPad(X, Y, PinNumber, Stackline.FingerOrientation, Pieces, MaxLength, MaxWidth)

                    Else
                        Stackline.HandleOversizedPad(X, Y, PinNumber, 0, Pieces, MaxLength, MaxWidth)

                    End If


                End If

            Next

        End If

    End Sub

    ''' <summary>
    ''' Lets each stack line act on Pieces with this padstack's pin number; Pieces is a
    ''' reference-type list, so changes to its contents reach the caller even though it is passed
    ''' ByVal.
    ''' </summary>
    Public Sub RemoveOversizedPads(ByVal Pieces As List(Of PadsPiece))
        If Not StackLines Is Nothing Then
            For Each Stackline In StackLines

                Stackline.RemoveOversizedPad(PinNumber, Pieces)

            Next

        End If

    End Sub

    ''' <summary>
    ''' Reads one padstack from PartData's parallel arrays. Index PadStart holds the header and
    ''' indexes PadStart+1 to PadStart+layer count hold one stack line each, the same layout Export
    ''' writes. Values are rounded to four decimal places.
    ''' </summary>
    Public Sub Import(ByVal pData As PartData, ByVal PadStart As Integer)


        ' After rounding to four places, CInt applies banker's rounding, so 2.5 becomes 2 and 3.5
        ' becomes 4.
        PinNumber = CInt(Round(pData.int_pad_number_count(PadStart), 4))
        Plated = pData.int_pad_plated(PadStart)
        DrillSize = pData.int_pad_drill(PadStart)
        ' Slot values are taken only when a slot length is present; otherwise the three slot
        ' properties keep their current values.
        If pData.slot_length(PadStart) <> 0 Then
            SlotOrientation = pData.slot_rotation(PadStart)
            SlotLength = pData.slot_length(PadStart)
            SlotOffset = pData.slot_offset(PadStart)

        End If

        ' A layer count of 0 adds no stack lines; Add sorts the lines by layer whatever their
        ' order in the arrays.
        For i As Integer = 1 To CInt(pData.int_pad_layer_count(PadStart))
            Dim NewStackLine As New PadsStackLine(Format, ReadUnits, StoreUnits, ExtractUnits)
            NewStackLine.Layer = pData.int_pad_Layer_integer(PadStart + i)
            NewStackLine.Size = Round(pData.int_pad_width(PadStart + i), 4)
            NewStackLine.Shape = NewStackLine.ConvertShape(pData.int_pad_shape(PadStart + i))
            ' Only finger and thermal shapes carry extra parameters: fingers take length,
            ' orientation and offset, and thermals take inner and outer diameter, spoke angle,
            ' spoke width and spoke count. Every other shape keeps only layer, size and shape.
            Select Case NewStackLine.Shape
                Case PadsShapeType.RectFinger


                    NewStackLine.FingerLength = Round(pData.int_pad_length(PadStart + i), 4)
                    NewStackLine.FingerOrientation = Round(pData.int_pad_rot(PadStart + i), 4)
                    NewStackLine.FingerOffset = Round(pData.int_pad_offset(PadStart + i), 4)

                Case PadsShapeType.OvalFinger

                    NewStackLine.FingerLength = Round(pData.int_pad_length(PadStart + i), 4)
                    NewStackLine.FingerOrientation = Round(pData.int_pad_rot(PadStart + i), 4)
                    NewStackLine.FingerOffset = Round(pData.int_pad_offset(PadStart + i), 4)

                Case PadsShapeType.RoundThermal

                    NewStackLine.InnerDiameter = Round(pData.int_pad_thermalinnerdiameter(PadStart + i), 4)
                    NewStackLine.SpokeAngle = Round(pData.int_pad_thermalspokeangle(PadStart + i), 4)
                    NewStackLine.OuterDiameter = Round(pData.int_pad_thermalouterdiameter(PadStart + i), 4)
                    NewStackLine.SpokeWidth = Round(pData.int_pad_thermalspokewidth(PadStart + i), 4)
                    NewStackLine.NumSpokes = CInt(Round(pData.int_pad_thermalspokes(PadStart + i), 4))

                Case PadsShapeType.SquareThermal

                    NewStackLine.InnerDiameter = Round(pData.int_pad_thermalinnerdiameter(PadStart + i), 4)
                    NewStackLine.SpokeAngle = Round(pData.int_pad_thermalspokeangle(PadStart + i), 4)
                    NewStackLine.OuterDiameter = Round(pData.int_pad_thermalouterdiameter(PadStart + i), 4)
                    NewStackLine.SpokeWidth = Round(pData.int_pad_thermalspokewidth(PadStart + i), 4)
                    NewStackLine.NumSpokes = CInt(Round(pData.int_pad_thermalspokes(PadStart + i), 4))

            End Select
            Add(NewStackLine)

        Next


    End Sub

    ''' <summary>
    ''' Writes the padstack back into PartData in the layout Import reads: the header at PadStart
    ''' and the stack lines at consecutive indexes from PadStart+1, in sorted layer order.
    ''' </summary>
    Public Sub Export(ByVal pData As PartData, ByVal PadStart As Integer)

        pData.UserNames(PadStart) = Username
        pData.int_pad_number_count(PadStart) = PinNumber
        pData.int_pad_plated(PadStart) = Plated
        pData.int_pad_layer_count(PadStart) = Num_Stacklines
        pData.int_pad_drill(PadStart) = DrillSize
        ' SlotFound is set here only when this padstack has a nonzero slot length; this method
        ' never clears it.
        If SlotLength <> 0 Then

            pData.slot_rotation(PadStart) = SlotOrientation
            pData.slot_length(PadStart) = SlotLength
            pData.slot_offset(PadStart) = SlotOffset
            pData.SlotFound = True
        End If
        ' Each stack line exports itself at its own index, one past the previous line's.
        Dim StackLineNum = PadStart + 1
        If Not StackLines Is Nothing Then
            For Each StackLine In StackLines


                StackLine.Export(pData, StackLineNum)

                StackLineNum += 1

            Next

        End If


    End Sub

    ''' <summary>
    ''' Inserts StackLine so the list stays in ascending Layer order, scanning from the end toward
    ''' the front. Example: with layers [-2, 0], adding -1 fails against 0 and stops at index 0,
    ''' then -1 &gt; -2 puts it at index 1, giving [-2, -1, 0]. An equal layer goes after the
    ''' matching entry, except at index 0, where it goes in front.
    ''' </summary>
    Public Function Add(ByVal StackLine As PadsStackLine) As Integer

        If StackLines Is Nothing Then
            StackLines = New List(Of PadsStackLine)

            StackLines.Add(StackLine)

        Else

            Dim count As Integer = StackLines.Count - 1

            Dim stackfound As Boolean = False
            ' The loop never compares against index 0; that comparison is left to the block after
            ' it, and a one-entry list skips the loop entirely.
            Do Until count = 0 Or stackfound


                If StackLine.Layer >= StackLines.Item(count).Layer Then
                    StackLines.Insert(count + 1, StackLine)
                    stackfound = True
                Else
                    count -= 1
                End If

            Loop

            ' Reached only when the loop inserted nothing, because an insert inside the loop
            ' always leaves count above 0.
            If count = 0 Then
                If StackLine.Layer > StackLines.Item(count).Layer Then
                    StackLines.Insert(count + 1, StackLine)
                Else
                    StackLines.Insert(count, StackLine)
                End If


            End If
        End If


    End Function

    ''' <summary>
    ''' True when some pad's layer text equals LayerName, case-insensitive under Option Compare
    ''' Text; false for a null padstack or pad list. The search stops at the first match, and
    ''' reaching Count means there was no match.
    ''' </summary>
    Private Function CheckLayer(ByVal Padstack As XCAMDLL.XCAMPadstack, ByVal LayerName As String) As Boolean
        CheckLayer = False
        If Not Padstack Is Nothing Then
            If Not Padstack.Pads Is Nothing Then
                Dim count As Integer = 0
                Do Until count = Padstack.Pads.Count OrElse Padstack.Pads(count).Layer = LayerName
                    count += 1
                Loop
                If Not count = Padstack.Pads.Count Then CheckLayer = True

            End If
        End If

    End Function

    ''' <summary>
    ''' Builds a zero-size round placeholder line for a named layer, used to fill layers that the
    ''' XCAM padstack leaves out.
    ''' </summary>
    Private Function CreateStackLine(ByVal LayerName As String) As PadsStackLine

        CreateStackLine = New PadsStackLine(Format, ReadUnits, StoreUnits, ExtractUnits)
        CreateStackLine.Layer = PadsFunctions.MapPadLayer(LayerName)
        CreateStackLine.Size = 0
        CreateStackLine.Shape = PadsShapeType.Round

    End Function

    ''' <summary>
    ''' Reports whether a rectangle, square or circle pad exceeds fixed limits; a square is measured
    ''' against the width limit, and any other primitive type is never oversized.
    ''' </summary>
    Private Function CheckIfOversize(ByVal Pad As XCAMDLL.XCAMPad) As Boolean

        'Currently set to 1 inch x 0.5 inch
        Dim MaxLength As Double = 25
        Dim MaxWidth As Double = 12.0
        Dim MaxCircle As Double = 12.7
        If Pad.ExtractUnits = Units.Centimeters Then
            MaxLength = ConvertUnits(MaxLength, Units.Mils, Pad.ExtractUnits)
            MaxWidth = ConvertUnits(MaxWidth, Units.Mils, Pad.ExtractUnits)
            MaxCircle = ConvertUnits(MaxCircle, Units.Mils, Pad.ExtractUnits)
        End If
        CheckIfOversize = False
        Select Case Pad.Primitive.Type

            Case XCAMPrimitiveType.Rectangle
                Dim rFem As XCAMRectangle = Pad.Primitive
                If rFem.Length > MaxLength Or rFem.Width > MaxWidth Then
                    CheckIfOversize = True

                End If
            Case XCAMPrimitiveType.Square
                Dim sFem As XCAMSquare = Pad.Primitive
                If sFem.Size > MaxWidth Then
                    CheckIfOversize = True

                End If
            Case XCAMPrimitiveType.Circle
                Dim cFem As XCAMCircle = Pad.Primitive
                If cFem.Diameter > MaxCircle Then
                    CheckIfOversize = True

                End If

        End Select

    End Function

    ''' <summary>
    ''' Builds the stack lines from an XCAM padstack. Each pad gives one line on its mapped layer,
    ''' plus a thermal line and an antipad line on the same layer when those are present. The TOP,
    ''' INNER LAYERS and BOTTOM checks run before the loop against the raw pad layer names, and each
    ''' of those three that is absent gets a zero-size round placeholder afterwards.
    ''' </summary>
    Public Sub Import(ByVal Padstack As XCAMDLL.XCAMPadstack, ByVal Version As PrilaRo.PadsVersion)


        Dim StackLine As PadsStackLine = Nothing

        If Not Padstack Is Nothing Then
            If Not Padstack.Username Is Nothing Then Username = Padstack.Username
        End If

        If Not Padstack Is Nothing AndAlso Not Padstack.Pads Is Nothing Then

            Dim InnerLayer As Boolean = CheckLayer(Padstack, "INNER LAYERS")
            Dim TopLayer As Boolean = CheckLayer(Padstack, "TOP")
            Dim BottomLayer As Boolean = CheckLayer(Padstack, "BOTTOM")

            For Each Pad In Padstack.Pads
                StackLine = New PadsStackLine(Format, ReadUnits, StoreUnits, ExtractUnits)
                StackLine.Layer = PadsFunctions.MapPadLayer(Pad.Layer)
                StackLine.Import(Pad, Version)
                ' Taken after StackLine.Import runs, so it holds the imported pad's shape.
                Dim myShape As PadsShapeType = StackLine.Shape
                Add(StackLine)


                If Not Pad.Thermal Is Nothing Then
                    Dim Thermal As XCAMThermal = Pad.Thermal
                    StackLine = New PadsStackLine(Format, ReadUnits, StoreUnits, ExtractUnits)
                    StackLine.Layer = PadsFunctions.MapPadLayer(Pad.Layer)

                    ' Thermal and antipad lines follow the pad's shape: square pads get the square
                    ' variant, and every other shape, rectangles and fingers included, gets the
                    ' round one.
                    If myShape = PadsShapeType.Square Then
                        StackLine.Shape = PadsShapeType.SquareThermal
                    Else
                        StackLine.Shape = PadsShapeType.RoundThermal

                    End If

                    ' The thermal line's Size is its inner diameter.
                    StackLine.Size = Thermal.InnerDiameter
                    StackLine.InnerDiameter = Thermal.InnerDiameter
                    StackLine.OuterDiameter = Thermal.OuterDiameter
                    StackLine.SpokeAngle = Thermal.SpokeAngle
                    StackLine.NumSpokes = Thermal.Spokes
                    StackLine.SpokeWidth = Thermal.SpokeWidth
                    Add(StackLine)

                End If

                If Not Pad.Antipad Is Nothing Then
                    Dim Antipad As XCAMDLL.XCAMAntipad = Pad.Antipad
                    StackLine = New PadsStackLine(Format, ReadUnits, StoreUnits, ExtractUnits)
                    StackLine.Layer = PadsFunctions.MapPadLayer(Pad.Layer)

                    If myShape = PadsShapeType.Square Then
                        StackLine.Shape = PadsShapeType.SquareAntipad
                    Else
                        StackLine.Shape = PadsShapeType.RoundAntipad

                    End If
                    StackLine.Size = Antipad.Size
                    Add(StackLine)

                End If

            Next

            If Not TopLayer Then
                StackLine = CreateStackLine("TOP")
                Add(StackLine)

            End If

            If Not InnerLayer Then
                StackLine = CreateStackLine("INNER LAYERS")
                Add(StackLine)

            End If
            If Not BottomLayer Then
                StackLine = CreateStackLine("BOTTOM")
                Add(StackLine)

            End If


        Else
            ' With no padstack or no pads there are still three zero-size round lines, on layers
            ' -2, -1 and 0.
            StackLine = New PadsStackLine(Format, ReadUnits, StoreUnits, ExtractUnits)
            StackLine.Layer = -2
            StackLine.Size = 0
            StackLine.Shape = PadsShapeType.Round
            Add(StackLine)

            StackLine = New PadsStackLine(Format, ReadUnits, StoreUnits, ExtractUnits)
            StackLine.Layer = -1
            StackLine.Size = 0
            StackLine.Shape = PadsShapeType.Round
            Add(StackLine)

            StackLine = New PadsStackLine(Format, ReadUnits, StoreUnits, ExtractUnits)
            StackLine.Layer = 0
            StackLine.Size = 0
            StackLine.Shape = PadsShapeType.Round
            Add(StackLine)
        End If

        ' Replaces the unset marker with 0, so in non-ASCII versions Write emits plating N and
        ' drill 0 for a padstack whose drill was never assigned.
        If DrillSize = -1 Then DrillSize = 0


    End Sub

    ''' <summary>
    ''' Parses a PAD header line and then Num_Per_Pad stack lines. The header tokens, in order, are
    ''' a leading keyword read into template and not kept, the pin number and the stack line count;
    ''' library versions add a plating tag, a drill size and three optional slot values.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser, ByVal Version As PadsVersion) As Boolean

        Dim loopvar As Integer
        Dim Num_Per_Pad As Integer
        Dim template As String = ""
        Dim NewStackLine As PadsStackLine

        'Drill_type optional value needs to be set prior to call Parse_String
        Num_Per_Pad = 0
        Call Parser.Parse_String(MyLine, template, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Call Parser.Parse_Integer(MyLine, PinNumber, OptionalType.NotOptionalProp)
        Call Parser.Parse_Integer(MyLine, Num_Per_Pad, OptionalType.NotOptionalProp)
        If PadsFunctions.IsLibrary(Version) Then
            Call Parser.Parse_Tag(MyLine, template, OptionalType.NotOptionalProp)
            ' Only P, N or an empty tag is accepted as the plating flag, matched
            ' case-insensitively; any other tag leaves Plated unchanged.
            If template = "P" Or template = "N" Or template = Nothing Then Plated = template Else Read = False
            Call Parser.Parse_Double(MyLine, DrillSize, OptionalType.NotOptionalProp)

            Call Parser.Parse_Double(MyLine, SlotOrientation, OptionalType.OptionalProp)

            Call Parser.Parse_Double(MyLine, SlotLength, OptionalType.OptionalProp)

            Call Parser.Parse_Double(MyLine, SlotOffset, OptionalType.OptionalProp)
        End If
        ' The header is finished, so the next line is fetched before the stack line loop.
        MyLine = Parser.ReadLine

        For loopvar = 1 To Num_Per_Pad

            ' Blank lines between stack lines are skipped by reading on until a non-empty line
            ' appears.
            Parser.Eat_White_Space(MyLine)
            Do While MyLine = ""
                MyLine = Parser.ReadLine
            Loop

            NewStackLine = New PadsStackLine(Format, ReadUnits, StoreUnits, ExtractUnits)

            ' Each stack line parses itself from the current line through the same Parser, and Add
            ' then places it by layer.
            NewStackLine.Read(MyLine, Parser, False, Version)

            Me.Add(NewStackLine)
            'Seting drill size from last stackline with a value
            If NewStackLine.Drill <> -1 And NewStackLine.Drill <> 0 Then DrillSize = NewStackLine.Drill

        Next loopvar

        Read = True


    End Function

    ''' <summary>
    ''' Writes the PAD header and then each stack line. Example: pin 0, three lines, drill 35,
    ''' plated P, a non-ASCII version and no slot give "PAD 0 3 P 35". ASCII versions leave plating
    ''' and drill off the header and carry them on the first stack line instead.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter, ByVal Version As PadsVersion)

        StreamWrite.Write("PAD")
        StreamWrite.Write(" ")

        StreamWrite.Write(Convert.ToString(PinNumber))
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Num_Stacklines))
        If Not DrillSize = -1 And Not PadsFunctions.IsAscii(Version) Then
            ' A zero drill forces the plating flag to N, and this also changes the stored Plated
            ' value.
            If DrillSize = 0 Then Plated = "N"
            StreamWrite.Write(" ")
            StreamWrite.Write(Plated)
            StreamWrite.Write(" ")
            StreamWrite.Write(Convert.ToString(DrillSize))

        End If

        ' Slot values are appended whenever SlotLength is nonzero, whatever the drill branch above
        ' decided.
        If SlotLength <> 0 Then
            StreamWrite.Write(" ")
            StreamWrite.Write(Convert.ToString(SlotOrientation))
            StreamWrite.Write(" ")
            StreamWrite.Write(Convert.ToString(SlotLength))
            StreamWrite.Write(" ")
            StreamWrite.Write(Convert.ToString(SlotOffset))

        End If

        StreamWrite.WriteLine()
        If Not StackLines Is Nothing Then
            ' The first line in sorted order, the lowest layer, takes the drill and plating; this
            ' changes that stack line's own values.
            If Not DrillSize = -1 And PadsFunctions.IsAscii(Version) Then
                StackLines.Item(0).Drill = DrillSize
                StackLines.Item(0).Plated = Plated
            End If
            For Each stackline In StackLines
                stackline.Write(StreamWrite, False, Version)

            Next

        End If


    End Sub

    ''' <summary>
    ''' Copies every setting of Padstack into this one and replaces any existing stack lines with
    ''' new PadsStackLine objects filled by Clone and placed through Add.
    ''' </summary>
    Public Sub Clone(ByVal Padstack As PadsPadstack)


        Format = Padstack.Format
        ReadUnits = Padstack.ReadUnits
        StoreUnits = Padstack.StoreUnits
        ExtractUnits = Padstack.ExtractUnits

        PinNumber = Padstack.PinNumber
        Plated = Padstack.Plated
        DrillSize = Padstack.DrillSize
        SlotOrientation = Padstack.SlotOrientation
        SlotOffset = Padstack.SlotOffset
        SlotLength = Padstack.SlotLength
        Username = Padstack.Username
        StackLines = Nothing

        If Not Padstack.StackLines Is Nothing Then

            For Each templine In Padstack.StackLines

                ' Built with Mils units before Clone fills it from templine.
                Dim NewStackLine = New PadsStackLine(Format, Units.Mils, Units.Mils, Units.Mils)
                NewStackLine.Clone(templine)
                Me.Add(NewStackLine)

            Next

        End If

    End Sub

    ''' <summary>
    ''' The base class keeps the format and the three unit settings; DrillSize starts at -1 to mark
    ''' that no drill has been read or assigned.
    ''' </summary>
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)

        MyBase.New(Format, rUnits, sUnits, eUnits)

        DrillSize = -1

    End Sub


End Class
