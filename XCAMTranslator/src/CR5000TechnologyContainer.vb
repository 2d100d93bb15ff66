''' <summary>
''' Collects the technology blocks of the output and writes them inside a technologyContainer block.
''' Import builds two technologies in a fixed order, FootprintDB and then ToEditPad. FootprintLayer
''' returns the first layer table found in that order, and Write emits the technologies in list
''' order at two more spaces of indent.
''' </summary>
Public Class CR5000TechnologyContainer
    Inherits PrilaRo.PCBAtom

    Private _Technologies As List(Of CR5000Technology)

    Public Property Technologies() As List(Of CR5000Technology)
        Get
            Technologies = _Technologies
        End Get
        Set(ByVal Technologies As List(Of CR5000Technology))
            _Technologies = Technologies
        End Set
    End Property

    Public Sub Add(ByVal Technology As CR5000Technology)
        If Technologies Is Nothing Then
            Technologies = New List(Of CR5000Technology)
        End If

        Technologies.Add(Technology)
    End Sub

    ''' <summary>
    ''' Walks the list and stops at the first technology with a layer table. After Import this is
    ''' the FootprintDB table with its ten mapped layers; with no technologies it returns Nothing.
    ''' </summary>
    Public Function FootprintLayer() As CR5000FootprintLayer
        FootprintLayer = Nothing

        If Not Technologies Is Nothing Then
            Dim i As Integer = 0
            While i < Technologies.Count And FootprintLayer Is Nothing
                Dim cTechnology As CR5000Technology = Technologies.Item(i)

                If Not cTechnology.FootprintLayer Is Nothing Then
                    FootprintLayer = cTechnology.FootprintLayer
                End If

                i = i + 1
            End While
        End If
    End Function

    ''' <summary>
    ''' Only the config shapes the result. Each call appends another FootprintDB and ToEditPad pair,
    ''' and because FootprintDB goes first, it is the table FootprintLayer returns.
    ''' </summary>
    Public Sub Import(ByVal xLandPattern As XCAMDLL.XCAMLandPattern, ByVal Config As ConfigDLL.CR5000OutputConfig)
        Dim cTechnology As CR5000Technology = Nothing
        cTechnology = New CR5000Technology(Format, ReadUnits, StoreUnits, ExtractUnits)
        cTechnology.Import("FootprintDB", Config)
        Add(cTechnology)

        cTechnology = New CR5000Technology(Format, ReadUnits, StoreUnits, ExtractUnits)
        cTechnology.Import("ToEditPad", Config)
        Add(cTechnology)
    End Sub

    Public Sub Write(ByVal CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine("(technologyContainer")
        Indent = Indent + 2

        If Not Technologies Is Nothing Then
            For Each Technology As CR5000Technology In Technologies
                Technology.Write(CR5000File, Indent)
            Next
        End If

        Indent = Indent - 2
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine(")")
    End Sub

    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class
