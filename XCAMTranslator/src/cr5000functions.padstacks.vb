' Collects the padstacks of a footprint in insertion order, finds one by name or by content, and
' writes them all inside one "(padstacks ...)" block. The list is created by the first Add, and
' both lookups read it without a Nothing check.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.IO
Imports XCAMTranslator.LP_Functions

Public Class CR5000FootprintPadstacks
    Inherits PrilaRo.PCBAtom

    Private _Padstacks As List(Of CR5000FootprintPadstack)
    Property Padstacks As List(Of CR5000FootprintPadstack)
        Get
            Return _Padstacks
        End Get
        Set(ByVal value As List(Of CR5000FootprintPadstack))
            _Padstacks = value
        End Set
    End Property

    ''' <summary>
    ''' The list is created on first use; until then Padstacks is Nothing, which Write handles but
    ''' the two lookups do not.
    ''' </summary>
    Overloads Sub Add(Padstack As CR5000FootprintPadstack)
        If Padstacks Is Nothing Then
            Padstacks = New List(Of CR5000FootprintPadstack)
        End If

        Padstacks.Add(Padstack)
    End Sub

    ''' <summary>
    ''' A linear scan that returns the first padstack whose Name matches exactly, or Nothing when
    ''' none does. Padstacks must already exist, because its Count is read directly.
    ''' </summary>
    Function FindPadstack(Name As String) As CR5000FootprintPadstack
        Dim Padstack As CR5000FootprintPadstack = Nothing
        Dim PadstackIndex As Integer = 0

        While PadstackIndex < Padstacks.Count And Padstack Is Nothing = True
            Dim cPadstack As CR5000FootprintPadstack = Padstacks(PadstackIndex)

            If cPadstack.Name = Name Then
                Padstack = cPadstack
            End If

            PadstackIndex += 1
        End While

        Return Padstack
    End Function

    ''' <summary>
    ''' Finds the first stored padstack equal to cPadstack under the padstack = operator. That
    ''' operator ignores names and timestamps, so the result can carry a different name from
    ''' cPadstack. It returns Nothing when no padstack matches.
    ''' </summary>
    Function FindPadstack(cPadstack As CR5000FootprintPadstack) As CR5000FootprintPadstack
        Dim Padstack As CR5000FootprintPadstack = Nothing
        Dim PadstackIndex As Integer = 0

        While PadstackIndex < Padstacks.Count And Padstack Is Nothing = True
            Dim uPadstack As CR5000FootprintPadstack = Padstacks(PadstackIndex)

            If uPadstack = cPadstack Then
                Padstack = uPadstack
            End If

            PadstackIndex += 1
        End While

        Return Padstack
    End Function

    Overloads Sub Write(ByVal CR5000File As StreamWriter,
                        ByRef Indent As Integer)
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine("(padstacks")
        Indent += 2

        ' An empty or never-filled collection still writes an empty "(padstacks" block.
        If Padstacks Is Nothing = False Then
            For Each Padstack As CR5000FootprintPadstack In Padstacks
                Padstack.Write(CR5000File, Indent)
            Next
        End If

        Indent -= 2

        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine(")")
    End Sub

    Public Sub New(ByVal Format As PrilaRo.PCBFormat,
                   ByVal rUnits As PrilaRo.Units,
                   ByVal sUnits As PrilaRo.Units,
                   ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class
