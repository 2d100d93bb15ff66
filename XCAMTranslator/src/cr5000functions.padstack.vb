' Describes one padstack: a name, creator and updater stamps, a plating type, a through mode, an
' optional hole, a panel-use flag and an ordered list of pad sets that tie pad names to layers.
' The constructor fills in default stamps. Add builds pad sets either directly or from a pad and a
' layer. Write emits a "(padstack Name ...)" block with the stamps, settings, hole and pad sets in
' that order. Equality ignores the name and the timestamps, so two padstacks with the same content
' but different names or creation times compare equal.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.IO
Imports XCAMTranslator.LP_Functions

Public Class CR5000FootprintPadstack
    Inherits PrilaRo.PCBAtom

    Private _Name As String
    Property Name As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

    Private _cUser As String
    Property cUser As String
        Get
            Return _cUser
        End Get
        Set(ByVal value As String)
            _cUser = value
        End Set
    End Property

    Private _uUser As String
    Property uUser As String
        Get
            Return _uUser
        End Get
        Set(ByVal value As String)
            _uUser = value
        End Set
    End Property

    Private _cTime As String
    Property cTime As String
        Get
            Return _cTime
        End Get
        Set(ByVal value As String)
            _cTime = value
        End Set
    End Property

    Private _uTime As String
    Property uTime As String
        Get
            Return _uTime
        End Get
        Set(ByVal value As String)
            _uTime = value
        End Set
    End Property

    Private _Type As CR5000PadstackType
    Property Type As CR5000PadstackType
        Get
            Return _Type
        End Get
        Set(ByVal value As CR5000PadstackType)
            _Type = value
        End Set
    End Property

    Private _ThroughMode As CR5000PadstackThroughModeType
    Property ThroughMode As CR5000PadstackThroughModeType
        Get
            Return _ThroughMode
        End Get
        Set(ByVal value As CR5000PadstackThroughModeType)
            _ThroughMode = value
        End Set
    End Property

    Private _Hole As CR5000PadstackHole
    Property Hole As CR5000PadstackHole
        Get
            Return _Hole
        End Get
        Set(ByVal value As CR5000PadstackHole)
            _Hole = value
        End Set
    End Property

    Private _PanelUse As Boolean
    Property PanelUse As Boolean
        Get
            Return _PanelUse
        End Get
        Set(ByVal value As Boolean)
            _PanelUse = value
        End Set
    End Property

    Private _PadSets As List(Of CR5000FootprintPadstackPadSet)
    Property PadSets As List(Of CR5000FootprintPadstackPadSet)
        Get
            Return _PadSets
        End Get
        Set(ByVal value As List(Of CR5000FootprintPadstackPadSet))
            _PadSets = value
        End Set
    End Property

    ''' <summary>
    ''' The list is created on first use; without any Add, PadSets stays Nothing and Write skips the
    ''' pad-set section.
    ''' </summary>
    Overloads Sub Add(PadSet As CR5000FootprintPadstackPadSet)
        If PadSets Is Nothing Then
            PadSets = New List(Of CR5000FootprintPadstackPadSet)
        End If

        PadSets.Add(PadSet)
    End Sub

    ''' <summary>
    ''' The new pad set takes the pad's format and unit settings, not the padstack's, and refers to
    ''' the pad only by its name string.
    ''' </summary>
    Overloads Sub Add(Pad As CR5000FootprintPad,
                      Layer As CR5000Layer)
        Dim PadSet As New CR5000FootprintPadstackPadSet(Pad.Format,
                                                        Pad.ReadUnits,
                                                        Pad.StoreUnits,
                                                        Pad.ExtractUnits)
        PadSet.Layer = Layer
        PadSet.PadName = Pad.Name

        Add(PadSet)
    End Sub

    ''' <summary>
    ''' Sets fixed creator and updater strings, stamps both times from GenerateTimestamp and turns
    ''' PanelUse off.
    ''' </summary>
    Sub GenerateDefaultInfo()
        cUser = "zuken"
        uUser = "PCB Matrix CR5000 LP Wizard"
        cTime = CR5000Functions.GenerateTimestamp()
        uTime = CR5000Functions.GenerateTimestamp()
        PanelUse = False
    End Sub

    Overloads Sub Write(ByVal CR5000File As StreamWriter,
                        ByRef Indent As Integer)
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine("(padstack " & Name)
        ' Indent grows by one for the stamp lines and by one more for the settings, so the stamp
        ' lines sit one space shallower than the settings below them.
        Indent += 1

        CR5000Functions.IndentAscii(CR5000File, Indent)
        ' Each of the four stamp lines is written with a leading ";".
        CR5000File.WriteLine(";(cuser " & cUser & ")")
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine(";(uuser " & uUser & ")")
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine(";(ctime " & cTime & ")")
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine(";(uTime " & uTime & ")")

        Indent += 1

        CR5000Functions.IndentAscii(CR5000File, Indent)
        ' The type line is written only when Type is not None; NonPlated maps to NONPLATED and
        ' Plated maps to PLATED.
        If Type <> CR5000PadstackType.None Then
            CR5000File.Write("(type ")
            Select Case Type
                Case CR5000PadstackType.NonPlated
                    CR5000File.Write("NONPLATED")
                Case CR5000PadstackType.Plated
                    CR5000File.Write("PLATED")
            End Select
            CR5000File.WriteLine(")")
        End If

        CR5000Functions.IndentAscii(CR5000File, Indent)
        ' The through mode follows the same pattern: None writes no throughMode line, NonThrough
        ' writes NONTHROUGH and Through writes THROUGH.
        If ThroughMode <> CR5000PadstackThroughModeType.None Then
            CR5000File.Write("(throughMode ")
            Select Case ThroughMode
                Case CR5000PadstackThroughModeType.NonThrough
                    CR5000File.Write("NONTHROUGH")
                Case CR5000PadstackThroughModeType.Through
                    CR5000File.Write("THROUGH")
            End Select
            CR5000File.WriteLine(")")
        End If

        ' The hole writes itself at the settings indent; a padstack without a hole has no hole
        ' section.
        If Hole Is Nothing = False Then
            Hole.Write(CR5000File, Indent)
        End If

        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.Write("(panelUse ")
        ' The panelUse line is always written, as YES or NO.
        If PanelUse = True Then
            CR5000File.WriteLine("YES)")
        Else
            CR5000File.WriteLine("NO)")
        End If

        If PadSets Is Nothing = False Then
            For Each PadSet As CR5000FootprintPadstackPadSet In PadSets
                PadSet.Write(CR5000File, Indent)
            Next
        End If

        ' One decrease of two matches the two separate increases of one above, so the caller's
        ' Indent is restored.
        Indent -= 2

        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine(")")
    End Sub

    '***********************************************************************************************************
    Public Shared Operator =(ByVal FirstPadstack As CR5000FootprintPadstack,
                             ByVal SecondPadstack As CR5000FootprintPadstack) As Boolean
        ' Hole and PadSets must each be present on both sides or absent on both; Nothing on one
        ' side only makes the padstacks unequal before any field is compared.
        If FirstPadstack Is Nothing = True And SecondPadstack Is Nothing = True Then
            Return True
        ElseIf FirstPadstack Is Nothing = True And SecondPadstack Is Nothing = False OrElse
               FirstPadstack Is Nothing = False And SecondPadstack Is Nothing = True Then
            Return False
        ElseIf FirstPadstack.Hole Is Nothing = True And SecondPadstack.Hole Is Nothing = False OrElse
               FirstPadstack.Hole Is Nothing = False And SecondPadstack.Hole Is Nothing = True Then
            Return False
        ElseIf FirstPadstack.PadSets Is Nothing = True And SecondPadstack.PadSets Is Nothing = False OrElse
               FirstPadstack.PadSets Is Nothing = False And SecondPadstack.PadSets Is Nothing = True Then
            Return False
        Else
            ' Name, cTime and uTime take no part. The hole comparison goes through the hole type's
            ' own = operator.
            If FirstPadstack.cUser = SecondPadstack.cUser AndAlso
               FirstPadstack.uUser = SecondPadstack.uUser AndAlso
               FirstPadstack.Type = SecondPadstack.Type AndAlso
               FirstPadstack.ThroughMode = SecondPadstack.ThroughMode AndAlso
               FirstPadstack.PanelUse = SecondPadstack.PanelUse AndAlso
               FirstPadstack.Hole = SecondPadstack.Hole Then
                ' If the first PadSets is Nothing here, the second is Nothing too, because the
                ' one-sided case returned earlier.
                If FirstPadstack.PadSets Is Nothing Then
                    Return True
                End If

                If FirstPadstack.PadSets.Count <> SecondPadstack.PadSets.Count Then
                    Return False
                End If

                ' Pad sets are compared by position, so the same sets in a different order make
                ' the padstacks unequal.
                For PadSetIndex As Integer = 0 To FirstPadstack.PadSets.Count - 1
                    Dim FirstPadSet As CR5000FootprintPadstackPadSet = FirstPadstack.PadSets(PadSetIndex)
                    Dim SecondPadSet As CR5000FootprintPadstackPadSet = SecondPadstack.PadSets(PadSetIndex)

                    If FirstPadSet <> SecondPadSet Then
                        Return False
                    End If
                Next

                Return True
            Else
                Return False
            End If
        End If
    End Operator

    Public Shared Operator <>(ByVal FirstPadstack As CR5000FootprintPadstack,
                             ByVal SecondPadstack As CR5000FootprintPadstack) As Boolean
        If FirstPadstack = SecondPadstack Then
            Return False
        Else
            Return True
        End If
    End Operator

    Public Sub New(ByVal Format As PrilaRo.PCBFormat,
                   ByVal rUnits As PrilaRo.Units,
                   ByVal sUnits As PrilaRo.Units,
                   ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ' This runs after the base constructor, so every new padstack starts with its stamps and
        ' PanelUse set.
        GenerateDefaultInfo()
    End Sub

End Class
