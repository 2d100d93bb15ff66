' Keeps a collection of strat records that can be looked up by N1 name or by StratNumber, and
' writes them out in list order. Add leaves the list unchanged when a strat with the same name is
' already present and returns the existing one. Otherwise it either keeps the list sorted by
' StratNumber or, once GenerateDefaultInfo has started numbering, appends the strat and numbers
' it. Both Find overloads pass their search key to List.Find through a class field that a private
' predicate reads.
Option Compare Text
Option Explicit On
Imports System.IO
Imports XCAMTranslator

Public Class OrcadLayoutStratSection
  Public Property Strats As List(Of OrcadLayoutStrat)
  Private CurrentStratNumber As Integer
  Public Function Add(ByVal Strat As OrcadLayoutStrat) As OrcadLayoutStrat
    If Strats Is Nothing Then
      Strats = New List(Of OrcadLayoutStrat)
    End If
    'Return the object if it already exists
    Dim TestStrat As OrcadLayoutStrat = Find(Strat.N1)
    If TestStrat Is Nothing Then
      ' While numbering is off (zero), the list stays ascending by StratNumber: the scan walks
      ' back from the end to the last entry with a smaller number and inserts after it. With
      ' numbers 1, 3, 5 and a new 4, the scan stops at 3 and inserts at index 2. A new 3 stops at
      ' 1, so it goes before the existing 3. If nothing is smaller, Count ends at -1 and the
      ' insert is at index 0.
      If CurrentStratNumber = 0 Then
        Dim Count As Integer
        Dim NewStratNumber As Integer = Strat.StratNumber
        Dim Found As Boolean = False
        Count = Strats.Count - 1
        Do Until Found = True Or Count = -1
          If NewStratNumber > Strats.Item(Count).StratNumber = True Then
            Found = True
          Else
            Count -= 1
          End If
        Loop
        If Found = True Then
          If Count + 1 = Strats.Count Then
            Strats.Add(Strat)
          Else
            Strats.Insert(Count + 1, Strat)
          End If
        Else
          If Strats.Count = 0 Then
            Strats.Add(Strat)
          Else
            Strats.Insert(Count + 1, Strat)
          End If

        End If
      Else
        ' Once numbering is on, any StratNumber already on the strat is replaced by the next
        ' sequential number.
        Strats.Add(Strat)
        If Strat Is Nothing = False Then
          Strat.StratNumber = CurrentStratNumber
          CurrentStratNumber += 1
        End If
      End If

      Return Strat
    Else
      Return TestStrat
    End If
  End Function

  Dim StratName As String = ""
  Private Function StratNameMatch(ByVal Strat As OrcadLayoutStrat) As Boolean
    Dim BoolResult As Boolean = False

    ' Option Compare Text makes this name comparison case-insensitive.
    If Strat.N1 = StratName Then
      BoolResult = True
    End If

    Return BoolResult
  End Function
  Public Function Find(ByVal tStratName As String) As OrcadLayoutStrat
    Dim Result As OrcadLayoutStrat = Nothing

    If Strats Is Nothing = False Then
      ' The predicate reads the name from this field, so it must be set before List.Find runs.
      StratName = tStratName
      Result = Strats.Find(AddressOf StratNameMatch)
    End If

    Return Result
  End Function

  Dim StratNumber As String = ""
  Private Function StratNumberMatch(ByVal Strat As OrcadLayoutStrat) As Boolean
    Dim BoolResult As Boolean = False

    If Strat.StratNumber = CInt(StratNumber) Then
      BoolResult = True
    End If

    Return BoolResult
  End Function
  Public Function Find(ByVal tStratNumber As Integer) As OrcadLayoutStrat
    Dim Result As OrcadLayoutStrat = Nothing

    If Strats Is Nothing = False Then
      StratNumber = CStr(tStratNumber)
      Result = Strats.Find(AddressOf StratNumberMatch)
    End If

    Return Result
  End Function
  ''' <summary>
  ''' Numbering starts at 1, so the sixteen default strats VIA1 to VIA16 get StratNumber 1 to 16 in
  ''' that order, and any later Add also appends with the next number.
  ''' </summary>
  Public Sub GenerateDefaultInfo()
    CurrentStratNumber = 1
    For Count As Integer = 1 To 16
      Dim layout_strat As New OrcadLayoutStrat
      layout_strat.GenerateDefaultInfo()
      layout_strat.N1 = "VIA" & Count
      Add(layout_strat)
    Next
  End Sub

  Public Sub Import()
  End Sub
  Public Sub Write(ByVal ScriptStream As StreamWriter, ByRef CurrentChar As Integer)
    Dim Strat As OrcadLayoutStrat
    If Strats Is Nothing = False Then
      For Each Strat In Strats
        Strat.Write(ScriptStream, CurrentChar)
      Next
    End If
  End Sub
End Class
