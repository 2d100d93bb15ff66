' Models packages in the layout text format: each package has a number, a name and a list of pin
' records, and the section list holds the packages. Package.Read consumes a "(Package n ... )"
' block from the shared parser line and hands each "(P ...)" entry to a pin object that parses its
' own four fields. Write emits a header line with a fresh countdown UID, then one line per pin,
' then a closing line. The section adds packages under the same duplicate-by-name,
' sorted-or-renumbered rules as the component section, and name lookups ignore case under Option
' Compare Text.
Option Compare Text
Imports System.IO

''' <summary>
''' One pin entry: two quoted strings followed by the gate and pin swap group integers, in that
''' fixed order for both reading and writing.
''' </summary>
Public Class OrcadLayoutPackagePin
    Public Property PinFunction As String
    Public Property Name As String
    Public Property GateSwapGroup As Integer
    Public Property PinSwapGroup As Integer
    Public Sub GenerateDefaultInfo()
    End Sub
    Public Sub Import()
    End Sub
    Public Sub Read(ByVal Parser As PCBMatrixParser, ByRef MyLine As String)
        'begin parsing
        If Parser.StartsWith(MyLine, "^\(P") Then
            Parser.Eat_String(MyLine, "^\(P")

            ' Fields are positional (function string, name string, gate swap group, pin swap
            ' group); any missing one raises after a trace message.
            If Parser.ReadString(MyLine, True, PinFunction) = False Then
                System.Diagnostics.Trace.TraceError("Error. Could not parse string in '(P'")
                Throw New Exception
            End If

            If Parser.ReadString(MyLine, True, Name) = False Then
                System.Diagnostics.Trace.TraceError("Error. Could not parse string in '(P'")
                Throw New Exception
            End If

            If Parser.ReadInteger(MyLine, GateSwapGroup) = False Then
                System.Diagnostics.Trace.TraceError("Error. Could not parse integer in '(P'")
                Throw New Exception
            End If

            If Parser.ReadInteger(MyLine, PinSwapGroup) = False Then
                System.Diagnostics.Trace.TraceError("Error. Could not parse integer in '(P'")
                Throw New Exception
            End If
            ' The closing parenthesis is consumed when present but is not required.
            If Parser.StartsWith(MyLine, "^\)") Then Parser.Eat_String(MyLine, "^\)")

        Else
            System.Diagnostics.Trace.TraceError("Error. Could not locate (P start tag")
            Throw New Exception
        End If
    End Sub
    ''' <summary>
    ''' Pins take no UID, so CurrentUID passes through unchanged; each entry ends its own line and
    ''' resets CurrentChar.
    ''' </summary>
    Public Sub Write(ByVal ScriptStream As StreamWriter, ByRef CurrentUID As Integer, ByRef CurrentChar As Integer)
        Dim MyLine As String

        MyLine = "(P "
        CheckCurrentChar(ScriptStream, MyLine, CurrentChar)
        CurrentChar = CurrentChar + MyLine.Length : ScriptStream.Write(MyLine)

        ' Each string is quoted and followed by a space, and is skipped entirely when Nothing,
        ' e.g. function "IN", name "3" and groups 1 and 0 give (P "IN" "3" 1 0).
        If PinFunction IsNot Nothing Then
            MyLine = """" & PinFunction & """ "
            CheckCurrentChar(ScriptStream, MyLine, CurrentChar)
            CurrentChar = CurrentChar + MyLine.Length : ScriptStream.Write(MyLine)
        End If

        If Name IsNot Nothing Then
            MyLine = """" & Name & """ "
            CheckCurrentChar(ScriptStream, MyLine, CurrentChar)
            CurrentChar = CurrentChar + MyLine.Length : ScriptStream.Write(MyLine)
        End If


        MyLine = GateSwapGroup & " "
        CheckCurrentChar(ScriptStream, MyLine, CurrentChar)
        CurrentChar = CurrentChar + MyLine.Length : ScriptStream.Write(MyLine)

        MyLine = PinSwapGroup & ")"
        CheckCurrentChar(ScriptStream, MyLine, CurrentChar)
        CurrentChar = CurrentChar + MyLine.Length : ScriptStream.Write(MyLine)

        ScriptStream.WriteLine()
        CurrentChar = 0

    End Sub

    Public Sub New(ByVal PackagePin As OrcadLayoutPackagePin)
        PinFunction = PackagePin.PinFunction
        Name = PackagePin.Name
        GateSwapGroup = PackagePin.GateSwapGroup
        PinSwapGroup = PackagePin.PinSwapGroup

    End Sub
    Public Sub New()
    End Sub

End Class
''################################################################################################################
Public Class OrcadLayoutPackage
    Public Property PackageNumber As Integer
    Public Property N1 As String    'Package Name, ex. KX21,48-20(KX3)_IPC7351
    ''' <summary>
    ''' Pins in file order; the list is created on the first Add.
    ''' </summary>
    Public Property PackagePins As List(Of OrcadLayoutPackagePin)

    '############################################################
    Public Sub Add(ByVal PackagePin As OrcadLayoutPackagePin)
        If PackagePins Is Nothing Then PackagePins = New List(Of OrcadLayoutPackagePin)
        PackagePins.Add(PackagePin)
    End Sub
    '############################################################
    Public Sub GenerateDefaultInfo()
        ' Clearing the name makes Write omit the (N) attribute.
        N1 = Nothing

    End Sub
    '############################################################
    Public Sub Import(ByVal xPadstack As XCAMDLL.XCAMPadstack, ByVal DrillSize As Double, ByVal Plated As Boolean)

    End Sub
    '############################################################
    Public Sub Read(ByVal Parser As PCBMatrixParser, ByRef MyLine As String)
        'begin parsing
        If Parser.StartsWith(MyLine, "^\(Package") Then
            Parser.Eat_String(MyLine, "^\(Package")
            ' The number right after the tag, e.g. "(Package 4" gives 4.
            Parser.ReadInteger(MyLine, PackageNumber)
            Dim MyDone As Boolean = False
            While (MyDone = False)

                If Parser.StartsWith(MyLine, "^\(N") Then
                    OrCADFunctions.ReadStringAttribute(Parser, MyLine, "N", True, N1)
                ElseIf Parser.StartsWith(MyLine, "^\(Uid") Then
                    Dim Data As Integer
                    ' The stored UID is discarded; Write assigns a new one.
                    OrCADFunctions.ReadIntegerAttribute(Parser, MyLine, "Uid", Data) 'N add another varaible to read the value if needed

                ElseIf Parser.StartsWith(MyLine, "^\(P.*\)") Then
                    Dim NewPackagePin As OrcadLayoutPackagePin = New OrcadLayoutPackagePin
                    ' The pin consumes its own text from MyLine before the loop looks at the next
                    ' token.
                    NewPackagePin.Read(Parser, MyLine)
                    Add(NewPackagePin)
                ElseIf Parser.StartsWith(MyLine, "^\)") Then
                    'NOT REALLY NEEDED 
                    Parser.Eat_String(MyLine, "^\)")
                    ' The consumed ")" ends this package and leaves MyLine at whatever follows it.
                    MyDone = True
                Else
                    System.Diagnostics.Trace.TraceError("Error. Could not parse line:" & MyLine)
                    Throw New Exception
                End If
            End While


        Else
            ' Reached when the text does not open with "(Package".
            System.Diagnostics.Trace.TraceError("Error. Could not locate (THRU start tag")
            Throw New Exception
        End If
    End Sub

    '############################################################
    Public Sub Write(ByVal ScriptStream As StreamWriter, ByRef CurrentUID As Integer, ByRef CurrentChar As Integer)
        Dim MyLine As String

        ' The header, name and UID share one line; pins follow on their own lines, and the package
        ' closes with an indented ")".
        MyLine = "(Package " & PackageNumber
        CheckCurrentChar(ScriptStream, MyLine, CurrentChar)
        CurrentChar = CurrentChar + MyLine.Length : ScriptStream.Write(MyLine)

        If IsNothing(N1) = False Then
            MyLine = "(N """ & N1 & """)"
            CheckCurrentChar(ScriptStream, MyLine, CurrentChar)
            CurrentChar = CurrentChar + MyLine.Length : ScriptStream.Write(MyLine)
        End If

        MyLine = "(Uid " & CurrentUID & ")"
        CheckCurrentChar(ScriptStream, MyLine, CurrentChar)
        CurrentChar = CurrentChar + MyLine.Length : ScriptStream.Write(MyLine)
        ' Counts down as components do: one UID per package, none for its pins.
        CurrentUID -= 1
        ScriptStream.WriteLine()
        CurrentChar = 0

        If IsNothing(PackagePins) = False Then
            For Each MyPackagePin In PackagePins
                MyPackagePin.Write(ScriptStream, CurrentUID, CurrentChar)
            Next
        End If

        ScriptStream.WriteLine("  )")
        CurrentChar = 0

    End Sub

    Public Sub New(ByVal Package As OrcadLayoutPackage)
        PackageNumber = Package.PackageNumber
        N1 = Package.N1
        ' Shares the pin list with the source, so pins added through either package appear in
        ' both.
        PackagePins = Package.PackagePins

    End Sub
    Public Sub New()
    End Sub

End Class
'''##############################################################
Public Class OrcadLayoutPackageSection
    Public Property Packages As List(Of OrcadLayoutPackage)

    ''' <summary>
    ''' PackageName and PackageNumber carry the search key from Find to the predicates, because
    ''' List.Find gives each predicate only the element.
    ''' </summary>
    Private PackageName As String = "" 'replace settings
    ''' <summary>
    ''' A value of 0 means sorted insertion by the package's own number; GenerateDefaultInfo sets it
    ''' to 1, after which Add appends and numbers packages 1, 2, 3.
    ''' </summary>
    Private CurrentPackageNumber As Integer
    Private PackageNumber As String = ""

    Public Function Add(ByVal Package As OrcadLayoutPackage) As OrcadLayoutPackage
        If Me.Packages Is Nothing Then Me.Packages = New List(Of OrcadLayoutPackage)
        ' A package whose name matches an existing one, ignoring case, is not added; the existing
        ' package is returned instead.
        Dim MyPackage As OrcadLayoutPackage = Find(Package.N1)
        If MyPackage Is Nothing Then

            If CurrentPackageNumber = 0 Then
                'sorted list
                Dim SearchPackageNumber As Integer
                Dim MyDone As Boolean
                Dim i As Integer

                SearchPackageNumber = Package.PackageNumber
                MyDone = False
                ' Same backwards scan as for components, e.g. with numbers 2,6 a new 4 stops at
                ' index 0 and is inserted at index 1, giving 2,4,6.
                i = Packages.Count - 1
                While Not MyDone And i <> -1
                    If SearchPackageNumber > Packages(i).PackageNumber Then
                        MyDone = True
                    Else
                        i = i - 1
                    End If
                End While

                If MyDone Then
                    If i + 1 = Packages.Count Then
                        Packages.Add(Package)
                    Else
                        Packages.Insert(i + 1, Package)
                    End If
                Else
                    If Packages.Count = 0 Then
                        Packages.Add(Package)
                    Else
                        Packages.Insert(0, Package)
                    End If
                End If
            Else
                Me.Packages.Add(Package)
                If Package IsNot Nothing Then
                    ' Overwrites whatever number the package carried.
                    Package.PackageNumber = CurrentPackageNumber
                    CurrentPackageNumber += 1
                End If
            End If

            Add = Package

        Else
            Add = MyPackage
        End If
    End Function

    Private Function PackageNameMatch(ByVal Package As OrcadLayoutPackage) As Boolean
        PackageNameMatch = False
        If Package.N1 = PackageName Then PackageNameMatch = True
    End Function
    Public Function Find(ByVal tPackageName As String) As OrcadLayoutPackage
        Find = Nothing
        If IsNothing(Packages) = False Then
            PackageName = tPackageName
            Find = Packages.Find(AddressOf PackageNameMatch)
        End If
    End Function

    Private Function PackageNumberMatch(ByVal Package As OrcadLayoutPackage) As Boolean
        PackageNumberMatch = False
        If Package.PackageNumber = CInt(PackageNumber) Then PackageNumberMatch = True
    End Function
    Public Function Find(ByVal tPackageNumber As Integer) As OrcadLayoutPackage
        Find = Nothing
        If IsNothing(Packages) = False Then
            PackageNumber = tPackageNumber
            Find = Packages.Find(AddressOf PackageNumberMatch)
        End If
    End Function
    Public Sub GenerateDefaultInfo()
        ' Later Adds append and number from 1; packages already in the list keep their numbers.
        CurrentPackageNumber = 1


    End Sub
    Public Sub Import()
    End Sub
    Public Sub Write(ByVal ScriptStream As StreamWriter, ByRef CurrentUID As Integer, ByRef CurrentChar As Integer)

        If IsNothing(Packages) = False Then
            ' Packages are written in list order, each taking the next UID from the shared
            ' countdown.
            For Each MyPackage In Packages
                MyPackage.Write(ScriptStream, CurrentUID, CurrentChar)
            Next
        End If

    End Sub

    '########################################################################################## 

End Class
