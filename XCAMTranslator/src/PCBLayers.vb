' Reads and writes a layer-list section of a text layout file. PadsLayers parses a header line
' carrying a units keyword, then a braced block in which each LAYER entry becomes a PadsLayer that
' parses its own braced block of keyword lines into typed properties. Both Read methods take the
' current line ByRef and leave it on the line after their closing brace, so an enclosing loop
' continues from there without rereading. Write reverses the process, emitting keywords in a fixed
' order. Option Compare Text makes the string Select Case matches case-insensitive, while the
' StartsWith tests keep the .NET method's own case-sensitive comparison.
Option Compare Text
Imports PrilaRo
Imports LpMiscDll

''' <summary>
''' Holds one layer's settings as parsed from its keyword block; the two thickness fields are kept
''' in StoreUnits and converted on every property access, while the other values are stored exactly
''' as given.
''' </summary>
Public Class PadsLayer

  Inherits PCBAtom

  ' RFQ 3585 
  '   <LAYERLISTS VERSION="D">
  '   Layer1 {
  '    LAYER_NAME        Top
  '    LAYER_TYPE        ROUTING
  '    PLANE             NONE
  '    ROUTING_DIRECTION HORIZONTAL
  '   }
  ' 

  Private pl_Number As Integer
  ' Text 
  Private pl_Name As String
  ' Layer Type
  Private pl_Type As PadsLayerType
  ' PlaneType
  Private pl_PlaneType As PadsPlaneType
  ' Routing Direction
  Private pl_RoutingDirection As PadsRoutingDirection
  ' Silkscreen
  Private pl_SilkscreenAssociation As PadsSilkscreenAssociation
  ' Pastemask
  Private pl_PastemaskAssociation As PadsPastemaskAssociation
  ' Soldermask 
  Private pl_SolderMaskAssociation As PadsSoldermaskAssociation
  ' Assembly
  Private pl_AssemblyAssociation As PadsAssemblyAssociation
  ' Component Layer Flags
  Private pl_Component As PadsOptionalBoolean
  ''' <summary>
  ''' Like pl_Component, these flags are three-state: Write omits the keyword when the value is None
  ''' and writes Y or N otherwise.
  ''' </summary>
  Private pl_Routable As PadsOptionalBoolean
  Private pl_Visible As PadsOptionalBoolean
  Private pl_Selectable As PadsOptionalBoolean
  Private pl_Prepreg As PadsOptionalBoolean
  Private pl_Enabled As PadsOptionalBoolean

  ' Colors
  Private pl_Colors As PadsLayerColor
  ' Layer Thickness
  Private pl_LayerThickness As Double
  ' Copper Thickness
  Private pl_CopperThickness As Double
  ' Dielectric
  Private pl_Dielectric As Double
  ' Nets assigned to this layer
  Private pl_AssignedNets As List(Of String)
  ' Cost per layer
  Private pl_Cost As Double

  Public Property Number() As Integer
    Get
      Return pl_Number
    End Get
    Set(ByVal Value As Integer)
      pl_Number = Value
    End Set
  End Property

  Public Property Name() As String
    Get
      Return pl_Name
    End Get
    Set(ByVal Value As String)
      pl_Name = Value
    End Set
  End Property

  Public Property Type() As PadsLayerType
    Get
      Return pl_Type
    End Get
    Set(ByVal Value As PadsLayerType)
      pl_Type = Value
    End Set
  End Property

  Public Property PlaneType() As PadsPlaneType
    Get
      Return pl_PlaneType
    End Get
    Set(ByVal Value As PadsPlaneType)
      pl_PlaneType = Value
    End Set
  End Property

  Public Property RoutingDirection() As PadsRoutingDirection
    Get
      Return pl_RoutingDirection
    End Get
    Set(ByVal Value As PadsRoutingDirection)
      pl_RoutingDirection = Value
    End Set
  End Property

  Public Property SilkscreenAssociation() As PadsSilkscreenAssociation
    Get
      Return pl_SilkscreenAssociation
    End Get
    Set(ByVal Value As PadsSilkscreenAssociation)
      pl_SilkscreenAssociation = Value
    End Set
  End Property

  Public Property PastemaskAssociation() As PadsPastemaskAssociation
    Get
      Return pl_PastemaskAssociation
    End Get
    Set(ByVal Value As PadsPastemaskAssociation)
      pl_PastemaskAssociation = Value
    End Set
  End Property

  Public Property SoldermaskAssociation() As PadsSoldermaskAssociation
    Get
      Return pl_SolderMaskAssociation
    End Get
    Set(ByVal Value As PadsSoldermaskAssociation)
      pl_SolderMaskAssociation = Value
    End Set
  End Property

  Public Property AssemblyAssociation() As PadsAssemblyAssociation
    Get
      Return pl_AssemblyAssociation
    End Get
    Set(ByVal Value As PadsAssemblyAssociation)
      pl_AssemblyAssociation = Value
    End Set
  End Property

  Public Property Component() As PadsOptionalBoolean
    Get
      Return pl_Component
    End Get
    Set(ByVal Value As PadsOptionalBoolean)
      pl_Component = Value
    End Set
  End Property

  Public Property Routable() As PadsOptionalBoolean
    Get
      Return pl_Routable
    End Get
    Set(ByVal Value As PadsOptionalBoolean)
      pl_Routable = Value
    End Set
  End Property

  Public Property Visible() As PadsOptionalBoolean
    Get
      Return pl_Visible
    End Get
    Set(ByVal Value As PadsOptionalBoolean)
      pl_Visible = Value
    End Set
  End Property

  Public Property Selectable() As PadsOptionalBoolean
    Get
      Return pl_Selectable
    End Get
    Set(ByVal Value As PadsOptionalBoolean)
      pl_Selectable = Value
    End Set
  End Property

  Public Property Prepreg() As PadsOptionalBoolean
    Get
      Return pl_Prepreg
    End Get
    Set(ByVal Value As PadsOptionalBoolean)
      pl_Prepreg = Value
    End Set
  End Property

  Public Property Enabled() As PadsOptionalBoolean
    Get
      Return pl_Enabled
    End Get
    Set(ByVal Value As PadsOptionalBoolean)
      pl_Enabled = Value
    End Set
  End Property

  Public Property Colors() As PadsLayerColor
    Get
      Return pl_Colors
    End Get
    Set(ByVal Value As PadsLayerColor)
      pl_Colors = Value
    End Set
  End Property

  Public Property LayerThickness() As Double
    Get
      ' Each read converts the stored value from StoreUnits to ExtractUnits, so Write emits the
      ' thickness in the extract units.
      Return ConvertUnits(pl_LayerThickness, StoreUnits, ExtractUnits)
    End Get
    Set(ByVal Value As Double)
      ' Incoming values are taken to be in ReadUnits and converted once, here, into the stored
      ' units.
      pl_LayerThickness = ConvertUnits(Value, ReadUnits, StoreUnits)
    End Set
  End Property

  Public Property CopperThickness() As Double
    Get
      Return ConvertUnits(pl_CopperThickness, StoreUnits, ExtractUnits)
    End Get
    Set(ByVal Value As Double)
      pl_CopperThickness = ConvertUnits(Value, ReadUnits, StoreUnits)
    End Set
  End Property

  ' Dielectric has no units
  Public Property Dielectric() As Double
    Get
      Return pl_Dielectric
    End Get
    Set(ByVal Value As Double)
      pl_Dielectric = Value
    End Set
  End Property

  Public Property AssignedNets() As List(Of String)
    Get
      ' Returns the live list held by this layer, and Nothing until the first net has been added.
      Return pl_AssignedNets
    End Get
    Set(ByVal Value As List(Of String))
      pl_AssignedNets = Value
    End Set
  End Property

  Public Property Cost() As Double
    Get
      Return pl_Cost
    End Get
    Set(ByVal Value As Double)
      pl_Cost = Value
    End Set
  End Property

  ''' <summary>
  ''' Counts without creating the list, so a layer with no NET lines reports 0.
  ''' </summary>
  Public Function Num_AssignedNets() As Integer
    Dim Num As Integer = 0
    If (Not AssignedNets Is Nothing) Then
      Num = AssignedNets.Count
    End If
    Return Num
  End Function

  ''' <summary>
  ''' Creates the list on first use; duplicate names are appended again rather than ignored.
  ''' </summary>
  Public Sub Add_AssignedNet(ByVal Netname As String)
    If (AssignedNets Is Nothing) Then
      AssignedNets = New List(Of String)
    End If
    AssignedNets.Add(Netname)
    Return
  End Sub

  ''' <summary>
  ''' MyLine must hold the layer header: its first token is discarded and the second is parsed as
  ''' the layer number. The next line must begin with an opening brace, or a generic Exception is
  ''' thrown. Each following line is dispatched on its leading keyword until a line starting with a
  ''' closing brace. Returns True on completion; every failure surfaces as an exception instead.
  ''' </summary>
  Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
    Dim Temp As String = ""
    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, _
                        OptionalType.NotOptionalProp)
    ' Number is a property passed ByRef, so VB copies its current value in and calls the setter
    ' with the parsed value on return.
    Parser.Parse_Integer(MyLine, Number, OptionalType.NotOptionalProp)
    MyLine = Parser.ReadLine
    If (MyLine.StartsWith("{")) Then
      MyLine = Parser.ReadLine
      ' The first matching StartsWith branch wins, so a new keyword that shares a prefix with an
      ' existing one must be tested before it.
      While Not MyLine.StartsWith("}")
        If (MyLine.StartsWith("LAYER_NAME")) Then
          Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, _
                              OptionalType.NotOptionalProp)
          ' After the keyword and the following whitespace are dropped, the whole rest of the line
          ' becomes the name, so names containing spaces stay intact.
          Parser.Eat_White_Space(MyLine)
          Name = MyLine
          MyLine = Parser.ReadLine
        ElseIf (MyLine.StartsWith("LAYER_TYPE")) Then
          Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, _
                              OptionalType.NotOptionalProp)
          ' This second parse overwrites Temp with the value token; the first one only consumed
          ' the keyword.
          Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, _
                              OptionalType.NotOptionalProp)
          ' Case-insensitive under Option Compare Text; any token outside this list throws.
          Select Case Temp
            Case "UNASSIGNED"
              Type = PadsLayerType.Unassigned
            Case "ROUTING"
              Type = PadsLayerType.Routing
            Case "ASSEMBLY"
              Type = PadsLayerType.Assembly
            Case "SOLDER_MASK"
              ' SOLDER_MASK
              Type = PadsLayerType.SolderMask
            Case "PASTE_MASK"
              Type = PadsLayerType.PasteMask
            Case "SILK_SCREEN"
              Type = PadsLayerType.Silkscreen
            Case "DRILL"
              Type = PadsLayerType.Drill
            Case Else
              Throw New Exception
          End Select
          MyLine = Parser.ReadLine
        ElseIf (MyLine.StartsWith("PLANE")) Then
          Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, _
                              OptionalType.NotOptionalProp)
          Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, _
                              OptionalType.NotOptionalProp)
          Select Case Temp
            Case "NONE"
              PlaneType = PadsPlaneType.None
            Case "CAM"
              PlaneType = PadsPlaneType.CAM
            Case "MIXED"
              PlaneType = PadsPlaneType.Mixed
            Case Else
              Throw New Exception
          End Select
          MyLine = Parser.ReadLine
        ElseIf (MyLine.StartsWith("ROUTING_DIRECTION")) Then
          Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, _
                              OptionalType.NotOptionalProp)
          Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, _
                              OptionalType.NotOptionalProp)
          Select Case Temp
            Case "HORIZONTAL"
              RoutingDirection = PadsRoutingDirection.Horizontal
            Case "VERTICAL"
              RoutingDirection = PadsRoutingDirection.Vertical
            ' Diagonal directions use the literal tokens 45 and -45, which Write emits back
            ' unchanged.
            Case "45"
              RoutingDirection = PadsRoutingDirection.Fortyfive
            Case "-45"
              RoutingDirection = PadsRoutingDirection.NegativeFortyFive
            Case "NO_PREFERENCE"
              RoutingDirection = PadsRoutingDirection.NoPreference
            Case Else
              Throw New Exception
          End Select
          MyLine = Parser.ReadLine
        ElseIf (MyLine.StartsWith("ASSOCIATED_SILK_SCREEN")) Then
          Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, _
                              OptionalType.NotOptionalProp)
          Parser.Eat_White_Space(MyLine)
          ' The remaining text is matched by prefix, so anything after Silkscreen Top on the line
          ' is ignored; text matching neither side throws.
          If (MyLine.StartsWith("Silkscreen Top")) Then
            SilkscreenAssociation = PadsSilkscreenAssociation.SilkscreenTop
          ElseIf (MyLine.StartsWith("Silkscreen Bottom")) Then
            SilkscreenAssociation = PadsSilkscreenAssociation.SilkscreenBottom
          Else
            Throw New Exception
          End If
          MyLine = Parser.ReadLine
        ElseIf (MyLine.StartsWith("ASSOCIATED_PASTE_MASK")) Then
          Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, _
                              OptionalType.NotOptionalProp)
          Parser.Eat_White_Space(MyLine)
          If (MyLine.StartsWith("Paste Mask Top")) Then
            PastemaskAssociation = PadsPastemaskAssociation.PastemaskTop
          ElseIf (MyLine.StartsWith("Paste Mask Bottom")) Then
            PastemaskAssociation = PadsPastemaskAssociation.PastemaskBottom
          Else
            Throw New Exception
          End If
          MyLine = Parser.ReadLine
        ElseIf (MyLine.StartsWith("ASSOCIATED_SOLDER_MASK")) Then
          Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, _
                              OptionalType.NotOptionalProp)
          Parser.Eat_White_Space(MyLine)
          If (MyLine.StartsWith("Solder Mask Top")) Then
            SoldermaskAssociation = PadsSoldermaskAssociation.SoldermaskTop
          ElseIf (MyLine.StartsWith("Solder Mask Bottom")) Then
            SoldermaskAssociation = PadsSoldermaskAssociation.SoldermaskBottom
          Else
            Throw New Exception
          End If
          MyLine = Parser.ReadLine
        ElseIf (MyLine.StartsWith("ASSOCIATED_ASSEMBLY")) Then
          Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, _
                              OptionalType.NotOptionalProp)
          Parser.Eat_White_Space(MyLine)

          If (MyLine.StartsWith("Assembly Drawing Top")) Then
            AssemblyAssociation = PadsAssemblyAssociation.AssemblyTop
          ElseIf (MyLine.StartsWith("Assembly Drawing Bottom")) Then
            AssemblyAssociation = PadsAssemblyAssociation.AssemblyBottom
          Else
            Throw New Exception
          End If
          MyLine = Parser.ReadLine
        ElseIf (MyLine.StartsWith("COMPONENT")) Then
          ' The flag property is handed ByRef to PadsCAMDocument.Read_OptionalBoolean, so its
          ' setter receives whatever value that call leaves.
          PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, Component)
          MyLine = Parser.ReadLine
        ElseIf (MyLine.StartsWith("ROUTABLE")) Then
          PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, Routable)
          MyLine = Parser.ReadLine
        ElseIf (MyLine.StartsWith("VISIBLE")) Then
          PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, Visible)
          MyLine = Parser.ReadLine
        ElseIf (MyLine.StartsWith("SELECTABLE")) Then
          PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, Selectable)
          MyLine = Parser.ReadLine
        ElseIf (MyLine.StartsWith("PREPREG")) Then
          PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, Prepreg)
          MyLine = Parser.ReadLine
        ElseIf (MyLine.StartsWith("ENABLED")) Then
          PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, Enabled)
          MyLine = Parser.ReadLine
        ElseIf (MyLine.StartsWith("COLORS :")) Then
          ' The colors object gets this layer's format and unit settings so its own values convert
          ' the same way as the thicknesses.
          Colors = New PadsLayerColor(Format, ReadUnits, StoreUnits, _
                                      ExtractUnits)
          ' This branch reads no further line itself; unless Colors.Read advances MyLine, the same
          ' COLORS line matches again on the next pass.
          Colors.Read(MyLine, Parser)
        ElseIf (MyLine.StartsWith("LAYER_THICKNESS")) Then
          Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, _
                              OptionalType.NotOptionalProp)
          ' LayerThickness is passed ByRef, so the getter supplies the starting value and the
          ' parsed number goes back through the setter, converting from ReadUnits to StoreUnits.
          ' With read units in inches and store units in mils, a usual conversion turns 0.062 into
          ' a stored 62.
          Parser.Parse_Double(MyLine, LayerThickness, _
                              OptionalType.NotOptionalProp)
          MyLine = Parser.ReadLine
        ElseIf (MyLine.StartsWith("COPPER_THICKNESS")) Then
          Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, _
                              OptionalType.NotOptionalProp)
          Parser.Parse_Double(MyLine, CopperThickness, _
                              OptionalType.NotOptionalProp)
          MyLine = Parser.ReadLine
        ElseIf (MyLine.StartsWith("DIELECTRIC")) Then
          Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, _
                              OptionalType.NotOptionalProp)
          ' Dielectric has no unit conversion, so the number is stored exactly as read.
          Parser.Parse_Double(MyLine, Dielectric, _
                              OptionalType.NotOptionalProp)
          MyLine = Parser.ReadLine
        ElseIf (MyLine.StartsWith("NET")) Then
          Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, _
                              OptionalType.NotOptionalProp)
          Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, _
                              OptionalType.NotOptionalProp)
          Add_AssignedNet(Temp)
          MyLine = Parser.ReadLine
        ElseIf (MyLine.StartsWith("COST")) Then
          Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, _
                              OptionalType.NotOptionalProp)
          ' Cost is stored as read, with no unit conversion.
          Parser.Parse_Double(MyLine, Cost, OptionalType.NotOptionalProp)
          MyLine = Parser.ReadLine
        Else
          ' Lines with unrecognised keywords are skipped, not rejected.
          MyLine = Parser.ReadLine
        End If
      End While
    Else
      ' A header not followed by an opening brace is rejected.
      Throw New Exception
    End If
    ' Steps past the closing brace so the caller resumes on the next line; PadsLayers.Read relies
    ' on this to advance its loop.
    MyLine = Parser.ReadLine
    Read = True
  End Function

  ''' <summary>
  ''' Emits the layer in the keyword form Read accepts: a LAYER header with the number, then a
  ''' braced block using the same tokens Read maps back to enum values.
  ''' </summary>
  Public Overloads Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
    StreamWrite.Write("LAYER ")
    StreamWrite.WriteLine(Convert.ToString(Number))
    StreamWrite.WriteLine("{")
    ' Layer number 0 gets a reduced block with only LAYER_THICKNESS and DIELECTRIC; every other
    ' number gets the full keyword set.
    If (Number <> 0) Then
      StreamWrite.Write("LAYER_NAME ")
      StreamWrite.WriteLine(Convert.ToString(Name))
      StreamWrite.Write("LAYER_TYPE ")
      ' LAYER_TYPE, PLANE and ROUTING_DIRECTION are written for every non-zero layer, whether or
      ' not they appeared in the input.
      Select Case Type
        Case PadsLayerType.Unassigned
          StreamWrite.WriteLine("UNASSIGNED")
        Case PadsLayerType.Routing
          StreamWrite.WriteLine("ROUTING")
        Case PadsLayerType.Assembly
          StreamWrite.WriteLine("ASSEMBLY")
        Case PadsLayerType.SolderMask
          ' SOLDER_MASK
          StreamWrite.WriteLine("SOLDER_MASK")
        Case PadsLayerType.PasteMask
          StreamWrite.WriteLine("PASTE_MASK")
        Case PadsLayerType.Silkscreen
          StreamWrite.WriteLine("SILK_SCREEN")
        Case PadsLayerType.Drill
          StreamWrite.WriteLine("DRILL")
      End Select
      StreamWrite.Write("PLANE ")
      Select Case PlaneType
        Case PadsPlaneType.None
          StreamWrite.WriteLine("NONE")
        Case PadsPlaneType.CAM
          StreamWrite.WriteLine("CAM")
        Case PadsPlaneType.Mixed
          StreamWrite.WriteLine("MIXED")
      End Select
      StreamWrite.Write("ROUTING_DIRECTION ")
      Select Case RoutingDirection
        Case PadsRoutingDirection.Horizontal
          StreamWrite.WriteLine("HORIZONTAL")
        Case PadsRoutingDirection.Vertical
          StreamWrite.WriteLine("VERTICAL")
        Case PadsRoutingDirection.Fortyfive
          StreamWrite.WriteLine("45")
        Case PadsRoutingDirection.NegativeFortyFive
          StreamWrite.WriteLine("-45")
        Case PadsRoutingDirection.NoPreference
          StreamWrite.WriteLine("NO_PREFERENCE")
      End Select
      ' Associations are written only when set; None leaves the keyword out entirely.
      If (SilkscreenAssociation <> PadsSilkscreenAssociation.None) Then
        StreamWrite.Write("ASSOCIATED_SILK_SCREEN ")
        Select Case SilkscreenAssociation
          Case PadsSilkscreenAssociation.SilkscreenTop
            StreamWrite.WriteLine("Silkscreen Top")
          Case PadsSilkscreenAssociation.SilkscreenBottom
            StreamWrite.WriteLine("Silkscreen Bottom")
        End Select
      End If
      If (PastemaskAssociation <> PadsPastemaskAssociation.None) Then
        StreamWrite.Write("ASSOCIATED_PASTE_MASK ")
        Select Case PastemaskAssociation
          Case PadsPastemaskAssociation.PastemaskTop
            StreamWrite.WriteLine("Paste Mask Top")
          Case PadsPastemaskAssociation.PastemaskBottom
            StreamWrite.WriteLine("Paste Mask Bottom")
        End Select
      End If
      If (SoldermaskAssociation <> PadsSoldermaskAssociation.None) Then
        StreamWrite.Write("ASSOCIATED_SOLDER_MASK ")
        Select Case SoldermaskAssociation
          Case PadsSoldermaskAssociation.SoldermaskTop
            StreamWrite.WriteLine("Solder Mask Top")
          Case PadsSoldermaskAssociation.SoldermaskBottom
            StreamWrite.WriteLine("Solder Mask Bottom")
        End Select
      End If
      If (AssemblyAssociation <> PadsAssemblyAssociation.None) Then
        StreamWrite.Write("ASSOCIATED_ASSEMBLY ")
        Select Case AssemblyAssociation
          Case PadsAssemblyAssociation.AssemblyTop
            StreamWrite.WriteLine("Assembly Drawing Top")
          Case PadsAssemblyAssociation.AssemblyBottom
            StreamWrite.WriteLine("Assembly Drawing Bottom")
        End Select
      End If
      ' None omits the line, Yes writes Y, and any other value writes N.
      If (Component <> PadsOptionalBoolean.None) Then
        StreamWrite.Write("COMPONENT ")
        If (Component = PadsOptionalBoolean.Yes) Then
          StreamWrite.WriteLine("Y")
        Else
          StreamWrite.WriteLine("N")
        End If
      End If
      If (Routable <> PadsOptionalBoolean.None) Then
        StreamWrite.Write("ROUTABLE ")
        If (Routable = PadsOptionalBoolean.Yes) Then
          StreamWrite.WriteLine("Y")
        Else
          StreamWrite.WriteLine("N")
        End If
      End If
      If (Visible <> PadsOptionalBoolean.None) Then
        StreamWrite.Write("VISIBLE ")
        If (Visible = PadsOptionalBoolean.Yes) Then
          StreamWrite.WriteLine("Y")
        Else
          StreamWrite.WriteLine("N")
        End If
      End If
      If (Selectable <> PadsOptionalBoolean.None) Then
        StreamWrite.Write("SELECTABLE ")
        If (Selectable = PadsOptionalBoolean.Yes) Then
          StreamWrite.WriteLine("Y")
        Else
          StreamWrite.WriteLine("N")
        End If
      End If
      If (Prepreg <> PadsOptionalBoolean.None) Then
        StreamWrite.Write("PREPREG ")
        If (Prepreg = PadsOptionalBoolean.Yes) Then
          StreamWrite.WriteLine("Y")
        Else
          StreamWrite.WriteLine("N")
        End If
      End If
      If (Enabled <> PadsOptionalBoolean.None) Then
        StreamWrite.Write("ENABLED ")
        If (Enabled = PadsOptionalBoolean.Yes) Then
          StreamWrite.WriteLine("Y")
        Else
          StreamWrite.WriteLine("N")
        End If
      End If
      ' Colors appear only when a COLORS block was read or an object was assigned.
      If (Not Colors Is Nothing) Then
        Colors.Write(StreamWrite)
      End If

      StreamWrite.Write("LAYER_THICKNESS ")
      ' Thicknesses go through the getters, so the numbers written are in ExtractUnits, formatted
      ' by Convert.ToString.
      StreamWrite.WriteLine(Convert.ToString(LayerThickness))
      StreamWrite.Write("COPPER_THICKNESS ")
      StreamWrite.WriteLine(Convert.ToString(CopperThickness))
      StreamWrite.Write("DIELECTRIC ")
      StreamWrite.WriteLine(Convert.ToString(Dielectric))
      ' One NET line per assigned net, in list order; nothing is written when the list was never
      ' created.
      If (Not AssignedNets Is Nothing) Then
        For Each Item As String In AssignedNets
          StreamWrite.Write("NET ")
          StreamWrite.WriteLine(Item)
        Next
      End If
      StreamWrite.Write("COST ")
      StreamWrite.WriteLine(Convert.ToString(Cost))
    Else
      ' Layer 0 still writes the unit-converted layer thickness and the raw dielectric, but no
      ' copper thickness, nets or cost.
      StreamWrite.Write("LAYER_THICKNESS ")
      StreamWrite.WriteLine(Convert.ToString(LayerThickness))
      StreamWrite.Write("DIELECTRIC ")
      StreamWrite.WriteLine(Convert.ToString(Dielectric))
    End If
    StreamWrite.WriteLine("}")
  End Sub

  ''' <summary>
  ''' Passes the format and the read, store and extract units to PCBAtom; these are the units
  ''' ConvertUnits uses in the thickness properties.
  ''' </summary>
  Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, _
                 ByVal sUnits As Units, ByVal eUnits As Units)
    MyBase.New(Format, rUnits, sUnits, eUnits)
  End Sub

End Class

''' <summary>
''' Holds the units declared in the section header and the layers in the order they were read or
''' added.
''' </summary>
Public Class PadsLayers
  Inherits PCBAtom
  Private pl_Units As Units
  ''' <summary>
  ''' Nothing until the first Add, so Num_Layers is the way to count without a null check.
  ''' </summary>
  Private pl_Layers As List(Of PadsLayer)

  Public Property Units() As Units
    Get
      Return pl_Units
    End Get
    Set(ByVal Value As Units)
      pl_Units = Value
    End Set
  End Property

  Public Property Layers() As List(Of PadsLayer)
    Get
      Return pl_Layers
    End Get
    Set(ByVal value As List(Of PadsLayer))
      pl_Layers = value
    End Set
  End Property

  Public Function Num_Layers() As Integer
    Dim Num As Integer = 0
    If (Not Layers Is Nothing) Then
      Num = Layers.Count
    End If
    Return Num
  End Function

  ''' <summary>
  ''' Creates the list on first use; layers with duplicate numbers are all kept.
  ''' </summary>
  Public Sub Add(ByVal Layer As PadsLayer)
    If (Layers Is Nothing) Then
      Layers = New List(Of PadsLayer)
    End If
    Layers.Add(Layer)
  End Sub

  ''' <summary>
  ''' Linear search returning the first layer with the given number, or Nothing when the list is
  ''' missing or has no match. For layers numbered 1, 2, 2, asking for 2 returns the one at index 1.
  ''' </summary>
  Private Function Find(ByVal LayerNumber As Integer) As PadsLayer
    Find = Nothing
    If (Not Layers Is Nothing) Then
      Dim Index As Integer = 0
      Dim Found As Boolean = False
      While Index <> Layers.Count And Not Found
        Dim Layer As PadsLayer = Layers.Item(Index)
        If (Layer.Number = LayerNumber) Then
          Find = Layer
          Found = True
        End If
        Index = Index + 1
      End While
    End If
    Return Find
  End Function

  ''' <summary>
  ''' MyLine must hold the section header: its first token is discarded and the second names the
  ''' units. Returns True on completion; failures throw.
  ''' </summary>
  Public Function Read(ByRef MyLine As String, _
                       ByRef Parser As PCBParser) As Boolean
    Dim Temp As String = ""
    ' LAYERS
    ' METRIC
    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, _
                        OptionalType.NotOptionalProp)
    Parser.Parse_String(MyLine, Temp, StringType.NoQuotes, _
                        OptionalType.NotOptionalProp)
    ' MIL and MILS both map to Mils and DATA maps to Basic; matching is case-insensitive, and any
    ' other token throws.
    Select Case Temp
      Case "METRIC"
        Units = Units.Metric
      Case "INCHES"
        Units = Units.Inches
      Case "MIL"
        Units = Units.Mils
      Case "MILS"
        Units = Units.Mils
      Case "DATA"
        Units = Units.Basic
      Case "PARENT"
        Units = Units.Parent
      Case Else
        Throw New Exception
    End Select
    MyLine = Parser.ReadLine
    If (MyLine.StartsWith("{")) Then
      MyLine = Parser.ReadLine
      While Not MyLine.StartsWith("}")
        If (MyLine.StartsWith("LAYER")) Then
          ' Each layer gets the header's units for the read, store and extract roles alike, so its
          ' thicknesses are converted between the same units on the way in and out.
          Dim tmpLayer As New PadsLayer(Format, Units, Units, Units)
          ' For a layer block the loop moves forward because PadsLayer.Read consumes the whole
          ' block, including the line after its closing brace.
          tmpLayer.Read(MyLine, Parser)
          Add(tmpLayer)
        Else
          ' Lines in the block that do not start with LAYER are skipped.
          MyLine = Parser.ReadLine
        End If
      End While
    Else
      Throw New Exception
    End If
    ' Leaves MyLine on the line after the section's closing brace.
    MyLine = Parser.ReadLine
    Read = True
  End Function

  ''' <summary>
  ''' Emits the header with the unit keyword, then each layer's block in list order.
  ''' </summary>
  Public Overloads Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
    StreamWrite.Write("LAYER ")
    Select Case Units
      Case Units.Metric
        StreamWrite.WriteLine("METRIC")
      Case Units.Inches
        StreamWrite.WriteLine("INCHES")
      Case Units.Mils
        ' Mils are always written as MIL, a token Read accepts alongside MILS.
        StreamWrite.WriteLine("MIL")
      Case Units.Basic
        StreamWrite.WriteLine("DATA")
      Case Units.Parent
        StreamWrite.WriteLine("PARENT")
    End Select
    ' The braces and layers are written only when a list exists.
    If (Not Layers Is Nothing) Then
      StreamWrite.WriteLine("{")
      For Each Layer As PadsLayer In Layers
        Layer.Write(StreamWrite)
      Next
      StreamWrite.WriteLine("}")
    End If
  End Sub

  ''' <summary>
  ''' Passes the format and the read, store and extract units to PCBAtom.
  ''' </summary>
  Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, _
                 ByVal sUnits As Units, ByVal eUnits As Units)
    MyBase.New(Format, rUnits, sUnits, eUnits)
  End Sub

End Class
