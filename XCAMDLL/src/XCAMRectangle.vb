' Models a rectangle primitive with length, width and, for each corner, a style, a corner length
' and an on/off switch, and moves it to and from an XML element named by ElementName. Sizes are
' held in StoreUnits: setters convert from ReadUnits and getters convert to ExtractUnits. The
' three corner lists share one index order: 0 upper left, 1 upper right, 2 lower left, 3 lower
' right. Before indexing, the per-corner setters and the Ensure helpers pad each list with
' Straight, 0 or True, or trim it, to exactly four entries. Read applies attributes through those
' setters, and GenerateNode writes one summary value when all corners agree and a per-corner list
' when they differ. Option Compare Text makes every string comparison here case-insensitive,
' including XML names and attribute values.
Option Compare Text
Imports System.Xml
Imports PrilaRo

''' <summary>
''' Overrides RoundValues, ChangeUnits, both Read overloads, GenerateNode, Write and Clone from
''' XCAMPrimitive, and adds per-corner accessors that keep the three corner lists four entries long.
''' </summary>
Public Class XCAMRectangle
    Inherits XCAMPrimitive

    ''' <summary>
    ''' Read requires this XML element name and GenerateNode emits it. Both constructors set it to
    ''' "Rect", and because it is Protected a derived class can replace it before reading or
    ''' writing.
    ''' </summary>
    Protected ElementName As String
    ''' <summary>
    ''' Held in StoreUnits. The Length property converts on the way in and out, while RoundValues,
    ''' Clone and Read bypass or reuse that path as noted at each of them.
    ''' </summary>
    Private _Length As Double
    Private _Width As Double
    ''' <summary>
    ''' Uses the corner index order 0 to 3. The public setter can install a list of any length or
    ''' Nothing, so code that indexes it either checks Count or normalizes it first.
    ''' </summary>
    Private _CornerStyles As List(Of XCAMCornerStyle)
    ''' <summary>
    ''' Per-corner lengths, in StoreUnits when set through the corner setters or Read, in the same
    ''' index order as the styles.
    ''' </summary>
    Private _CornerLengths As List(Of Double)
    ''' <summary>
    ''' Per-corner flags that default to True. GenerateNode writes them only when at least one is
    ''' False.
    ''' </summary>
    Private _CornerSwitch As List(Of Boolean)

    ''' <summary>
    ''' Setting converts from ReadUnits to StoreUnits and getting converts from StoreUnits to
    ''' ExtractUnits, so the value read back can differ from the one assigned when those unit
    ''' settings differ.
    ''' </summary>
    Public Property Length() As Double
        Get
            Return ConvertUnits(_Length, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal value As Double)
            _Length = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' Follows the same unit path as Length: ReadUnits in, StoreUnits held, ExtractUnits out.
    ''' </summary>
    Public Property Width() As Double
        Get
            Return ConvertUnits(_Width, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal value As Double)
            _Width = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property
    ''' <summary>
    ''' The getter hands out the live list rather than a copy, so callers that add or remove entries
    ''' change this rectangle directly. Assigning replaces the list, Nothing included.
    ''' </summary>
    Public Property CornerStyles() As List(Of XCAMCornerStyle)
        Get
            Return _CornerStyles
        End Get
        Set(ByVal value As List(Of XCAMCornerStyle))
            _CornerStyles = value
        End Set
    End Property
    Public Property CornerLengths() As List(Of Double)
        Get
            Return _CornerLengths
        End Get
        Set(ByVal value As List(Of Double))
            _CornerLengths = value
        End Set
    End Property
    Public Property CornerSwitch() As List(Of Boolean)
        Get
            Return _CornerSwitch
        End Get
        Set(ByVal value As List(Of Boolean))
            _CornerSwitch = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the common length in ExtractUnits when the four entries are equal. It returns 0 when
    ''' they differ or the list is Nothing, and -1 when fewer or more than four are held. For
    ''' example, stored 0.5,0.5,0.5,0.5 gives 0.5 converted, and 0.5,0,0,0 gives 0.
    ''' </summary>
    Public Function CornerLength() As Double
        Dim clen As Double = 0
        If Not CornerLengths Is Nothing Then
            If CornerLengths.Count < 4 Then
                clen = -1
            ElseIf CornerLengths.Count > 4 Then
                clen = -1
            Else
                ' Exact Double equality decides the match. Values that differ only by rounding
                ' count as different, and the result is then 0.
                If CornerLengths(0) = CornerLengths(1) And CornerLengths(0) = CornerLengths(2) And CornerLengths(0) = CornerLengths(3) Then
                    clen = ConvertUnits(CornerLengths(0), StoreUnits, ExtractUnits)
                End If
            End If
        End If
        Return clen
    End Function
    ''' <summary>
    ''' Replaces the list with a new one holding four copies of Length and discards any earlier
    ''' entries and count. The value is stored as passed in, with no ConvertUnits call.
    ''' </summary>
    Public Sub CornerLength(ByVal Length As Double)
        CornerLengths = New List(Of Double)
        CornerLengths.Add(Length)
        CornerLengths.Add(Length)
        CornerLengths.Add(Length)
        CornerLengths.Add(Length)
    End Sub
    ''' <summary>
    ''' Sums up the four styles. It returns the shared style when all four match and Mixed when they
    ''' differ or fewer than four are held. It returns None when the list is Nothing or holds more
    ''' than four. For example, Round,Round,Round,Round gives Round and Round,Straight,Round,Round
    ''' gives Mixed.
    ''' </summary>
    Public Function CornerStyle() As XCAMCornerStyle
        Dim cs As XCAMCornerStyle = XCAMCornerStyle.None

        If Not CornerStyles Is Nothing Then
            If CornerStyles.Count < 4 Then
                cs = XCAMCornerStyle.Mixed
            ElseIf CornerStyles.Count > 4 Then
                cs = XCAMCornerStyle.None
            Else
                If CornerStyles(0) = CornerStyles(1) And CornerStyles(0) = CornerStyles(2) And CornerStyles(0) = CornerStyles(3) Then
                    cs = CornerStyles(0)
                Else
                    cs = XCAMCornerStyle.Mixed
                End If
            End If
        End If
        Return cs
    End Function
    ''' <summary>
    ''' Replaces the list with four copies of Style, so the count is back to exactly four whatever
    ''' it was before.
    ''' </summary>
    Public Sub CornerStyle(ByVal Style As XCAMCornerStyle)
        CornerStyles = New List(Of XCAMCornerStyle)
        CornerStyles.Add(Style)
        CornerStyles.Add(Style)
        CornerStyles.Add(Style)
        CornerStyles.Add(Style)
    End Sub
    ''' <summary>
    ''' Appends with no count check and creates the list on first use. The constructors call this
    ''' four times to seed the defaults.
    ''' </summary>
    Public Sub Add_CornerStyle(ByVal Style As XCAMCornerStyle)
        If CornerStyles Is Nothing Then CornerStyles = New List(Of XCAMCornerStyle)
        CornerStyles.Add(Style)
    End Sub
    ''' <summary>
    ''' Appends with no count check and creates the list on first use.
    ''' </summary>
    Public Sub Add_CornerLength(ByVal Length As Double)
        If CornerLengths Is Nothing Then CornerLengths = New List(Of Double)
        CornerLengths.Add(Length)
    End Sub
    ''' <summary>
    ''' Appends with no count check and creates the list on first use.
    ''' </summary>
    Public Sub Add_CornerSwitch(ByVal [Switch] As Boolean)

        If CornerSwitch Is Nothing Then CornerSwitch = New List(Of Boolean)
        CornerSwitch.Add([Switch])

    End Sub
    ''' <summary>
    ''' Forces exactly four entries so indexes 0 to 3 can be read. A short list is padded with
    ''' Straight, a long one is trimmed from the end, and a missing list is built as four Straight.
    ''' For example, two entries get two Straight appended, and six entries lose index 5 and then
    ''' index 4.
    ''' </summary>
    Private Sub EnsureFourCornerStyles()
        Dim i As Integer
        If Not CornerStyles Is Nothing Then
            If CornerStyles.Count <= 4 Then
                ' When Count is already 4 the upper bound is 0, so the loop body does not run.
                For i = 1 To (4 - CornerStyles.Count)
                    Add_CornerStyle(XCAMCornerStyle.Straight)
                Next
            Else
                ' Removing from the highest index downward keeps the lower indexes stable while
                ' the list shrinks.
                For i = (CornerStyles.Count - 1) To 4 Step -1
                    CornerStyles.RemoveAt(i)
                Next
            End If
        Else
            Add_CornerStyle(XCAMCornerStyle.Straight)
            Add_CornerStyle(XCAMCornerStyle.Straight)
            Add_CornerStyle(XCAMCornerStyle.Straight)
            Add_CornerStyle(XCAMCornerStyle.Straight)
        End If
    End Sub
    ''' <summary>
    ''' Applies the same normalization to lengths, padding with 0 so an unset corner reads as having
    ''' no corner length.
    ''' </summary>
    Private Sub EnsureFourCornerLengths()
        Dim i As Integer
        If Not CornerLengths Is Nothing Then
            If CornerLengths.Count <= 4 Then
                For i = 1 To (4 - CornerLengths.Count)
                    Add_CornerLength(0)
                Next
            Else
                For i = (CornerLengths.Count - 1) To 4 Step -1
                    CornerLengths.RemoveAt(i)
                Next
            End If
        Else
            Add_CornerLength(0)
            Add_CornerLength(0)
            Add_CornerLength(0)
            Add_CornerLength(0)
        End If
    End Sub
    ''' <summary>
    ''' Applies the same normalization to switches, padding with True, the default the constructors
    ''' use.
    ''' </summary>
    Private Sub EnsureFourCornerSwitches()
        Dim i As Integer
        If Not CornerSwitch Is Nothing Then
            If CornerSwitch.Count <= 4 Then
                For i = 1 To (4 - CornerSwitch.Count)
                    Add_CornerSwitch(True)
                Next
            Else
                For i = (CornerSwitch.Count - 1) To 4 Step -1
                    CornerSwitch.RemoveAt(i)
                Next
            End If
        Else
            Add_CornerSwitch(True)
            Add_CornerSwitch(True)
            Add_CornerSwitch(True)
            Add_CornerSwitch(True)
        End If
    End Sub

    ''' <summary>
    ''' Reading a corner normalizes the list first, so a getter can change state: a Nothing list is
    ''' created and entries past the fourth are dropped. The value comes back as stored, in
    ''' StoreUnits, with no conversion to ExtractUnits.
    ''' </summary>
    Public Function UpperLeftCornerLength() As Double
        EnsureFourCornerLengths()
        Return CornerLengths(0)
    End Function
    ''' <summary>
    ''' Returns the enum value as an Integer. The list is padded with Straight if needed before
    ''' index 0 is read.
    ''' </summary>
    Public Function UpperLeftCornerStyle() As Integer
        EnsureFourCornerStyles()
        Return CornerStyles(0)
    End Function
    ''' <summary>
    ''' A missing or short list is padded with True first, so an unset corner reads as True.
    ''' </summary>
    Public Function UpperLeftCornerSwitch() As Boolean

        EnsureFourCornerSwitches()
        Return CornerSwitch(0)

    End Function
    ''' <summary>
    ''' Repeats the EnsureFourCornerLengths logic inline and then writes slot 0, converted from
    ''' ReadUnits to StoreUnits. When no list exists, it builds one with the converted length first
    ''' and three zeros after.
    ''' </summary>
    Public Sub UpperLeftCornerLength(ByVal Length As Double)
        Dim i As Integer
        If Not CornerLengths Is Nothing Then
            If CornerLengths.Count <= 4 Then
                For i = 1 To (4 - CornerLengths.Count)
                    Add_CornerLength(0)
                Next
            Else
                For i = (CornerLengths.Count - 1) To 4 Step -1
                    CornerLengths.RemoveAt(i)
                Next
            End If
            CornerLengths(0) = ConvertUnits(Length, ReadUnits, StoreUnits)
        Else
            Add_CornerLength(ConvertUnits(Length, ReadUnits, StoreUnits))
            Add_CornerLength(0)
            Add_CornerLength(0)
            Add_CornerLength(0)
        End If
    End Sub
    ''' <summary>
    ''' Normalizes to four styles, padding with Straight, then overwrites index 0. When no list
    ''' exists, the new one holds Style followed by three Straight.
    ''' </summary>
    Public Sub UpperLeftCornerStyle(ByVal Style As XCAMCornerStyle)
        Dim i As Integer

        If Not CornerStyles Is Nothing Then
            If CornerStyles.Count <= 4 Then
                For i = 1 To (4 - CornerStyles.Count)
                    Add_CornerStyle(XCAMCornerStyle.Straight)
                Next
            Else
                For i = (CornerStyles.Count - 1) To 4 Step -1
                    CornerStyles.RemoveAt(i)
                Next
            End If
            CornerStyles(0) = Style
        Else
            Add_CornerStyle(Style)
            Add_CornerStyle(XCAMCornerStyle.Straight)
            Add_CornerStyle(XCAMCornerStyle.Straight)
            Add_CornerStyle(XCAMCornerStyle.Straight)
        End If
    End Sub

    ''' <summary>
    ''' Normalizes to four flags, padding with True, then overwrites index 0. When no list exists,
    ''' the new one is Switch followed by three True.
    ''' </summary>
    Public Sub UpperLeftCornerSwitch(ByVal [Switch] As Boolean)
        Dim i As Integer

        If Not CornerSwitch Is Nothing Then
            If CornerSwitch.Count <= 4 Then
                For i = 1 To (4 - CornerSwitch.Count)
                    Add_CornerSwitch(True)
                Next
            Else
                For i = (CornerSwitch.Count - 1) To 4 Step -1
                    CornerSwitch.RemoveAt(i)
                Next
            End If
            CornerSwitch(0) = [Switch]
        Else
            Add_CornerSwitch([Switch])
            Add_CornerSwitch(True)
            Add_CornerSwitch(True)
            Add_CornerSwitch(True)
        End If
    End Sub


    ''' <summary>
    ''' Index 1 holds the upper right corner. Reading it also normalizes the list to four entries.
    ''' </summary>
    Public Function UpperRightCornerLength() As Double

        EnsureFourCornerLengths()
        Return CornerLengths(1)
    End Function
    ''' <summary>
    ''' Returns index 1 as an Integer after padding with Straight where needed.
    ''' </summary>
    Public Function UpperRightCornerStyle() As Integer
        EnsureFourCornerStyles()
        Return CornerStyles(1)
    End Function
    ''' <summary>
    ''' Returns index 1 after padding with True where needed.
    ''' </summary>
    Public Function UpperRightCornerSwitch() As Boolean
        EnsureFourCornerSwitches()
        Return CornerSwitch(1)
    End Function
    ''' <summary>
    ''' Sets index 1 in StoreUnits. A missing list becomes 0, the converted value, 0, 0.
    ''' </summary>
    Public Sub UpperRightCornerLength(ByVal Length As Double)
        Dim i As Integer
        If Not CornerLengths Is Nothing Then
            If CornerLengths.Count <= 4 Then
                For i = 1 To (4 - CornerLengths.Count)
                    Add_CornerLength(0)
                Next
            Else
                For i = (CornerLengths.Count - 1) To 4 Step -1
                    CornerLengths.RemoveAt(i)
                Next
            End If
            CornerLengths(1) = ConvertUnits(Length, ReadUnits, StoreUnits)
        Else
            Add_CornerLength(0)
            Add_CornerLength(ConvertUnits(Length, ReadUnits, StoreUnits))
            Add_CornerLength(0)
            Add_CornerLength(0)
        End If
    End Sub
    ''' <summary>
    ''' Sets the index 1 style. A missing list becomes Straight, Style, Straight, Straight.
    ''' </summary>
    Public Sub UpperRightCornerStyle(ByVal Style As XCAMCornerStyle)
        Dim i As Integer
        If Not CornerStyles Is Nothing Then
            If CornerStyles.Count <= 4 Then
                For i = 1 To (4 - CornerStyles.Count)
                    Add_CornerStyle(XCAMCornerStyle.Straight)
                Next
            Else
                For i = (CornerStyles.Count - 1) To 4 Step -1
                    CornerStyles.RemoveAt(i)
                Next
            End If
            CornerStyles(1) = Style
        Else
            Add_CornerStyle(XCAMCornerStyle.Straight)
            Add_CornerStyle(Style)
            Add_CornerStyle(XCAMCornerStyle.Straight)
            Add_CornerStyle(XCAMCornerStyle.Straight)
        End If
    End Sub
    ''' <summary>
    ''' Sets the index 1 flag. A missing list becomes True, Switch, True, True.
    ''' </summary>
    Public Sub UpperRightCornerSwitch(ByVal [Switch] As Boolean)
        Dim i As Integer

        If Not CornerSwitch Is Nothing Then
            If CornerSwitch.Count <= 4 Then
                For i = 1 To (4 - CornerSwitch.Count)
                    Add_CornerSwitch(True)
                Next
            Else
                For i = (CornerSwitch.Count - 1) To 4 Step -1
                    CornerSwitch.RemoveAt(i)
                Next
            End If
            CornerSwitch(1) = [Switch]
        Else
            Add_CornerSwitch(True)
            Add_CornerSwitch([Switch])
            Add_CornerSwitch(True)
            Add_CornerSwitch(True)
        End If
    End Sub

    ''' <summary>
    ''' Index 2 is the lower left corner, third in both the lists and the comma-separated XML
    ''' values.
    ''' </summary>
    Public Function LowerLeftCornerLength() As Double

        EnsureFourCornerLengths()
        Return CornerLengths(2)
    End Function
    ''' <summary>
    ''' Returns index 2 as an Integer after padding with Straight where needed.
    ''' </summary>
    Public Function LowerLeftCornerStyle() As Integer
        EnsureFourCornerStyles()
        Return CornerStyles(2)
    End Function
    ''' <summary>
    ''' Returns index 2 after padding with True where needed.
    ''' </summary>
    Public Function LowerLeftCornerSwitch() As Boolean
        EnsureFourCornerSwitches()
        Return CornerSwitch(2)
    End Function
    ''' <summary>
    ''' Writes index 2 in StoreUnits. From no list, the result is 0, 0, the converted value, 0.
    ''' </summary>
    Public Sub LowerLeftCornerLength(ByVal Length As Double)
        Dim i As Integer
        If Not CornerLengths Is Nothing Then
            If CornerLengths.Count <= 4 Then
                For i = 1 To (4 - CornerLengths.Count)
                    Add_CornerLength(0)
                Next
            Else
                For i = (CornerLengths.Count - 1) To 4 Step -1
                    CornerLengths.RemoveAt(i)
                Next
            End If
            CornerLengths(2) = ConvertUnits(Length, ReadUnits, StoreUnits)
        Else
            Add_CornerLength(0)
            Add_CornerLength(0)
            Add_CornerLength(ConvertUnits(Length, ReadUnits, StoreUnits))
            Add_CornerLength(0)
        End If
    End Sub
    ''' <summary>
    ''' Sets the index 2 style. A missing list becomes Straight, Straight, Style, Straight.
    ''' </summary>
    Public Sub LowerLeftCornerStyle(ByVal Style As XCAMCornerStyle)
        Dim i As Integer

        If Not CornerStyles Is Nothing Then
            If CornerStyles.Count <= 4 Then
                For i = 1 To (4 - CornerStyles.Count)
                    Add_CornerStyle(XCAMCornerStyle.Straight)
                Next
            Else
                For i = (CornerStyles.Count - 1) To 4 Step -1
                    CornerStyles.RemoveAt(i)
                Next
            End If
            CornerStyles(2) = Style
        Else
            Add_CornerStyle(XCAMCornerStyle.Straight)
            Add_CornerStyle(XCAMCornerStyle.Straight)
            Add_CornerStyle(Style)
            Add_CornerStyle(XCAMCornerStyle.Straight)
        End If
    End Sub
    ''' <summary>
    ''' Sets the index 2 flag. A missing list becomes True, True, Switch, True.
    ''' </summary>
    Public Sub LowerLeftCornerSwitch(ByVal [Switch] As Boolean)
        Dim i As Integer

        If Not CornerSwitch Is Nothing Then
            If CornerSwitch.Count <= 4 Then
                For i = 1 To (4 - CornerSwitch.Count)
                    Add_CornerSwitch(True)
                Next
            Else
                For i = (CornerSwitch.Count - 1) To 4 Step -1
                    CornerSwitch.RemoveAt(i)
                Next
            End If
            CornerSwitch(2) = [Switch]
        Else
            Add_CornerSwitch(True)
            Add_CornerSwitch(True)
            Add_CornerSwitch([Switch])
            Add_CornerSwitch(True)
        End If
    End Sub

    ''' <summary>
    ''' Index 3, the lower right corner, is the last slot the normalization keeps.
    ''' </summary>
    Public Function LowerRightCornerLength() As Double

        EnsureFourCornerLengths()
        Return CornerLengths(3)
    End Function
    ''' <summary>
    ''' Returns index 3 as an Integer after padding with Straight where needed.
    ''' </summary>
    Public Function LowerRightCornerStyle() As Integer

        EnsureFourCornerStyles()
        Return CornerStyles(3)
    End Function
    ''' <summary>
    ''' Returns index 3 after padding with True where needed.
    ''' </summary>
    Public Function LowerRightCornerSwitch() As Boolean

        EnsureFourCornerSwitches()
        Return CornerSwitch(3)

    End Function
    ''' <summary>
    ''' Writes index 3 in StoreUnits. From no list, the result is three zeros followed by the
    ''' converted value.
    ''' </summary>
    Public Sub LowerRightCornerLength(ByVal Length As Double)
        Dim i As Integer
        If Not CornerLengths Is Nothing Then
            If CornerLengths.Count <= 4 Then
                For i = 1 To (4 - CornerLengths.Count)
                    Add_CornerLength(0)
                Next
            Else
                For i = (CornerLengths.Count - 1) To 4 Step -1
                    CornerLengths.RemoveAt(i)
                Next
            End If
            CornerLengths(3) = ConvertUnits(Length, ReadUnits, StoreUnits)
        Else
            Add_CornerLength(0)
            Add_CornerLength(0)
            Add_CornerLength(0)
            Add_CornerLength(ConvertUnits(Length, ReadUnits, StoreUnits))
        End If
    End Sub
    ''' <summary>
    ''' Sets the index 3 style. A missing list becomes three Straight followed by Style.
    ''' </summary>
    Public Sub LowerRightCornerStyle(ByVal Style As XCAMCornerStyle)
        Dim i As Integer

        If Not CornerStyles Is Nothing Then
            If CornerStyles.Count <= 4 Then
                For i = 1 To (4 - CornerStyles.Count)
                    Add_CornerStyle(XCAMCornerStyle.Straight)
                Next
            Else
                For i = (CornerStyles.Count - 1) To 4 Step -1
                    CornerStyles.RemoveAt(i)
                Next
            End If
            CornerStyles(3) = Style
        Else
            Add_CornerStyle(XCAMCornerStyle.Straight)
            Add_CornerStyle(XCAMCornerStyle.Straight)
            Add_CornerStyle(XCAMCornerStyle.Straight)
            Add_CornerStyle(Style)
        End If
    End Sub
    ''' <summary>
    ''' Sets the index 3 flag. A missing list becomes three True followed by Switch.
    ''' </summary>
    Public Sub LowerRightCornerSwitch(ByVal [Switch] As Boolean)
        Dim i As Integer

        If Not CornerSwitch Is Nothing Then
            If CornerSwitch.Count <= 4 Then
                For i = 1 To (4 - CornerSwitch.Count)
                    Add_CornerSwitch(True)
                Next
            Else
                For i = (CornerSwitch.Count - 1) To 4 Step -1
                    CornerSwitch.RemoveAt(i)
                Next
            End If
            CornerSwitch(3) = [Switch]
        Else
            Add_CornerSwitch(True)
            Add_CornerSwitch(True)
            Add_CornerSwitch(True)
            Add_CornerSwitch([Switch])
        End If
    End Sub
    ''' <summary>
    ''' Rounds only the stored length and width, in StoreUnits. Corner lengths keep full precision
    ''' and are rounded only on the per-corner path of GenerateNode.
    ''' </summary>
    Public Overrides Sub RoundValues()
        _Length = XCAMFunctions.RoundValue(_Length, StoreUnits)
        _Width = XCAMFunctions.RoundValue(_Width, StoreUnits)
    End Sub
    ''' <summary>
    ''' Only changes which unit setting applies. _Length, _Width and the corner lengths are not
    ''' converted, so after a StoreUnits change the same stored numbers are taken in the new unit. A
    ''' uType matching none of the cases changes nothing.
    ''' </summary>
    Public Overrides Sub ChangeUnits(ByVal uType As PrilaRo.UnitType, ByVal xUnits As PrilaRo.Units, ByVal Recurse As PrilaRo.RecursionType)
        Select Case uType
            Case UnitType.Extract
                ExtractUnits = xUnits
            Case UnitType.Read
                ReadUnits = xUnits
            Case UnitType.Store
                StoreUnits = xUnits
        End Select
    End Sub
    ''' <summary>
    ''' Loads the file and parses its root element. Any failure while loading or parsing shows a
    ''' message box, writes the exception to the trace output and returns False. That includes the
    ''' exceptions the node reader throws for malformed corner lists or non-numeric values.
    ''' </summary>
    Public Overrides Function Read(ByVal XMLFilename As String) As Boolean

        Dim XMLDoc As New XmlDocument
        ' This only sets a default result; each path below ends in an explicit Return.
        Read = True

        Try
            XMLDoc.Load(XMLFilename)
            Return Read(XMLDoc.DocumentElement)
        Catch ex As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(ex.ToString)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Returns True when the node name equals ElementName, compared without regard to case, and
    ''' False after a message box otherwise. Attributes are applied in document order through the
    ''' properties and corner setters, so lengths are converted from ReadUnits, and unknown
    ''' attribute names are ignored. This overload catches nothing, so its exceptions reach the
    ''' caller.
    ''' </summary>
    Public Overrides Function Read(ByVal Node As XmlNode) As Boolean

        Read = True
        If Node.Name = ElementName Then


            Dim XMLAttribute As XmlAttribute
            For Each XMLAttribute In Node.Attributes
                Select Case XMLAttribute.Name
                    Case "ID"
                        ID = XMLAttribute.Value
                    Case "Length"
                        ' CDbl parses with the current culture, so the decimal separator in the
                        ' file has to match it.
                        Length = CDbl(XMLAttribute.Value)
                    Case "Width"
                        Width = CDbl(XMLAttribute.Value)
                    Case "CornerStyle"
                        ' A single word sets all four corners alike. Any other value counts as a
                        ' per-corner list only if it contains a comma; a value with neither form
                        ' is ignored.
                        Select Case XMLAttribute.Value
                            Case "Straight"
                                UpperLeftCornerStyle(XCAMCornerStyle.Straight)
                                UpperRightCornerStyle(XCAMCornerStyle.Straight)
                                LowerLeftCornerStyle(XCAMCornerStyle.Straight)
                                LowerRightCornerStyle(XCAMCornerStyle.Straight)
                            Case "Round"
                                UpperLeftCornerStyle(XCAMCornerStyle.Round)
                                UpperRightCornerStyle(XCAMCornerStyle.Round)
                                LowerLeftCornerStyle(XCAMCornerStyle.Round)
                                LowerRightCornerStyle(XCAMCornerStyle.Round)
                            Case "Chamfer"
                                UpperLeftCornerStyle(XCAMCornerStyle.Chamfer)
                                UpperRightCornerStyle(XCAMCornerStyle.Chamfer)
                                LowerLeftCornerStyle(XCAMCornerStyle.Chamfer)
                                LowerRightCornerStyle(XCAMCornerStyle.Chamfer)
                            Case Else
                                ' The per-corner form is exactly four comma-separated letters in
                                ' the order upper left, upper right, lower left, lower right, for
                                ' example "S,R,C,S". A letter other than S, R or C leaves that
                                ' corner unchanged, and a part with spaces around the letter does
                                ' not match.
                                If XMLAttribute.Value.Contains(",") Then
                                    Dim CornerString() As String
                                    Dim i As Integer
                                    CornerString = XMLAttribute.Value.Split(",")
                                    ' A UBound of 3 means four parts. Any other count throws, and
                                    ' Read(filename) then reports a load failure.
                                    If UBound(CornerString) = 3 Then
                                        For i = 0 To UBound(CornerString)
                                            Select Case CornerString(i).ToUpper
                                                Case "S" 'Straight
                                                    Select Case (i + 1)
                                                        Case 1
                                                            UpperLeftCornerStyle(XCAMCornerStyle.Straight)
                                                        Case 2
                                                            UpperRightCornerStyle(XCAMCornerStyle.Straight)
                                                        Case 3
                                                            LowerLeftCornerStyle(XCAMCornerStyle.Straight)
                                                        Case 4
                                                            LowerRightCornerStyle(XCAMCornerStyle.Straight)
                                                    End Select
                                                Case "R" 'Round
                                                    Select Case (i + 1)
                                                        Case 1
                                                            UpperLeftCornerStyle(XCAMCornerStyle.Round)
                                                        Case 2
                                                            UpperRightCornerStyle(XCAMCornerStyle.Round)
                                                        Case 3
                                                            LowerLeftCornerStyle(XCAMCornerStyle.Round)
                                                        Case 4
                                                            LowerRightCornerStyle(XCAMCornerStyle.Round)
                                                    End Select
                                                Case "C" 'Chamfer
                                                    Select Case (i + 1)
                                                        Case 1
                                                            UpperLeftCornerStyle(XCAMCornerStyle.Chamfer)
                                                        Case 2
                                                            UpperRightCornerStyle(XCAMCornerStyle.Chamfer)
                                                        Case 3
                                                            LowerLeftCornerStyle(XCAMCornerStyle.Chamfer)
                                                        Case 4
                                                            LowerRightCornerStyle(XCAMCornerStyle.Chamfer)
                                                    End Select
                                            End Select
                                        Next
                                    Else
                                        Throw New Exception
                                    End If
                                End If
                        End Select
                    Case "CornerLength"
                        ' Four comma-separated numbers set the corners in order, and a single
                        ' number sets all four. Each goes through the corner setters, so it is
                        ' converted from ReadUnits. For example, "0.5,0,0,0.25" gives upper left
                        ' 0.5 and lower right 0.25, with the other two at 0.
                        If XMLAttribute.Value.Contains(",") Then
                            Dim CornerValue() As String
                            Dim dbCornerValue As Double
                            Dim i As Integer
                            CornerValue = XMLAttribute.Value.Split(",")
                            ' Any part count other than four throws, as for CornerStyle.
                            If UBound(CornerValue) = 3 Then
                                For i = 0 To UBound(CornerValue)
                                    dbCornerValue = CDbl(CornerValue(i))
                                    Select Case (i + 1)
                                        Case 1
                                            UpperLeftCornerLength(dbCornerValue)
                                        Case 2
                                            UpperRightCornerLength(dbCornerValue)
                                        Case 3
                                            LowerLeftCornerLength(dbCornerValue)
                                        Case 4
                                            LowerRightCornerLength(dbCornerValue)
                                    End Select
                                Next
                            Else
                                Throw New Exception
                            End If
                        Else
                            UpperLeftCornerLength(CDbl(XMLAttribute.Value))
                            UpperRightCornerLength(CDbl(XMLAttribute.Value))
                            LowerLeftCornerLength(CDbl(XMLAttribute.Value))
                            LowerRightCornerLength(CDbl(XMLAttribute.Value))
                        End If

                    Case "CornerSwitch"

                        ' Clearing first means corners not named in the attribute come back as
                        ' True, because the first corner setter that runs rebuilds the list with
                        ' True in the other slots.
                        CornerSwitch = Nothing
                        Dim s As String = XMLAttribute.Value
                        Dim xchar() As Char = {" "c}
                        ' Splitting on single spaces yields empty parts where spaces repeat; those
                        ' are skipped but still use up a position. For example, "1  0" gives parts
                        ' "1", "", "0", so upper left becomes True, upper right stays True and
                        ' lower left becomes False. An empty attribute runs no setter and leaves
                        ' CornerSwitch as Nothing.
                        Dim i() As String = s.Split(xchar)
                        If Not i Is Nothing Then

                            Dim x2 As Integer
                            For x2 = 0 To i.Length - 1
                                If i(x2) = "" Then
                                Else
                                    Select Case x2
                                        Case 0
                                            ' CBool accepts numeric text, so the "1" and "0"
                                            ' written by GenerateNode read back as True and False.
                                            ' Parts past the fourth match no case and are ignored.
                                            UpperLeftCornerSwitch(CBool(i(x2)))
                                        Case 1
                                            UpperRightCornerSwitch(CBool(i(x2)))
                                        Case 2
                                            LowerLeftCornerSwitch(CBool(i(x2)))
                                        Case 3
                                            LowerRightCornerSwitch(CBool(i(x2)))
                                    End Select
                                End If
                            Next
                        End If


                End Select
            Next
            Dim XMLChild As XmlNode
            For Each XMLChild In Node.ChildNodes
                Select Case XMLChild.Name

                End Select
            Next
        Else
            ' A mismatched element leaves the rectangle unchanged, and the function returns False.
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Read = False
        End If
    End Function
    ''' <summary>
    ''' Joins the first four entries with commas, so the list needs at least four and later entries
    ''' are dropped. Each Double becomes text through &amp; using the current culture; for example,
    ''' 0.5, 0, 0, 0.25 gives "0.5,0,0,0.25". Attribute is passed ByRef, but only its Value is set.
    ''' </summary>
    Public Sub WriteCornerLengthsAttribute(ByVal CornerLengths As List(Of Double), ByRef Attribute As XmlAttribute)

        Dim s As String = ""
        Dim i As Integer
        For i = 1 To 4
            If i <> 1 Then s = s + ","
            s = s & CornerLengths(i - 1)
        Next
        Attribute.Value = s
    End Sub
    ''' <summary>
    ''' Writes the first four styles as S, R or C separated by commas, the letters Read accepts. Any
    ''' other style adds nothing between its commas, so Straight, Mixed, Round, Straight gives
    ''' "S,,R,S".
    ''' </summary>
    Public Sub WriteCornerStylesAttribute(ByVal CornerStyles As List(Of XCAMCornerStyle), ByRef Attribute As XmlAttribute)

        Dim s As String = ""
        Dim i As Integer
        For i = 1 To 4
            If i <> 1 Then s = s + ","
            Select Case CornerStyles(i - 1)
                Case XCAMCornerStyle.Straight
                    s = s + "S"
                Case XCAMCornerStyle.Round
                    s = s + "R"
                Case XCAMCornerStyle.Chamfer
                    s = s + "C"
            End Select
        Next

        Attribute.Value = s
    End Sub
    ''' <summary>
    ''' Builds the element without attaching it; Write makes it the document root. ID, Length and
    ''' Width are always considered, with the sizes rounded in ExtractUnits. Corner attributes at
    ''' their defaults are omitted: all lengths zero, all styles Straight, all switches True.
    ''' </summary>
    Public Overrides Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode

        Dim rectElement As XmlElement = XMLDoc.CreateElement(ElementName)
        Dim rectAttribute As XmlAttribute

        If Not ID Is Nothing Then
            rectAttribute = XMLDoc.CreateAttribute("ID")
            rectAttribute.Value = ID
            rectElement.SetAttributeNode(rectAttribute)
        End If

        rectAttribute = XMLDoc.CreateAttribute("Length")
        rectAttribute.Value = XCAMFunctions.RoundValue(Length, ExtractUnits)
        rectElement.SetAttributeNode(rectAttribute)

        rectAttribute = XMLDoc.CreateAttribute("Width")
        rectAttribute.Value = XCAMFunctions.RoundValue(Width, ExtractUnits)
        rectElement.SetAttributeNode(rectAttribute)

        ' CornerLength() picks the form. A nonzero shared value is written once, and -1, meaning
        ' the list is not four long, writes nothing. 0 means all zero, differing values or no
        ' list; in that case a list with any nonzero entry is written per corner. For example,
        ' stored 0.5,0,0,0 gives 0 from CornerLength(), so all four values are converted, rounded
        ' and written as a comma list.
        If CornerLength() <> 0 Then
            If CornerLength() <> -1 Then
                rectAttribute = XMLDoc.CreateAttribute("CornerLength")
                ' The shared value is already in ExtractUnits but is not passed through
                ' RoundValue, unlike the per-corner path below.
                rectAttribute.Value = CornerLength()
                rectElement.SetAttributeNode(rectAttribute)
            End If
        Else
            If Not CornerLengths Is Nothing Then
                ' Reaching here means CornerLength() returned 0 for a list that is not Nothing,
                ' which happens only with exactly four entries, so indexes 0 to 3 exist.
                If Not CornerLengths(0) = 0 Or Not CornerLengths(1) = 0 Or Not CornerLengths(2) = 0 Or Not CornerLengths(3) = 0 Then
                    rectAttribute = XMLDoc.CreateAttribute("CornerLength")
                    Dim i As Integer
                    Dim outLengths As New List(Of Double)
                    For i = 1 To 4
                        outLengths.Add(XCAMFunctions.RoundValue(ConvertUnits(CornerLengths(i - 1), StoreUnits, ExtractUnits), ExtractUnits))
                    Next
                    WriteCornerLengthsAttribute(outLengths, rectAttribute)
                    rectElement.SetAttributeNode(rectAttribute)
                End If
            End If

        End If

        ' All Straight is the constructors' default and writes nothing. Round and Chamfer use the
        ' word form, and Mixed or None fall back to per-corner letters.
        If CornerStyle() <> XCAMCornerStyle.Straight Then
            rectAttribute = XMLDoc.CreateAttribute("CornerStyle")
            Select Case CornerStyle()
                Case XCAMCornerStyle.None
                    WriteCornerStylesAttribute(CornerStyles, rectAttribute)

                Case XCAMCornerStyle.Mixed
                    WriteCornerStylesAttribute(CornerStyles, rectAttribute)

                Case XCAMCornerStyle.Round
                    rectAttribute.Value = "Round"
                Case XCAMCornerStyle.Chamfer
                    rectAttribute.Value = "Chamfer"
            End Select
            rectElement.SetAttributeNode(rectAttribute)
        End If

        If Not CornerSwitch Is Nothing Then

            ' The test reads indexes 0 to 3, so the list must hold at least four entries. When any
            ' switch is False, every entry is written, space-separated as 1 or 0; for example,
            ' True, False, True, True gives "1 0 1 1".
            If Not CornerSwitch(0) Or Not CornerSwitch(1) Or Not CornerSwitch(2) Or Not CornerSwitch(3) Then
                rectAttribute = XMLDoc.CreateAttribute("CornerSwitch")
                Dim i As Integer
                Dim bCornerSwitch As Boolean
                i = 0
                rectAttribute.Value = ""
                For Each bCornerSwitch In CornerSwitch
                    If Not i = 0 Then rectAttribute.Value += " "
                    If bCornerSwitch = True Then
                        rectAttribute.Value += "1"
                    Else
                        rectAttribute.Value += "0"
                    End If
                    i += 1
                Next
                rectElement.SetAttributeNode(rectAttribute)
            End If
        End If

        GenerateNode = rectElement

    End Function
    ''' <summary>
    ''' Builds a new document whose root is this rectangle's element and saves it to the path.
    ''' Unlike Read, this does not catch errors.
    ''' </summary>
    Public Overrides Sub Write(ByVal XMLFilename As String)

        Dim xmlDoc As New XmlDocument
        Dim xmlnode As XmlNode

        xmlnode = GenerateNode(xmlDoc)
        xmlDoc.AppendChild(xmlnode)
        xmlDoc.Save(XMLFilename)

    End Sub

    ''' <summary>
    ''' Two Nothing rectangles are equal, and one Nothing against one object is unequal. Each corner
    ''' list must be present in both or absent in both, and present lists are compared on indexes 0
    ''' to 3 only, so both need at least four entries. Corner values are compared as stored, then
    ''' Length and Width in ExtractUnits, then the CornerLength and CornerStyle summaries. ID,
    ''' Format and unit settings are not compared.
    ''' </summary>
    Public Shared Operator =(ByVal FirstRectangle As XCAMRectangle, ByVal SecondRectangle As XCAMRectangle) As Boolean
        ' Is Nothing is used rather than = so this operator does not call itself. And evaluates
        ' both sides, which causes no harm here because every operand is an Is Nothing test.
        If FirstRectangle Is Nothing And SecondRectangle Is Nothing Then Return True
        If FirstRectangle Is Nothing And Not SecondRectangle Is Nothing Then Return False
        If Not FirstRectangle Is Nothing And SecondRectangle Is Nothing Then Return False

        If FirstRectangle.CornerLengths Is Nothing And Not SecondRectangle.CornerLengths Is Nothing Then Return False
        If Not FirstRectangle.CornerLengths Is Nothing And SecondRectangle.CornerLengths Is Nothing Then Return False

        If FirstRectangle.CornerStyles Is Nothing And Not SecondRectangle.CornerStyles Is Nothing Then Return False
        If Not FirstRectangle.CornerStyles Is Nothing And SecondRectangle.CornerStyles Is Nothing Then Return False
        If FirstRectangle.CornerSwitch Is Nothing And Not SecondRectangle.CornerSwitch Is Nothing Then Return False
        If Not FirstRectangle.CornerSwitch Is Nothing And SecondRectangle.CornerSwitch Is Nothing Then Return False

        If Not FirstRectangle.CornerLengths Is Nothing And Not SecondRectangle.CornerLengths Is Nothing Then
            If FirstRectangle.CornerLengths(0) <> SecondRectangle.CornerLengths(0) Then Return False
            If FirstRectangle.CornerLengths(1) <> SecondRectangle.CornerLengths(1) Then Return False
            If FirstRectangle.CornerLengths(2) <> SecondRectangle.CornerLengths(2) Then Return False
            If FirstRectangle.CornerLengths(3) <> SecondRectangle.CornerLengths(3) Then Return False

        End If

        If Not FirstRectangle.CornerStyles Is Nothing And Not SecondRectangle.CornerStyles Is Nothing Then
            If (FirstRectangle.CornerStyles(0) <> SecondRectangle.CornerStyles(0)) Then Return False
            If (FirstRectangle.CornerStyles(1) <> SecondRectangle.CornerStyles(1)) Then Return False
            If (FirstRectangle.CornerStyles(2) <> SecondRectangle.CornerStyles(2)) Then Return False
            If (FirstRectangle.CornerStyles(3) <> SecondRectangle.CornerStyles(3)) Then Return False
        End If
        If Not FirstRectangle.CornerSwitch Is Nothing And Not SecondRectangle.CornerSwitch Is Nothing Then
            If FirstRectangle.CornerSwitch(0) <> SecondRectangle.CornerSwitch(0) Then Return False
            If FirstRectangle.CornerSwitch(1) <> SecondRectangle.CornerSwitch(1) Then Return False
            If FirstRectangle.CornerSwitch(2) <> SecondRectangle.CornerSwitch(2) Then Return False
            If FirstRectangle.CornerSwitch(3) <> SecondRectangle.CornerSwitch(3) Then Return False
        End If
        If (Not FirstRectangle.Length = SecondRectangle.Length) Then Return False
        If (Not FirstRectangle.Width = SecondRectangle.Width) Then Return False

        If (Not FirstRectangle.CornerLength = SecondRectangle.CornerLength) Then Return False
        If (Not FirstRectangle.CornerStyle = SecondRectangle.CornerStyle) Then Return False

        Return True
    End Operator
    ''' <summary>
    ''' Declared as the negation of =, since Visual Basic requires the two operators to be defined
    ''' as a pair.
    ''' </summary>
    Public Shared Operator <>(ByVal FirstRectangle As XCAMRectangle, ByVal SecondRectangle As XCAMRectangle) As Boolean

        If FirstRectangle = SecondRectangle Then
            Return False
        Else
            Return True
        End If


    End Operator
    ''' <summary>
    ''' Creates a rectangle with the same format and unit settings. _Length and _Width are copied
    ''' raw, so no unit conversion runs, and each corner list is copied into a new list so edits to
    ''' the clone do not reach this rectangle. A list that is Nothing here leaves the clone with the
    ''' constructor's four default entries.
    ''' </summary>
    Public Overrides Function Clone() As XCAMPrimitive

        Dim myRectangle As New XCAMRectangle(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
        myRectangle._Length = Me._Length
        myRectangle._Width = Me._Width
        If Not Me.CornerLengths Is Nothing Then
            Dim cl As New List(Of Double)
            Dim cldb As Double
            For Each cldb In Me.CornerLengths
                cl.Add(cldb)
            Next
            myRectangle.CornerLengths = cl
        End If
        If Not Me.CornerStyles Is Nothing Then
            Dim cs As New List(Of XCAMCornerStyle)
            Dim csdb As XCAMCornerStyle
            For Each csdb In Me.CornerStyles
                cs.Add(csdb)
            Next
            myRectangle.CornerStyles = cs
        End If
        If Not Me.CornerSwitch Is Nothing Then
            Dim sw As New List(Of Boolean)
            Dim swdb As Boolean
            For Each swdb In Me.CornerSwitch
                sw.Add(swdb)
            Next
            myRectangle.CornerSwitch = sw
        End If

        Return myRectangle

    End Function

    ''' <summary>
    ''' Sets the element name and type, zero length and width, and four default corners: Straight
    ''' style, 0 length and True switch. Every list therefore starts with four entries, which the
    ''' corner getters and the switch test in GenerateNode index directly.
    ''' </summary>
    Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ElementName = "Rect"
        Me.Type = XCAMPrimitiveType.Rectangle
        Length = 0
        Width = 0

        Add_CornerStyle(XCAMCornerStyle.Straight)
        Add_CornerStyle(XCAMCornerStyle.Straight)
        Add_CornerStyle(XCAMCornerStyle.Straight)
        Add_CornerStyle(XCAMCornerStyle.Straight)

        Add_CornerLength(0)
        Add_CornerLength(0)
        Add_CornerLength(0)
        Add_CornerLength(0)

        Add_CornerSwitch(True)
        Add_CornerSwitch(True)
        Add_CornerSwitch(True)
        Add_CornerSwitch(True)

    End Sub

    ''' <summary>
    ''' Takes length and width in ReadUnits plus optional per-corner values whose defaults match the
    ''' plain constructor. Each list is seeded with four defaults first, so the per-corner setters
    ''' only overwrite their own slot. Corner lengths are converted from ReadUnits, like Length and
    ''' Width.
    ''' </summary>
    Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units, ByVal tLength As Double, ByVal tWidth As Double, Optional ByVal tUpperLeftCornerLength As Double = 0, Optional ByVal tUpperRightCornerLength As Double = 0, Optional ByVal tLowerLeftCornerLength As Double = 0, Optional ByVal tLowerRightCornerLength As Double = 0, Optional ByVal tUpperLeftCornerStyle As XCAMCornerStyle = XCAMCornerStyle.Straight, Optional ByVal tUpperRightCornerStyle As XCAMCornerStyle = XCAMCornerStyle.Straight, Optional ByVal tLowerLeftCornerStyle As XCAMCornerStyle = XCAMCornerStyle.Straight, Optional ByVal tLowerRightCornerStyle As XCAMCornerStyle = XCAMCornerStyle.Straight, Optional ByVal tUpperLeftCornerSwitch As Boolean = True, Optional ByVal tUpperRightCornerSwitch As Boolean = True, Optional ByVal tLowerLeftCornerSwitch As Boolean = True, Optional ByVal tLowerRightCornerSwitch As Boolean = True)

        MyBase.New(Format, rUnits, sUnits, eUnits)

        Me.Type = XCAMPrimitiveType.Rectangle
        ElementName = "Rect"
        Length = tLength
        Width = tWidth

        Add_CornerLength(0)
        Add_CornerLength(0)
        Add_CornerLength(0)
        Add_CornerLength(0)

        UpperLeftCornerLength(tUpperLeftCornerLength)
        UpperRightCornerLength(tUpperRightCornerLength)
        LowerLeftCornerLength(tLowerLeftCornerLength)
        LowerRightCornerLength(tLowerRightCornerLength)

        Add_CornerStyle(XCAMCornerStyle.Straight)
        Add_CornerStyle(XCAMCornerStyle.Straight)
        Add_CornerStyle(XCAMCornerStyle.Straight)
        Add_CornerStyle(XCAMCornerStyle.Straight)

        UpperLeftCornerStyle(tUpperLeftCornerStyle)
        UpperRightCornerStyle(tUpperRightCornerStyle)
        LowerLeftCornerStyle(tLowerLeftCornerStyle)
        LowerRightCornerStyle(tLowerRightCornerStyle)

        Add_CornerSwitch(True)
        Add_CornerSwitch(True)
        Add_CornerSwitch(True)
        Add_CornerSwitch(True)

        UpperLeftCornerSwitch(tUpperLeftCornerSwitch)
        UpperRightCornerSwitch(tUpperRightCornerSwitch)
        LowerLeftCornerSwitch(tLowerLeftCornerSwitch)
        LowerRightCornerSwitch(tLowerRightCornerSwitch)

    End Sub

End Class
