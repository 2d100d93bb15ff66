' Parses a padstack name string into a top pad, an optional hole, an optional thermal and a list
' of extra layer pads, and rebuilds the name from those parts. The shared string fields are joined
' into one regular expression, PadstackName. Import matches a name against it and passes the Match
' to each part's own Import, along with the index of the first capture group that part owns. The
' Start and Length constants on the part classes must therefore agree with the count of capturing
' groups in these patterns. ToString walks the parts in the same order to produce the name again.
Imports System.Text.RegularExpressions

Public Class IPC7x51PSName
    Private _Pads As List(Of IPC7x51PadstackPad)
    Private _Hole As IPC7x51PadstackHole
    Private _Thermal As IPC7x51PadstackThermal

    ''' <summary>
    ''' Either two numbers joined by an underscore, as in 150_200, or a single number, as in 60.
    ''' These shared patterns are joined once, in declaration order, when the class is first used,
    ''' so reassigning one later does not change the composite patterns built from it.
    ''' </summary>
    Public Shared Dimensions As String = "((\d+)_(\d+)|(\d+))"
    Public Shared UpperLeftCorner As String = "(ul)"
    Public Shared UpperRightCorner As String = "(ur)"
    Public Shared LowerLeftCorner As String = "(bl)"
    Public Shared LowerRightCorner As String = "(br)"
    Public Shared CornerStyle As String = "([rc])"
    Public Shared CornerRadius As String = "(\d+)"
    ''' <summary>
    ''' An optional single 0 or 1 flag after a corner style or corner code.
    ''' </summary>
    Public Shared CornerBoolean As String = "([01])?"
    ''' <summary>
    ''' Each corner modifier is an optional r or c, the corner code, the optional flag and an
    ''' optional underscore radius, as in rul1_10. The whole group may be absent.
    ''' </summary>
    Public Shared UpperLeftModifier As String = "(" + CornerStyle + "?" + UpperLeftCorner + CornerBoolean + "(_" + _
                                                CornerRadius + ")?)?"
    Public Shared UpperRightModifier As String = "(" + CornerStyle + "?" + UpperRightCorner + CornerBoolean + "(_" + _
                                                 CornerRadius + ")?)?"
    Public Shared LowerLeftModifier As String = "(" + CornerStyle + "?" + LowerLeftCorner + CornerBoolean + "(_" + _
                                                CornerRadius + ")?)?"
    Public Shared LowerRightModifier As String = "(" + CornerStyle + "?" + LowerRightCorner + CornerBoolean + "(_" + _
                                                 CornerRadius + ")?)?"
    Public Shared CornerModifiers As String = "(" + UpperLeftModifier + UpperRightModifier + LowerLeftModifier + LowerRightModifier + ")?"
    ''' <summary>
    ''' Matches suffixes such as r_25 or c1_25, followed by any corner modifiers. It is only allowed
    ''' after a four-sided land shape.
    ''' </summary>
    Public Shared CornerPattern As String = "(" + CornerStyle + CornerBoolean + "_" + CornerRadius + CornerModifiers + ")?"
    ''' <summary>
    ''' Identifiers s and r accept corner options, while c, b, u, d and v take dimensions only, so
    ''' both s150_200r_25 and c60 are valid land shapes.
    ''' </summary>
    Public Shared FourSidedLandShapeIdentifier As String = "([sr])"
    Public Shared FourSidedLandShape As String = FourSidedLandShapeIdentifier + Dimensions + CornerPattern
    Public Shared NormalLandShapeIdentifier As String = "([cbudv])"
    Public Shared NormalLandShape As String = NormalLandShapeIdentifier + Dimensions
    Public Shared LandShape As String = "(" + FourSidedLandShape + "|" + NormalLandShape + ")"
    Public Shared TopPad As String = LandShape
    Public Shared InnerPad As String = "((z)" + LandShape + ")?"
    Public Shared BottomPad As String = "((x)" + LandShape + ")?"
    Public Shared SoldermaskTopPad As String = "((m)" + LandShape + ")?"
    ''' <summary>
    ''' x is not a land shape identifier. A name containing mx therefore fails the optional
    ''' soldermask top group, which is skipped, and matches here instead.
    ''' </summary>
    Public Shared SoldermaskBottomPad As String = "((m)(x)" + LandShape + ")?"
    Public Shared PastemaskTopPad As String = "((p)" + LandShape + ")?"
    Public Shared PastemaskBottomPad As String = "((p)(x)" + LandShape + ")?"
    Public Shared AssemblyTopPad As String = "((a)" + LandShape + ")?"
    Public Shared AssemblyBottomPad As String = "((a)(x)" + LandShape + ")?"
    Public Shared AntipadPad As String = "((y)" + LandShape + ")?"
    ''' <summary>
    ''' An optional layer span with one digit on each side, as in l1-4.
    ''' </summary>
    Public Shared StartAndEndLayers As String = "((l)(\d)-(\d))?"
    ''' <summary>
    ''' A hole is h, an optional n, a land shape and an optional layer span, as in hnc30l1-4.
    ''' </summary>
    Public Shared HolePattern As String = "((h)(n?)" + LandShape + StartAndEndLayers + ")?"
    ''' <summary>
    ''' A thermal is t followed by four underscore-separated integers, as in t120_180_20_4.
    ''' </summary>
    Public Shared ThermalPattern As String = "((t)(\d+)_(\d+)_(\d+)_(\d+))?"
    ''' <summary>
    ''' Modifiers must appear in this fixed order. Because every member is optional, the enclosing
    ''' group still matches when the text is empty.
    ''' </summary>
    Public Shared PadModifiers As String = "(" + InnerPad + BottomPad + SoldermaskTopPad + SoldermaskBottomPad + PastemaskTopPad + PastemaskBottomPad + AssemblyTopPad + AssemblyBottomPad + AntipadPad + ")"
    ''' <summary>
    ''' Anchored at the start, but the trailing .* accepts any leftover text, which Import does not
    ''' keep. Matching uses no options, so it is case-sensitive and only lowercase letters are
    ''' recognised.
    ''' </summary>
    Public Shared PadstackName As String = "^(" + TopPad + HolePattern + ThermalPattern + PadModifiers + ".*)$"
    ''' <summary>
    ''' Index of the PadModifiers group: the thermal group's first index plus its six groups. Adding
    ''' a capturing group anywhere earlier in the pattern shifts this value.
    ''' </summary>
    Public Shared ModifierStart As Integer = IPC7x51PadstackThermal.ThermalStart + IPC7x51PadstackThermal.ThermalLength

    Property Pads() As List(Of IPC7x51PadstackPad)
        Get
            Return Me._Pads
        End Get
        Set(ByVal value As List(Of IPC7x51PadstackPad))
            Me._Pads = value
        End Set
    End Property

    Property Hole() As IPC7x51PadstackHole
        Get
            Return Me._Hole
        End Get
        Set(ByVal value As IPC7x51PadstackHole)
            Me._Hole = value
        End Set
    End Property

    Property Thermal() As IPC7x51PadstackThermal
        Get
            Return Me._Thermal
        End Get
        Set(ByVal value As IPC7x51PadstackThermal)
            Me._Thermal = value
        End Set
    End Property

    ''' <summary>
    ''' Linear search that returns the first pad whose Layer equals the argument. It returns Nothing
    ''' when the list is absent or holds no such pad, and later pads on the same layer are never
    ''' reached.
    ''' </summary>
    Function FindPad(ByVal Layer As IPC7x51PadstackNameFunctions.IPC7x51PadstackLayerType) As IPC7x51PadstackPad
        Dim p As IPC7x51PadstackPad = Nothing   'default returns nothing
        If Me.Pads IsNot Nothing Then
            Dim m As Integer = 0
            While m < Me.Pads.Count And p Is Nothing
                Dim t As IPC7x51PadstackPad = Me.Pads(m)
                If t.Layer = Layer Then
                    p = t
                End If
                m += 1
            End While
        End If
        Return p
    End Function

    ''' <summary>
    ''' Creates the list on first use. Pads keep insertion order, which is the order ToString writes
    ''' them in.
    ''' </summary>
    Sub Add(ByVal Pad As IPC7x51PadstackPad)
        If Me.Pads Is Nothing Then
            Me.Pads = New List(Of IPC7x51PadstackPad)
        End If
        Me.Pads.Add(Pad)

    End Sub

    ''' <summary>
    ''' Returns Nothing when there is no pad on that layer, otherwise that pad's text built with the
    ''' IncludeLayer flag.
    ''' </summary>
    Function ExtractPadName(ByVal Layer As IPC7x51PadstackNameFunctions.IPC7x51PadstackLayerType, ByVal IncludeLayer As Boolean) As String
        Dim n As String = Nothing
        If Me.Pads IsNot Nothing Then
            Dim p As IPC7x51PadstackPad = FindPad(Layer)
            If p IsNot Nothing Then
                n = p.ToString(IncludeLayer)
            End If
        End If
        Return n
    End Function

    ''' <summary>
    ''' Each pad type's Start constant is an offset inside the modifier group, so it is added to
    ''' ModifierStart to get the absolute group index. The checks follow the order of the groups in
    ''' PadModifiers, and that order carries into Pads and so into the rebuilt name.
    ''' </summary>
    Sub ImportModifiers(ByVal m As Match, ByVal ModifierStart As Integer)
        If m.Groups(ModifierStart + IPC7x51PadstackInnerPad.InnerPadStart).Success Then
            Dim I As New IPC7x51PadstackInnerPad
            I.Import(m, ModifierStart + IPC7x51PadstackInnerPad.InnerPadStart)
            Me.Add(I)
        End If
        If m.Groups(ModifierStart + IPC7x51PadstackBottomPad.BottomPadStart).Success Then
            Dim b As New IPC7x51PadstackBottomPad
            b.Import(m, ModifierStart + IPC7x51PadstackBottomPad.BottomPadStart)
            Me.Add(b)
        End If
        If m.Groups(ModifierStart + IPC7x51PadstackSoldermaskTopPad.SoldermaskTopPadStart).Success Then
            Dim T As New IPC7x51PadstackSoldermaskTopPad
            T.Import(m, ModifierStart + IPC7x51PadstackSoldermaskTopPad.SoldermaskTopPadStart)
            Me.Add(T)
        End If
        If m.Groups(ModifierStart + IPC7x51PadstackSoldermaskBottomPad.SoldermaskBottomPadStart).Success Then
            Dim b As New IPC7x51PadstackSoldermaskBottomPad
            b.Import(m, ModifierStart + IPC7x51PadstackSoldermaskBottomPad.SoldermaskBottomPadStart)
            Me.Add(b)
        End If
        If m.Groups(ModifierStart + IPC7x51PadstackPastemaskTopPad.PastemaskTopPadStart).Success Then
            Dim t As New IPC7x51PadstackPastemaskTopPad
            t.Import(m, ModifierStart + IPC7x51PadstackPastemaskTopPad.PastemaskTopPadStart)
            Me.Add(t)
        End If
        If m.Groups(ModifierStart + IPC7x51PadstackPastemaskBottomPad.PastemaskBottomPadStart).Success Then
            Dim b As New IPC7x51PadstackPastemaskBottomPad
            b.Import(m, ModifierStart + IPC7x51PadstackPastemaskBottomPad.PastemaskBottomPadStart)
            Me.Add(b)
        End If
        If m.Groups(ModifierStart + IPC7x51PadstackAssemblyTopPad.AssemblyTopPadStart).Success Then
            Dim a As New IPC7x51PadstackAssemblyTopPad
            a.Import(m, ModifierStart + IPC7x51PadstackAssemblyTopPad.AssemblyTopPadStart)
            Me.Add(a)
        End If
        If m.Groups(ModifierStart + IPC7x51PadstackAssemblyBottomPad.AssemblyBottomPadStart).Success Then
            Dim a As New IPC7x51PadstackAssemblyBottomPad
            a.Import(m, ModifierStart + IPC7x51PadstackAssemblyBottomPad.AssemblyBottomPadStart)
            Me.Add(a)
        End If
        If m.Groups(ModifierStart + IPC7x51PadstackAntipadPad.AntipadPadStart).Success Then
            Dim a As New IPC7x51PadstackAntipadPad
            a.Import(m, ModifierStart + IPC7x51PadstackAntipadPad.AntipadPadStart)
            Me.Add(a)
        End If
    End Sub

    ''' <summary>
    ''' Pads found here are appended to any already held, so importing twice on one instance
    ''' accumulates pads. Hole and Thermal are replaced only when the new name contains them.
    ''' </summary>
    Sub Import(ByVal Name As String)
        Dim m As Match = Regex.Match(Name, PadstackName)
        Dim PadStart As Integer = 0
        If m.Success Then
            If m.Groups(PadStart + IPC7x51PadstackTopPad.TopPadStart).Success Then
                Dim T As New IPC7x51PadstackTopPad
                T.Import(m, PadStart + IPC7x51PadstackTopPad.TopPadStart)
                Me.Add(T)
            Else
                Throw New System.Exception
            End If
            ' The hole group begins directly after the top pad's groups.
            If m.Groups(IPC7x51PadstackTopPad.TopPadStart + IPC7x51PadstackTopPad.TopPadLength).Success Then
                Me.Hole = New IPC7x51PadstackHole
                Me.Hole.Import(m, IPC7x51PadstackTopPad.TopPadStart + IPC7x51PadstackTopPad.TopPadLength)
            End If
            If m.Groups(IPC7x51PadstackHole.HoleStart + IPC7x51PadstackHole.HoleLength).Success Then
                Me.Thermal = New IPC7x51PadstackThermal
                Me.Thermal.Import(m, IPC7x51PadstackHole.HoleStart + IPC7x51PadstackHole.HoleLength)
            End If
            ' The modifier group matches even when empty, so this runs for every successful match
            ' and each group is then tested on its own.
            If m.Groups(ModifierStart).Success Then
                Me.ImportModifiers(m, ModifierStart)
            End If
        Else
            ' Raised when the name does not begin with a valid land shape.
            Throw New System.Exception
        End If
    End Sub

    ''' <summary>
    ''' Builds the name as top pad, hole and thermal, then every non-top pad in list order. VB
    ''' string concatenation treats Nothing as empty, so missing parts are skipped; with no parts at
    ''' all the result stays Nothing.
    ''' </summary>
    Overrides Function ToString() As String
        Dim Name As String = Nothing
        Dim TopPad As IPC7x51PadstackTopPad = Me.FindPad(IPC7x51PadstackNameFunctions.IPC7x51PadstackLayerType.Top)
        If TopPad IsNot Nothing Then
            Name = TopPad.ToString
        End If
        If Me.Hole IsNot Nothing Then
            Name += Me.Hole.ToString
        End If
        If Me.Thermal IsNot Nothing Then
            Name += Me.Thermal.ToString
        End If

        If Me.Pads IsNot Nothing Then
            For Each Pad As IPC7x51PadstackPad In Me.Pads
                If Pad.Layer <> IPC7x51PadstackNameFunctions.IPC7x51PadstackLayerType.Top Then
                    Name += Pad.ToString
                End If
            Next
        End If

        Return Name
    End Function

    'only difference between these constructors is that this one takes the name passed in as an arguement
    Sub New(ByVal Name As String)
        ' Any exception from Import propagates, so construction fails for a name that does not
        ' parse.
        Me.Import(Name)
    End Sub

    ''' <summary>
    ''' Leaves Pads, Hole and Thermal as Nothing, for callers to fill through the properties or Add.
    ''' </summary>
    Sub New()

    End Sub

End Class
