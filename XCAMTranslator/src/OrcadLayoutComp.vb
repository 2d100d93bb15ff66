' Holds one component record of the layout text format and the section list that owns all
' components. Read consumes a "(Comp n ... )" block from the shared parser line and fills the
' name, value, mirror flag, coordinates, rotation, group, and the symbol and package numbers.
' Write emits the same block on one line, using a fresh UID taken from a shared countdown counter.
' The section keeps components sorted by their read-in number, or, once GenerateDefaultInfo has
' been called, appends them in arrival order and renumbers them from 1. Symbol and Package are
' linked objects whose numbers the component's number properties read and write through, and under
' Option Compare Text all string comparisons, including name lookups, ignore case.
Option Compare Text
Imports System.IO
Imports System.Text.RegularExpressions

Public Class OrcadLayoutComp
    ''' <summary>
    ''' Filled from the number after "(Comp"; the section overwrites it when Add is in renumbering
    ''' mode.
    ''' </summary>
    Public Property CompNumber As Integer
    ''' <summary>
    ''' Filled from the first (N attribute; it is also the key the section uses for duplicate
    ''' detection and for Find by name.
    ''' </summary>
    Public Property N1 As String 'Comp Name N (U3)
    ''' <summary>
    ''' Filled from the second (N attribute; a third (N inside the same block matches no branch in
    ''' Read and raises.
    ''' </summary>
    Public Property N2 As String 'Value (74LVC8T245)
    ''(Mirrored) 
    Public Property Mirrored As OrcadLayoutBoolean 'Brd file one = orientation 0 (top placement)
    ''(642 2084)  - coordinates of symbol
    Public Property X As Integer
    ''' <summary>
    ''' Together with X, this is the placement read from a bare "(x y)" pair; both may be negative
    ''' and are written back in that same form.
    ''' </summary>
    Public Property Y As Integer
    'Orientation R(0)  - Degress of rotation of the component in the symbol orientation (e.g. 45 Degrees)
    Public Property R As Integer ' 270 (degress of rotation of the component in the sybol orientation)
    ''(Value "74LVC8T245")  - Virtual Pn
    Public Property Value As String 'ex 74LVC8T245 - virtual part number
    '''(Group 1)
    Public Property Group As Integer
    ''' <summary>
    ''' Linked symbol object; when set, it both supplies and receives SymbolNumber, and Write emits
    ''' (Sym) only when it is set.
    ''' </summary>
    Public Property Symbol As OrcadLayoutSymbol
    ''' <summary>
    ''' Get returns the linked Symbol's number when one is attached (assigning to the property name
    ''' inside Get sets the return value) and the backing field otherwise. Set always stores the
    ''' backing field and also pushes the value into any attached Symbol.
    ''' </summary>
    Public Property SymbolNumber As Integer
        Get
            If Symbol IsNot Nothing Then
                SymbolNumber = Symbol.SymbolNumber
            Else
                Return _SymbolNumber
            End If
        End Get
        Set(ByVal value As Integer)

            _SymbolNumber = value
            If Symbol IsNot Nothing Then
                Symbol.SymbolNumber = value
            End If

        End Set
    End Property
    ''' <summary>
    ''' Holds the number while no Symbol is attached, e.g. after Read has parsed (Sym 7) before any
    ''' linking.
    ''' </summary>
    Private _SymbolNumber As Integer

    Public Property Package As OrcadLayoutPackage
    ''' <summary>
    ''' Same pass-through as SymbolNumber: an attached Package's number wins on read, and
    ''' assignments go to both the field and the Package.
    ''' </summary>
    Public Property PackageNumber As Integer
        Get
            If Package IsNot Nothing Then
                PackageNumber = Package.PackageNumber
            Else
                Return _PackageNumber
            End If
        End Get
        Set(ByVal value As Integer)

            _PackageNumber = value
            If Package IsNot Nothing Then
                Package.PackageNumber = value
            End If

        End Set
    End Property
    Private _PackageNumber As Integer

    '############################################################
    Public Sub GenerateDefaultInfo()

    End Sub
    '############################################################
    Public Sub Import(ByVal xPadstack As XCAMDLL.XCAMPadstack, ByVal DrillSize As Double, ByVal Plated As Boolean)

    End Sub

    '############################################################    
    Public Sub Read(ByVal Parser As PCBMatrixParser, ByRef MyLine As String)
        'begin parsing
        If Parser.StartsWith(MyLine, "^\(Comp") Then
            ' Consume the tag and then the component number that follows it, e.g. "(Comp 12" gives
            ' CompNumber 12.
            Parser.Eat_String(MyLine, "^\(Comp")
            Parser.ReadInteger(MyLine, CompNumber)
            ' Each pass consumes exactly one attribute from the front of MyLine; the loop ends
            ' only on the closing ")", and any unrecognised text raises.
            Dim MyDone As Boolean = False
            ' Counts (N attributes so that the first goes to N1 and the second to N2.
            Dim MyN As Integer = 1
            While (MyDone = False)

                If Parser.StartsWith(MyLine, "^\(N") And MyN = 1 Then
                    OrCADFunctions.ReadStringAttribute(Parser, MyLine, "N", True, N1)
                    MyN += 1
                ElseIf Parser.StartsWith(MyLine, "^\(N") And MyN = 2 Then
                    OrCADFunctions.ReadStringAttribute(Parser, MyLine, "N", True, N2)
                    MyN += 1

                ElseIf Parser.StartsWith(MyLine, "^\(Uid") Then
                    Dim Data As Integer
                    ' The stored UID is consumed and discarded; Write issues a new one from the
                    ' caller's counter.
                    OrCADFunctions.ReadIntegerAttribute(Parser, MyLine, "Uid", Data) 'N add another varaible to read the value if needed
                ElseIf Parser.StartsWith(MyLine, "^\(Mirrored\)") Then
                    ' Matches only the bare "(Mirrored)" token, so the flag is recognised by its
                    ' presence alone.
                    OrCADFunctions.ReadBooleanAttribute(Parser, MyLine, "Mirrored", Mirrored)
                ElseIf Parser.StartsWith(MyLine, "^\(-?\d+ -?\d+\)") Then

                    ' The pattern accepts an optional minus sign, so a negative pair such as (-5 10)
                    ' is read as coordinates.
                    If Parser.StartsWith(MyLine, "^\(") Then
                        ' E.g. "(642 2084)" gives X = 642 and Y = 2084; a missing number or
                        ' missing closing parenthesis raises after a trace message.
                        Parser.Eat_String(MyLine, "^\(")
                        If Parser.ReadInteger(MyLine, X) = False Then
                            System.Diagnostics.Trace.TraceError("Error. Could not parse X Coord in attribute '(Comp'")
                            Throw New Exception
                        End If
                        If Parser.ReadInteger(MyLine, Y) = False Then
                            System.Diagnostics.Trace.TraceError("Error. Could not parse Y Coord in attribute '(Comp'")
                            Throw New Exception
                        End If

                        If Parser.StartsWith(MyLine, "^\)") Then
                            Parser.Eat_String(MyLine, "^\)")
                        Else
                            System.Diagnostics.Trace.TraceError("Error. Could not find a ')' in '(Comp")
                            Throw New Exception
                        End If
                    Else
                        System.Diagnostics.Trace.TraceError("Error. Could not find a ')' in '(Comp")
                        Throw New Exception
                    End If
                ElseIf Parser.StartsWith(MyLine, "^\(R") Then
                    '(R 90)  For components 
                    OrCADFunctions.ReadIntegerAttribute(Parser, MyLine, "R", R)

                ElseIf Parser.StartsWith(MyLine, "^\(Value") Then
                    OrCADFunctions.ReadStringAttribute(Parser, MyLine, "Value", True, Value)


                ElseIf Parser.StartsWith(MyLine, "^\(Sym") Then
                    ' Goes through the SymbolNumber setter, so an already attached Symbol is
                    ' renumbered as well.
                    OrCADFunctions.ReadIntegerAttribute(Parser, MyLine, "Sym", SymbolNumber)

                ElseIf Parser.StartsWith(MyLine, "^\(Group") Then
                    OrCADFunctions.ReadIntegerAttribute(Parser, MyLine, "Group", Group)

                ElseIf Parser.StartsWith(MyLine, "^\(Package") Then
                    ' Goes through the PackageNumber setter, so an already attached Package takes
                    ' the parsed number too.
                    OrCADFunctions.ReadIntegerAttribute(Parser, MyLine, "Package", PackageNumber)

                ElseIf Parser.StartsWith(MyLine, "^\)") Then
                    'NOT REALLY NEEDED 
                    Parser.Eat_String(MyLine, "^\)")
                    ' The closing parenthesis is consumed, leaving MyLine at the text after this
                    ' component for the caller.
                    MyDone = True
                Else
                    System.Diagnostics.Trace.TraceError("Error. Could not parse line:" & MyLine)
                    Throw New Exception
                End If
            End While


        Else
            ' Reached when the text does not open with "(Comp"; the block must start at the front
            ' of MyLine.
            System.Diagnostics.Trace.TraceError("Error. Could not locate (THRU start tag")
            Throw New Exception
        End If
    End Sub
    '############################################################
    Public Sub Write(ByVal ScriptStream As StreamWriter, ByRef CurrentUID As Integer, ByRef CurrentChar As Integer)
        ' Builds the whole component as one output line. Each token's length is added to
        ' CurrentChar, which the caller shares across writes, and CheckCurrentChar sees that
        ' running count before every token.
        Dim MyLine As String

        MyLine = "(Comp " & CompNumber
        CheckCurrentChar(ScriptStream, MyLine, CurrentChar)
        CurrentChar = CurrentChar + MyLine.Length : ScriptStream.Write(MyLine)


        If IsNothing(N1) = False Then
            MyLine = "(N """ & N1 & """)"
            CheckCurrentChar(ScriptStream, MyLine, CurrentChar)
            CurrentChar = CurrentChar + MyLine.Length : ScriptStream.Write(MyLine)
        End If
        If IsNothing(N2) = False Then
            MyLine = "(N """ & N2 & """)"
            CheckCurrentChar(ScriptStream, MyLine, CurrentChar)
            CurrentChar = CurrentChar + MyLine.Length : ScriptStream.Write(MyLine)
        End If

        ' Takes the current UID and then counts down, e.g. CurrentUID 500 writes (Uid 500) and
        ' hands 499 to the next element.
        MyLine = "(Uid " & CurrentUID & ")"
        CheckCurrentChar(ScriptStream, MyLine, CurrentChar)
        CurrentChar = CurrentChar + MyLine.Length : ScriptStream.Write(MyLine)
        CurrentUID -= 1

        WriteBooleanAttribute(ScriptStream, Mirrored, "Mirrored", CurrentChar)


        '(123 456)
        MyLine = "(" & X & " " & Y & ")"
        ' Coordinates are always written, even "(0 0)".
        CheckCurrentChar(ScriptStream, MyLine, CurrentChar)
        CurrentChar = CurrentChar + MyLine.Length : ScriptStream.Write(MyLine)


        ' IsNothing on an Integer is never true, so only R <> 0 decides; a zero rotation is left
        ' out and reads back as 0.
        If IsNothing(R) = False And R <> 0 Then
            MyLine = "(R " & R & ")"
            CheckCurrentChar(ScriptStream, MyLine, CurrentChar)
            CurrentChar = CurrentChar + MyLine.Length : ScriptStream.Write(MyLine)
        End If

        If IsNothing(Value) = False Then
            MyLine = "(Value """ & Value & """)"
            CheckCurrentChar(ScriptStream, MyLine, CurrentChar)
            CurrentChar = CurrentChar + MyLine.Length : ScriptStream.Write(MyLine)

        End If

        ' Uses the linked Symbol's number; a component that has only a parsed SymbolNumber and no
        ' linked Symbol writes no (Sym).
        If IsNothing(Symbol) = False Then
            MyLine = "(Sym " & Symbol.SymbolNumber & ")"
            CheckCurrentChar(ScriptStream, MyLine, CurrentChar)
            CurrentChar = CurrentChar + MyLine.Length : ScriptStream.Write(MyLine)
        End If

        ' A group of 0 counts as no group and is left out.
        If IsNothing(Group) = False And Group <> 0 Then
            MyLine = "(Group " & Group & ")"
            CheckCurrentChar(ScriptStream, MyLine, CurrentChar)
            CurrentChar = CurrentChar + MyLine.Length : ScriptStream.Write(MyLine)
        End If

        ' As with (Sym), a parsed PackageNumber alone is not written; a linked Package is
        ' required.
        If IsNothing(Package) = False Then
            MyLine = "(Package " & Package.PackageNumber & ")"
            CheckCurrentChar(ScriptStream, MyLine, CurrentChar)
            CurrentChar = CurrentChar + MyLine.Length : ScriptStream.Write(MyLine)
        End If
        ' Closes the block and ends the line, so CurrentChar restarts at 0 for the next element.
        ScriptStream.WriteLine(")")
        CurrentChar = 0


    End Sub
    '##########################################################################################
    Public Sub New(ByVal Comp As OrcadLayoutComp)
        CompNumber = Comp.CompNumber
        N1 = Comp.N1
        N2 = Comp.N2
        Mirrored = Comp.Mirrored
        X = Comp.X
        Y = Comp.Y
        R = Comp.R
        Value = Comp.Value
        ' Symbol and Package are copied as references to the same objects. Symbol is assigned
        ' before SymbolNumber, so the setter writes the source's number into that same Symbol.
        Symbol = Comp.Symbol
        SymbolNumber = Comp.SymbolNumber

        Group = Comp.Group
        Package = Comp.Package
        PackageNumber = Comp.PackageNumber
    End Sub
    ''' <summary>
    ''' Leaves all numbers at 0 and all references as Nothing for Read to fill.
    ''' </summary>
    Public Sub New()
    End Sub
End Class

''' <summary>
''' Top Level (Comps) Parameters Component area . . . holds general information about the components
''' </summary>
''' <remarks></remarks>
Public Class OrcadLayoutCompSection
    ''' <summary>
    ''' Components in the order Write emits them; the list is created on the first Add.
    ''' </summary>
    Public Property Comps As List(Of OrcadLayoutComp)

    ''' <summary>
    ''' Stays 0 until GenerateDefaultInfo sets it to 1. A value of 0 selects sorted insertion in
    ''' Add; any other value selects append-and-renumber and is the next number handed out.
    ''' </summary>
    Private CurrentCompNumber As Integer
    '#######################################################################################    
    Private CompName As String = "" 'replace settings
    ''' <summary>
    ''' CompName and CompNumber carry the search key from Find to the match predicates, because
    ''' List.Find passes each predicate only the element; CompNumber is held as text and converted
    ''' back with CInt.
    ''' </summary>
    Private CompNumber As String = ""

    Public Function Add(ByVal Comp As OrcadLayoutComp) As OrcadLayoutComp
        'adds only unique comps to the array if they dont exist
        If Me.Comps Is Nothing Then Me.Comps = New List(Of OrcadLayoutComp)
        ' If the name is already present (compared without regard to case), the existing component
        ' is returned and the list is left unchanged.
        Dim MyComp As OrcadLayoutComp = Find(Comp.N1)
        If MyComp Is Nothing Then

            If CurrentCompNumber = 0 Then
                'sorted list
                Dim SearchCompNumber As Integer
                Dim MyDone As Boolean
                Dim i As Integer
                SearchCompNumber = Comp.CompNumber
                MyDone = False
                ' Scan from the end for the last component with a smaller number and insert after
                ' it. E.g. with numbers 1,3,5 and a new 4, index 2 fails and index 1 succeeds, so
                ' the result is 1,3,4,5. A new 3 stops at index 0 and lands at index 1, ahead of
                ' the existing 3.
                i = Comps.Count - 1
                While Not MyDone And i <> -1
                    If SearchCompNumber > Comps(i).CompNumber Then
                        MyDone = True
                    Else
                        i = i - 1
                    End If
                End While

                If MyDone Then
                    If i + 1 = Comps.Count Then
                        Comps.Add(Comp)
                    Else
                        Comps.Insert(i + 1, Comp)
                    End If
                Else
                    ' No smaller number was found, so the component goes to the front or becomes
                    ' the only entry.
                    If Comps.Count = 0 Then
                        Comps.Add(Comp)
                    Else
                        Comps.Insert(0, Comp)
                    End If
                End If
            Else
                ' Renumbering mode: after GenerateDefaultInfo, the first three new components get
                ' 1, 2 and 3 whatever numbers they carried.
                Comps.Add(Comp)
                If Comp IsNot Nothing Then
                    Comp.CompNumber = CurrentCompNumber
                    CurrentCompNumber += 1
                End If
            End If

            ' Returns whichever instance is now in the list: the argument, or the existing
            ' component with the same name.
            Add = Comp
        Else
            Add = MyComp
        End If
    End Function
    Private Function CompNameMatch(ByVal Comp As OrcadLayoutComp) As Boolean
        CompNameMatch = False
        If Comp.N1 = CompName Then CompNameMatch = True
    End Function
    Public Function Find(ByVal tCompName As String) As OrcadLayoutComp
        Find = Nothing
        If IsNothing(Comps) = False Then
            CompName = tCompName
            Find = Comps.Find(AddressOf CompNameMatch)
        End If
    End Function
    Private Function CompNumberMatch(ByVal Comp As OrcadLayoutComp) As Boolean
        CompNumberMatch = False
        If Comp.CompNumber = CInt(CompNumber) Then CompNumberMatch = True
    End Function
    Public Function Find(ByVal tCompNumber As Integer) As OrcadLayoutComp
        Find = Nothing
        If IsNothing(Comps) = False Then
            CompNumber = tCompNumber
            Find = Comps.Find(AddressOf CompNumberMatch)
        End If
    End Function


    '#######################################################################################               
    Public Sub GenerateDefaultInfo()
        ' Switches Add from sorted insertion to sequential numbering from 1; components already in
        ' the list keep their numbers.
        CurrentCompNumber = 1
    End Sub
    '#######################################################################################               
    Public Sub Import()
    End Sub
    '#######################################################################################               
    Public Sub Write(ByVal ScriptStream As StreamWriter, ByRef CurrentUID As Integer, ByRef CurrentChar As Integer)

        If IsNothing(Comps) = False Then
            ' Writes each component on its own line in list order, threading the UID countdown and
            ' the character count through all of them.
            For Each MyComp In Comps
                MyComp.Write(ScriptStream, CurrentUID, CurrentChar)
            Next
        End If

    End Sub
    '########################################################################################## 


End Class
