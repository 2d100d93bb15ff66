''' <summary>
''' Models a footprint's layer table. CR5000Layer pairs an output layer name and CR5000LayerType
''' with the XCAM layer name it stands for, and CR5000FootprintLayer keeps an ordered list of such
''' layers. Import fills the list from a technology name and the output config, and MapXCAMLayer
''' later turns an XCAM layer name into the matching entry. Write emits a footprintLayer block with
''' one layer line per entry, and both Write methods hand the caller's ByRef Indent back unchanged.
''' Equality is structural: layers compare field by field, and lists compare element by element in
''' order.
''' </summary>
Public Class CR5000Layer
    Inherits PrilaRo.PCBAtom

    Private _Name As String
    Private _Type As CR5000LayerType
    ''' <summary>
    ''' Key used by MapXCAMLayer for lookups; a layer left with Nothing here can never be found by
    ''' it.
    ''' </summary>
    Private _XCAMName As String

    Public Property Name() As String
        Get
            Name = _Name
        End Get
        Set(ByVal Name As String)
            _Name = Name
        End Set
    End Property

    Public Property Type() As CR5000LayerType
        Get
            Type = _Type
        End Get
        Set(ByVal Type As CR5000LayerType)
            _Type = Type
        End Set
    End Property

    Public Property XCAMName() As String
        Get
            XCAMName = _XCAMName
        End Get
        Set(ByVal XCAMName As String)
            _XCAMName = XCAMName
        End Set
    End Property

    ''' <summary>
    ''' Writes the whole layer on one line, for example "(layer COND_A (type CONDUCTIVE))". A
    ''' Nothing Name concatenates as empty text.
    ''' </summary>
    Public Sub Write(ByVal CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.Write("(layer " & Name)

        ' With type None, the type clause is skipped and the line closes right after the name.
        If Not Type = CR5000LayerType.None Then
            CR5000File.Write(" (type ")
            Select Case Type
                Case CR5000LayerType.CompArea
                    CR5000File.Write("COMPAREA)")
                Case CR5000LayerType.Conductive
                    CR5000File.Write("CONDUCTIVE)")
                Case CR5000LayerType.Hole
                    CR5000File.Write("HOLE)")
                Case CR5000LayerType.MetalMask
                    CR5000File.Write("METALMASK)")
                Case CR5000LayerType.SolderResist
                    CR5000File.Write("SOLDERRESIST)")
                Case CR5000LayerType.SymbolMark
                    CR5000File.Write("SYMBOLMARK)")
                Case CR5000LayerType.Undefined
                    CR5000File.Write("UNDEFINED)")
            End Select
        End If

        CR5000File.WriteLine(")")
    End Sub

    ''' <summary>
    ''' Returns True when both layers are Nothing, or when Name, Type and XCAMName all match;
    ''' Nothing on only one side gives False.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal FirstLayer As CR5000Layer, ByVal SecondLayer As CR5000Layer) As Boolean
        If FirstLayer Is Nothing And SecondLayer Is Nothing Then
            Return True
        ElseIf FirstLayer Is Nothing And Not SecondLayer Is Nothing Then
            Return False
        ElseIf Not FirstLayer Is Nothing And SecondLayer Is Nothing Then
            Return False
        End If

        If Not FirstLayer.Name = SecondLayer.Name Then : Return False : End If
        If Not FirstLayer.Type = SecondLayer.Type Then : Return False : End If
        If Not FirstLayer.XCAMName = SecondLayer.XCAMName Then : Return False : End If

        Return True
    End Operator

    Public Overloads Shared Operator <>(ByVal FirstLayer As CR5000Layer, ByVal SecondLayer As CR5000Layer) As Boolean
        Return Not FirstLayer = SecondLayer
    End Operator

    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class

Public Class CR5000FootprintLayer
    Inherits PrilaRo.PCBAtom

    Private _Layers As List(Of CR5000Layer)

    Public Property Layers() As List(Of CR5000Layer)
        Get
            Layers = _Layers
        End Get
        Set(ByVal Layers As List(Of CR5000Layer))
            _Layers = Layers
        End Set
    End Property

    Public Sub Add(ByVal Layer As CR5000Layer)
        If Layers Is Nothing Then
            Layers = New List(Of CR5000Layer)
        End If

        Layers.Add(Layer)
    End Sub

    ''' <summary>
    ''' Scans the list from the start and returns the first layer whose XCAMName equals the
    ''' argument. It returns Nothing when there is no list, no match, or only layers with a Nothing
    ''' XCAMName.
    ''' </summary>
    Public Function MapXCAMLayer(ByVal XCAMLayer As String) As CR5000Layer
        MapXCAMLayer = Nothing

        Dim xLayer As CR5000Layer

        Dim Found As Boolean = False
        Dim i As Integer = 0
        If Not Layers Is Nothing Then
            ' Found stops the loop at the first hit, so when two layers share an XCAM name the
            ' earlier one in the list wins.
            While i < Layers.Count And Not Found
                xLayer = Layers.Item(i)

                ' Skips layers with no XCAM name, such as the "unnamed" layer created for
                ' ToEditPad.
                If Not xLayer.XCAMName Is Nothing Then
                    If xLayer.XCAMName = XCAMLayer Then
                        MapXCAMLayer = xLayer
                        Found = True
                    End If
                End If

                i = i + 1
            End While
        End If
    End Function


    ''' <summary>
    ''' "FootprintDB" appends ten layers and "ToEditPad" appends one; any other name adds nothing.
    ''' The layers are appended to whatever the list already holds, so a second call adds
    ''' duplicates.
    ''' </summary>
    Public Sub Import(ByVal TechnologyName As String, ByVal Config As ConfigDLL.CR5000OutputConfig)
        'Add generic layers to support all designs
        If TechnologyName = "FootprintDB" Then
            Dim cLayer As CR5000Layer = Nothing

            cLayer = New CR5000Layer(Format, ReadUnits, StoreUnits, ExtractUnits)
            ' Each configured name is used when it is not Nothing and replaces the built-in
            ' default; an empty string still counts as configured.
            If Not Config.usrLayerNameElecT Is Nothing Then : cLayer.Name = Config.usrLayerNameElecT : Else : cLayer.Name = "COND_A" : End If
            cLayer.Type = CR5000LayerType.Conductive
            ' The XCAM name is fixed regardless of the configured output name, so
            ' MapXCAMLayer("TOP") always finds this entry.
            cLayer.XCAMName = "TOP"
            Add(cLayer)

            cLayer = New CR5000Layer(Format, ReadUnits, StoreUnits, ExtractUnits)
            If Not Config.usrLayerNameElecB Is Nothing Then : cLayer.Name = Config.usrLayerNameElecB : Else : cLayer.Name = "COND_B" : End If
            cLayer.Type = CR5000LayerType.Conductive
            cLayer.XCAMName = "BOTTOM"
            Add(cLayer)

            cLayer = New CR5000Layer(Format, ReadUnits, StoreUnits, ExtractUnits)
            If Not Config.usrLayerNameSmask Is Nothing Then : cLayer.Name = Config.usrLayerNameSmask : Else : cLayer.Name = "RESIST-A" : End If
            cLayer.Type = CR5000LayerType.SolderResist
            cLayer.XCAMName = "SOLDERMASK TOP"
            Add(cLayer)

            cLayer = New CR5000Layer(Format, ReadUnits, StoreUnits, ExtractUnits)
            If Not Config.usrLayerNameSmaskb Is Nothing Then : cLayer.Name = Config.usrLayerNameSmaskb : Else : cLayer.Name = "RESIST-B" : End If
            cLayer.Type = CR5000LayerType.SolderResist
            cLayer.XCAMName = "SOLDERMASK BOTTOM"
            Add(cLayer)

            cLayer = New CR5000Layer(Format, ReadUnits, StoreUnits, ExtractUnits)
            If Not Config.usrLayerNameCY Is Nothing Then : cLayer.Name = Config.usrLayerNameCY : Else : cLayer.Name = "COMPAREA-A" : End If
            cLayer.Type = CR5000LayerType.CompArea
            cLayer.XCAMName = "COURTYARD"
            Add(cLayer)

            cLayer = New CR5000Layer(Format, ReadUnits, StoreUnits, ExtractUnits)
            If Not Config.usrLayerNameSilk Is Nothing Then : cLayer.Name = Config.usrLayerNameSilk : Else : cLayer.Name = "SYMBOL-A" : End If
            cLayer.Type = CR5000LayerType.SymbolMark
            cLayer.XCAMName = "SILKSCREEN TOP"
            Add(cLayer)

            cLayer = New CR5000Layer(Format, ReadUnits, StoreUnits, ExtractUnits)
            If Not Config.usrLayerNameAssy Is Nothing Then : cLayer.Name = Config.usrLayerNameAssy : Else : cLayer.Name = "SYMBOL-A1" : End If
            cLayer.Type = CR5000LayerType.SymbolMark
            cLayer.XCAMName = "ASSEMBLY TOP"
            Add(cLayer)

            cLayer = New CR5000Layer(Format, ReadUnits, StoreUnits, ExtractUnits)
            If Not Config.usrLayerNamePmask Is Nothing Then : cLayer.Name = Config.usrLayerNamePmask : Else : cLayer.Name = "METALMASK-A" : End If
            cLayer.Type = CR5000LayerType.MetalMask
            cLayer.XCAMName = "PASTEMASK TOP"
            Add(cLayer)

            cLayer = New CR5000Layer(Format, ReadUnits, StoreUnits, ExtractUnits)
            If Not Config.usrLayerNamePmaskb Is Nothing Then : cLayer.Name = Config.usrLayerNamePmaskb : Else : cLayer.Name = "METAL-B" : End If
            cLayer.Type = CR5000LayerType.MetalMask
            cLayer.XCAMName = "PASTEMASK BOTTOM"
            Add(cLayer)

            ' The hole layer takes no value from the config, so its name is always "HOLE".
            cLayer = New CR5000Layer(Format, ReadUnits, StoreUnits, ExtractUnits)
            cLayer.Name = "HOLE"
            cLayer.XCAMName = "HOLE"
            cLayer.Type = CR5000LayerType.Hole
            Add(cLayer)
        ElseIf TechnologyName = "ToEditPad" Then
            ' This layer gets no XCAMName, so MapXCAMLayer never returns it.
            Dim cLayer As CR5000Layer = New CR5000Layer(Format, ReadUnits, StoreUnits, ExtractUnits)
            cLayer.Name = "unnamed"
            cLayer.Type = CR5000LayerType.Undefined
            Add(cLayer)
        End If
    End Sub

    ''' <summary>
    ''' Writes an opening line, one nested line per layer at two more spaces, then a closing line
    ''' back at the original indent. An empty or Nothing list still produces both bracket lines.
    ''' </summary>
    Public Sub Write(ByVal CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine("(footprintLayer")
        Indent = Indent + 2

        If Not Layers Is Nothing Then
            For Each Layer As CR5000Layer In Layers
                Layer.Write(CR5000File, Indent)
            Next
        End If

        Indent = Indent - 2
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine(")")
    End Sub

    ''' <summary>
    ''' A Nothing list counts as zero layers, so it equals an empty list. Otherwise the counts must
    ''' match and the layers must be equal pairwise by position, so the same layers in a different
    ''' order compare unequal.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal FirstLayers As CR5000FootprintLayer, ByVal SecondLayers As CR5000FootprintLayer) As Boolean
        If FirstLayers Is Nothing And SecondLayers Is Nothing Then
            Return True
        ElseIf FirstLayers Is Nothing And Not SecondLayers Is Nothing Then
            Return False
        ElseIf Not FirstLayers Is Nothing And SecondLayers Is Nothing Then
            Return False
        End If

        Dim i As Integer = 0
        Dim FirstCount As Integer = 0
        Dim SecondCount As Integer = 0
        If Not FirstLayers.Layers Is Nothing Then : FirstCount = FirstLayers.Layers.Count : End If
        If Not SecondLayers.Layers Is Nothing Then : SecondCount = SecondLayers.Layers.Count : End If
        If Not FirstCount = SecondCount Then : Return False : End If

        While i < FirstCount
            Dim FirstLayer As CR5000Layer = FirstLayers.Layers.Item(i)
            Dim SecondLayer As CR5000Layer = SecondLayers.Layers.Item(i)

            ' Uses the CR5000Layer = operator, so two Nothing entries at the same index count as
            ' equal.
            If Not FirstLayer = SecondLayer Then : Return False : End If

            i = i + 1
        End While

        Return True
    End Operator

    Public Overloads Shared Operator <>(ByVal FirstLayers As CR5000FootprintLayer, ByVal SecondLayers As CR5000FootprintLayer) As Boolean
        Return Not FirstLayers = SecondLayers
    End Operator

    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class
