' Keeps the collection of thru definitions for an OrCAD Layout file, with no two sharing the name
' N1. While its counter is nonzero, Add appends thrus and numbers them from that counter; while
' the counter is 0, it inserts them sorted by their own ThruNumber. GenerateDefaultInfo sets the
' counter and creates sixteen default vias. The two Find overloads look thrus up by name or by
' number, and Write emits them in list order with shared UID and column counters.
Option Compare Text
Option Strict On
Option Explicit On 
Imports System.IO

Public Class OrcadLayoutThruSection
#Region "Variable Declarations"
    Public Property Thrus() As List(Of OrcadLayoutThru)
    ''' <summary>
    ''' Zero means Add keeps incoming ThruNumbers and sorts by them. Nonzero means Add assigns this
    ''' number and then increments it.
    ''' </summary>
    Private CurrentThruNumber As Integer
    ''' <summary>
    ''' These fields hold the key for the Find predicates, since List.Find passes only the element.
    ''' ThruNumber is kept as text and converted back in ThruNumberMatch.
    ''' </summary>
    Private ThruName As String = ""
    Private ThruNumber As String = ""
#End Region

#Region "Public Subroutines and Functions"
    Public Function Add(ByVal Thru As OrcadLayoutThru) As OrcadLayoutThru
        Dim found As Boolean
        Dim counter As Integer
        Dim ThruNumber As Integer
        Dim NewThru As OrcadLayoutThru
        If Thrus Is Nothing Then
            Thrus = New List(Of OrcadLayoutThru)
        End If
        ' A thru whose N1 matches an existing one is not added; the existing object is returned
        ' instead, so callers should use the return value. Under Option Compare Text the match
        ' ignores case, and Nothing matches an empty name.
        NewThru = Find(Thru.N1)
        If NewThru Is Nothing Then
            If CurrentThruNumber = 0 Then
                ThruNumber = Thru.ThruNumber
                found = False
                counter = Thrus.Count - 1
                ' Uses the same backward sorted insertion as OrcadLayoutThru.Add: the thru goes
                ' after the last one with a smaller number, so a duplicate number goes ahead of
                ' existing equals.
                Do While ((Not found) And (Not counter = -1))
                    If (ThruNumber > Thrus(counter).ThruNumber) Then
                        found = True
                    Else
                        counter -= 1
                    End If
                Loop
                'If found Is hit then pos is the position to insert
                If found Then
                    Dim pos As Integer
                    pos = counter + 1
                    If pos = Thrus.Count Then
                        Thrus.Add(Thru)
                    Else
                        Thrus.Insert(pos, Thru)
                    End If
                Else
                    If Thrus.Count = 0 Then
                        Thrus.Add(Thru)
                    Else
                        Thrus.Insert(0, Thru)
                    End If
                End If
            Else
                Thrus.Add(Thru)
                If Not Thru Is Nothing Then
                    Thru.ThruNumber = CurrentThruNumber
                    CurrentThruNumber += 1
                End If
            End If
            Return Thru
        Else
            Return NewThru
        End If
    End Function

    Private Function ThruNameMatch(ByVal Thru As OrcadLayoutThru) As Boolean
        Dim match As Boolean
        match = False
        If Thru.N1 = ThruName Then
            match = True
        End If
        Return match
    End Function

    Public Function Find(ByVal tThruName As String) As OrcadLayoutThru
        Dim fThru As OrcadLayoutThru
        fThru = Nothing
        If Not Thrus Is Nothing Then
            ThruName = tThruName
            fThru = Thrus.Find(AddressOf ThruNameMatch)
        End If
        Return fThru
    End Function

    Private Function ThruNumberMatch(ByVal Thru As OrcadLayoutThru) As Boolean
        Dim match As Boolean
        match = False
        If Thru.ThruNumber = CInt(ThruNumber) Then
            match = True
        End If
        Return match
    End Function

    Public Function Find(ByVal tThruNumber As Integer) As OrcadLayoutThru
        Dim fThru As OrcadLayoutThru
        fThru = Nothing
        If Not Thrus Is Nothing Then
            ThruNumber = CStr(tThruNumber)
            fThru = Thrus.Find(AddressOf ThruNumberMatch)
        End If
        Return fThru
    End Function

    ''' <summary>
    ''' Sets the counter to 1 first, so Add numbers the sixteen vias VIA1 to VIA16 as 1 to 16 in
    ''' order, each with the default 18-layer info.
    ''' </summary>
    Public Sub GenerateDefaultInfo()
        Dim Thru As OrcadLayoutThru
        Dim IndThru As Integer
        CurrentThruNumber = 1
        For IndThru = 1 To 16
            Thru = New OrcadLayoutThru
            Thru.GenerateDefaultInfo()
            Thru.N1 = "VIA" & CStr(IndThru)
            Add(Thru)
        Next
    End Sub

    Public Sub Import()
        'This part of orcad layout in analyze only
    End Sub

    ''' <summary>
    ''' Passes CurrentUID and CurrentChar by reference through every thru, so Uids keep descending
    ''' across the whole section.
    ''' </summary>
    Public Sub Write(ByVal ScriptStream As StreamWriter, ByRef CurrentUID As Integer, ByRef CurrentChar As Integer)
        Dim Thru As OrcadLayoutThru
        If Not Thrus Is Nothing Then
            For Each Thru In Thrus
                Thru.Write(ScriptStream, CurrentUID, CurrentChar)
            Next
        End If
    End Sub
#End Region

End Class
