' Holds an OrCAD Layout MIN library file in memory and moves it between the text file, the XCAM
' library model and back. Read walks the file's parenthesised records, fills the sections and
' collects symbols, obstacles and texts in loose lists, and then CreateParts joins them into parts
' by symbol number. Import builds parts from XCAM land patterns, Export turns parts back into land
' patterns, and Write emits every present section in a fixed order. The three Current counters are
' shared state: Add hands out obstacle, text and symbol numbers from them, so without
' GenerateDefaultInfo or CalculateCurrents numbering starts at 0 and symbols are not numbered at
' all; ThruSection must exist before any part with pins is added.
Option Compare Text

Imports PrilaRo
Imports XCAMDLL
Imports System.IO
Imports System.Diagnostics

Public Class OrcadLayoutMinFile
    ''' <summary>
    ''' Global header values. Read fills them from the (Version, (MajorRev, (MinorRev, (L and (V
    ''' records, Write emits them in that order before (Begin, and GenerateDefaultInfo sets them to
    ''' 9200, 9, 1, 18 and 16.
    ''' </summary>
    Private _Version As Integer
    Private _MajorRev As Integer
    Private _MinorRev As Integer
    Private _L As Integer
    Private _V As Integer

    Private _Header As OrcadLayoutHeader
    Private _StratSection As OrcadLayoutStratSection
    Private _PlaceStrat As OrcadLayoutPlaceStrat
    Private _LayerStackup As OrcadLayoutLayerStackup
    Private _ThruSection As OrcadLayoutThruSection
    ''' <summary>
    ''' Each part pairs a symbol with the obstacles and texts that carry its symbol number. The list
    ''' is created on the first Add and stays Nothing for a file with no symbols, which every
    ''' counting and writing method checks for.
    ''' </summary>
    Private _Parts As List(Of OrcadLayoutPart)

    Private _PackageSection As OrcadLayoutPackageSection
    Private _CompSection As OrcadLayoutCompSection
    Private _NetSection As OrcadLayoutNetSection
    Private _ColorSection As OrcadLayoutColorSection
    Private _AttrSection As OrcadLayoutAttrSection
    Private _ReportSection As OrcadLayoutReportSection

    ''' <summary>
    ''' Next free numbers handed out by Add. They start at 0 on a new instance; GenerateDefaultInfo
    ''' resets them to 1 and CalculateCurrents raises them past the largest numbers already held in
    ''' Parts.
    ''' </summary>
    Private CurrentSymbol As Integer
    Private CurrentObstacleNumber As Integer
    Private CurrentTextNumber As Integer

    Public Property Version() As Integer
        Get
            Return _Version
        End Get
        Set(ByVal Value As Integer)
            _Version = Value
        End Set
    End Property
    Public Property MajorRev() As Integer
        Get
            Return _MajorRev
        End Get
        Set(ByVal Value As Integer)
            _MajorRev = Value
        End Set
    End Property
    Public Property MinorRev() As Integer
        Get
            Return _MinorRev
        End Get
        Set(ByVal Value As Integer)
            _MinorRev = Value
        End Set
    End Property
    Public Property L() As Integer
        Get
            Return _L
        End Get
        Set(ByVal Value As Integer)
            _L = Value
        End Set
    End Property
    Public Property V() As Integer
        Get
            Return _V
        End Get
        Set(ByVal Value As Integer)
            _V = Value
        End Set
    End Property
    Public Property Header() As OrcadLayoutHeader
        Get
            Return _Header
        End Get
        Set(ByVal Value As OrcadLayoutHeader)
            _Header = Value
        End Set
    End Property
    Public Property StratSection() As OrcadLayoutStratSection
        Get
            Return _StratSection
        End Get
        Set(ByVal Value As OrcadLayoutStratSection)
            _StratSection = Value
        End Set
    End Property
    Public Property PlaceStrat() As OrcadLayoutPlaceStrat
        Get
            Return _PlaceStrat
        End Get
        Set(ByVal Value As OrcadLayoutPlaceStrat)
            _PlaceStrat = Value
        End Set
    End Property

    Public Property LayerStackup() As OrcadLayoutLayerStackup
        Get
            Return _LayerStackup
        End Get
        Set(ByVal Value As OrcadLayoutLayerStackup)
            _LayerStackup = Value
        End Set
    End Property
    Public Property ThruSection() As OrcadLayoutThruSection
        Get
            Return _ThruSection
        End Get
        Set(ByVal Value As OrcadLayoutThruSection)
            _ThruSection = Value
        End Set
    End Property
    Public Property Parts() As List(Of OrcadLayoutPart)
        Get
            Return _Parts
        End Get
        Set(ByVal Value As List(Of OrcadLayoutPart))
            _Parts = Value
        End Set
    End Property
    Public Property PackageSection() As OrcadLayoutPackageSection
        Get
            Return _PackageSection
        End Get
        Set(ByVal Value As OrcadLayoutPackageSection)
            _PackageSection = Value
        End Set
    End Property
    Public Property CompSection() As OrcadLayoutCompSection
        Get
            Return _CompSection
        End Get
        Set(ByVal Value As OrcadLayoutCompSection)
            _CompSection = Value
        End Set
    End Property
    Public Property NetSection() As OrcadLayoutNetSection
        Get
            Return _NetSection
        End Get
        Set(ByVal Value As OrcadLayoutNetSection)
            _NetSection = Value
        End Set
    End Property
    Public Property ColorSection() As OrcadLayoutColorSection
        Get
            Return _ColorSection
        End Get
        Set(ByVal Value As OrcadLayoutColorSection)
            _ColorSection = Value
        End Set
    End Property
    Public Property AttrSection() As OrcadLayoutAttrSection
        Get
            Return _AttrSection
        End Get
        Set(ByVal Value As OrcadLayoutAttrSection)
            _AttrSection = Value
        End Set
    End Property
    Public Property ReportSection() As OrcadLayoutReportSection
        Get
            Return _ReportSection
        End Get
        Set(ByVal Value As OrcadLayoutReportSection)
            _ReportSection = Value
        End Set
    End Property
    ''' <summary>
    ''' Stamps the part's obstacles and texts with consecutive numbers from the shared counters,
    ''' both as integers and as the string fields N and N2, so numbers stay unique across every part
    ''' added. For example, with CurrentObstacleNumber at 4 and a part holding three obstacles, they
    ''' get 4, 5 and 6 and the counter ends at 7.
    ''' </summary>
    Public Sub Add(ByVal Part As OrcadLayoutPart)

        ' Parts is created lazily, so an instance that never receives a part keeps Parts as
        ' Nothing.
        If Parts Is Nothing Then Parts = New List(Of OrcadLayoutPart)

        'Obstacles
        If Part.Obstacles IsNot Nothing Then
            For Each oObstacle As OrcadLayoutObstacle In Part.Obstacles
                oObstacle.ObstacleNumber = CurrentObstacleNumber
                oObstacle.N = CStr(CurrentObstacleNumber)
                CurrentObstacleNumber += 1
            Next
        End If

        'Texts
        If Part.Texts IsNot Nothing Then
            For Each TextItem As OrcadLayoutText In Part.Texts
                TextItem.TextNumber = CurrentTextNumber
                TextItem.N2 = CStr(CurrentTextNumber)
                CurrentTextNumber += 1
            Next
        End If

        'Pins
        If Part.Symbol IsNot Nothing AndAlso Part.Symbol.Pins IsNot Nothing Then
            For Each Pin As OrcadLayoutPin In Part.Symbol.Pins
                ' Each pin keeps whatever ThruSection.Add returns for its thru. ThruSection has to
                ' exist here, or the call throws a NullReferenceException.
                Pin.Thru = ThruSection.Add(Pin.Thru)
            Next
        End If

        'Symbol
        If Part.Symbol IsNot Nothing AndAlso CurrentSymbol <> Nothing Then
            Part.Symbol.SymbolNumber = CurrentSymbol
            CurrentSymbol += 1
        End If
        Parts.Add(Part)
    End Sub
    ''' <summary>
    ''' Each of the remaining Add overloads creates its section on first use and hands the item to
    ''' it, so callers never need to create sections themselves.
    ''' </summary>
    Public Sub Add(ByVal Package As OrcadLayoutPackage)
        If PackageSection Is Nothing Then PackageSection = New OrcadLayoutPackageSection
        PackageSection.Add(Package)
    End Sub
    Public Sub Add(ByVal Comp As OrcadLayoutComp)
        If CompSection Is Nothing Then CompSection = New OrcadLayoutCompSection
        CompSection.Add(Comp)
    End Sub
    Public Sub Add(ByVal Net As OrcadLayoutNet)
        If NetSection Is Nothing Then NetSection = New OrcadLayoutNetSection
        NetSection.Add(Net)
    End Sub
    Public Sub Add(ByVal Color As OrcadLayoutColor)
        If ColorSection Is Nothing Then ColorSection = New OrcadLayoutColorSection
        ColorSection.Add(Color)
    End Sub
    Public Sub Add(ByVal Attr As OrcadLayoutAttr)
        If AttrSection Is Nothing Then AttrSection = New OrcadLayoutAttrSection
        AttrSection.Add(Attr)
    End Sub
    Public Sub Add(ByVal Report As OrcadLayoutReport)
        If ReportSection Is Nothing Then ReportSection = New OrcadLayoutReportSection
        ReportSection.Add(Report)
    End Sub
    ''' <summary>
    ''' Rescans all parts and raises each counter to one past the largest number found, so later
    ''' Adds don't reuse a number. Counters only move up: with obstacles 2, 9 and 5 and the counter
    ''' at 1 it ends at 10, while a counter already at 12 stays 12.
    ''' </summary>
    Public Sub CalculateCurrents()
        If Parts Is Nothing Then Exit Sub

        'Symbols and Obstacles
        For Each oSymbol As OrcadLayoutPart In Parts
            ' Because symbol numbers of 0 or more all pass this test from a counter at 0,
            ' CurrentSymbol becomes nonzero whenever any part has a symbol, which switches on
            ' symbol numbering in Add.
            If oSymbol.Symbol IsNot Nothing AndAlso oSymbol.Symbol.SymbolNumber >= CurrentSymbol Then
                CurrentSymbol = oSymbol.Symbol.SymbolNumber + 1
            End If
            If oSymbol.Obstacles IsNot Nothing Then
                For Each oObstacle As OrcadLayoutObstacle In oSymbol.Obstacles
                    If oObstacle.ObstacleNumber >= CurrentObstacleNumber Then
                        CurrentObstacleNumber = oObstacle.ObstacleNumber + 1
                    End If
                Next
            End If
            If oSymbol.Texts IsNot Nothing Then
                For Each oText As OrcadLayoutText In oSymbol.Texts
                    If oText.TextNumber >= CurrentTextNumber Then
                        CurrentTextNumber = oText.TextNumber + 1
                    End If
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns the next free obstacle number, not a count: after GenerateDefaultInfo and three
    ''' numbered obstacles it is 4.
    ''' </summary>
    Function NumObstacles() As Integer
        Return CurrentObstacleNumber
    End Function
    ''' <summary>
    ''' Sums each part's own text count; the result is 0 when there are no parts.
    ''' </summary>
    Function NumText() As Integer
        Dim i As Integer
        If Parts IsNot Nothing Then
            'Texts of all symbols
            For Each oSymbol As OrcadLayoutPart In Parts
                i += oSymbol.NumText
            Next
        End If
        Return i
    End Function
    ''' <summary>
    ''' These counting functions return 0 both when the section is missing and when its list is
    ''' Nothing.
    ''' </summary>
    Function NumStrat() As Integer
        If StratSection IsNot Nothing AndAlso StratSection.Strats IsNot Nothing Then
            Return StratSection.Strats.Count
        End If
        Return 0
    End Function
    Function NumThru() As Integer
        If ThruSection IsNot Nothing AndAlso ThruSection.Thrus IsNot Nothing Then
            Return ThruSection.Thrus.Count
        End If
        Return 0
    End Function
    Function NumNets() As Integer
        If NetSection IsNot Nothing AndAlso NetSection.Nets IsNot Nothing Then
            Return NetSection.Nets.Count
        End If
        Return 0
    End Function
    Function NumColors() As Integer
        If ColorSection IsNot Nothing AndAlso ColorSection.Colors IsNot Nothing Then
            Return ColorSection.Colors.Count
        End If
        Return 0
    End Function
    Function NumAttrs() As Integer
        If AttrSection IsNot Nothing AndAlso AttrSection.Attrs IsNot Nothing Then
            Return AttrSection.Attrs.Count
        End If
        Return 0
    End Function
    Function NumReports() As Integer
        If ReportSection IsNot Nothing AndAlso ReportSection.Reports IsNot Nothing Then
            Return ReportSection.Reports.Count
        End If
        Return 0
    End Function
    Function NumSymbols() As Integer
        If Parts IsNot Nothing Then Return Parts.Count
        Return 0
    End Function

    ''' <summary>
    ''' Linear search for the first part whose symbol number equals the obstacle's. It returns
    ''' Nothing when none matches or Parts is Nothing, skips parts without a symbol, and if two
    ''' parts share a number the earlier one wins.
    ''' </summary>
    Private Function FindSymbol(ByVal oObstacle As OrcadLayoutObstacle) As OrcadLayoutPart
        Dim Symbol As OrcadLayoutPart = Nothing

        If Parts IsNot Nothing Then
            Dim i As Integer = 0
            Dim Found As Boolean = False
            While i < Parts.Count And Not Found
                Dim oSymbol As OrcadLayoutPart = Parts(i)
                If oSymbol.Symbol IsNot Nothing AndAlso oSymbol.Symbol.SymbolNumber = oObstacle.SymbolNumber Then
                    Symbol = oSymbol
                    Found = True
                End If
                i += 1
            End While
        End If
        Return Symbol
    End Function
    ''' <summary>
    ''' Same search, keyed on the text's symbol number.
    ''' </summary>
    Private Function FindSymbol(ByVal oText As OrcadLayoutText) As OrcadLayoutPart
        Dim Symbol As OrcadLayoutPart = Nothing

        If Parts IsNot Nothing Then
            Dim i As Integer = 0
            Dim Found As Boolean = False
            While i < Parts.Count And Not Found
                Dim oSymbol As OrcadLayoutPart = Parts(i)
                If oSymbol.Symbol IsNot Nothing AndAlso oSymbol.Symbol.SymbolNumber = oText.SymbolNumber Then
                    Symbol = oSymbol
                    Found = True
                End If
                i += 1
            End While
        End If
        Return Symbol
    End Function
    ''' <summary>
    ''' Prepares an empty file for writing. It fixes the header values and starts all three counters
    ''' at 1, so Add numbers symbols from the first part on. It also builds the stackup, strat,
    ''' thru, net, color, attribute and report sections with their own defaults. Packages, comps,
    ''' PlaceStrat and Parts stay Nothing until something is added.
    ''' </summary>
    Sub GenerateDefaultInfo()
        Version = 9200
        MajorRev = 9
        MinorRev = 1
        L = 18
        V = 16

        CurrentSymbol = 1
        CurrentObstacleNumber = 1
        CurrentTextNumber = 1

        Header = New OrcadLayoutHeader

        LayerStackup = New OrcadLayoutLayerStackup
        LayerStackup.GenerateDefaultInfo()

        StratSection = New OrcadLayoutStratSection
        StratSection.GenerateDefaultInfo()

        ThruSection = New OrcadLayoutThruSection
        ThruSection.GenerateDefaultInfo()

        NetSection = New OrcadLayoutNetSection
        NetSection.GenerateDefaultInfo()

        ColorSection = New OrcadLayoutColorSection
        ColorSection.GenerateDefaultInfo()

        AttrSection = New OrcadLayoutAttrSection
        AttrSection.GenerateDefaultInfo()

        ReportSection = New OrcadLayoutReportSection
        ReportSection.GenerateDefaultInfo()

    End Sub
    ''' <summary>
    ''' Turns the loose lists gathered by Read into parts. Each symbol becomes one part whose pins
    ''' are linked by ThruNumber before Add runs, and Add then passes those thrus through
    ''' ThruSection.Add. Obstacles and texts are attached afterwards by symbol number, so Add's
    ''' renumbering never touches them and they keep their numbers from the file. One whose symbol
    ''' number matches no part is left out of every part.
    ''' </summary>
    Private Sub CreateParts(ByVal Symbols As List(Of OrcadLayoutSymbol), ByVal Obstacles As List(Of OrcadLayoutObstacle), ByVal Texts As List(Of OrcadLayoutText))
        'Setup Parts
        If Symbols IsNot Nothing Then

            For Each oSymbol As OrcadLayoutSymbol In Symbols
                Dim Part As New OrcadLayoutPart()

                'Link Symbol
                Part.Symbol = oSymbol

                'Link to Thrus
                If Part.Symbol.Pins IsNot Nothing Then
                    For Each Pin As OrcadLayoutPin In Part.Symbol.Pins
                        ' The lookup needs every THRU record already read, which holds because
                        ' Read calls CreateParts only after the whole file has been parsed.
                        Pin.Thru = ThruSection.Find(Pin.ThruNumber)
                    Next
                End If

                Add(Part)
            Next
        End If

        'Update Parts with Obstacles & text
        If Obstacles IsNot Nothing Then
            For Each oObstacle As OrcadLayoutObstacle In Obstacles
                Dim Part As OrcadLayoutPart = FindSymbol(oObstacle)
                If Part IsNot Nothing Then
                    oObstacle.Symbol = Part.Symbol
                    Part.Add(oObstacle)
                End If
            Next
        End If

        If Texts IsNot Nothing Then
            For Each oText As OrcadLayoutText In Texts
                Dim Part As OrcadLayoutPart = FindSymbol(oText)
                If Part IsNot Nothing Then
                    oText.Symbol = Part.Symbol
                    Part.Add(oText)
                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds the thru section from defaults, then makes one part per land pattern that is not
    ''' slotted and adds it, so Add renumbers its obstacles and texts from the shared counters.
    ''' PartIndex is ByRef, so the caller's running count grows by one per imported part and drives
    ''' the progress bar against TotalParts; skipped patterns do not advance it.
    ''' </summary>
    Sub Import(ByVal xLibrary As XCAMLibrary, ByVal ProgressBar As ProgressBar, ByVal TotalParts As Integer, ByRef PartIndex As Integer)
        ThruSection = New OrcadLayoutThruSection
        ThruSection.GenerateDefaultInfo()

        If xLibrary IsNot Nothing Then
            ' Land patterns are fetched by index from 0 to NumLandPatterns - 1. An empty library
            ' adds nothing, but the thru section is still rebuilt.
            For i As Integer = 0 To xLibrary.NumLandPatterns - 1
                Dim oLandPattern As XCAMLandPattern = xLibrary.FindLandPattern(i)

                'For now don't include slotted pads that using milling
                If oLandPattern.CheckIfSlotted() = False Then
                    Dim Part As New OrcadLayoutPart

                    ' Part.Import receives the thru section and the current counters. Whatever
                    ' obstacle and text numbers the part holds afterwards are set again by Add
                    ' from the same counters.
                    Part.Import(oLandPattern, ThruSection, Me.CurrentObstacleNumber, Me.CurrentTextNumber)

                    Me.Add(Part)
                    PartIndex += 1
                    OrCADFunctions.UpdateProgress_TS(ProgressBar, TotalParts, PartIndex)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Converts each part to an XCAM land pattern in list order. The library is created with the
    ''' first part, using OrCAD format and mils for all three unit arguments, so with no parts the
    ''' function returns Nothing rather than an empty library.
    ''' </summary>
    Function Export() As XCAMLibrary
        Dim xLibrary As XCAMLibrary = Nothing

        If Parts IsNot Nothing Then
            For Each Part As OrcadLayoutPart In Parts
                Dim xLandPattern As XCAMLandPattern = Part.Export

                If xLibrary Is Nothing Then xLibrary = New XCAMLibrary(PrilaRo.PCBFormat.OrCAD, Units.Mils, Units.Mils, Units.Mils)
                xLibrary.Add(xLandPattern)
            Next
        End If
        Export = xLibrary
    End Function
    ''' <summary>
    ''' Parses a MIN file. The outer loop handles the global integer records until a closing
    ''' parenthesis, and each (Begin block is read record by record until "(End))", with sections
    ''' created as their first record appears. An unrecognised line or a missing "(MIN" start is
    ''' logged through Trace and thrown. The Catch turns every exception into a message box, so the
    ''' caller sees no exception and CreateParts is skipped.
    ''' </summary>
    Sub Read(ByVal Filename As String, ByVal ProgressBar As ProgressBar)
        Dim oScript As New PCBMatrixParser(Filename)
        ' The first line must begin with "(MIN"; the parser and sLine are then handed together to
        ' every record reader below.
        Dim sLine As String = oScript.ReadLine
        Dim Symbols As List(Of OrcadLayoutSymbol) = Nothing
        Dim Obstacles As List(Of OrcadLayoutObstacle) = Nothing
        Dim Texts As List(Of OrcadLayoutText) = Nothing

        Try
            If oScript.StartsWith(sLine, "^\(MIN") Then
                oScript.Eat_String(sLine, "^\(MIN")

                'MIN
                Dim EndofFile As Boolean = False
                While Not EndofFile
                    If oScript.StartsWith(sLine, "^\(Version") Then
                        ' Version is a property, so passing it ByRef makes VB copy the value back
                        ' through the setter after the call; the same holds for the other four.
                        ReadIntegerAttribute(oScript, sLine, "Version", Version)
                    ElseIf oScript.StartsWith(sLine, "^\(MajorRev") Then
                        ReadIntegerAttribute(oScript, sLine, "MajorRev", MajorRev)
                    ElseIf oScript.StartsWith(sLine, "^\(MinorRev") Then
                        ReadIntegerAttribute(oScript, sLine, "MinorRev", MinorRev)
                    ElseIf oScript.StartsWith(sLine, "^\(L") Then
                        ReadIntegerAttribute(oScript, sLine, "L", L)
                    ElseIf oScript.StartsWith(sLine, "^\(V") Then
                        ReadIntegerAttribute(oScript, sLine, "V", V)

                    ElseIf oScript.StartsWith(sLine, "^\(Begin") Then
                        'Begin
                        oScript.Eat_String(sLine, "^\(Begin")
                        Dim EndBlock As Boolean = False

                        While Not EndBlock
                            ' Records are dispatched by their leading tag in whatever order the
                            ' file has them, and the outer loop accepts any number of (Begin
                            ' blocks.
                            If oScript.StartsWith(sLine, "^\(Header") Then
                                'Header
                                Header = New OrcadLayoutHeader
                                ' A later (Header record replaces the earlier one, as a later
                                ' (PlaceStrat does, while layers, strats and thrus accumulate.
                                Header.Read(oScript, sLine)
                            ElseIf oScript.StartsWith(sLine, "^\(L") Then
                                'Layer Stackup
                                Dim oLayer As New OrcadLayoutLayer
                                oLayer.Read(oScript, sLine)
                                If LayerStackup Is Nothing Then LayerStackup = New OrcadLayoutLayerStackup
                                LayerStackup.Add(oLayer)
                            ElseIf oScript.StartsWith(sLine, "^\(Strat") Then
                                'Strat
                                Dim oStrat As New OrcadLayoutStrat
                                oStrat.Read(oScript, sLine)
                                If StratSection Is Nothing Then StratSection = New OrcadLayoutStratSection
                                StratSection.Add(oStrat)
                            ElseIf oScript.StartsWith(sLine, "^\(PlaceStrat") Then
                                'PlaceStrat
                                PlaceStrat = New OrcadLayoutPlaceStrat
                                PlaceStrat.Read(oScript, sLine)
                            ElseIf oScript.StartsWith(sLine, "^\(THRU") Then
                                'Thru or Padstack
                                Dim oThru As New OrcadLayoutThru
                                oThru.Read(oScript, sLine)
                                If ThruSection Is Nothing Then ThruSection = New OrcadLayoutThruSection
                                ThruSection.Add(oThru)

                                ' Progress here is the parser's percent through the file against
                                ' 100, unlike Write and Import, which count parts.
                                Call UpdateProgress_TS(ProgressBar, 100, oScript.PercentComplete)
                            ElseIf oScript.StartsWith(sLine, "^\(SYM") Then
                                Dim oSymbol As New OrcadLayoutSymbol
                                oSymbol.Read(oScript, sLine)
                                If Symbols Is Nothing Then Symbols = New List(Of OrcadLayoutSymbol)
                                Symbols.Add(oSymbol)

                                Call UpdateProgress_TS(ProgressBar, 100, oScript.PercentComplete)

                                Dim Temp As String = oSymbol.Name
                            ElseIf oScript.StartsWith(sLine, "^\(Obs") Then
                                'Obstacles
                                Dim Obstacle As New OrcadLayoutObstacle
                                Obstacle.Read(oScript, sLine)
                                If Obstacles Is Nothing Then Obstacles = New List(Of OrcadLayoutObstacle)
                                Obstacles.Add(Obstacle)

                                Call UpdateProgress_TS(ProgressBar, 100, oScript.PercentComplete)
                            ElseIf oScript.StartsWith(sLine, "^\(Text") Then
                                'Texts
                                Dim oText As New OrcadLayoutText
                                oText.Read(oScript, sLine)
                                If Texts Is Nothing Then Texts = New List(Of OrcadLayoutText)
                                Texts.Add(oText)

                                Call UpdateProgress_TS(ProgressBar, 100, oScript.PercentComplete)
                            ElseIf oScript.StartsWith(sLine, "^\(Package") Then
                                'Package
                                Dim oPackage As New OrcadLayoutPackage
                                oPackage.Read(oScript, sLine)
                                If PackageSection Is Nothing Then PackageSection = New OrcadLayoutPackageSection
                                PackageSection.Add(oPackage)
                            ElseIf oScript.StartsWith(sLine, "^\(Comp") Then
                                'LibComp (Comp)
                                Dim oComp As New OrcadLayoutComp
                                oComp.Read(oScript, sLine)
                                If CompSection Is Nothing Then CompSection = New OrcadLayoutCompSection
                                CompSection.Add(oComp)
                            ElseIf oScript.StartsWith(sLine, "^\(Net") Then
                                'Net
                                Dim oNet As New OrcadLayoutNet
                                oNet.Read(oScript, sLine)
                                If NetSection Is Nothing Then NetSection = New OrcadLayoutNetSection
                                NetSection.Add(oNet)
                            ElseIf oScript.StartsWith(sLine, "^\(Color") Then
                                'Color
                                Dim oColor As New OrcadLayoutColor
                                oColor.Read(oScript, sLine)
                                If ColorSection Is Nothing Then ColorSection = New OrcadLayoutColorSection
                                ColorSection.Add(oColor)
                            ElseIf oScript.StartsWith(sLine, "^\(Attr") Then
                                'Attr
                                Dim oAttr As New OrcadLayoutAttr
                                oAttr.Read(oScript, sLine)
                                If AttrSection Is Nothing Then AttrSection = New OrcadLayoutAttrSection
                                AttrSection.Add(oAttr)
                            ElseIf oScript.StartsWith(sLine, "^\(Report") Then
                                'Report
                                Dim oReport As New OrcadLayoutReport
                                oReport.Read(oScript, sLine)
                                If ReportSection Is Nothing Then ReportSection = New OrcadLayoutReportSection
                                ReportSection.Add(oReport)
                            ElseIf oScript.StartsWith(sLine, "^\(End\)\)") Then
                                oScript.Eat_String(sLine, "^\(End\)\)")
                                'End of Block
                                EndBlock = True
                            Else
                                ' The thrown exception carries no message, so the traced line is
                                ' the only record of what failed.
                                Trace.TraceError("Error. Could not parse line:" & sLine)
                                Throw (New Exception)
                            End If
                        End While

                    ElseIf oScript.StartsWith(sLine, "^\)") Then
                        'End of file
                        oScript.Eat_String(sLine, "^\)")
                        EndofFile = True
                    Else
                        Trace.TraceError("Error. Could not parse line:" & sLine)
                        Throw (New Exception)
                    End If
                End While

                ' Linking runs only after the whole file is read, so every thru and symbol is
                ' known before pins, obstacles and texts are matched to them.
                CreateParts(Symbols, Obstacles, Texts)
            Else
                Trace.TraceError("Error. Could not locate Orcad Min File (MIN start tag")
                Throw (New Exception)
            End If
        Catch
            ' The file name is placed between two resource strings.
            MsgBox(My.Resources.FatalErrorWhileAttemptingToParse & Filename & My.Resources.SeeErrorLogForDetails)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the whole file. The global records come first; inside (Begin follow the header,
    ''' stackup, thrus, parts, packages, comps, nets, colors, attributes and reports, each only when
    ''' present. Finally "(End))" and ")" go on one line to close both the block and the file.
    ''' </summary>
    Sub Write(ByVal ScriptStream As StreamWriter, ByVal ProgressBar As ProgressBar, ByVal TotalParts As Integer, ByRef PartIndex As Integer)
        ' The same -1 and 0 are passed as the second and third arguments of every section writer.
        Dim NullInteger As Integer
        Dim NullValue As Integer = -1
        NullInteger = 0

        'Global Properties
        ScriptStream.WriteLine("(MIN")
        ScriptStream.WriteLine("(Version " & CStr(Version) & ")")
        ScriptStream.WriteLine("(MajorRev " & CStr(MajorRev) & ")(MinorRev " & CStr(MinorRev) & ")")
        ScriptStream.WriteLine("(L " & CStr(L) & ")(V " & CStr(V) & ")")

        ScriptStream.WriteLine("(Begin")

        If Header IsNot Nothing Then Header.Write(ScriptStream)
        If LayerStackup IsNot Nothing Then LayerStackup.Write(ScriptStream, NullValue, NullInteger)
        If ThruSection IsNot Nothing Then ThruSection.Write(ScriptStream, NullValue, NullInteger)
        If Parts IsNot Nothing Then
            For Each Part As OrcadLayoutPart In Parts
                Part.Write(ScriptStream, NullValue, NullInteger)

                ' PartIndex is ByRef, so across several files the caller's count keeps growing and
                ' the bar tracks it against TotalParts.
                PartIndex += 1
                Call UpdateProgress_TS(ProgressBar, TotalParts, PartIndex)
            Next
        End If
        If PackageSection IsNot Nothing Then PackageSection.Write(ScriptStream, NullValue, NullInteger)
        If CompSection IsNot Nothing Then CompSection.Write(ScriptStream, NullValue, NullInteger)
        If NetSection IsNot Nothing Then NetSection.Write(ScriptStream, NullValue, NullInteger)
        If ColorSection IsNot Nothing Then ColorSection.Write(ScriptStream, NullValue, NullInteger)
        If AttrSection IsNot Nothing Then AttrSection.Write(ScriptStream, NullValue, NullInteger)
        If ReportSection IsNot Nothing Then ReportSection.Write(ScriptStream, NullValue, NullInteger)

        ScriptStream.Write("(End))")
        ScriptStream.WriteLine(")")
    End Sub
    ''' <summary>
    ''' A new StreamWriter on the path replaces any existing file. The stream overload then writes
    ''' the content, and closing the writer flushes the output.
    ''' </summary>
    Sub Write(ByVal Filename As String, ByVal ProgressBar As ProgressBar, ByVal TotalParts As Integer, ByRef PartIndex As Integer)
        'Export Components
        Dim ScriptStream As StreamWriter = New StreamWriter(Filename)
        Write(ScriptStream, ProgressBar, TotalParts, PartIndex)
        ScriptStream.Close()
    End Sub
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub Dispose()
    End Sub
End Class
