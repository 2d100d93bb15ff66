' Models the LAYERDEFS section of a CADSTAR file: an ordered stackup of layer codes plus a list of
' layer blocks, each with optional type details, description and subtype. CADSTARLayerDefinitions
' builds a fixed default set on construction: 24 layers numbered 0 to 23, several named from the
' config object, and a stackup listing layers 6 to 23 once each. Writing cascades from the
' definitions to the stackup, then to each layer and its CADSTARLayerInfo. All of them share one
' ByRef Indent counter that each raises on opening a group and restores before closing it.
' MapXCAMLayer lets callers find the layer tagged with a given XCAM layer name.
Imports PrilaRo
''' <summary>
''' Holds the layer codes written inside LAYERSTACK; the order of Add calls is the output order.
''' </summary>
Public Class CADSTARLayerStackup
    Inherits PrilaRo.PCBAtom

#Region "Properties"
    Public Property Layers() As List(Of String)
#End Region

#Region "Public Methods"
    Public Sub Add(ByVal LayerNumber As Integer)
        ' Uses the same "LAY" prefix that CADSTARLayer.Write puts on its LAYER line, so layer 21
        ' becomes "LAY21" in both places.
        Dim Layer As String = "LAY" & LayerNumber
        ' The list is created on first use, so a stackup with no Add calls keeps Layers as
        ' Nothing.
        If Layers Is Nothing Then Layers = New List(Of String)
        Layers.Add(Layer)
    End Sub
    Public Overloads Sub Write(ByVal CADSTARFile As IO.StreamWriter, ByRef Indent As Integer)
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.Write("(LAYERSTACK")

        ' With no layers the output stays on one line: "(LAYERSTACK", then Indent spaces, then
        ' ")".
        If Layers IsNot Nothing Then

            Dim AddTab As Boolean = True
            CADSTARFile.Write(" ")
            ' Codes are separated by spaces, and a line break follows every 10th code; only the
            ' first break indents the continuation line, by Indent plus 2.
            For i As Integer = 1 To Layers.Count
                CADSTARFile.Write(Layers(i - 1))  'write layer code
                ' For the 18 default codes, the first line ends after LAY12 (the 10th). LAY11
                ' starts the continuation line, and LAY23 is followed by a space, the restored
                ' Indent spaces and ")".
                If i Mod 10 = 0 Then
                    'end of line after 10 layer codes
                    CADSTARFile.WriteLine()
                    If AddTab Then
                        Indent += 2
                        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
                        AddTab = False
                    End If
                Else
                    CADSTARFile.Write(" ")
                End If
            Next
            ' Removes the extra 2 only if it was added, so the caller's Indent is unchanged
            ' however many codes were written.
            If Not AddTab Then Indent -= 2
        End If

        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine(")")

    End Sub
    ''' <summary>
    ''' Adds nothing; the default codes are supplied by
    ''' CADSTARLayerDefinitions.GenerateLayerStackup.
    ''' </summary>
    Public Sub GenerateDefaultInfo()

    End Sub
#End Region

#Region "Constructors"
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ' Layers stays Nothing until the first Add.
        GenerateDefaultInfo()
    End Sub
#End Region
End Class
''' <summary>
''' Writes the type-specific clause of a LAYER block, for example "(ALLLAYER)" or "(NONELEC 2)".
''' Only the Elec type uses the bias and height properties.
''' </summary>
Public Class CADSTARLayerInfo
    Inherits PrilaRo.PCBAtom

#Region "Properties"
    Public Property LayerType() As CADSTARLayerType
    Public Property ElectricalNumber() As Integer
    Public Property Bias() As CADSTARBiasType
    Public Property LayerHeight() As Integer
#End Region

#Region "Public Methods"
    Public Overloads Sub Write(ByVal CADSTARFile As IO.StreamWriter, ByRef Indent As Integer)
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.Write("(")
        ' Most types write a keyword that the closing parenthesis at the end of this method
        ' completes on the same line.
        Select Case LayerType
            Case CADSTARLayerType.AllDoc
                CADSTARFile.Write("ALLDOC")
            Case CADSTARLayerType.AllElec
                CADSTARFile.Write("ALLELEC")
            Case CADSTARLayerType.AllLayer
                CADSTARFile.Write("ALLLAYER")
            Case CADSTARLayerType.AssCompCopp
                CADSTARFile.Write("ASSCOMPCOPP")
            Case CADSTARLayerType.Doc
                CADSTARFile.Write("DOC")
            Case CADSTARLayerType.Elec
                ' Elec is the only multi-line case: the ELEC line is ended here, and the BIAS and
                ' LAYERHEIGHT lines are nested one level deeper.
                CADSTARFile.WriteLine("ELEC " & ElectricalNumber)
                Indent += 1

                CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
                ' For the default copper layers, Bias is Unbiased, so this writes "(BIAS
                ' UNBIASED)" on its own line.
                If Bias <> CADSTARBiasType.None Then
                    CADSTARFile.Write("(BIAS ")
                    Select Case Bias
                        Case CADSTARBiasType.Unbiased
                            CADSTARFile.WriteLine("UNBIASED)")
                    End Select
                End If

                CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
                ' LayerHeight is written as the stored integer and is not scaled by
                ' CADSTAR_Multiplier.
                CADSTARFile.WriteLine("(LAYERHEIGHT " & LayerHeight & ")")
                Indent -= 1

                ' Indents at the original level so the closing parenthesis written after the
                ' Select lands on its own line, aligned with the opening "(ELEC".
                CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
            Case CADSTARLayerType.JumperLayer
                CADSTARFile.Write("JUMPERLAYER")
            Case CADSTARLayerType.NoLayer
                CADSTARFile.Write("NOLAYER")
            Case CADSTARLayerType.NonElec
                ' ElectricalNumber is also written for NonElec layers; in the defaults, top-side
                ' layers get 1 and bottom-side layers get 2.
                CADSTARFile.Write("NONELEC " & ElectricalNumber)
        End Select
        CADSTARFile.WriteLine(")")
    End Sub
#End Region

#Region "Constructor"
    Public Sub New(ByVal tLayerType As CADSTARLayerType, _
                ByVal Format As PCBFormat, ByVal rUnits As PrilaRo.Units, _
                ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ' Only the type is set here; ElectricalNumber, Bias and LayerHeight keep their default
        ' values until assigned.
        LayerType = tLayerType
    End Sub
#End Region
End Class
''' <summary>
''' Writes one LAYER block: a header line with the LAY code and quoted name, then the optional info,
''' description and subtype lines at one deeper level.
''' </summary>
Public Class CADSTARLayer
    Inherits PrilaRo.PCBAtom

#Region "Properties"
    Public Property LayerNumber() As Integer
    Public Property LayerName() As String
    ''' <summary>
    ''' Used only by MapXCAMLayer for lookup; it is never written to the file.
    ''' </summary>
    Public Property XCAMName() As String
    Public Property LayerInfo() As CADSTARLayerInfo
    Public Property LayerSubType() As CADSTARLayerSubType
    Public Property Description() As String
#End Region

#Region "Public Methods"
    Public Overloads Sub Write(ByVal CADSTARFile As IO.StreamWriter, ByRef Indent As Integer)
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        ' The header line is left open and closed at the end of Write. A Nothing LayerName
        ' concatenates as an empty string, giving for example (LAYER LAY0 "").
        CADSTARFile.WriteLine("(LAYER LAY" & LayerNumber & " """ & LayerName & """")
        Indent += 1

        'write layer info
        If LayerInfo IsNot Nothing Then LayerInfo.Write(CADSTARFile, Indent)

        ' In the default set, only layers 6 and 12 carry a Description.
        If Description IsNot Nothing Then
            CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
            CADSTARFile.WriteLine("(DESCRIPTION """ & Description & """)")
        End If

        ' The subtype line is written only when LayerSubType differs from None; each case writes
        ' its own closing parenthesis and line end.
        If LayerSubType <> CADSTARLayerSubType.None Then
            CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
            CADSTARFile.Write("(LASUBTYP ")
            Select Case LayerSubType
                Case CADSTARLayerSubType.Assembly
                    CADSTARFile.WriteLine("LAYERSUBTYPE_ASSEMBLY)")
                Case CADSTARLayerSubType.Paste
                    CADSTARFile.WriteLine("LAYERSUBTYPE_PASTE)")
                Case CADSTARLayerSubType.Placement
                    CADSTARFile.WriteLine("LAYERSUBTYPE_PLACEMENT)")
                Case CADSTARLayerSubType.Silkscreen
                    CADSTARFile.WriteLine("LAYERSUBTYPE_SILKSCREEN)")
                Case CADSTARLayerSubType.SolderResist
                    CADSTARFile.WriteLine("LAYERSUBTYPE_SOLDERRESIST)")
            End Select
        End If

        ' Restores the level raised after the header line, so the closing parenthesis aligns with
        ' "(LAYER".
        Indent -= 1
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine(")")
    End Sub
#End Region

#Region "Constructors"
    Public Sub New(ByVal tLayerNumber As Integer, ByVal tLayerName As String, _
                    ByVal tLayerInfo As CADSTARLayerInfo, _
                    ByVal Format As PCBFormat, ByVal rUnits As PrilaRo.Units, _
                    ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        LayerNumber = tLayerNumber
        LayerName = tLayerName
        LayerInfo = tLayerInfo
    End Sub
    ''' <summary>
    ''' Leaves LayerNumber at 0 and LayerName and LayerInfo as Nothing until the caller sets them.
    ''' </summary>
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As PrilaRo.Units, _
                        ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
#End Region
End Class
''' <summary>
''' Owns the stackup and the layer list for the LAYERDEFS section and fills both with defaults when
''' constructed.
''' </summary>
Public Class CADSTARLayerDefinitions
    Inherits PrilaRo.PCBAtom

#Region "Properties"
    Public Property LayerStackup() As CADSTARLayerStackup
    Public Property Layers() As List(Of CADSTARLayer)
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Appends without a duplicate check; the list is created on first use.
    ''' </summary>
    Public Sub Add(ByVal Layer As CADSTARLayer)
        If Layers Is Nothing Then Layers = New List(Of CADSTARLayer)
        Layers.Add(Layer)
    End Sub
    ''' <summary>
    ''' Scans the layers in list order and returns the first whose XCAMName equals the argument, or
    ''' Nothing when none does or the list is empty. For example, "SOLDERMASK TOP" returns layer 10.
    ''' </summary>
    Public Function MapXCAMLayer(ByVal XCAMLayer As String) As CADSTARLayer
        Dim MatchingLayer As CADSTARLayer = Nothing
        Dim Match As Boolean = False

        Dim i As Integer = 0
        If Layers IsNot Nothing Then
            Do While i < Layers.Count And Not Match
                With Layers(i)
                    ' In Visual Basic, a Nothing string compares equal to "", so without this
                    ' check an untagged layer would match an empty XCAMLayer argument.
                    If .XCAMName IsNot Nothing Then
                        If .XCAMName = XCAMLayer Then
                            MatchingLayer = Layers(i)
                            Match = True
                        End If
                    End If
                End With
                i += 1
            Loop
        End If

        Return MatchingLayer
    End Function
    ''' <summary>
    ''' The stackup is written before the layers, and both are nested one level inside LAYERDEFS.
    ''' </summary>
    Public Overloads Sub Write(ByVal CADSTARFile As IO.StreamWriter, ByRef Indent As Integer)
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine("(LAYERDEFS")
        Indent += 1

        If LayerStackup IsNot Nothing Then LayerStackup.Write(CADSTARFile, Indent)

        If Layers IsNot Nothing Then
            For Each Layer As CADSTARLayer In Layers
                Layer.Write(CADSTARFile, Indent)
            Next
        End If

        Indent -= 1

        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine(")")

    End Sub
    ''' <summary>
    ''' Replaces any existing stackup. The Config argument is not read here; the order runs from the
    ''' top-side layers through copper to the bottom-side layers, as the trailing notes show.
    ''' </summary>
    Public Sub GenerateLayerStackup(ByVal Config As ConfigDLL.CADSTAROutputConfig)
        ' Passes this object's inherited format and unit settings so the child atom uses the same
        ' ones.
        LayerStackup = New CADSTARLayerStackup(Format, ReadUnits, StoreUnits, ExtractUnits)
        LayerStackup.Add(21) 'TOP 3D Model Outline
        LayerStackup.Add(22) 'Top Documentation
        LayerStackup.Add(15) 'Top Placement
        LayerStackup.Add(13) 'ASSEMBLY TOP
        LayerStackup.Add(7) 'Top Glue Spot
        LayerStackup.Add(8) 'PASTEMASK TOP
        LayerStackup.Add(17) 'SILKSCREEN TOP
        LayerStackup.Add(10) 'SOLDERMASK TOP
        LayerStackup.Add(6) 'TOP
        LayerStackup.Add(12) 'BOTTOM
        LayerStackup.Add(11) 'SOLDERMASK BOTTOM
        LayerStackup.Add(14) 'SILKSCREEN BOTTOM
        LayerStackup.Add(18) 'PASTEMASK BOTTOM
        LayerStackup.Add(20) 'Bottom Glue Spot
        LayerStackup.Add(9) 'ASSEMBLY BOTTOM
        LayerStackup.Add(16) 'Bottom Placement
        LayerStackup.Add(19) 'Bottom Documentation
        LayerStackup.Add(23) 'BOTTOM 3D Model Outline
    End Sub
    ''' <summary>
    ''' Builds the stackup, then appends layers 0 to 23 in number order. Calling this again appends
    ''' a second set, and MapXCAMLayer would still return the first match.
    ''' </summary>
    Public Sub GenerateDefaultInfo(ByVal Config As ConfigDLL.CADSTAROutputConfig)
        GenerateLayerStackup(Config)

        Dim Layer As CADSTARLayer

        ' Layers 0 to 5 are fixed pseudo-layers with no XCAMName, so MapXCAMLayer never returns
        ' them, and the stackup does not list them.
        Add(New CADSTARLayer(0, "(All Layers)", _
                             New CADSTARLayerInfo(CADSTARLayerType.AllLayer, Format, ReadUnits, StoreUnits, ExtractUnits), _
                             Format, ReadUnits, StoreUnits, ExtractUnits))
        Add(New CADSTARLayer(1, "(All Electrical Layers)", _
                             New CADSTARLayerInfo(CADSTARLayerType.AllElec, Format, ReadUnits, StoreUnits, ExtractUnits), _
                             Format, ReadUnits, StoreUnits, ExtractUnits))
        Add(New CADSTARLayer(2, "(All Documentation Layers)", _
                             New CADSTARLayerInfo(CADSTARLayerType.AllDoc, Format, ReadUnits, StoreUnits, ExtractUnits), _
                             Format, ReadUnits, StoreUnits, ExtractUnits))
        Add(New CADSTARLayer(3, "(Undefined)", _
                             New CADSTARLayerInfo(CADSTARLayerType.NoLayer, Format, ReadUnits, StoreUnits, ExtractUnits), _
                             Format, ReadUnits, StoreUnits, ExtractUnits))
        Add(New CADSTARLayer(4, "(Component Copper)", _
                             New CADSTARLayerInfo(CADSTARLayerType.AssCompCopp, Format, ReadUnits, StoreUnits, ExtractUnits), _
                             Format, ReadUnits, StoreUnits, ExtractUnits))
        Add(New CADSTARLayer(5, "(Jumper)", _
                             New CADSTARLayerInfo(CADSTARLayerType.JumperLayer, Format, ReadUnits, StoreUnits, ExtractUnits), _
                             Format, ReadUnits, StoreUnits, ExtractUnits))

        ' Layers 6 and 12 are the only Elec layers in the default set. With the settings below,
        ' layer 6 writes its ELEC 1 line, then BIAS UNBIASED and LAYERHEIGHT 0 lines, then a
        ' closing parenthesis.
        Layer = New CADSTARLayer(6, Config.usrLayerNameElecT, _
                                 New CADSTARLayerInfo(CADSTARLayerType.Elec, Format, ReadUnits, StoreUnits, ExtractUnits), _
                                 Format, ReadUnits, StoreUnits, ExtractUnits)
        With Layer
            .LayerInfo.ElectricalNumber = 1
            .LayerInfo.Bias = CADSTARBiasType.Unbiased
            .LayerInfo.LayerHeight = 0
            .Description = "Componentside"
            .XCAMName = "TOP"
        End With
        Add(Layer)

        ' Fixed-name layers such as 7, 16, 19, 20, 22 and 23 get no XCAMName, so XCAM data cannot
        ' be mapped to them by name.
        Layer = New CADSTARLayer(7, "Top Glue Spot", _
                                 New CADSTARLayerInfo(CADSTARLayerType.NonElec, Format, ReadUnits, StoreUnits, ExtractUnits), _
                                 Format, ReadUnits, StoreUnits, ExtractUnits)
        With Layer
            .LayerInfo.ElectricalNumber = 1
        End With
        Add(Layer)

        ' Most named layers take their display name from the config object, so the written name
        ' depends on configuration, while the layer number and XCAMName are fixed.
        Layer = New CADSTARLayer(8, Config.usrLayerNamePmask, _
                                 New CADSTARLayerInfo(CADSTARLayerType.NonElec, Format, ReadUnits, StoreUnits, ExtractUnits), _
                                 Format, ReadUnits, StoreUnits, ExtractUnits)
        With Layer
            .LayerInfo.ElectricalNumber = 1
            .LayerSubType = CADSTARLayerSubType.Paste
            .XCAMName = "PASTEMASK TOP"
        End With
        Add(Layer)

        Layer = New CADSTARLayer(9, Config.usrLayerNameAssyb, _
                                 New CADSTARLayerInfo(CADSTARLayerType.NonElec, Format, ReadUnits, StoreUnits, ExtractUnits), _
                                 Format, ReadUnits, StoreUnits, ExtractUnits)
        With Layer
            .LayerInfo.ElectricalNumber = 2
            .LayerSubType = CADSTARLayerSubType.Assembly
            .XCAMName = "ASSEMBLY BOTTOM"
        End With
        Add(Layer)

        Layer = New CADSTARLayer(10, Config.usrLayerNameSmask, _
                                 New CADSTARLayerInfo(CADSTARLayerType.NonElec, Format, ReadUnits, StoreUnits, ExtractUnits), _
                                 Format, ReadUnits, StoreUnits, ExtractUnits)
        With Layer
            .LayerInfo.ElectricalNumber = 1
            .LayerSubType = CADSTARLayerSubType.SolderResist
            .XCAMName = "SOLDERMASK TOP"
        End With
        Add(Layer)

        Layer = New CADSTARLayer(11, Config.usrLayerNameSmaskb, _
                                 New CADSTARLayerInfo(CADSTARLayerType.NonElec, Format, ReadUnits, StoreUnits, ExtractUnits), _
                                 Format, ReadUnits, StoreUnits, ExtractUnits)
        With Layer
            .LayerInfo.ElectricalNumber = 2
            .LayerSubType = CADSTARLayerSubType.SolderResist
            .XCAMName = "SOLDERMASK BOTTOM"
        End With
        Add(Layer)

        ' The bottom copper layer mirrors layer 6 but uses ElectricalNumber 2;
        ' MapXCAMLayer("BOTTOM") returns it.
        Layer = New CADSTARLayer(12, Config.usrLayerNameElecB, _
                                 New CADSTARLayerInfo(CADSTARLayerType.Elec, Format, ReadUnits, StoreUnits, ExtractUnits), _
                                 Format, ReadUnits, StoreUnits, ExtractUnits)
        With Layer
            .LayerInfo.ElectricalNumber = 2
            .LayerInfo.Bias = CADSTARBiasType.Unbiased
            .LayerInfo.LayerHeight = 0
            .Description = "Solderside"
            .XCAMName = "BOTTOM"
        End With
        Add(Layer)

        Layer = New CADSTARLayer(13, Config.usrLayerNameAssy, _
                                 New CADSTARLayerInfo(CADSTARLayerType.NonElec, Format, ReadUnits, StoreUnits, ExtractUnits), _
                                 Format, ReadUnits, StoreUnits, ExtractUnits)
        With Layer
            .LayerInfo.ElectricalNumber = 1
            .LayerSubType = CADSTARLayerSubType.Assembly
            .XCAMName = "ASSEMBLY TOP"
        End With
        Add(Layer)

        Layer = New CADSTARLayer(14, Config.usrLayerNameSilkb, _
                                 New CADSTARLayerInfo(CADSTARLayerType.NonElec, Format, ReadUnits, StoreUnits, ExtractUnits), _
                                 Format, ReadUnits, StoreUnits, ExtractUnits)
        With Layer
            .LayerInfo.ElectricalNumber = 2
            .LayerSubType = CADSTARLayerSubType.Silkscreen
            .XCAMName = "SILKSCREEN BOTTOM"
        End With
        Add(Layer)

        ' The XCAM "COURTYARD" layer maps to this top-side Placement layer; the bottom Placement
        ' layer 16 has no XCAMName.
        Layer = New CADSTARLayer(15, Config.usrLayerNameCY, _
                                 New CADSTARLayerInfo(CADSTARLayerType.NonElec, Format, ReadUnits, StoreUnits, ExtractUnits), _
                                 Format, ReadUnits, StoreUnits, ExtractUnits)
        With Layer
            .LayerInfo.ElectricalNumber = 1
            .LayerSubType = CADSTARLayerSubType.Placement
            .XCAMName = "COURTYARD"
        End With
        Add(Layer)

        Layer = New CADSTARLayer(16, "Bottom Placement", _
                                 New CADSTARLayerInfo(CADSTARLayerType.NonElec, Format, ReadUnits, StoreUnits, ExtractUnits), _
                                 Format, ReadUnits, StoreUnits, ExtractUnits)
        With Layer
            .LayerInfo.ElectricalNumber = 2
            .LayerSubType = CADSTARLayerSubType.Placement
        End With
        Add(Layer)

        Layer = New CADSTARLayer(17, Config.usrLayerNameSilk, _
                                 New CADSTARLayerInfo(CADSTARLayerType.NonElec, Format, ReadUnits, StoreUnits, ExtractUnits), _
                                 Format, ReadUnits, StoreUnits, ExtractUnits)
        With Layer
            .LayerInfo.ElectricalNumber = 1
            .LayerSubType = CADSTARLayerSubType.Silkscreen
            .XCAMName = "SILKSCREEN TOP"
        End With
        Add(Layer)

        Layer = New CADSTARLayer(18, Config.usrLayerNamePmaskb, _
                                 New CADSTARLayerInfo(CADSTARLayerType.NonElec, Format, ReadUnits, StoreUnits, ExtractUnits), _
                                 Format, ReadUnits, StoreUnits, ExtractUnits)
        With Layer
            .LayerInfo.ElectricalNumber = 2
            .LayerSubType = CADSTARLayerSubType.Paste
            .XCAMName = "PASTEMASK BOTTOM"
        End With
        Add(Layer)

        ' Doc layers write only "(DOC)", so the ElectricalNumber set on layer 22 does not appear
        ' in the output.
        Layer = New CADSTARLayer(19, "Bottom Documentation", _
                                 New CADSTARLayerInfo(CADSTARLayerType.Doc, Format, ReadUnits, StoreUnits, ExtractUnits), _
                                 Format, ReadUnits, StoreUnits, ExtractUnits)
        Add(Layer)

        Layer = New CADSTARLayer(20, "Bottom Glue Spot", _
                                 New CADSTARLayerInfo(CADSTARLayerType.NonElec, Format, ReadUnits, StoreUnits, ExtractUnits), _
                                 Format, ReadUnits, StoreUnits, ExtractUnits)
        With Layer
            .LayerInfo.ElectricalNumber = 2
        End With
        Add(Layer)

        ' XCAM "DOCUMENTATION" maps to this layer, number 21, not to the "Top Documentation" layer
        ' 22.
        Layer = New CADSTARLayer(21, "TOP 3D Model Outline", _
                                 New CADSTARLayerInfo(CADSTARLayerType.NonElec, Format, ReadUnits, StoreUnits, ExtractUnits), _
                                 Format, ReadUnits, StoreUnits, ExtractUnits)
        With Layer
            .LayerInfo.ElectricalNumber = 1
            .XCAMName = "DOCUMENTATION"
        End With
        Add(Layer)

        Layer = New CADSTARLayer(22, "Top Documentation", _
                                 New CADSTARLayerInfo(CADSTARLayerType.Doc, Format, ReadUnits, StoreUnits, ExtractUnits), _
                                 Format, ReadUnits, StoreUnits, ExtractUnits)
        With Layer
            .LayerInfo.ElectricalNumber = 1
        End With
        Add(Layer)

        Layer = New CADSTARLayer(23, "Bottom 3D Model Outline", _
                                 New CADSTARLayerInfo(CADSTARLayerType.NonElec, Format, ReadUnits, StoreUnits, ExtractUnits), _
                                 Format, ReadUnits, StoreUnits, ExtractUnits)
        With Layer
            .LayerInfo.ElectricalNumber = 2
        End With
        Add(Layer)
    End Sub
#End Region

#Region "Constructors"
    Public Sub New(ByVal Config As ConfigDLL.CADSTAROutputConfig, ByVal Format As PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ' The full default stackup and layer list exist as soon as construction finishes.
        GenerateDefaultInfo(Config)
    End Sub
#End Region
End Class
