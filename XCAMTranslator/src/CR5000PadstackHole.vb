''' <summary>
''' This class is used to define the hole for a CR5000 padstack.
''' </summary>
Public Class CR5000PadstackHole
    Inherits PrilaRo.PCBAtom

    ''' <summary>
    ''' Write puts Layer.Name into the hole header and reads it without a check, so Layer has to be
    ''' assigned before Write runs.
    ''' </summary>
    Private _Layer As CR5000Layer
    ''' <summary>
    ''' Import fills this in from the hole's primitive. It stays Nothing until Import runs.
    ''' </summary>
    Private _Geometry As CR5000FootprintGeometry

    ''' <summary>
    ''' The layer.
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
    ''' The geometry.
    ''' </summary>
    Public Property Geometry() As CR5000FootprintGeometry
        Get
            Return Me._Geometry
        End Get
        Set(ByVal Value As CR5000FootprintGeometry)
            Me._Geometry = Value
        End Set
    End Property

    ''' <summary>
    ''' Generates default values.
    ''' </summary>
    Public Sub GenerateDefaultInfo()
    End Sub

    ''' <summary>
    ''' A Nothing hole returns at once and leaves Geometry unchanged. Otherwise a new geometry is
    ''' created with the hole's format and units. Only circle primitives give that geometry a shape,
    ''' so any other primitive produces a geometry that is written as an empty "(geometry" ... ")"
    ''' block.
    ''' </summary>
    Public Overloads Sub Import(ByVal xHole As XCAMDLL.XCAMHole)
        ' Bad hole?
        If xHole Is Nothing Then Exit Sub

        ' Geometry
        Me.Geometry = New CR5000FootprintGeometry(xHole.Format, xHole.ReadUnits, xHole.StoreUnits, xHole.ExtractUnits)
        ' This replaces any geometry from an earlier Import; the previous object is not reused.
        Me.Geometry.Import(xHole)
    End Sub

    ''' <summary>
    ''' Write emits "(hole (footlayer name)", then the geometry at Indent + 2 if one exists, then
    ''' ")" at the caller's indent. The ByRef Indent is restored before the call returns.
    ''' </summary>
    Public Overloads Sub Write(ByVal CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)
        ' Indent our file
        CR5000Functions.IndentAscii(CR5000File, Indent)

        ' Begin our hole
        CR5000File.WriteLine("(hole (footlayer " & Me.Layer.Name & ")")

        ' Increase our indent
        Indent += 2

        ' Do we have a geometry?
        If Me.Geometry IsNot Nothing Then Me.Geometry.Write(CR5000File, Indent)

        ' Decrease our indent
        Indent -= 2

        ' Indent our file
        CR5000Functions.IndentAscii(CR5000File, Indent)

        ' End our hole
        CR5000File.WriteLine(")")
    End Sub

    ''' <summary>
    ''' Two Nothing holes are equal, and one Nothing hole means they differ. A Layer or Geometry
    ''' that is set on only one side also means the holes differ. After that, Layer and Geometry are
    ''' compared with their own operators.
    ''' </summary>
    Public Shared Operator =(ByVal FirstHole As CR5000PadstackHole, ByVal SecondHole As CR5000PadstackHole) As Boolean
        If (FirstHole Is Nothing) And (SecondHole Is Nothing) Then
            Return True
        ElseIf ((FirstHole Is Nothing) And (SecondHole IsNot Nothing)) Or ((FirstHole IsNot Nothing) And (SecondHole Is Nothing)) Then
            Return False
        ElseIf ((FirstHole.Layer Is Nothing) And (SecondHole.Layer IsNot Nothing)) Or ((FirstHole.Layer IsNot Nothing) And (SecondHole.Layer Is Nothing)) Then
            Return False
        ElseIf ((FirstHole.Geometry Is Nothing) And (SecondHole.Geometry IsNot Nothing)) Or ((FirstHole.Geometry IsNot Nothing) And (SecondHole.Geometry Is Nothing)) Then
            Return False
        Else
            ' OrElse skips the geometry comparison whenever the layers already differ.
            If (FirstHole.Layer <> SecondHole.Layer) OrElse (FirstHole.Geometry <> SecondHole.Geometry) Then
                Return False
            Else
                Return True
            End If
        End If
    End Operator

    ''' <summary>
    ''' This is the plain negation of =, so two Nothing holes give False.
    ''' </summary>
    Public Shared Operator <>(ByVal FirstHole As CR5000PadstackHole, ByVal SecondHole As CR5000PadstackHole) As Boolean
        If FirstHole = SecondHole Then Return False Else Return True
    End Operator

    ''' <summary>
    ''' GenerateDefaultInfo sets nothing here, so a new hole starts with Layer and Geometry both
    ''' Nothing.
    ''' </summary>
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)

        ' Generate our defaults
        GenerateDefaultInfo()
    End Sub
End Class
