' Models a square primitive: a size plus three per-corner lists for length, style and an on/off
' flag, indexed 0 upper left, 1 upper right, 2 lower left and 3 lower right, and moves it to and
' from an XML element. Size and the per-corner lengths pass through ConvertUnits from read units
' into store units when set, and Size is converted into extract units when read back. Read parses
' each attribute and routes every corner value through the per-corner setters, which pad or trim a
' list to four entries before writing into it. GenerateNode reverses this, writing one word or
' number when all corners agree and a comma or space separated list otherwise. Equality and
' serialisation index the first four entries directly, so the lists must hold at least four.
' Option Compare Text makes the element name, attribute name and style name matches below
' case-insensitive.
Option Compare Text
Imports System.Xml
Imports PrilaRo
Imports Geometry

''' <summary>
''' Both constructors leave every corner list with exactly four entries; only assigning a list
''' through a property or calling the Add_ methods can change that count.
''' </summary>
Public Class XCAMSquare
    Inherits XCAMPrimitive
    ''' <summary>
    ''' Tag checked by Read(Node) and created by GenerateNode; both constructors set it to "Square",
    ''' and being Protected it can be reassigned by derived types.
    ''' </summary>
    Protected ElementName As String
    ''' <summary>
    ''' Held in store units; only the Size property converts on the way in and out, while
    ''' RoundValues and Clone work on this raw number.
    ''' </summary>
    Private _Size As Double
    Private _CornerStyles As List(Of XCAMCornerStyle) 'one for each corner
    Private _CornerLengths As List(Of Double) 'one for each corner
    ''' <summary>
    ''' One flag per corner in the same index order; missing entries are filled with True, and
    ''' GenerateNode writes the attribute only when a flag is False.
    ''' </summary>
    Private _CornerSwitch As List(Of Boolean)

    ''' <summary>
    ''' The setter treats value as read units and the getter returns extract units, so reading back
    ''' a value just set gives the same number only when those two unit settings are equal.
    ''' </summary>
    Public Property Size() As Double
        Set(ByVal value As Double)
            _Size = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
        Get
            Return ConvertUnits(_Size, StoreUnits, ExtractUnits)
        End Get
    End Property
    ''' <summary>
    ''' Hands out the held list itself, so a caller that adds to or edits the returned list changes
    ''' this square directly, bypassing the four-entry padding.
    ''' </summary>
    Public Property CornerStyles() As List(Of XCAMCornerStyle)
        Set(ByVal value As List(Of XCAMCornerStyle))
            _CornerStyles = value
        End Set
        Get
            Return _CornerStyles
        End Get
    End Property
    Public Property CornerLengths() As List(Of Double)
        Set(ByVal value As List(Of Double))
            _CornerLengths = value
        End Set
        Get
            Return _CornerLengths
        End Get
    End Property
    Public Property CornerSwitch() As List(Of Boolean)
        Set(ByVal value As List(Of Boolean))
            _CornerSwitch = value
        End Set
        Get
            Return _CornerSwitch
        End Get
    End Property
    ''' <summary>
    ''' Returns 0 when there is no list and -1 when fewer or more than four lengths
    ''' are held. Otherwise it returns the shared length, in store units and unconverted, or -1 if
    ''' the lengths differ. For example, {0.5,0.5,0.5,0.5} gives 0.5 and {0.5,0,0.5,0.5} gives -1.
    ''' All zeros give 0, the same as no list.
    ''' </summary>
    Public Function CornerLength() As Double
        CornerLength = 0
        If CornerLengths Is Nothing Then Exit Function
        If CornerLengths.Count < 4 Then Return -1
        If CornerLengths.Count > 4 Then Return -1
        If CornerLengths(0) = CornerLengths(1) And CornerLengths(0) = CornerLengths(2) And CornerLengths(0) = CornerLengths(3) Then Return CornerLengths(0)
        Return -1
    End Function
    ''' <summary>
    ''' Replaces any existing list with four equal entries and stores Length as given, without the
    ''' read-to-store conversion that the per-corner length setters apply.
    ''' </summary>
    Public Sub CornerLength(ByVal Length As Double)
        CornerLengths = New List(Of Double)
        CornerLengths.Add(Length)
        CornerLengths.Add(Length)
        CornerLengths.Add(Length)
        CornerLengths.Add(Length)
    End Sub
    ''' <summary>
    ''' Summarises the styles: Nothing gives None, fewer than four gives Mixed, more than four gives
    ''' None, four equal entries give that style, and anything else gives Mixed. For example
    ''' {Round,Round,Round,Round} gives Round and {Round,Straight,Round,Round} gives Mixed.
    ''' </summary>
    Public Function CornerStyle() As XCAMCornerStyle
        CornerStyle = XCAMCornerStyle.None
        If CornerStyles Is Nothing Then Exit Function
        If CornerStyles.Count < 4 Then Return XCAMCornerStyle.Mixed
        If CornerStyles.Count > 4 Then Return XCAMCornerStyle.None
        If CornerStyles(0) = CornerStyles(1) And CornerStyles(0) = CornerStyles(2) And CornerStyles(0) = CornerStyles(3) Then Return CornerStyles(0)
        Return XCAMCornerStyle.Mixed
    End Function
    ''' <summary>
    ''' Replaces any existing list with four copies of Style, so after this call CornerStyle()
    ''' returns Style.
    ''' </summary>
    Public Sub CornerStyle(ByVal Style As XCAMCornerStyle)
        CornerStyles = New List(Of XCAMCornerStyle)
        CornerStyles.Add(Style)
        CornerStyles.Add(Style)
        CornerStyles.Add(Style)
        CornerStyles.Add(Style)
    End Sub
    ''' <summary>
    ''' The three Add_ methods create the list on first use and append without any limit; a fifth
    ''' style makes CornerStyle() return None, and a fifth length makes CornerLength() return -1.
    ''' </summary>
    Public Sub Add_CornerStyle(ByVal Style As XCAMCornerStyle)
        If CornerStyles Is Nothing Then CornerStyles = New List(Of XCAMCornerStyle)
        CornerStyles.Add(Style)
    End Sub
    Public Sub Add_CornerLength(ByVal Length As Double)
        If CornerLengths Is Nothing Then CornerLengths = New List(Of Double)
        CornerLengths.Add(Length)
    End Sub
    Public Sub Add_CornerSwitch(ByVal Switch As Boolean)
        If CornerSwitch Is Nothing Then CornerSwitch = New List(Of Boolean)
        CornerSwitch.Add(Switch)
    End Sub
    ''' <summary>
    ''' Brings the list to exactly four entries: Nothing becomes four Straight, a short list is
    ''' padded with Straight at its end, and a long list loses every entry past index 3.
    ''' </summary>
    Private Sub EnsureFourCornerStyles()
        If CornerStyles Is Nothing = False Then
            If CornerStyles.Count <= 4 Then
                For i = 1 To 4 - CornerStyles.Count
                    Add_CornerStyle(XCAMCornerStyle.Straight)
                Next
            Else
                ' Removing from the end keeps the lower indexes valid while the loop runs; with
                ' six entries it removes index 5 and then index 4.
                For i = CornerStyles.Count - 1 To 4 Step -1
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
    ''' Same padding and trimming as the style version, with 0.0 as the filler for missing corners.
    ''' </summary>
    Private Sub EnsureFourCornerLengths()
        If CornerLengths Is Nothing = False Then
            If CornerLengths.Count <= 4 Then
                For i = 1 To 4 - CornerLengths.Count
                    Add_CornerLength(0.0)
                Next
            Else
                For i = CornerLengths.Count - 1 To 4 Step -1
                    CornerLengths.RemoveAt(i)
                Next
            End If
        Else
            Add_CornerLength(0.0)
            Add_CornerLength(0.0)
            Add_CornerLength(0.0)
            Add_CornerLength(0.0)
        End If
    End Sub
    ''' <summary>
    ''' Same padding and trimming again, with True as the filler for missing corners.
    ''' </summary>
    Private Sub EnsureFourCornerSwitches()
        If CornerSwitch Is Nothing = False Then
            If CornerSwitch.Count <= 4 Then
                For i = 1 To 4 - CornerSwitch.Count
                    Add_CornerSwitch(True)
                Next
            Else
                For i = CornerSwitch.Count - 1 To 4 Step -1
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
    ''' The Ensure call changes the held list, so even reading one corner can turn Nothing into four
    ''' defaults or drop extra entries, which then alters CornerLength(), equality and GenerateNode.
    ''' The value comes back in store units, unconverted.
    ''' </summary>
    Public Function UpperLeftCornerLength() As Double
        Call EnsureFourCornerLengths()

        Return CornerLengths.Item(0)
    End Function
    ''' <summary>
    ''' The enum is returned as its underlying Integer value; the Ensure call can modify the list,
    ''' as with the length getter.
    ''' </summary>
    Public Function UpperLeftCornerStyle() As Integer
        Call EnsureFourCornerStyles()

        Return CornerStyles.Item(0)
    End Function
    Public Function UpperLeftCornerSwitch() As Boolean
        Call EnsureFourCornerSwitches()

        Return CornerSwitch.Item(0)
    End Function
    ''' <summary>
    ''' Pads or trims the list to four entries in place, then overwrites only index 0. The length is
    ''' converted from read units to store units in both branches, so the getter hands back store
    ''' units rather than the units passed in here.
    ''' </summary>
    Public Sub UpperLeftCornerLength(ByVal Length As Double)
        If CornerLengths Is Nothing = False Then
            If CornerLengths.Count <= 4 Then
                For i = 1 To 4 - CornerLengths.Count
                    Add_CornerLength(0.0)
                Next
            Else
                For i = CornerLengths.Count - 1 To 4 Step -1
                    CornerLengths.RemoveAt(i)
                Next
            End If
            CornerLengths.Item(0) = ConvertUnits(Length, ReadUnits, StoreUnits)
        Else
            ' With no list yet, a new four-entry list is built with the given length at index 0
            ' and zeros for the other three corners.
            Add_CornerLength(ConvertUnits(Length, ReadUnits, StoreUnits))
            Add_CornerLength(0)
            Add_CornerLength(0)
            Add_CornerLength(0)
        End If
    End Sub
    ''' <summary>
    ''' Same pad, trim and overwrite as the length setter, with Straight filling the other corners
    ''' and no unit conversion.
    ''' </summary>
    Public Sub UpperLeftCornerStyle(ByVal Style As XCAMCornerStyle)
        If CornerStyles Is Nothing = False Then
            If CornerStyles.Count <= 4 Then
                For i = 1 To 4 - CornerStyles.Count
                    Add_CornerStyle(XCAMCornerStyle.Straight)
                Next
            Else
                For i = CornerStyles.Count - 1 To 4 Step -1
                    CornerStyles.RemoveAt(i)
                Next
            End If
            CornerStyles.Item(0) = Style
        Else
            Add_CornerStyle(Style)
            Add_CornerStyle(XCAMCornerStyle.Straight)
            Add_CornerStyle(XCAMCornerStyle.Straight)
            Add_CornerStyle(XCAMCornerStyle.Straight)
        End If
    End Sub
    ''' <summary>
    ''' Same pattern again, with True filling the other corners when a list is created or padded.
    ''' </summary>
    Public Sub UpperLeftCornerSwitch(ByVal Switch As Boolean)
        If CornerSwitch Is Nothing = False Then
            If CornerSwitch.Count <= 4 Then
                For i = 1 To 4 - CornerSwitch.Count
                    Add_CornerSwitch(True)
                Next
            Else
                For i = CornerSwitch.Count - 1 To 4 Step -1
                    CornerSwitch.RemoveAt(i)
                Next
            End If
            CornerSwitch.Item(0) = Switch
        Else
            Add_CornerSwitch(Switch)
            Add_CornerSwitch(True)
            Add_CornerSwitch(True)
            Add_CornerSwitch(True)
        End If
    End Sub
    ''' <summary>
    ''' Index 1 holds the upper right corner; like every corner getter, it first forces the list to
    ''' four entries.
    ''' </summary>
    Public Function UpperRightCornerLength() As Double
        Call EnsureFourCornerLengths()

        Return CornerLengths.Item(1)
    End Function
    Public Function UpperRightCornerStyle() As Integer
        Call EnsureFourCornerStyles()

        Return CornerStyles.Item(1)
    End Function
    Public Function UpperRightCornerSwitch() As Boolean
        Call EnsureFourCornerSwitches()

        Return CornerSwitch.Item(1)
    End Function
    ''' <summary>
    ''' Writes index 1, or builds a list with the converted length in second place and zeros
    ''' elsewhere.
    ''' </summary>
    Public Sub UpperRightCornerLength(ByVal Length As Double)
        If CornerLengths Is Nothing = False Then
            If CornerLengths.Count <= 4 Then
                For i = 1 To 4 - CornerLengths.Count
                    Add_CornerLength(0.0)
                Next
            Else
                For i = CornerLengths.Count - 1 To 4 Step -1
                    CornerLengths.RemoveAt(i)
                Next
            End If
            CornerLengths.Item(1) = ConvertUnits(Length, ReadUnits, StoreUnits)
        Else
            Add_CornerLength(0)
            Add_CornerLength(ConvertUnits(Length, ReadUnits, StoreUnits))
            Add_CornerLength(0)
            Add_CornerLength(0)
        End If
    End Sub
    Public Sub UpperRightCornerStyle(ByVal Style As XCAMCornerStyle)
        If CornerStyles Is Nothing = False Then
            If CornerStyles.Count <= 4 Then
                For i = 1 To 4 - CornerStyles.Count
                    Add_CornerStyle(XCAMCornerStyle.Straight)
                Next
            Else
                For i = CornerStyles.Count - 1 To 4 Step -1
                    CornerStyles.RemoveAt(i)
                Next
            End If
            CornerStyles.Item(1) = Style
        Else
            Add_CornerStyle(XCAMCornerStyle.Straight)
            Add_CornerStyle(Style)
            Add_CornerStyle(XCAMCornerStyle.Straight)
            Add_CornerStyle(XCAMCornerStyle.Straight)
        End If
    End Sub
    Public Sub UpperRightCornerSwitch(ByVal Switch As Boolean)
        If CornerSwitch Is Nothing = False Then
            If CornerSwitch.Count <= 4 Then
                For i = 1 To 4 - CornerSwitch.Count
                    Add_CornerSwitch(True)
                Next
            Else
                For i = CornerSwitch.Count - 1 To 4 Step -1
                    CornerSwitch.RemoveAt(i)
                Next
            End If
            CornerSwitch.Item(1) = Switch
        Else
            Add_CornerSwitch(True)
            Add_CornerSwitch(Switch)
            Add_CornerSwitch(True)
            Add_CornerSwitch(True)
        End If
    End Sub
    ''' <summary>
    ''' Index 2 holds the lower left corner, matching the third position in the comma lists that
    ''' Read parses and GenerateNode writes.
    ''' </summary>
    Public Function LowerLeftCornerLength() As Double
        Call EnsureFourCornerLengths()

        Return CornerLengths.Item(2)
    End Function
    Public Function LowerLeftCornerStyle() As Integer
        Call EnsureFourCornerStyles()

        Return CornerStyles.Item(2)
    End Function
    Public Function LowerLeftCornerSwitch() As Boolean
        Call EnsureFourCornerSwitches()

        Return CornerSwitch.Item(2)
    End Function
    ''' <summary>
    ''' Writes index 2, or builds a list with the converted length in third place and zeros
    ''' elsewhere.
    ''' </summary>
    Public Sub LowerLeftCornerLength(ByVal Length As Double)
        If CornerLengths Is Nothing = False Then
            If CornerLengths.Count <= 4 Then
                For i = 1 To 4 - CornerLengths.Count
                    Add_CornerLength(0.0)
                Next
            Else
                For i = CornerLengths.Count - 1 To 4 Step -1
                    CornerLengths.RemoveAt(i)
                Next
            End If
            CornerLengths.Item(2) = ConvertUnits(Length, ReadUnits, StoreUnits)
        Else
            Add_CornerLength(0)
            Add_CornerLength(0)
            Add_CornerLength(ConvertUnits(Length, ReadUnits, StoreUnits))
            Add_CornerLength(0)
        End If
    End Sub
    Public Sub LowerLeftCornerStyle(ByVal Style As XCAMCornerStyle)
        If CornerStyles Is Nothing = False Then
            If CornerStyles.Count <= 4 Then
                For i = 1 To 4 - CornerStyles.Count
                    Add_CornerStyle(XCAMCornerStyle.Straight)
                Next
            Else
                For i = CornerStyles.Count - 1 To 4 Step -1
                    CornerStyles.RemoveAt(i)
                Next
            End If
            CornerStyles.Item(2) = Style
        Else
            Add_CornerStyle(XCAMCornerStyle.Straight)
            Add_CornerStyle(XCAMCornerStyle.Straight)
            Add_CornerStyle(Style)
            Add_CornerStyle(XCAMCornerStyle.Straight)
        End If
    End Sub
    Public Sub LowerLeftCornerSwitch(ByVal Switch As Boolean)
        If CornerSwitch Is Nothing = False Then
            If CornerSwitch.Count <= 4 Then
                For i = 1 To 4 - CornerSwitch.Count
                    Add_CornerSwitch(True)
                Next
            Else
                For i = CornerSwitch.Count - 1 To 4 Step -1
                    CornerSwitch.RemoveAt(i)
                Next
            End If
            CornerSwitch.Item(2) = Switch
        Else
            Add_CornerSwitch(True)
            Add_CornerSwitch(True)
            Add_CornerSwitch(Switch)
            Add_CornerSwitch(True)
        End If
    End Sub
    ''' <summary>
    ''' Index 3 holds the lower right corner, the last of the four positions.
    ''' </summary>
    Public Function LowerRightCornerLength() As Double
        Call EnsureFourCornerLengths()

        Return CornerLengths.Item(3)
    End Function
    Public Function LowerRightCornerStyle() As Integer
        Call EnsureFourCornerStyles()

        Return CornerStyles.Item(3)
    End Function
    Public Function LowerRightCornerSwitch() As Boolean
        Call EnsureFourCornerSwitches()

        Return CornerSwitch.Item(3)
    End Function
    ''' <summary>
    ''' Writes index 3, or builds a list with the converted length in fourth place and zeros
    ''' elsewhere.
    ''' </summary>
    Public Sub LowerRightCornerLength(ByVal Length As Double)
        If CornerLengths Is Nothing = False Then
            If CornerLengths.Count <= 4 Then
                For i = 1 To 4 - CornerLengths.Count
                    Add_CornerLength(0.0)
                Next
            Else
                For i = CornerLengths.Count - 1 To 4 Step -1
                    CornerLengths.RemoveAt(i)
                Next
            End If
            CornerLengths.Item(3) = ConvertUnits(Length, ReadUnits, StoreUnits)
        Else
            Add_CornerLength(0)
            Add_CornerLength(0)
            Add_CornerLength(0)
            Add_CornerLength(ConvertUnits(Length, ReadUnits, StoreUnits))
        End If
    End Sub
    Public Sub LowerRightCornerStyle(ByVal Style As XCAMCornerStyle)
        If CornerStyles Is Nothing = False Then
            If CornerStyles.Count <= 4 Then
                For i = 1 To 4 - CornerStyles.Count
                    Add_CornerStyle(XCAMCornerStyle.Straight)
                Next
            Else
                For i = CornerStyles.Count - 1 To 4 Step -1
                    CornerStyles.RemoveAt(i)
                Next
            End If
            CornerStyles.Item(3) = Style
        Else
            Add_CornerStyle(XCAMCornerStyle.Straight)
            Add_CornerStyle(XCAMCornerStyle.Straight)
            Add_CornerStyle(XCAMCornerStyle.Straight)
            Add_CornerStyle(Style)
        End If
    End Sub
    Public Sub LowerRightCornerSwitch(ByVal Switch As Boolean)
        If CornerSwitch Is Nothing = False Then
            If CornerSwitch.Count <= 4 Then
                For i = 1 To 4 - CornerSwitch.Count
                    Add_CornerSwitch(True)
                Next
            Else
                For i = CornerSwitch.Count - 1 To 4 Step -1
                    CornerSwitch.RemoveAt(i)
                Next
            End If
            CornerSwitch.Item(3) = Switch
        Else
            Add_CornerSwitch(True)
            Add_CornerSwitch(True)
            Add_CornerSwitch(True)
            Add_CornerSwitch(Switch)
        End If
    End Sub

    ''' <summary>
    ''' Only the size is rounded; corner lengths keep their full precision.
    ''' </summary>
    Public Overrides Sub RoundValues()
        _Size = RoundValue(_Size, StoreUnits)
    End Sub
    ''' <summary>
    ''' Changes only the unit setting; no stored number is rescaled, so after a Store change _Size
    ''' keeps its number and is read as the new store units. The Recurse argument plays no part
    ''' here.
    ''' </summary>
    Public Overrides Sub ChangeUnits(ByVal uType As UnitType, ByVal xUnits As Units, ByVal Recurse As RecursionType)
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
    ''' Any exception is caught here, both from loading the file and from Read(Node), including the
    ''' bare Exception thrown for a malformed corner list. The user sees a message, details go to
    ''' the trace, and False comes back, while attributes handled before the failure stay applied.
    ''' </summary>
    Public Overrides Function Read(ByVal XMLFilename As String) As Boolean
        Dim XMLDoc As New XmlDocument
        Read = True
        Try
            XMLDoc.Load(XMLFilename)
            Return Me.Read(XMLDoc.DocumentElement)
        Catch ex As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            Trace.WriteLine(ex.ToString)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Attributes are applied in document order, each through the same setters a caller would use,
    ''' so values arriving in read units end up in store units. Returns True when the element name
    ''' matches, even if some attributes were unrecognised and ignored.
    ''' </summary>
    Public Overrides Function Read(ByVal Node As XmlNode) As Boolean
        Read = True
        ' Because of Option Compare Text, an element named "square" also matches "Square".
        If Node.Name = ElementName Then
            Dim XMLAttribute As XmlAttribute
            For Each XMLAttribute In Node.Attributes
                Select Case XMLAttribute.Name
                    Case "ID"
                        ID = XMLAttribute.Value
                    Case "Size"
                        ' CDbl follows the current culture and throws on text it cannot parse; the
                        ' Size setter then converts the number from read units to store units.
                        Size = CDbl(XMLAttribute.Value)
                    Case "CornerStyle"
                        Select Case XMLAttribute.Value
                            Case "Straight"
                                ' Each named style first resets the list to an empty one, not
                                ' Nothing, so the first setter call pads it to four Straight
                                ' entries and the four calls then overwrite every slot.
                                CornerStyles = New List(Of XCAMCornerStyle)
                                UpperLeftCornerStyle(XCAMCornerStyle.Straight)
                                UpperRightCornerStyle(XCAMCornerStyle.Straight)
                                LowerLeftCornerStyle(XCAMCornerStyle.Straight)
                                LowerRightCornerStyle(XCAMCornerStyle.Straight)
                            Case "Round"
                                CornerStyles = New List(Of XCAMCornerStyle)
                                UpperLeftCornerStyle(XCAMCornerStyle.Round)
                                UpperRightCornerStyle(XCAMCornerStyle.Round)
                                LowerLeftCornerStyle(XCAMCornerStyle.Round)
                                LowerRightCornerStyle(XCAMCornerStyle.Round)
                            Case "Chamfer"
                                CornerStyles = New List(Of XCAMCornerStyle)
                                UpperLeftCornerStyle(XCAMCornerStyle.Chamfer)
                                UpperRightCornerStyle(XCAMCornerStyle.Chamfer)
                                LowerLeftCornerStyle(XCAMCornerStyle.Chamfer)
                                LowerRightCornerStyle(XCAMCornerStyle.Chamfer)
                            Case Else
                                ' A value with no comma that is none of the three names is
                                ' silently ignored, leaving the current styles in place.
                                If XMLAttribute.Value.Contains(",") Then
                                    Dim firstarray() As String = XMLAttribute.Value.Split(",")
                                    ' Exactly four comma-separated parts are required; "S,R,C"
                                    ' gives three and reaches the Throw.
                                    If firstarray.Length = 4 Then
                                        For i = 1 To 4
                                            ' Parts are upper-cased but not trimmed, so "S, R,C,C"
                                            ' leaves " R" unmatched. Any letter other than S, R or
                                            ' C leaves that corner's existing style in place.
                                            Dim letter = firstarray(i - 1).ToUpper
                                            If letter = "S" Then
                                                Select Case i
                                                    Case 1
                                                        UpperLeftCornerStyle(XCAMCornerStyle.Straight)
                                                    Case 2
                                                        UpperRightCornerStyle(XCAMCornerStyle.Straight)
                                                    Case 3
                                                        LowerLeftCornerStyle(XCAMCornerStyle.Straight)
                                                    Case 4
                                                        LowerRightCornerStyle(XCAMCornerStyle.Straight)
                                                End Select
                                            ElseIf letter = "R" Then
                                                Select Case i
                                                    Case 1
                                                        UpperLeftCornerStyle(XCAMCornerStyle.Round)
                                                    Case 2
                                                        UpperRightCornerStyle(XCAMCornerStyle.Round)
                                                    Case 3
                                                        LowerLeftCornerStyle(XCAMCornerStyle.Round)
                                                    Case 4
                                                        LowerRightCornerStyle(XCAMCornerStyle.Round)
                                                End Select
                                            ElseIf letter = "C" Then
                                                Select Case i
                                                    Case 1
                                                        UpperLeftCornerStyle(XCAMCornerStyle.Chamfer)
                                                    Case 2
                                                        UpperRightCornerStyle(XCAMCornerStyle.Chamfer)
                                                    Case 3
                                                        LowerLeftCornerStyle(XCAMCornerStyle.Chamfer)
                                                    Case 4
                                                        LowerRightCornerStyle(XCAMCornerStyle.Chamfer)
                                                End Select
                                            End If
                                        Next
                                    Else
                                        Throw New Exception
                                    End If
                                End If
                        End Select
                    Case "CornerLength"
                        ' Comma form sets each corner separately, e.g. "0.5,0,0.5,0.5" sets only
                        ' the upper right to zero; any count other than four throws, and each part
                        ' passes through CDbl and the read-to-store conversion.
                        If XMLAttribute.Value.Contains(",") Then
                            Dim firstarray() As String = XMLAttribute.Value.Split(",")
                            If firstarray.Length = 4 Then
                                Dim value As Double
                                For i = 1 To 4
                                    value = CDbl(firstarray(i - 1))
                                    Select Case i
                                        Case 1
                                            UpperLeftCornerLength(value)
                                        Case 2
                                            UpperRightCornerLength(value)
                                        Case 3
                                            LowerLeftCornerLength(value)
                                        Case 4
                                            LowerRightCornerLength(value)
                                    End Select
                                Next
                            Else
                                Throw New Exception
                            End If
                        Else
                            ' A single number, e.g. "0.5", is parsed four times and given to all
                            ' four corners.
                            UpperLeftCornerLength(CDbl(XMLAttribute.Value))
                            UpperRightCornerLength(CDbl(XMLAttribute.Value))
                            LowerLeftCornerLength(CDbl(XMLAttribute.Value))
                            LowerRightCornerLength(CDbl(XMLAttribute.Value))
                        End If
                    Case "CornerSwitch"
                        ' Clearing the list lets the first setter below build a fresh list with
                        ' True in the other slots; if no token is applied, the flags stay Nothing.
                        CornerSwitch = Nothing
                        Dim sdatavalue As String = XMLAttribute.Value
                        ' Splits on single spaces and keeps token positions, so "1  0" gives "1",
                        ' "" and "0": the empty token is skipped and "0" lands on the lower left.
                        ' Tokens after the fourth are ignored, and CBool accepts "1", "0", "True"
                        ' and "False".
                        Dim parray() As String = sdatavalue.Split(" ")
                        If parray Is Nothing = False Then
                            For i = 0 To parray.Length - 1
                                If parray(i) <> "" Then
                                    Select Case i
                                        Case 0
                                            UpperLeftCornerSwitch(CBool(parray(i)))
                                        Case 1
                                            UpperRightCornerSwitch(CBool(parray(i)))
                                        Case 2
                                            LowerLeftCornerSwitch(CBool(parray(i)))
                                        Case 3
                                            LowerRightCornerSwitch(CBool(parray(i)))
                                    End Select
                                End If
                            Next
                        End If
                End Select
            Next 'Attributes in 'Node' 
            For Each XMLElement As XmlNode In Node.ChildNodes
                Select Case XMLElement.Name
                End Select
            Next
        Else
            ' The message is shown and False returned without touching any field.
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Return False
        End If

    End Function
    ''' <summary>
    ''' Joins the first four entries with commas, e.g. {0.5,0,0.5,0.5} gives "0.5,0,0.5,0.5"; the
    ''' list must hold at least four entries, and values are written as stored, without unit
    ''' conversion.
    ''' </summary>
    Public Sub WriteCornerLengthsAttribute(ByVal CornerLengths As List(Of Double), ByRef Attribute As XmlAttribute)
        Dim tFirstString As String = ""
        For i = 1 To 4
            If i <> 1 Then tFirstString &= ","
            tFirstString &= CStr(CornerLengths.Item(i - 1))
        Next
        Attribute.Value = tFirstString
    End Sub
    ''' <summary>
    ''' Writes one letter per corner, the same S, R and C letters Read accepts. A style outside
    ''' those three adds nothing but keeps its comma, so {Straight,Mixed,Round,Chamfer} gives
    ''' "S,,R,C".
    ''' </summary>
    Public Sub WriteCornerStylesAttribute(ByVal CornerStyles As List(Of XCAMCornerStyle), ByRef Attribute As XmlAttribute)
        Dim tFirstString As String = ""
        For i = 1 To 4
            If i <> 1 Then tFirstString &= ","
            Select Case CornerStyles(i - 1)
                Case XCAMCornerStyle.Straight
                    tFirstString &= "S"
                Case XCAMCornerStyle.Round
                    tFirstString &= "R"
                Case XCAMCornerStyle.Chamfer
                    tFirstString &= "C"
            End Select
        Next
        Attribute.Value = tFirstString
    End Sub
    ''' <summary>
    ''' Builds a detached element with the same attribute names Read accepts, omitting attributes
    ''' that hold only their defaults: ID when Nothing, lengths when all zero, styles when all
    ''' Straight and switches when all True. The caller must append the returned node itself.
    ''' </summary>
    Public Overrides Function GenerateNode(ByVal XMLDoc As System.Xml.XmlDocument) As System.Xml.XmlNode
        Dim XMLElement As System.Xml.XmlElement
        Dim XMLAttribute As System.Xml.XmlAttribute
        XMLElement = XMLDoc.CreateElement(ElementName)

        If ID Is Nothing = False Then
            XMLAttribute = XMLDoc.CreateAttribute("ID")
            XMLAttribute.Value = ID
            XMLElement.SetAttributeNode(XMLAttribute)
        End If
        XMLAttribute = XMLDoc.CreateAttribute("Size")
        ' Size comes out in extract units, rounded for those units, and is turned into attribute
        ' text by implicit conversion.
        XMLAttribute.Value = RoundValue(Size, ExtractUnits)
        XMLElement.SetAttributeNode(XMLAttribute)

        ' CornerLength() gives 0 for no list or all zeros, so nothing is written; a shared value,
        ' e.g. 0.5, is written alone; -1 writes the full list when there are at least four
        ' entries. Four entries of -1 also yield -1 and are written as "-1,-1,-1,-1".
        If CornerLength() <> 0 Then 'Write the corner length abbreviated
            If CornerLength() <> -1 Then
                XMLAttribute = XMLDoc.CreateAttribute("CornerLength")
                XMLAttribute.Value = CornerLength()
                XMLElement.SetAttributeNode(XMLAttribute)
            ElseIf CornerLengths.Count >= 4 Then
                XMLAttribute = XMLDoc.CreateAttribute("CornerLength")
                WriteCornerLengthsAttribute(CornerLengths, XMLAttribute)
                XMLElement.SetAttributeNode(XMLAttribute)
            End If
        Else
            If CornerLengths Is Nothing = False AndAlso (CornerLengths(0) <> 0 Or CornerLengths(1) <> 0 Or CornerLengths(2) <> 0 Or CornerLengths(3) <> 0) Then
                XMLAttribute = XMLDoc.CreateAttribute("CornerLength")
                WriteCornerLengthsAttribute(CornerLengths, XMLAttribute)
                XMLElement.SetAttributeNode(XMLAttribute)
            End If
        End If

        ' All-Straight corners write no attribute, which Read treats the same as the constructor's
        ' Straight defaults.
        If CornerStyle() <> XCAMCornerStyle.Straight Then
            XMLAttribute = XMLDoc.CreateAttribute("CornerStyle")

            Select Case CornerStyle()
                ' None arises from a list longer than four or no list at all, and, like Mixed, is
                ' written as the per-corner letter list.
                Case XCAMCornerStyle.None
                    WriteCornerStylesAttribute(CornerStyles, XMLAttribute)
                Case XCAMCornerStyle.Mixed
                    WriteCornerStylesAttribute(CornerStyles, XMLAttribute)
                Case XCAMCornerStyle.Round
                    XMLAttribute.Value = "Round"
                Case XCAMCornerStyle.Chamfer
                    XMLAttribute.Value = "Chamfer"
            End Select
            XMLElement.SetAttributeNode(XMLAttribute)
        End If
        If CornerSwitch Is Nothing = False Then
            ' Only the first four flags decide whether the attribute is written at all.
            If (CornerSwitch(0) = False Or CornerSwitch(1) = False Or CornerSwitch(2) = False Or CornerSwitch(3) = False) Then
                XMLAttribute = XMLDoc.CreateAttribute("CornerSwitch")
                Dim Count As Integer = 0
                XMLAttribute.Value = ""
                ' Every held flag is written, not just four, as 1 or 0 separated by single spaces,
                ' e.g. {True,False,True,True} gives "1 0 1 1".
                For Each value In CornerSwitch
                    If Count <> 0 Then XMLAttribute.Value &= " "
                    If value = True Then
                        XMLAttribute.Value &= "1"
                    Else
                        XMLAttribute.Value &= "0"
                    End If
                    Count += 1
                Next
                XMLElement.SetAttributeNode(XMLAttribute)
            End If
        End If
        Return XMLElement
    End Function
    ''' <summary>
    ''' Builds a fresh document with this square as its root and saves it; unlike Read, failures
    ''' from Save are not caught here.
    ''' </summary>
    Public Overrides Sub Write(ByVal XMLFilename As String)
        Dim XMLDoc As New XmlDocument()
        Dim XMLNode As XmlNode
        XMLNode = GenerateNode(XMLDoc)
        XMLDoc.AppendChild(XMLNode)
        XMLDoc.Save(XMLFilename)
    End Sub
    ''' <summary>
    ''' Two Nothing squares are equal and one Nothing square is unequal. After that, each pair of
    ''' lists must be both Nothing or both present, the first four entries of each present pair must
    ''' match, and Size, CornerLength() and CornerStyle() must agree.
    ''' </summary>
    Public Shared Operator =(ByVal FirstSquare As XCAMSquare, ByVal SecondSquare As XCAMSquare) As Boolean
        If (FirstSquare Is Nothing And SecondSquare Is Nothing) Then Return True
        If (FirstSquare Is Nothing And SecondSquare Is Nothing = False) Or FirstSquare Is Nothing = False And (SecondSquare Is Nothing) Then
            Return False
        End If
        ' And binds tighter than Or, so this is six Nothing-mismatch pairs joined by Or; these And
        ' and Or forms do not short-circuit, so every test is evaluated.
        If FirstSquare.CornerLengths Is Nothing And SecondSquare.CornerLengths Is Nothing = False Or
            FirstSquare.CornerLengths Is Nothing = False And SecondSquare.CornerLengths Is Nothing Or
            FirstSquare.CornerStyles Is Nothing And SecondSquare.CornerStyles Is Nothing = False Or
            FirstSquare.CornerStyles Is Nothing = False And SecondSquare.CornerStyles Is Nothing Or
            FirstSquare.CornerSwitch Is Nothing And SecondSquare.CornerSwitch Is Nothing = False Or
            FirstSquare.CornerSwitch Is Nothing = False And SecondSquare.CornerSwitch Is Nothing Then Return False
        If FirstSquare.CornerLengths Is Nothing = False And SecondSquare.CornerLengths Is Nothing = False Then
            ' Each a = b = False reads as (a = b) = False, meaning the two entries differ; a list
            ' shorter than four entries throws here.
            If (FirstSquare.CornerLengths(0) = SecondSquare.CornerLengths(0) = False OrElse
                FirstSquare.CornerLengths(1) = SecondSquare.CornerLengths(1) = False OrElse
                FirstSquare.CornerLengths(2) = SecondSquare.CornerLengths(2) = False OrElse
                FirstSquare.CornerLengths(3) = SecondSquare.CornerLengths(3) = False) Then
                Return False
            End If
        End If

        If FirstSquare.CornerStyles Is Nothing = False And SecondSquare.CornerStyles Is Nothing = False Then
            If (FirstSquare.CornerStyles(0) <> SecondSquare.CornerStyles(0) OrElse
                FirstSquare.CornerStyles(1) <> SecondSquare.CornerStyles(1) OrElse
                FirstSquare.CornerStyles(2) <> SecondSquare.CornerStyles(2) OrElse
                FirstSquare.CornerStyles(3) <> SecondSquare.CornerStyles(3)) Then
                Return False
            End If
        End If

        If FirstSquare.CornerSwitch Is Nothing = False And SecondSquare.CornerSwitch Is Nothing = False Then
            If (FirstSquare.CornerSwitch(0) = SecondSquare.CornerSwitch(0) = False OrElse
                FirstSquare.CornerSwitch(1) = SecondSquare.CornerSwitch(1) = False OrElse
                FirstSquare.CornerSwitch(2) = SecondSquare.CornerSwitch(2) = False OrElse
                FirstSquare.CornerSwitch(3) = SecondSquare.CornerSwitch(3) = False) Then
                Return False
            End If
        End If


        ' The summaries catch count differences the index checks miss: {0.5,0.5,0.5,0.5} against
        ' the same list plus a fifth 0.5 gives 0.5 against -1, so the squares are unequal. Size is
        ' compared through the property, in extract units.
        If FirstSquare.Size = SecondSquare.Size = False OrElse
            FirstSquare.CornerLength() = SecondSquare.CornerLength() = False OrElse
            FirstSquare.CornerStyle() = SecondSquare.CornerStyle() = False Then
            Return False
        End If


        Return True
    End Operator
    ''' <summary>
    ''' Defined as the exact negation of the = operator above.
    ''' </summary>
    Public Shared Operator <>(ByVal FirstSquare As XCAMSquare, ByVal SecondSquare As XCAMSquare) As Boolean
        If FirstSquare = SecondSquare = True Then Return False
        Return True
    End Operator
    ''' <summary>
    ''' Copies only size and the three lists; each list is copied entry by entry, so editing the
    ''' clone does not change the source. A source list that is Nothing leaves the clone with the
    ''' constructor's four defaults instead.
    ''' </summary>
    Public Overrides Function Clone() As XCAMPrimitive
        Dim retSquare As New XCAMSquare(Format, ReadUnits, StoreUnits, ExtractUnits)
        ' Copies the raw stored value, avoiding the read-to-store conversion the Size setter would
        ' apply.
        retSquare._Size = _Size
        If CornerLengths Is Nothing = False Then
            Dim newlengths As New List(Of Double)
            For Each value In CornerLengths
                newlengths.Add(value)
            Next
            retSquare.CornerLengths = newlengths
        End If
        If CornerStyles Is Nothing = False Then
            Dim newstyles As New List(Of XCAMCornerStyle)
            For Each style In CornerStyles
                newstyles.Add(style)
            Next
            retSquare.CornerStyles = newstyles
        End If
        If CornerSwitch Is Nothing = False Then
            Dim newswitch As New List(Of Boolean)
            For Each value In CornerSwitch
                newswitch.Add(value)
            Next
            retSquare.CornerSwitch = newswitch
        End If
        Return retSquare
    End Function
    ''' <summary>
    ''' Every optional length, style and flag goes through its per-corner setter, so tSize and the
    ''' lengths are taken in read units and stored in store units.
    ''' </summary>
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units,
                   ByVal tSize As Double,
                   Optional ByVal tUpperLeftCornerLength As Double = 0.0,
                   Optional ByVal tUpperRightCornerLength As Double = 0.0,
                   Optional ByVal tLowerLeftCornerLength As Double = 0.0,
                   Optional ByVal tLowerRightCornerLength As Double = 0.0,
                   Optional ByVal tUpperLeftCornerStyle As XCAMCornerStyle = XCAMCornerStyle.Straight,
                   Optional ByVal tUpperRightCornerStyle As XCAMCornerStyle = XCAMCornerStyle.Straight,
                   Optional ByVal tLowerLeftCornerStyle As XCAMCornerStyle = XCAMCornerStyle.Straight,
                   Optional ByVal tLowerRightCornerStyle As XCAMCornerStyle = XCAMCornerStyle.Straight,
                   Optional ByVal tUpperLeftCornerSwitch As Boolean = True,
                   Optional ByVal tUpperRightCornerSwitch As Boolean = True,
                   Optional ByVal tLowerLeftCornerSwitch As Boolean = True,
                   Optional ByVal tLowerRightCornerSwitch As Boolean = True)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        Type = XCAMPrimitiveType.Square
        ElementName = "Square"
        Size = tSize

        ' Filling each list with four defaults first makes every setter below take its overwrite
        ' branch rather than building a new list.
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
    ''' <summary>
    ''' Leaves a zero size, all lengths 0, all styles Straight and all flags True, which
    ''' GenerateNode writes as a bare element with only ID and Size.
    ''' </summary>
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        Type = XCAMPrimitiveType.Square
        ElementName = "Square"
        Size = 0
        Add_CornerSwitch(True)
        Add_CornerSwitch(True)
        Add_CornerSwitch(True)
        Add_CornerSwitch(True)
        Add_CornerLength(0)
        Add_CornerLength(0)
        Add_CornerLength(0)
        Add_CornerLength(0)
        Add_CornerStyle(XCAMCornerStyle.Straight)
        Add_CornerStyle(XCAMCornerStyle.Straight)
        Add_CornerStyle(XCAMCornerStyle.Straight)
        Add_CornerStyle(XCAMCornerStyle.Straight)
    End Sub
End Class
