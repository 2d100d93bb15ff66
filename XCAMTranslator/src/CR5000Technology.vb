''' <summary>
''' Represents one named technology block that owns a single footprint layer table. Import sets the
''' name and builds that table through CR5000FootprintLayer.Import with the same technology name and
''' config. Write emits "(technology" followed by the name, nests the layer table two spaces deeper,
''' and returns the caller's ByRef Indent unchanged.
''' </summary>
Public Class CR5000Technology
    Inherits PrilaRo.PCBAtom

    Private _Name As String
    Private _FootprintLayer As CR5000FootprintLayer

    Public Property Name() As String
        Get
            Name = _Name
        End Get
        Set(ByVal Name As String)
            _Name = Name
        End Set
    End Property

    Public Property FootprintLayer() As CR5000FootprintLayer
        Get
            FootprintLayer = _FootprintLayer
        End Get
        Set(ByVal FootprintLayer As CR5000FootprintLayer)
            _FootprintLayer = FootprintLayer
        End Set
    End Property

    ''' <summary>
    ''' Has no body, so a freshly constructed technology has Nothing for both Name and
    ''' FootprintLayer until Import runs.
    ''' </summary>
    Public Sub GenerateDefaultInfo()

    End Sub

    Public Sub Import(ByVal TechnologyName As String, ByVal Config As ConfigDLL.CR5000OutputConfig)
        Name = TechnologyName


        ' A fresh table replaces any earlier one, so calling Import again discards the previous
        ' layers instead of adding to them.
        FootprintLayer = New CR5000FootprintLayer(Format, ReadUnits, StoreUnits, ExtractUnits)
        FootprintLayer.Import(TechnologyName, Config)
    End Sub

    Public Sub Write(ByVal CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine("(technology " & Name)
        Indent = Indent + 2

        If Not FootprintLayer Is Nothing Then
            FootprintLayer.Write(CR5000File, Indent)
        End If

        Indent = Indent - 2
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine(")")
    End Sub

    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        GenerateDefaultInfo()
    End Sub

End Class
