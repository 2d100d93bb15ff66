' Loads, holds and saves an XCAM XML document made of boards, libraries and loose land patterns,
' each list created on its first Add. Read(filename) parses the file and hands the root to
' Read(node), which builds one child object per recognised element. GenerateNode and Write go the
' other way, building an XCAM element from the three lists. When a ProgressBar is attached, Read
' and Write start a background timer thread that keeps reporting progress until the shared inRead
' or inWrite flag is cleared. Option Compare Text makes every "=" and Select Case string test here
' case-insensitive, including name lookups and element-name dispatch.
Option Compare Text

Imports System.Threading
Imports System.Xml
Imports System.Xml.XPath

Public Class XCAM
    Inherits PrilaRo.PCBFormatStructure
    ''' <summary>
    ''' Root element name, set to "XCAM" in the constructor; Read accepts a root only if it matches
    ''' this, and GenerateNode writes it as the root.
    ''' </summary>
    Protected ElementName As String
    Private _Boards As List(Of XCAMBoard)
    Private _Libraries As List(Of XCAMLibrary)
    Private _LandPatterns As List(Of XCAMLandPattern)
    ''' <summary>
    ''' Shared between the calling thread and the timer threads: the timer loops run until the
    ''' caller sets these back to False.
    ''' </summary>
    Private inRead As Boolean
    Private inWrite As Boolean
    Private XCAMFilename As String
    Private WizardVersion As String
    ''' <summary>
    ''' Holds the searched name between the assignment in FindLandPattern and the List.Find call,
    ''' because the predicate passed to Find takes only the item.
    ''' </summary>
    Private LandPatternFindName As String = ""
    Private LibraryFindName As String = ""

    Public Property Boards() As List(Of XCAMBoard)
        Get
            Return _Boards
        End Get
        Set(ByVal value As List(Of XCAMBoard))
            _Boards = value
        End Set
    End Property

    Public Property Libraries() As List(Of XCAMLibrary)
        Get
            Return _Libraries
        End Get
        Set(ByVal value As List(Of XCAMLibrary))
            _Libraries = value
        End Set
    End Property
    Public Property LandPatterns() As List(Of XCAMLandPattern)
        Get
            Return _LandPatterns
        End Get
        Set(ByVal value As List(Of XCAMLandPattern))
            _LandPatterns = value
        End Set
    End Property
    Public Sub Add(ByVal MyBoard As XCAMBoard)
        If Boards Is Nothing Then
            Boards = New List(Of XCAMBoard)
        End If
        Call Boards.Add(MyBoard)
    End Sub
    Public Sub Add(ByVal MyLibrary As XCAMLibrary)
        If Libraries Is Nothing Then
            Libraries = New List(Of XCAMLibrary)
        End If
        Call Libraries.Add(MyLibrary)
    End Sub
    Public Sub Add(ByVal MyLandPattern As XCAMLandPattern)
        If LandPatterns Is Nothing Then
            LandPatterns = New List(Of XCAMLandPattern)
        End If
        Call LandPatterns.Add(MyLandPattern)
    End Sub
    ''' <summary>
    ''' Sums land patterns at every level: for example, two boards holding 3 and 4, one library
    ''' holding 5 and one loose pattern give 3+4+5+1 = 13. Missing lists count as zero.
    ''' </summary>
    Public Function NumLandPatterns() As Long
        NumLandPatterns = 0

        If Boards IsNot Nothing Then
            Dim MyBoard As XCAMBoard
            For Each MyBoard In Boards
                NumLandPatterns = NumLandPatterns + MyBoard.NumLandPatterns()
            Next
        End If
        If Libraries IsNot Nothing Then
            Dim MyLibrary As XCAMLibrary
            For Each MyLibrary In Libraries
                NumLandPatterns = NumLandPatterns + MyLibrary.NumLandPatterns()
            Next
        End If
        If LandPatterns IsNot Nothing Then
            NumLandPatterns = NumLandPatterns + LandPatterns.Count
        End If
    End Function
    ''' <summary>
    ''' Predicate for List.Find; compares against LandPatternFindName without regard to case.
    ''' </summary>
    Private Function LandPatternNameMatch(ByVal LandPattern As XCAMLandPattern) As Boolean
        LandPatternNameMatch = False
        If LandPattern.Name = LandPatternFindName Then LandPatternNameMatch = True
    End Function

    ''' <summary>
    ''' Returns Nothing when no loose land pattern list exists or no name matches. Only loose land
    ''' patterns are searched, not those inside boards or libraries.
    ''' </summary>
    Public Function FindLandPattern(ByVal Name As String) As XCAMLandPattern
        'Find a Landpattern by its name.  If several exist with the same name, returns the first FYI
        FindLandPattern = Nothing

        If LandPatterns IsNot Nothing Then
            LandPatternFindName = Name
            FindLandPattern = LandPatterns.Find(AddressOf LandPatternNameMatch)
        End If
    End Function

    ''' <summary>
    ''' Matches by object identity (Is), not by name, so an equal-looking copy is not found. The
    ''' result is either the same instance passed in or Nothing.
    ''' </summary>
    Public Function FindLandPattern(ByVal xLandPattern As XCAMLandPattern) As XCAMLandPattern
        'verify that this specific instance of a LandPattern exists, return the landpattern if it does
        Dim I As Integer = 0
        Dim found As Boolean = False

        FindLandPattern = Nothing

        If Me._LandPatterns IsNot Nothing Then
            Do While I < _LandPatterns.Count And Not found
                If _LandPatterns.Item(I) Is xLandPattern Then
                    found = True
                    FindLandPattern = _LandPatterns.Item(I)
                End If
                I += 1
            Loop
        End If
    End Function

    Private Function LibraryNameMatch(ByVal Library As XCAMLibrary) As Boolean
        LibraryNameMatch = False
        If Library.Name = LibraryFindName Then LibraryNameMatch = True
    End Function

    ''' <summary>
    ''' Searches only the top-level Libraries list; names compare without regard to case.
    ''' </summary>
    Public Function FindLibrary(ByVal Name As String) As XCAMLibrary
        'Find a Library by its name.  If several exist with the same name, returns the first FYI
        FindLibrary = Nothing

        If Libraries IsNot Nothing Then
            LibraryFindName = Name
            FindLibrary = Libraries.Find(AddressOf LibraryNameMatch)
        End If
    End Function


    ''' <summary>
    ''' True only when exactly one XCAM element exists anywhere in the file; zero or several give
    ''' False. The XPath match is case-sensitive, unlike the VB comparisons elsewhere.
    ''' </summary>
    Public Shared Function CheckIfXCAMFile(ByVal Filename As String) As Boolean
        Dim doc As New XPathDocument(Filename)
        Dim navigator As XPathNavigator = doc.CreateNavigator
        Dim iterator As XPathNodeIterator
        iterator = navigator.Select("//XCAM")
        If iterator.Count = 1 Then
            CheckIfXCAMFile = True
        Else
            CheckIfXCAMFile = False
        End If
    End Function

    ''' <summary>
    ''' Grows Extents to take in NewExtents. Both use the Y-up layout of the Extents functions:
    ''' X is the left edge, Y the top edge, and Height runs down from Y. An all-zero Extents is
    ''' the unset start and takes NewExtents as it is.
    ''' </summary>
    Public Shared Sub ExpandExtents(ByRef Extents As RectangleF, ByVal NewExtents As RectangleF)
        ' Worked example: Extents (0,10,5,4) spans X 0–5 and Y 10 down to 6; NewExtents (3,8,4,6)
        ' spans X 3–7 and Y 8 down to 2. The result is Left 0, Top 10, Right 7, Bottom 2, giving
        ' (0,10,7,8).
        If Extents = RectangleF.Empty Then
            Extents = NewExtents
            Exit Sub
        End If
        Dim Left As Single = Math.Min(Extents.X, NewExtents.X)
        Dim Top As Single = Math.Max(Extents.Y, NewExtents.Y)
        Dim Right As Single = Math.Max(Extents.X + Extents.Width, NewExtents.X + NewExtents.Width)
        Dim Bottom As Single = Math.Min(Extents.Y - Extents.Height, NewExtents.Y - NewExtents.Height)
        Extents = New RectangleF(Left, Top, Right - Left, Top - Bottom)
    End Sub

    ''' <summary>
    ''' Returns Nothing, not an empty list, when nothing is found.
    ''' </summary>
    Public Function GetLibraryList(ByVal XMLFilename As String, ByVal ReadEntireFile As Boolean) As List(Of String)
        GetLibraryList = Nothing
        If ReadEntireFile Then
            ' Read appends to the lists already held, so entries from earlier reads also appear in
            ' the result.
            Call Read(XMLFilename)
            ' Loose land patterns have no container name, so the file name itself stands for them
            ' in the list.
            If LandPatterns IsNot Nothing Then
                If GetLibraryList Is Nothing Then
                    GetLibraryList = New List(Of String)
                End If
                Call GetLibraryList.Add(XMLFilename)
            End If
            If Libraries IsNot Nothing Then
                Dim Library As XCAMLibrary
                For Each Library In Libraries
                    If GetLibraryList Is Nothing Then
                        GetLibraryList = New List(Of String)
                    End If
                    Call GetLibraryList.Add(Library.Name)
                Next
            End If

            If Boards IsNot Nothing Then
                Dim Board As XCAMBoard
                For Each Board In Boards
                    ' Boards with no land patterns are left out, since they contribute nothing to
                    ' pick from.
                    If Board.LandPatterns Is Nothing Then
                        'Do nothing if no Land patterns added to the list
                    Else
                        If GetLibraryList Is Nothing Then
                            GetLibraryList = New List(Of String)
                        End If
                        Call GetLibraryList.Add(Board.Name)
                    End If
                Next
            End If
        Else
            ' Quick path: reads only Name attributes through XPath without building objects. "//"
            ' also picks up Library elements nested at any depth under the XCAM root.
            Dim doc As New XPathDocument(XMLFilename)
            Dim navigator As XPathNavigator = doc.CreateNavigator
            Dim iterator As XPathNodeIterator = navigator.Select("XCAM//Library/@Name")

            While iterator.MoveNext()
                If GetLibraryList Is Nothing Then
                    GetLibraryList = New List(Of String)
                End If
                Call GetLibraryList.Add(iterator.Current.Value)
            End While
        End If
    End Function

    ''' <summary>
    ''' Sets one of the three unit settings held by the base class; with Recurse, the same call goes
    ''' down to every board, library and loose land pattern, each of which gets the same Recurse
    ''' value.
    ''' </summary>
    Public Sub ChangeUnits(ByVal uType As PrilaRo.UnitType, _
                           ByVal xUnits As PrilaRo.Units, _
                           ByVal Recurse As PrilaRo.RecursionType)

        Select Case uType
            Case PrilaRo.UnitType.Extract
                ExtractUnits = xUnits
            Case PrilaRo.UnitType.Read
                ReadUnits = xUnits
            Case PrilaRo.UnitType.Store
                StoreUnits = xUnits
        End Select

        If Recurse = PrilaRo.RecursionType.Recurse Then
            Dim MyBoard As XCAMBoard
            If Boards IsNot Nothing Then
                For Each MyBoard In Boards
                    Call MyBoard.ChangeUnits(uType, xUnits, Recurse)
                Next
            End If

            Dim MyLibrary As XCAMLibrary
            If Libraries IsNot Nothing Then
                For Each MyLibrary In Libraries
                    Call MyLibrary.ChangeUnits(uType, xUnits, Recurse)
                Next
            End If
            Dim MyLandPattern As XCAMLandPattern
            If LandPatterns IsNot Nothing Then
                For Each MyLandPattern In LandPatterns
                    Call MyLandPattern.ChangeUnits(uType, xUnits, Recurse)
                Next
            End If
        End If
    End Sub
    Private Sub ReadTimer()
        Dim I As Integer
        Dim Limit As Integer
        Dim MyLen As Long
        Dim MyConst As Double

        I = 0
        If inRead = True Then
            MyLen = FileLen(XCAMFilename)
            MyConst = 0.01
            Limit = CInt(MyLen * MyConst)
            Call UpdateProgress_TS(Limit, I)
            Do While inRead = True
                If I < Limit Then
                    Call UpdateProgress_TS(Limit, I)
                    I = I + 1
                Else
                    Call UpdateProgress_TS(100, 100)
                End If
            Loop
            Call UpdateProgress_TS(Limit, Limit)
        End If
    End Sub
    Private Sub WriteTimer()
        Dim I As Integer
        Dim Limit As Integer
        Dim MyLen As Long
        Dim MyConst As Double

        I = 0
        If inWrite = True Then
            ' NumLandPatterns is read from this thread while the caller builds the document.
            MyLen = NumLandPatterns()
            MyConst = 60
            Limit = CInt(MyLen * MyConst)
            Call UpdateProgress_TS(Limit, I)
            Do While inWrite = True
                If I < Limit Then
                    Call UpdateProgress_TS(Limit, I)
                Else
                    Call UpdateProgress_TS(100, 100)
                End If
                I = I + 1
            Loop
            Call UpdateProgress_TS(Limit, Limit)
        End If
    End Sub

    Public Overloads Function Read(ByVal XMLFilename As String) As Boolean
        Dim XMLDoc As New Xml.XmlDocument
        ' With no resolver, XmlDocument.Load does not fetch external DTDs or entities referenced
        ' by the file.
        XMLDoc.XmlResolver = Nothing

        Read = True

        Try
            XCAMFilename = XMLFilename
            If ProgressBar IsNot Nothing Then
                Dim ProgressTimer As Thread
                inRead = True

                ProgressTimer = New Thread(AddressOf ReadTimer)
                ProgressTimer.IsBackground = True
                ProgressTimer.Start()

                XMLDoc.Load(XMLFilename)
                ' Calls the XmlNode overload on the root element; its False result (wrong root
                ' name) is passed on.
                Read = Read(XMLDoc.DocumentElement)

                Call UpdateProgress_TS(100, 100)

                ' Clearing the flag ends the ReadTimer loop; it is set only after the parse so the
                ' bar runs for the whole load.
                inRead = False
            Else
                XMLDoc.Load(XMLFilename)
                Read = Read(XMLDoc.DocumentElement)
            End If
        Catch e1 As System.Threading.ThreadAbortException
            Throw e1
        Catch ex As Exception
            ' Stops the timer loop on failure too, otherwise the background thread would keep
            ' running.
            inRead = False
            MsgBox(My.Resources.Resources.UnableToLoadXMLFile)

            Call Trace.WriteLine(ex.ToString)
            Read = False
        End Try

    End Function

    Public Overloads Function Read(ByVal Node As System.Xml.XmlNode) As Boolean
        Dim CurrentChild As XmlNode
        Dim CurrentAttribute As XmlAttribute
        Dim MyBoard As XCAMBoard
        Dim MyLibrary As XCAMLibrary
        Dim MyLandPattern As XCAMLandPattern

        Read = True
        ' Case-insensitive match under Option Compare Text. On a mismatch nothing is added and the
        ' user is told which element was expected.
        If Node.Name = ElementName Then
            For Each CurrentAttribute In Node.Attributes
                Select Case CurrentAttribute.Name
                    Case My.Resources.LPWizardVersionAttributeName
                        WizardVersion = CurrentAttribute.Value
                End Select
            Next

            For Each CurrentChild In Node.ChildNodes
                ' Child elements with any other name are skipped. Each new object starts in inches
                ' for all three unit settings before reading its own node.
                Select Case CurrentChild.Name
                    Case "Board"
                        MyBoard = New XCAMBoard(PrilaRo.PCBFormat.XCAM, PrilaRo.Units.Inches, PrilaRo.Units.Inches, PrilaRo.Units.Inches)
                        Call MyBoard.Read(CurrentChild)
                        Call Add(MyBoard)
                    Case "Library"
                        MyLibrary = New XCAMLibrary(PrilaRo.PCBFormat.XCAM, PrilaRo.Units.Inches, PrilaRo.Units.Inches, PrilaRo.Units.Inches)
                        Call MyLibrary.Read(CurrentChild)
                        Call Add(MyLibrary)
                    Case "LandPattern"
                        MyLandPattern = New XCAMLandPattern(PrilaRo.PCBFormat.XCAM, PrilaRo.Units.Inches, PrilaRo.Units.Inches, PrilaRo.Units.Inches)
                        ' A loose land pattern is read with no parent context, hence the two
                        ' Nothing arguments.
                        Call MyLandPattern.Read(CurrentChild, Nothing, Nothing)
                        Call Add(MyLandPattern)
                End Select
            Next
        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))
            Read = False
        End If
    End Function

    ''' <summary>
    ''' Returns the version read from the file, or Nothing if none was read; GenerateNode does not
    ''' use it.
    ''' </summary>
    Public Function GetWizardVersion() As String
        Return WizardVersion
    End Function

    Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        Dim NewElement As XmlElement
        Dim NewNode As XmlNode
        Dim NewAttribute As XmlAttribute

        NewElement = XMLDoc.CreateElement(ElementName)

        NewAttribute = XMLDoc.CreateAttribute(My.Resources.LPWizardVersionAttributeName)
        ' Writes the version of the running application, not the value kept from the last Read.
        NewAttribute.Value = LP_Misc.Utility.BuildLPVersion(My.Application.Info.Version)

        Call NewElement.SetAttributeNode(NewAttribute)

        ' Output order is libraries, then boards, then loose land patterns; Read(node) accepts
        ' children in any order.
        If Libraries IsNot Nothing Then
            Dim Library As XCAMLibrary
            For Each Library In Libraries
                NewNode = Library.GenerateNode(XMLDoc)
                Call NewElement.AppendChild(NewNode)
            Next
        End If

        If Boards IsNot Nothing Then
            Dim Board As XCAMBoard
            For Each Board In Boards
                NewNode = Board.GenerateNode(XMLDoc)
                Call NewElement.AppendChild(NewNode)
            Next
        End If

        If LandPatterns IsNot Nothing Then
            Dim LandPattern As XCAMLandPattern
            For Each LandPattern In LandPatterns
                NewNode = LandPattern.GenerateNode(XMLDoc)
                Call NewElement.AppendChild(NewNode)
            Next
        End If
        GenerateNode = NewElement
    End Function
    ''' <summary>
    ''' Exceptions from building or saving are not caught here and reach the caller.
    ''' </summary>
    Public Sub Write(ByVal XMLFilename As String)
        Dim XMLDoc As New Xml.XmlDocument
        Dim NewNode As XmlNode

        XCAMFilename = XMLFilename


        'Check if a progress bar attached to this class and update it as we go along
        If ProgressBar IsNot Nothing Then
            Dim ProgressTimer As Thread
            inWrite = True

            ProgressTimer = New Thread(AddressOf WriteTimer)
            ProgressTimer.IsBackground = True
            ProgressTimer.Start()

            ' Finally clears inWrite even when saving fails, so WriteTimer's loop always ends.
            Try
                NewNode = GenerateNode(XMLDoc)
                Call XMLDoc.AppendChild(NewNode)
                Call XMLDoc.Save(XMLFilename)
            Finally
                inWrite = False
            End Try
        Else
            NewNode = GenerateNode(XMLDoc)
            Call XMLDoc.AppendChild(NewNode)
            Call XMLDoc.Save(XMLFilename)
        End If

    End Sub

    ''' <summary>
    ''' All three unit settings start in inches, matching the units given to children created by
    ''' Read.
    ''' </summary>
    Public Sub New()
        MyBase.New(PrilaRo.PCBFormat.XCAM, PrilaRo.Units.Inches, PrilaRo.Units.Inches, PrilaRo.Units.Inches)
        ElementName = "XCAM"
    End Sub
End Class
