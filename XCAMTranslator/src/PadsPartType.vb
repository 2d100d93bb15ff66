' Holds one part type definition of the PCB text format and moves it between a text stream, a flat
' PartData record and in-memory lists of attributes, gates, signal pins and alpha pin names. Read
' parses a header line and then the child records it announces, and Write emits the same layout.
' Both choose between a library header and an ASCII header through PadsFunctions.IsLibrary, and
' Write drops some fields for particular versions. Import and Export copy to and from PartData,
' and SetFormat pushes a format down to the child objects. Option Compare Text makes every string
' comparison here case-insensitive, including the unit tag, the ECO tag and attribute names.
Option Compare Text

Public Class PadsPartType
    Inherits PrilaRo.PCBAtom

    Private ppt_Name As String
    Private ppt_DecalName As String
    Private ppt_Units As PrilaRo.Units
    Private ppt_FamilyType As String ' Blank is allowed. Ascii Format if undefined type is UND when empty.
    Private ppt_Connector As Boolean
    Private ppt_ECORegisteredPart As Boolean
    Private ppt_PinCount As Integer
    Private ppt_Flag As Integer ' Minimum 0. Maximum 15. OR_GATE, ONE_OF, SWAPPABLE_PINLIST, MULTIVAL_PAD, Y
    Private ppt_ECO As Boolean
    ''' <summary>
    ''' The child lists stay Nothing until a setter assigns them or an Add overload creates them, so
    ''' every reader below checks for Nothing before iterating.
    ''' </summary>
    Private ppt_Attributes As List(Of PadsAttribute)
    Private ppt_Gates As List(Of PadsGate)
    Private ppt_SignalPins As List(Of PadsSignalPin)
    ''' <summary>
    ''' Alpha pins are plain names rather than child objects, so SetFormat has nothing to pass down
    ''' to them.
    ''' </summary>
    Private ppt_AlphaPins As List(Of String)
    ''' <summary>
    ''' Read checks this value to choose between the library and ASCII header layouts, so it must be
    ''' set before Read is called; Write ignores it and takes a version argument instead.
    ''' </summary>
    Private ppt_Version As PrilaRo.PadsVersion

#Region "Properties"
    Public Property Name() As String
        Get
            Name = ppt_Name
        End Get
        Set(ByVal value As String)
            ppt_Name = value
        End Set
    End Property

    Public Property DecalName() As String
        Get
            DecalName = ppt_DecalName
        End Get
        Set(ByVal value As String)
            ppt_DecalName = value
        End Set
    End Property

    Public Property Units() As PrilaRo.Units
        Get
            ' None means no units were set on the part itself, so the getter falls back to
            ' the inherited ReadUnits. Callers never see None unless ReadUnits is also
            ' None.
            If ppt_Units <> PrilaRo.Units.None Then
                Units = ppt_Units
            Else
                Units = ReadUnits
            End If
        End Get
        Set(ByVal value As PrilaRo.Units)
            ppt_Units = value
        End Set
    End Property

    Public Property FamilyType() As String
        Get
            FamilyType = ppt_FamilyType
        End Get
        Set(ByVal value As String)
            ppt_FamilyType = value
        End Set
    End Property

    Public Property Connector() As Boolean
        Get
            Connector = ppt_Connector
        End Get
        Set(ByVal value As Boolean)
            ppt_Connector = value
        End Set
    End Property

    Public Property ECORegisteredPart() As Boolean
        Get
            ECORegisteredPart = ppt_ECORegisteredPart
        End Get
        Set(ByVal value As Boolean)
            ppt_ECORegisteredPart = value
        End Set
    End Property

    Public Property PinCount() As Integer
        Get
            PinCount = ppt_PinCount
        End Get
        Set(ByVal value As Integer)
            ppt_PinCount = value
        End Set
    End Property

    Public Property Flag() As Integer
        Get
            Flag = ppt_Flag
        End Get
        Set(ByVal value As Integer)
            ppt_Flag = value
        End Set
    End Property

    Public Property ECO() As Boolean
        Get
            ECO = ppt_ECO
        End Get
        Set(ByVal value As Boolean)
            ppt_ECO = value
        End Set
    End Property

    Public Property Attributes() As List(Of PadsAttribute)
        Get
            Attributes = ppt_Attributes
        End Get
        Set(ByVal value As List(Of PadsAttribute))
            ppt_Attributes = value
        End Set
    End Property

    Public Property Gates() As List(Of PadsGate)
        Get
            Gates = ppt_Gates
        End Get
        Set(ByVal value As List(Of PadsGate))
            ppt_Gates = value
        End Set
    End Property

    Public Property SignalPins() As List(Of PadsSignalPin)
        Get
            SignalPins = ppt_SignalPins
        End Get
        Set(ByVal value As List(Of PadsSignalPin))
            ppt_SignalPins = value
        End Set
    End Property

    Public Property AlphaPins() As List(Of String)
        Get
            AlphaPins = ppt_AlphaPins
        End Get
        Set(ByVal value As List(Of String))
            ppt_AlphaPins = value
        End Set
    End Property

    Public Property Version() As PrilaRo.PadsVersion
        Get
            Version = ppt_Version
        End Get
        Set(ByVal value As PrilaRo.PadsVersion)
            ppt_Version = value
        End Set
    End Property
#End Region

#Region "Public Functions"
    ''' <summary>
    ''' Each of the four counters returns 0 when its list was never created, so Write can always
    ''' print a count; that count matches the number of records Write then emits.
    ''' </summary>
    Public Function Num_Attributes() As Integer
        Num_Attributes = 0
        If Attributes IsNot Nothing Then
            Num_Attributes = Attributes.Count
        End If
    End Function

    Public Function Num_Gates() As Integer
        Num_Gates = 0
        If Gates IsNot Nothing Then
            Num_Gates = Gates.Count
        End If
    End Function

    Public Function Num_SignalPins() As Integer
        Num_SignalPins = 0
        If SignalPins IsNot Nothing Then
            Num_SignalPins = SignalPins.Count
        End If
    End Function

    Public Function Num_AlphaPins() As Integer
        Num_AlphaPins = 0
        If AlphaPins IsNot Nothing Then
            Num_AlphaPins = AlphaPins.Count
        End If
    End Function

    ''' <summary>
    ''' Each Add overload creates its list on first use and appends without checking for duplicates,
    ''' so calling Read or Import twice on the same object doubles the entries.
    ''' </summary>
    Public Sub Add(ByVal Attribute As PadsAttribute)
        If Attributes Is Nothing Then
            Attributes = New List(Of PadsAttribute)
        End If
        Attributes.Add(Attribute)
    End Sub

    Public Sub Add(ByVal Gate As PadsGate)
        If Gates Is Nothing Then
            Gates = New List(Of PadsGate)
        End If
        Gates.Add(Gate)
    End Sub

    Public Sub Add(ByVal SignalPin As PadsSignalPin)
        If SignalPins Is Nothing Then
            SignalPins = New List(Of PadsSignalPin)
        End If
        SignalPins.Add(SignalPin)
    End Sub

    ''' <summary>
    ''' A String argument resolves to this overload, so Add with a plain name always means an alpha
    ''' pin.
    ''' </summary>
    Public Sub Add(ByVal AlphaPin As String)
        If AlphaPins Is Nothing Then
            AlphaPins = New List(Of String)
        End If
        AlphaPins.Add(AlphaPin)
    End Sub

    ''' <summary>
    ''' Sets this part's own Format and then calls SetFormat on every attribute, gate and signal
    ''' pin. Children created by Read or Import already receive Format in their constructors, so
    ''' this is only needed when the format changes later.
    ''' </summary>
    Public Sub SetFormat(ByVal PartTypeFormat As PrilaRo.PCBFormat)
        Dim PadsGateTemp As PadsGate
        Dim PadsAttributeTemp As PadsAttribute
        Dim PadsSignalPinTemp As PadsSignalPin

        Format = PartTypeFormat
        If Attributes IsNot Nothing Then
            For Each PadsAttributeTemp In Attributes
                PadsAttributeTemp.SetFormat(PartTypeFormat)
            Next
        End If
        If Gates IsNot Nothing Then
            For Each PadsGateTemp In Gates
                PadsGateTemp.SetFormat(PartTypeFormat)
            Next
        End If
        If SignalPins IsNot Nothing Then
            For Each PadsSignalPinTemp In SignalPins
                PadsSignalPinTemp.SetFormat(PartTypeFormat)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Scans in list order and stops at the first attribute whose name matches, case-insensitively,
    ''' and whose value is not empty. It returns False when the list is Nothing.
    ''' </summary>
    Public Function FindAttribute(ByVal Name As String) As Boolean
        Dim FoundAttribute As Boolean = False
        Dim I As Integer = 0
        If Attributes IsNot Nothing Then
            While (I < Attributes.Count) And (Not FoundAttribute)
                Dim Attribute As PadsAttribute = Attributes(I)
                If Attribute.Name = Name Then
                    ' Both Nothing and an empty value are rejected. An attribute with a matching
                    ' name but no value does not end the search, so a later entry with the same
                    ' name and a value still yields True.
                    If (Not Attribute.Value Is Nothing) And (Not Attribute.Value = "") Then
                        FoundAttribute = True
                    End If
                End If
                I += 1
            End While
        End If
        Return FoundAttribute
    End Function

    ''' <summary>
    ''' Copies the header fields, alpha pins and attributes out of pData and appends them to the
    ''' existing lists. Gates and signal pins are not taken from PartData.
    ''' </summary>
    Public Sub Import(ByRef pData As PartData)
        Dim AttributeTemp As PadsAttribute
        Dim I As Integer

        Name = pData.int_part_name
        DecalName = pData.int_part_decal_name
        Units = PadsFunctions.ConvertStringToUnits(pData.int_part_units)
        FamilyType = pData.int_part_type
        If pData.alpha_array IsNot Nothing Then
            ' Only int_part_alphapin_count entries are read, so the two trailing blank entries
            ' that Export appends are never imported as pins.
            For I = 0 To pData.int_part_alphapin_count - 1
                Add(pData.alpha_array(I))
            Next
        End If

        pData.int_part_geometryheight_att = False
        For I = 0 To CInt(pData.int_part_attributes_count) - 1
            AttributeTemp = New PadsAttribute(Format, ReadUnits, StoreUnits, ExtractUnits)
            AttributeTemp.Import(pData, I)
            Add(AttributeTemp)
        Next
    End Sub

    ''' <summary>
    ''' Creates pData when the caller passes Nothing; because the argument is ByRef, the caller
    ''' receives the new record.
    ''' </summary>
    Public Sub Export(ByRef pData As PartData)
        Dim PadsAttributeTemp As PadsAttribute
        Dim I As Integer = 0
        Dim strAlphaPin As String
        If pData Is Nothing Then
            pData = New PartData
        End If

        pData.int_part_name = Name
        pData.int_part_decal_name = DecalName
        pData.int_part_units = PadsFunctions.ConvertPadsUnitsToString(Units)
        If AlphaPins IsNot Nothing Then
            ' The upper bound is the pin count plus one, so the array has two spare slots. For
            ' example, with 3 pins, indices 0 to 2 hold the names and indices 3 and 4 are set to
            ' empty strings below.
            Dim alpha_array(Num_AlphaPins() + 1) As String
            pData.alpha_array = alpha_array
            pData.int_part_alphapin_count = Num_AlphaPins()
            For Each strAlphaPin In AlphaPins
                pData.alpha_array(I) = strAlphaPin
                I += 1
            Next
            pData.alpha_array(I) = ""
            I += 1
            pData.alpha_array(I) = ""
        End If
        If Attributes IsNot Nothing Then
            ' The count is reset and then incremented after each attribute exports itself. While
            ' each Export call runs, the count therefore equals the number of attributes already
            ' written, which is the same index that Import later passes back.
            pData.int_part_attributes_count = 0
            For Each PadsAttributeTemp In Attributes
                PadsAttributeTemp.Export(pData)
                pData.int_part_attributes_count = pData.int_part_attributes_count + 1
            Next
        End If
    End Sub

#End Region

#Region "Read/Write"
    ''' <summary>
    ''' Parses the header from MyLine, then pulls further lines from Parser for the child records in
    ''' a fixed order: attributes (library only), gates, signal pins and alpha pins. The return
    ''' value reports only whether the unit tag was recognised.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim I As Integer
        Dim Connector As Integer
        Dim Num_Attributes As Integer = 0
        Dim NumGates As Integer = 0
        Dim NumSignalPins As Integer = 0
        Dim NumAlphaPins As Integer = 0
        Dim AlphaPin As String
        Dim Dummy As String = ""
        Dim UnitsValid As Boolean = True

        Parser.Parse_String(MyLine, Name, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_String(MyLine, DecalName, StringType.NoQuotes, OptionalType.NotOptionalProp)

        ' Dummy starts as an empty string, so when no tag is present it is still empty when the
        ' Select runs.
        Parser.Parse_Tag(MyLine, Dummy, OptionalType.NotOptionalProp)
        Select Case Dummy
            Case "M"
                Units = PrilaRo.Units.Metric
            Case "I"
                Units = PrilaRo.Units.Mils
            ' VB treats Nothing and the empty string as equal in string comparison, so an empty
            ' tag lands here. The resulting None makes the Units getter fall back to ReadUnits.
            Case Nothing
                Units = PrilaRo.Units.None
            ' An unknown tag leaves the units unchanged and only marks the result False. Parsing
            ' continues so that the rest of the record is still consumed from the stream.
            Case Else
                UnitsValid = False
        End Select

        Parser.Parse_String(MyLine, FamilyType, StringType.NoQuotes, OptionalType.NotOptionalProp)
        ' Read Family Type
        If PadsFunctions.IsLibrary(Version) Then
            ' Only the library header carries an attribute count. The later counts are optional
            ' and stay 0 when absent, in which case the matching loops below do not run.
            Parser.Parse_Integer(MyLine, Num_Attributes, OptionalType.OptionalProp)
        End If
        Parser.Parse_Integer(MyLine, NumGates, OptionalType.OptionalProp)
        Parser.Parse_Integer(MyLine, NumSignalPins, OptionalType.OptionalProp)
        Parser.Parse_Integer(MyLine, NumAlphaPins, OptionalType.OptionalProp)

        If PadsFunctions.IsLibrary(Version) Then ' Call GetLine doesn't appear to pick up all the blank lines
            Parser.Parse_Integer(MyLine, Connector, OptionalType.OptionalProp)
            ' In the codes 0, 1, 4 and 5, the 1 bit sets Connector and the 4 bit clears
            ' ECORegisteredPart. For example, 5 means a connector that is not ECO registered.
            ' Write applies the reverse mapping.
            Select Case Connector
                Case 0
                    Me.Connector = False
                    Me.ECORegisteredPart = True
                Case 1
                    Me.Connector = True
                    Me.ECORegisteredPart = True
                Case 4
                    Me.Connector = False
                    Me.ECORegisteredPart = False
                Case 5
                    Me.Connector = True
                    Me.ECORegisteredPart = False
                ' Any other code leaves both flags at their current values.
                Case Else
            End Select

            Parser.Parse_Integer(MyLine, PinCount, OptionalType.OptionalProp)
            ' The header line is fully consumed at this point, so the next line is fetched before
            ' the child records are read.
            MyLine = Parser.ReadLine
            ' Read Attributes
            For I = 1 To Num_Attributes
                ' Blank lines are skipped before each child record, and each child's own Read
                ' continues from the line left in MyLine.
                While MyLine = ""
                    MyLine = Parser.ReadLine
                End While
                Dim PadsAttributeTemp As New PadsAttribute(Format, ReadUnits, StoreUnits, ExtractUnits)
                PadsAttributeTemp.Read(MyLine, Parser)
                Add(PadsAttributeTemp)
            Next
        Else ' Ascii Version
            ' In the ASCII header the flag is required, while the ECO tag is optional and only Y
            ' (in either case) sets ECO; anything else, including no tag, leaves it False.
            Parser.Parse_Integer(MyLine, Flag, OptionalType.NotOptionalProp)

            Parser.Parse_Tag(MyLine, Dummy, OptionalType.OptionalProp)
            ECO = False
            If Dummy = "Y" Then
                ECO = True
            End If

            MyLine = Parser.ReadLine
        End If

        ' Read Gates
        For I = 1 To NumGates
            While MyLine = ""
                MyLine = Parser.ReadLine
            End While
            Dim PadsGateTemp As New PadsGate(Format, ReadUnits, StoreUnits, ExtractUnits)
            PadsGateTemp.Read(MyLine, Parser)
            Add(PadsGateTemp)
        Next

        'Read Signal Pins
        For I = 1 To NumSignalPins
            While MyLine = ""
                MyLine = Parser.ReadLine
            End While
            Dim PadsSignalPinTemp As New PadsSignalPin(Format, ReadUnits, StoreUnits, ExtractUnits)
            PadsSignalPinTemp.Read(MyLine, Parser)
            Add(PadsSignalPinTemp)
        Next

        'Read Alpha Pins
        AlphaPin = ""
        ' A new line is read only after the current one is empty, so one line can supply several
        ' pin names in turn. This matches Write, which packs up to twelve names per line.
        For I = 1 To NumAlphaPins
            While MyLine = ""
                MyLine = Parser.ReadLine
            End While
            If MyLine <> "" Then
                Parser.Parse_String(MyLine, AlphaPin, StringType.NoQuotes, OptionalType.NotOptionalProp)
            End If
            Add(AlphaPin)
        Next

        ' A False result means an unrecognised unit tag, not a failed parse of the child records.
        Read = UnitsValid
    End Function

    ''' <summary>
    ''' The Version parameter shadows the Version property throughout this method, so the stored
    ''' version has no effect here.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter, ByVal Version As PrilaRo.PadsVersion)
        Dim Count As Integer
        Dim PadsAttributeTemp As PadsAttribute
        Dim PadsGateTemp As PadsGate
        Dim PadsSignalPinTemp As PadsSignalPin

        If Name <> Nothing Then
            StreamWrite.Write(Name)
        End If

        If DecalName <> Nothing Then
            StreamWrite.Write(" ")
            StreamWrite.Write(DecalName)
        End If

        ' For the six versions listed, the unit tag is omitted entirely. Otherwise, Metric and
        ' Millimeters both write M and Mils writes I, while None or any other unit writes only the
        ' separating space.
        If Version <> PrilaRo.PadsVersion.PowerPCB_V9_0 And Version <> PrilaRo.PadsVersion.PowerPCB_V9_1 And Version <> PrilaRo.PadsVersion.PowerPCB_V9_2 And Version <> PrilaRo.PadsVersion.PowerPCB_V9_3 And Version <> PrilaRo.PadsVersion.PowerPCB_V9_4 And Version <> PrilaRo.PadsVersion.PowerPCB_V9_5 Then
            StreamWrite.Write(" ")
            ' Write Units
            Select Case Units
                Case PrilaRo.Units.Metric, PrilaRo.Units.Millimeters
                    StreamWrite.Write("M")
                Case PrilaRo.Units.Mils
                    StreamWrite.Write("I")
            End Select
        End If

        ' An empty FamilyType also compares equal to Nothing, so both cases write UND.
        If FamilyType <> Nothing Then
            StreamWrite.Write(" ")
            StreamWrite.Write(FamilyType)
        Else
            StreamWrite.Write(" UND")
        End If
        ' Write Family Type
        If PadsFunctions.IsLibrary(Version) Then
            ' The attribute count comes from the list size, so it always matches the attribute
            ' records written further down.
            StreamWrite.Write(" ")
            StreamWrite.Write(Convert.ToString(Num_Attributes))
        End If
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Num_Gates))
        ' Write Gate Count
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Num_SignalPins))
        ' Write Signal Pin Count
        StreamWrite.Write(" ")
        StreamWrite.Write(Convert.ToString(Num_AlphaPins))
        ' Write Alpha Pin Count

        If PadsFunctions.IsLibrary(Version) Then
            StreamWrite.Write(" ")
            ' The four Boolean combinations cover every case, so a code from 0, 1, 4 or 5 is
            ' always written.
            If Connector = False And ECORegisteredPart = True Then
                StreamWrite.Write("0")
            ElseIf Connector = True And ECORegisteredPart = True Then
                StreamWrite.Write("1")
            ElseIf Connector = False And ECORegisteredPart = False Then
                StreamWrite.Write("4")
            ElseIf Connector = True And ECORegisteredPart = False Then
                StreamWrite.Write("5")
            End If
            ' Write Connector

            If Version <> PrilaRo.PadsVersion.PowerPCB_V9_5_3 And Version <> PrilaRo.PadsVersion.PowerPCB_V9_0 And Version <> PrilaRo.PadsVersion.PowerPCB_VX_0 And Version <> PrilaRo.PadsVersion.PowerPCB_V9_1 And Version <> PrilaRo.PadsVersion.PowerPCB_V9_2 And Version <> PrilaRo.PadsVersion.PowerPCB_V9_3 And Version <> PrilaRo.PadsVersion.PowerPCB_V9_4 And Version <> PrilaRo.PadsVersion.PowerPCB_V9_5 Then
                StreamWrite.Write(" ")
                StreamWrite.Write(Convert.ToString(PinCount))
                ' Write Pin Count
            End If
            StreamWrite.WriteLine()
            ' Write Attributes
            If Attributes IsNot Nothing Then
                ' Attribute records are written directly after the header line, and before the
                ' gates, because Read expects them in that position.
                For Each PadsAttributeTemp In Attributes
                    PadsAttributeTemp.Write(StreamWrite)
                Next
            End If
        Else ' Ascii version
            ' The ASCII header ends with the flag and an explicit ECO marker, Y or N.
            StreamWrite.Write(" ")
            StreamWrite.Write(Convert.ToString(Flag))
            If ECO = True Then
                StreamWrite.Write(" Y")
            Else
                StreamWrite.Write(" N")
            End If
            StreamWrite.WriteLine()
        End If

        'Write Gates
        If Gates IsNot Nothing Then
            For Each PadsGateTemp In Gates
                PadsGateTemp.Write(StreamWrite)
            Next
        End If

        'Write Signal Pins
        If SignalPins IsNot Nothing Then
            For Each PadsSignalPinTemp In SignalPins
                PadsSignalPinTemp.Write(StreamWrite)
            Next
        End If

        'Write Alpha Pins
        Count = 1
        ' Each name is followed by a space, and after the twelfth name on a line a newline is
        ' written instead. For example, 14 pins give one line of 12 names and a second line of 2
        ' names. With exactly 12 pins, the final WriteLine adds an empty line, which Read skips.
        If AlphaPins IsNot Nothing Then
            For Each PadsAlphaPin As String In AlphaPins
                StreamWrite.Write(PadsAlphaPin)
                If Count = 12 Then
                    StreamWrite.WriteLine()
                    Count = 1
                Else
                    StreamWrite.Write(" ")
                    Count += 1
                End If
            Next
            StreamWrite.WriteLine()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Format and the three unit settings go to the base class. Read and Import reuse them when
    ''' they create child records.
    ''' </summary>
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class
