''' <summary>
''' This class is used to define the padset of a CR5000 footprint padstack.
''' </summary>
Public Class CR5000FootprintPadstackPadSet
    Inherits PrilaRo.PCBAtom

    ''' <summary>
    ''' Write reads Layer.Name, so Layer must be set before writing.
    ''' </summary>
    Private _Layer As CR5000Layer
    Private _PadName As String

    ''' <summary>
    ''' The footprint layer being defined.
    ''' </summary>
    Public Property Layer() As CR5000Layer
        Get
            Return Me._Layer
        End Get
        Set(ByVal Value As CR5000Layer)
            Me._Layer = Value
        End Set
    End Property

    ''' <summary>
    ''' The pad name.
    ''' </summary>
    Public Property PadName() As String
        Get
            Return Me._PadName
        End Get
        Set(ByVal Value As String)
            Me._PadName = Value
        End Set
    End Property

    ''' <summary>
    ''' The header line is left open, and the closing parenthesis is written last on its own
    ''' line. The same pad name goes into both the connect and the noconnect entries.
    ''' </summary>
    Public Overloads Sub Write(ByVal CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)
        ' Indent our file
        CR5000Functions.IndentAscii(CR5000File, Indent)

        ' Write our padset
        CR5000File.WriteLine("(padSet (footLayer " & Me.Layer.Name & ")")

        ' Do we have a pad name?
        If Me.PadName <> Nothing Then
            ' Increase indent
            Indent += 2

            ' Indent our file
            CR5000Functions.IndentAscii(CR5000File, Indent)

            ' Write our connect pad name
            CR5000File.WriteLine("(connect   (pad " & Me.PadName & "))")

            ' Indent our file
            CR5000Functions.IndentAscii(CR5000File, Indent)

            ' Write our noconnect pad name
            CR5000File.WriteLine("(noconnect (pad " & Me.PadName & "))")

            ' Decrease our indent
            Indent -= 2
        End If

        ' Indent our file
        CR5000Functions.IndentAscii(CR5000File, Indent)

        ' End our padset
        CR5000File.WriteLine(")")
    End Sub

    ''' <summary>
    ''' Layer equality uses the CR5000Layer operator once both layers are known to be
    ''' non-Nothing. For PadName, Nothing and "" count as equal.
    ''' </summary>
    Public Shared Operator =(ByVal FirstPadstackPadSet As CR5000FootprintPadstackPadSet, ByVal SecondPadstackPadSet As CR5000FootprintPadstackPadSet) As Boolean
        If (FirstPadstackPadSet Is Nothing) And (SecondPadstackPadSet Is Nothing) Then
            Return True
        ElseIf ((FirstPadstackPadSet Is Nothing) And (SecondPadstackPadSet IsNot Nothing)) Or ((FirstPadstackPadSet IsNot Nothing) And (SecondPadstackPadSet Is Nothing)) Then
            Return False
        ElseIf ((FirstPadstackPadSet.Layer Is Nothing) And (SecondPadstackPadSet.Layer IsNot Nothing)) Or ((FirstPadstackPadSet.Layer IsNot Nothing) And (SecondPadstackPadSet.Layer Is Nothing)) Then
            Return False
        Else
            ' Check our layer
            If FirstPadstackPadSet.Layer <> SecondPadstackPadSet.Layer Then
                Return False
            Else
                ' Check our pad name
                If FirstPadstackPadSet.PadName <> SecondPadstackPadSet.PadName Then
                    Return False
                Else
                    Return True
                End If
            End If
        End If
    End Operator

    ''' <summary>
    ''' This is always the negation of =.
    ''' </summary>
    Public Shared Operator <>(ByVal FirstPadstackPadSet As CR5000FootprintPadstackPadSet, ByVal SecondPadstackPadSet As CR5000FootprintPadstackPadSet) As Boolean
        If FirstPadstackPadSet = SecondPadstackPadSet Then Return False Else Return True
    End Operator

    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class
