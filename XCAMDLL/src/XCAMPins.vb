' Holds an ordered list of pins plus a default padstack, and converts them to and from a "Pins"
' XML element whose children are "Pin" elements. Read creates each pin with this collection's
' format and unit settings. GenerateNode passes DefaultPadstack down so pins that use it omit
' their PadstackID. Several helpers count how often each padstack ID is used so the most common
' one can be chosen as the default. Option Compare Text makes all string comparisons here
' case-insensitive.
Option Compare Text
Imports System.Xml
Imports PrilaRo
Imports System.Math
Imports XCAMDLL.XCAMFunctions
Public Class XCAMPins
    Inherits PCBAtom
    Protected ElementName As String
    Private _DefaultPadstack As XCAMPadstack
    ''' <summary>
    ''' Optional object form of the default padstack. When it is set, DefaultPadstackID reads and
    ''' writes through to its ID.
    ''' </summary>
    Public Property DefaultPadstack As XCAMPadstack
        Get
            DefaultPadstack = _DefaultPadstack
        End Get
        Set(ByVal value As XCAMPadstack)
            _DefaultPadstack = value
        End Set
    End Property
    Private _DefaultPadstackID As String
    Public Property DefaultPadstackID As String
        Get
            If DefaultPadstack IsNot Nothing Then
                DefaultPadstackID = DefaultPadstack.ID
            Else
                DefaultPadstackID = _DefaultPadstackID
            End If
        End Get
        Set(ByVal value As String)
            _DefaultPadstackID = value
            If DefaultPadstack IsNot Nothing Then
                DefaultPadstack.ID = value
            End If
        End Set
    End Property

    Private _Pins As List(Of XCAMPin)
    Public Property Pins As List(Of XCAMPin)
        Get
            Pins = _Pins
        End Get
        Set(ByVal value As List(Of XCAMPin))
            _Pins = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the first pin whose Padstack equals xPadstack according to XCAMPadstack's "="
    ''' operator, or Nothing when no pin matches or the list is empty.
    ''' </summary>
    Public Function FindPinWithPadstack(ByVal xPadstack As XCAMPadstack) As XCAMPin
        Dim FoundPin As XCAMPin = Nothing
        If Pins IsNot Nothing Then
            Dim iCtr As Integer = 0
            While iCtr < Pins.Count And FoundPin Is Nothing
                Dim xPin As XCAMPin = Pins(iCtr)
                If xPin.Padstack = xPadstack Then
                    FoundPin = xPin
                End If
                iCtr = iCtr + 1
            End While
        End If
        FindPinWithPadstack = FoundPin
    End Function
    ''' <summary>
    ''' A PinNumber of 0 assigns the padstack to every pin. Any other value is a one-based position,
    ''' so 3 sets Pins(2). Pins must already exist, and a number past Count raises the list's
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Public Sub SetPadstack(ByVal PinNumber As Integer, ByVal Padstack As XCAMPadstack)
        If PinNumber = 0 Then
            For Each xPin As XCAMPin In Pins
                xPin.Padstack = Padstack
            Next
        Else
            Pins(PinNumber - 1).Padstack = Padstack
        End If
    End Sub

    ''' <summary>
    ''' Creates the list on first use, so Pins stays Nothing until a pin is added.
    ''' </summary>
    Public Sub Add(ByVal xPin As XCAMPin)
        If Pins Is Nothing Then
            Pins = New List(Of XCAMPin)
        End If
        Pins.Add(xPin)
    End Sub

    ''' <summary>
    ''' Shared state between Find and PinNameMatch. List.Find's predicate cannot take an extra
    ''' argument, so the wanted name is placed here first.
    ''' </summary>
    Private PinFindName As String = ""
    Private Function PinNameMatch(ByVal xPin As XCAMPin) As Boolean
        PinNameMatch = False
        If xPin.Name = PinFindName Then
            PinNameMatch = True
        End If
    End Function

    ''' <summary>
    ''' PinFindName must be set before Pins.Find runs, because the predicate reads it. The result is
    ''' the first case-insensitive name match, or Nothing.
    ''' </summary>
    Public Function Find(ByVal Name As String) As XCAMPin
        Find = Nothing
        If Pins IsNot Nothing Then
            PinFindName = Name
            Find = Pins.Find(AddressOf Me.PinNameMatch)
        End If
    End Function

    ''' <summary>
    ''' True when the names break the sequence "1", "2", "3"... before the end of the list. For "1",
    ''' "2", "A", "4" the loop stops at 3, which is not past Count 4, so the result is True.
    ''' </summary>
    Public Function IsAlpha() As Boolean
        ' Pins being Nothing or empty gives False, because the loop and the final test both need
        ' at least one pin.
        Dim iCtr As Integer = 1
        IsAlpha = False
        If Pins IsNot Nothing Then
            While iCtr <= Pins.Count
                If Pins(iCtr - 1).Name = Convert.ToString(iCtr) Then
                    iCtr += 1
                Else
                    Exit While
                End If
            End While
            If iCtr <= Pins.Count Then
                IsAlpha = True
            End If
        End If
    End Function

    Private PadstackName As String = ""
    ''' <summary>
    ''' Keeps two parallel tallies, where PadstackNumbers(i) counts Padstacks(i); both arrays must
    ''' have the same length. Example: {"A","B"} with counts {2,1}. Adding "B" gives counts {2,2}.
    ''' Adding "C" gives {"A","B","C"} with counts {2,2,1}. Names that differ only in case share one
    ''' entry.
    ''' </summary>
    Public Sub AddPadstack(ByVal Padstack As String, ByRef Padstacks() As String, ByRef PadstackNumbers() As Integer)
        Dim iCtr As Integer = 0
        If Padstacks Is Nothing = False Then
            While iCtr < Padstacks.Length
                If Padstack = Padstacks(iCtr) Then
                    Exit While
                Else
                    iCtr += 1
                End If
            End While
            If iCtr = Padstacks.Length Then
                ReDim Preserve Padstacks(0 To iCtr)
                Padstacks(iCtr) = Padstack
                ReDim Preserve PadstackNumbers(0 To iCtr)
                PadstackNumbers(iCtr) = 1
            Else
                PadstackNumbers(iCtr) += 1
            End If
        Else
            ' First call with Nothing arrays. Both arrays are created with one element and a count
            ' of 1.
            ReDim Padstacks(0 To iCtr)
            Padstacks(iCtr) = Padstack
            ReDim PadstackNumbers(0 To iCtr)
            PadstackNumbers(iCtr) = 1
        End If
    End Sub

    ''' <summary>
    ''' Only a strictly greater count replaces the current best, so ties keep the earliest entry.
    ''' Example: counts {2,3,3} return Padstacks(1). Both arrays must be non-empty.
    ''' </summary>
    Public Function GetMostUsedPadstack(ByVal Padstacks() As String, ByVal PadstackNumbers() As Integer) As String
        Dim iCtr As Integer = 0
        Dim MostUsed As Integer = 0
        GetMostUsedPadstack = Nothing
        For iCtr = 0 To PadstackNumbers.Length - 1
            If PadstackNumbers(MostUsed) < PadstackNumbers(iCtr) Then
                MostUsed = iCtr
            End If
        Next
        GetMostUsedPadstack = Padstacks(MostUsed)
    End Function

    ''' <summary>
    ''' Counts only pins that have a Padstack object attached. Their PadstackID therefore comes from
    ''' that object. It returns Nothing when no pin has one.
    ''' </summary>
    Public Function MostUsedPadstack() As String
        Dim Padstacks() As String = Nothing
        Dim PadstackNumbers() As Integer = Nothing
        Dim iCtr As Integer = 0
        MostUsedPadstack = Nothing
        If Pins IsNot Nothing Then
            For Each xPin As XCAMPin In Pins
                If xPin.Padstack IsNot Nothing Then
                    AddPadstack(xPin.PadstackID, Padstacks, PadstackNumbers)
                End If
            Next
            If Padstacks IsNot Nothing Then
                MostUsedPadstack = GetMostUsedPadstack(Padstacks, PadstackNumbers)
            End If
        End If
    End Function

    Public Sub Collapse()

    End Sub

    ''' <summary>
    ''' Changes this collection's setting. With Recurse, each pin is updated too, and each pin
    ''' passes the change on to its artworks.
    ''' </summary>
    Public Overloads Sub ChangeUnits(ByVal uType As UnitType, ByVal xUnits As Units, ByVal Recurse As RecursionType)
        Select Case uType
            Case UnitType.Extract
                ExtractUnits = xUnits
            Case UnitType.Read
                ReadUnits = xUnits
            Case UnitType.Store
                StoreUnits = xUnits
        End Select
        If Recurse = RecursionType.Recurse Then
            If Pins IsNot Nothing Then
                For Each Pin As XCAMPin In Pins
                    Pin.ChangeUnits(uType, xUnits, Recurse)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any load or parse exception shows a message and returns False. Unlike the pin version,
    ''' nothing is written to Trace.
    ''' </summary>
    Public Function Read(ByVal XMLFilename As String) As Boolean
        Dim xmlDoc As New XmlDocument
        Read = True
        Try
            xmlDoc.Load(XMLFilename)
            Return Read(xmlDoc.DocumentElement)
        Catch

            MsgBox(My.Resources.UnableToLoadXMLFile)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Tallies every pin with a non-null PadstackID, including pins with only an ID and no object,
    ''' using three parallel arrays: IDs, counts and objects. The highest count wins, and ties keep
    ''' the first ID seen. If the winning entry has no object, it is looked up by ID in Padstacks
    ''' first and then in tPadstacks. The result is Nothing if nothing is found.
    ''' </summary>
    Public Function Determine_DefaultPadstack(Optional ByVal Padstacks As XCAMPadstacks = Nothing, Optional ByVal tPadstacks As XCAMPadstacks = Nothing) As XCAMPadstack
        Dim xPadstacks() As XCAMPadstack = Nothing
        Dim iCtr, MostUsed As Integer
        Dim xPadstackIDs() As String = Nothing
        Dim xPadstackNumbers() As Integer = Nothing
        Dim xPadstackID As String = Nothing
        Dim xPadstack As XCAMPadstack = Nothing
        Dim notComplete As Boolean
        If Pins IsNot Nothing Then
            For Each xPin As XCAMPin In Pins
                If xPin.PadstackID IsNot Nothing Then
                    If xPadstackIDs IsNot Nothing Then
                        notComplete = False
                        ' This scans the whole list without stopping early. An ID is only appended
                        ' when it is not already present, so at most one entry can match.
                        For iCtr = 0 To xPadstackIDs.Length - 1
                            If xPadstackIDs(iCtr) = xPin.PadstackID Then
                                xPadstackNumbers(iCtr) += 1
                                notComplete = True
                            End If
                        Next
                        If Not notComplete Then
                            ReDim Preserve xPadstackNumbers(0 To xPadstackNumbers.Length)
                            xPadstackNumbers(xPadstackNumbers.Length - 1) = 1
                            ' The object slot is filled only by the first pin that introduces an
                            ' ID. Later pins with the same ID raise the count but do not supply an
                            ' object.
                            ReDim Preserve xPadstacks(0 To xPadstacks.Length)
                            If xPin.Padstack IsNot Nothing Then
                                xPadstacks(xPadstacks.Length - 1) = xPin.Padstack
                            End If
                            ReDim Preserve xPadstackIDs(0 To xPadstackIDs.Length)
                            xPadstackIDs(xPadstackIDs.Length - 1) = xPin.PadstackID
                        Else
                            notComplete = True
                        End If
                    Else
                        ReDim xPadstacks(0)
                        If xPin.Padstack IsNot Nothing Then
                            xPadstacks(0) = xPin.Padstack
                        End If
                        ReDim xPadstackIDs(0)
                        xPadstackIDs(0) = xPin.PadstackID
                        ReDim xPadstackNumbers(0)
                        xPadstackNumbers(0) = 1
                    End If
                End If
            Next
            If xPadstackNumbers IsNot Nothing Then
                ' Example: pins with IDs A, B and B give counts {1,2}. Entry 0 is taken first,
                ' then replaced by B because 1 < 2.
                For iCtr = 0 To xPadstackNumbers.Length - 1
                    If iCtr = 0 Then
                        If xPadstacks IsNot Nothing Then xPadstack = xPadstacks(iCtr)
                        xPadstackID = xPadstackIDs(iCtr)
                        MostUsed = xPadstackNumbers(iCtr)
                    Else
                        If MostUsed < xPadstackNumbers(iCtr) Then
                            If xPadstacks IsNot Nothing Then
                                xPadstack = xPadstacks(iCtr)
                            End If
                            xPadstackID = xPadstackIDs(iCtr)
                            MostUsed = xPadstackNumbers(iCtr)
                        End If
                    End If
                Next
            End If
        End If
        ' Reached when the winning ID came only from pins without an attached object.
        If xPadstackID IsNot Nothing And xPadstack Is Nothing Then
            If Padstacks IsNot Nothing Then
                xPadstack = Padstacks.FindPadstack(xPadstackID)
            End If
            If tPadstacks IsNot Nothing Then
                If xPadstack Is Nothing Then
                    xPadstack = tPadstacks.FindPadstack(xPadstackID)
                End If
            End If
        End If
        Determine_DefaultPadstack = xPadstack
    End Function

    ''' <summary>
    ''' Only the DefaultPadstack attribute and "Pin" children are used. Each pin is built with this
    ''' collection's format and unit settings and appended, so existing pins are kept. Read sets
    ''' only the ID, not the DefaultPadstack object.
    ''' </summary>
    Public Function Read(ByVal Node As XmlNode) As Boolean
        Read = True
        If Node.Name = ElementName Then
            For Each xAttribute As XmlAttribute In Node.Attributes
                Select Case xAttribute.Name
                    Case "DefaultPadstack"
                        DefaultPadstackID = xAttribute.Value
                End Select
            Next
            For Each xNode As XmlNode In Node.ChildNodes
                Select Case xNode.Name
                    Case "Pin"
                        Dim xPin As New XCAMPin(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xPin.Read(xNode)
                        Add(xPin)
                End Select
            Next
        Else
                MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Read = False
        End If
    End Function
    ''' <summary>
    ''' The DefaultPadstack object, not just its ID, is passed to each pin. If only
    ''' DefaultPadstackID is set, every pin writes its own PadstackID.
    ''' </summary>
    Public Overloads Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim XMLAttribute As XmlAttribute
        Dim XMLElement As XmlElement = XMLDoc.CreateElement(ElementName)
        If DefaultPadstackID IsNot Nothing Then
            XMLAttribute = XMLDoc.CreateAttribute("DefaultPadstack")
            XMLAttribute.Value = DefaultPadstackID
            XMLElement.SetAttributeNode(XMLAttribute)
        End If
        If Pins IsNot Nothing Then
            For Each xPin As XCAMPin In Pins
                Dim XMLObjectElement As XmlNode = xPin.GenerateNode(XMLDoc, DefaultPadstack)
                XMLElement.AppendChild(XMLObjectElement)
            Next
        End If
        GenerateNode = XMLElement
    End Function
    ''' <summary>
    ''' Writes the collection as the root element of a new XML document.
    ''' </summary>
    Public Overloads Sub Write(ByVal XMLFilename As String)
        Dim XMLDoc As New XmlDocument
        Dim XMLNode As XmlNode
        XMLNode = GenerateNode(XMLDoc)
        XMLDoc.AppendChild(XMLNode)
        XMLDoc.Save(XMLFilename)
    End Sub
    ''' <summary>
    ''' Compares only the pin lists, pairwise and in order, using XCAMPin's "=" operator. The
    ''' default padstack is not compared. Two Nothing lists are equal, but Nothing and an empty list
    ''' are not.
    ''' </summary>
    Public Shared Operator =(ByVal FirstPins As XCAMPins, ByVal SecondPins As XCAMPins) As Boolean
        If FirstPins Is Nothing And SecondPins Is Nothing Then
            Return True
        ElseIf FirstPins Is Nothing And SecondPins IsNot Nothing Or FirstPins IsNot Nothing And SecondPins Is Nothing Then
            Return False
        End If
        If FirstPins.Pins Is Nothing And SecondPins.Pins Is Nothing Then
            Return True
        ElseIf FirstPins.Pins Is Nothing And SecondPins.Pins IsNot Nothing Or FirstPins.Pins IsNot Nothing And SecondPins.Pins Is Nothing Then
            Return False
        End If
        If FirstPins.Pins.Count = SecondPins.Pins.Count Then
            Dim iCtr As Integer = 0
            While iCtr < FirstPins.Pins.Count
                Dim FirstPin As XCAMPin = FirstPins.Pins(iCtr)
                Dim SecondPin As XCAMPin = SecondPins.Pins(iCtr)
                If FirstPin <> SecondPin Then
                    Return False
                End If
                iCtr += 1
            End While
            Return True
        End If
        Return False
    End Operator
    ''' <summary>
    ''' Defined as the negation of "=", so both operators always agree.
    ''' </summary>
    Public Shared Operator <>(ByVal FirstPins As XCAMPins, ByVal SecondPins As XCAMPins) As Boolean
        If FirstPins = SecondPins Then Return False
        Return True
    End Operator
    ''' <summary>
    ''' Sets the tag name that Read checks and GenerateNode emits.
    ''' </summary>
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ElementName = "Pins"
    End Sub
End Class
