''' <summary>
''' This class defines the pads section of a CR5000 footprint.
''' </summary>
Public Class CR5000FootprintPads
    Inherits PrilaRo.PCBAtom

    ''' <summary>
    ''' This is Nothing until the first Add.
    ''' </summary>
    Private _Pads As List(Of CR5000FootprintPad)

    ''' <summary>
    ''' The pads.
    ''' </summary>
    Public Property Pads() As List(Of CR5000FootprintPad)
        Get
            Return Me._Pads
        End Get
        Set(ByVal Value As List(Of CR5000FootprintPad))
            Me._Pads = Value
        End Set
    End Property

    ''' <summary>
    ''' Adds a CR5000 footprint pad.
    ''' </summary>
    Public Sub Add(ByVal Pad As CR5000FootprintPad)
        ' Do we have a list?
        If Me.Pads Is Nothing Then Me.Pads = New List(Of CR5000FootprintPad)

        ' Add our pad
        Me.Pads.Add(Pad)
    End Sub

    ''' <summary>
    ''' Returns the first pad whose Name matches, or Nothing. It requires at least one earlier
    ''' Add, since Pads.Count is read without a Nothing check.
    ''' </summary>
    Public Function FindPad(ByVal Name As String) As CR5000FootprintPad
        Dim Pad As CR5000FootprintPad = Nothing

        ' Search our pads
        Dim iPad As Integer = 0
        Do While (iPad < Pads.Count) And (Pad Is Nothing)
            With Pads(iPad)
                ' Is this our pad?
                If .Name = Name Then
                    Pad = Pads(iPad)
                Else
                    iPad += 1
                End If
            End With
        Loop

        ' Return the pad
        Return Pad
    End Function

    ''' <summary>
    ''' Matching uses pad equality, which ignores Name and the timestamps, so this finds an
    ''' existing pad with the same content under any name. Like the name search, it requires
    ''' Pads to exist.
    ''' </summary>
    Public Function FindPad(ByVal cPad As CR5000FootprintPad) As CR5000FootprintPad
        Dim Pad As CR5000FootprintPad = Nothing

        ' Search our pads
        Dim iPad As Integer = 0
        Do While (iPad < Pads.Count) And (Pad Is Nothing)
            ' Is this our pad?
            If Pads(iPad) = cPad Then
                Pad = Pads(iPad)
            Else
                iPad += 1
            End If
        Loop

        ' Return the pad
        Return Pad
    End Function

    ''' <summary>
    ''' With no pads, only "(pads" and its closing parenthesis are written. Indent comes back
    ''' unchanged.
    ''' </summary>
    Public Overloads Sub Write(ByVal CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)
        ' Indent our file
        CR5000Functions.IndentAscii(CR5000File, Indent)

        ' Begin our pads
        CR5000File.WriteLine("(pads")

        ' Increase indent
        Indent += 2

        ' Begin writing all our pads
        If Me.Pads IsNot Nothing Then
            For Each Pad As CR5000FootprintPad In Me.Pads
                Pad.Write(CR5000File, Indent)
            Next
        End If

        ' Decrease indent
        Indent -= 2

        ' Indent our file
        CR5000Functions.IndentAscii(CR5000File, Indent)

        ' End our pads
        CR5000File.WriteLine(")")
    End Sub

    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class
