' Keeps an ordered list of layout layers and can fill it with a standard set of nineteen layers
' numbered 0 to 18. Add keeps the list ascending by LayerNumber by walking back from the end to
' the insertion point. GenerateDefaultInfo builds each default layer and routes it through Add.
' Write hands the shared script stream and two ByRef counters to each layer in list order, so the
' output follows layer number.
Option Compare Text

Imports System.Diagnostics

Public Class OrcadLayoutLayerStackup

    ''' <summary>
    ''' Stays Nothing until the first Add or an outside assignment, and Write treats Nothing as an
    ''' empty stackup. A list assigned from outside is taken as it is, and Add then assumes it is
    ''' already ascending by LayerNumber.
    ''' </summary>
    Private _Layers As List(Of OrcadLayoutLayer)
    Public Property Layers() As List(Of OrcadLayoutLayer)
        Get
            Layers = _Layers
        End Get
        Set(ByVal Value As List(Of OrcadLayoutLayer))
            _Layers = Value
        End Set
    End Property

    ''' <summary>
    ''' Inserts Layer so the list stays ascending by LayerNumber. For example, with numbers 0, 2 and
    ''' 5, adding 3 checks 5 (no), then 2 (yes), and inserts at index 2, giving 0, 2, 3, 5. A number
    ''' equal to existing ones goes in front of all of them, since the scan only stops on a strictly
    ''' smaller number.
    ''' </summary>
    Public Sub Add(ByVal Layer As OrcadLayoutLayer)

        If Layers Is Nothing Then

            Layers = New List(Of OrcadLayoutLayer)

            'Add first layer
            Layers.Add(Layer)

        Else

            'Need to find where to put this layer in our list.
            'This is assumed to be a sorted list on the fly

            'Since this is a manual process, just walk thru each entry and see if it 
            'matches the layer number. If hit the insert point, then insert.

            Dim LayerID As Integer = Layer.LayerNumber
            Dim Found As Boolean = False
            ' Scanning starts at the last entry, so appending in ascending order, as
            ' GenerateDefaultInfo does, stops on the first comparison.
            Dim MyIndex As Integer = Layers.Count - 1

            ' Ends on the first entry from the end with a smaller number, or after passing index 0
            ' with MyIndex left at -1.
            Do While Found = False And MyIndex <> -1

                If LayerID > Layers(MyIndex).LayerNumber Then
                    Found = True
                Else
                    MyIndex -= 1
                End If

            Loop

            ' When Found, the new layer belongs right after MyIndex; otherwise no entry is
            ' smaller, so it goes first.
            If Found Then

                'We must be the largest number.. add at end
                If MyIndex + 1 = Layers.Count Then
                    Layers.Add(Layer)
                Else
                    Layers.Insert(MyIndex + 1, Layer)
                End If

            Else

                'We are the smallest number. Insert at start
                Layers.Insert(0, Layer)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Builds layers 0 to 18 with fixed names and types and adds each through Add, so they land in
    ''' number order. Layers already in the list are kept, and the new ones are merged in by number.
    ''' Values a case does not set, such as LayerType on layer 0 or the six numeric fields on layers
    ''' 5 to 18, keep whatever OrcadLayoutLayer.GenerateDefaultInfo gave them.
    ''' </summary>
    Public Sub GenerateDefaultInfo()

        Dim Layer As OrcadLayoutLayer

        For iLoop As Integer = 0 To 18

            Layer = New OrcadLayoutLayer
            Layer.GenerateDefaultInfo()
            ' Set after the layer's own defaults so the loop index wins over any number those
            ' defaults assign.
            Layer.LayerNumber = iLoop

            Select Case iLoop

                Case 0
                    Layer.N1 = "Conn"
                    Layer.N2 = "0"
                    Layer.N3 = "0"

                    ' Layer 0 gets 0 for these six values, while layers 1 to 4 get 200000 for each
                    ' of them.
                    Layer.TT = 0
                    Layer.TV = 0
                    Layer.TP = 0

                    Layer.VV = 0
                    Layer.VP = 0

                    Layer.PP = 0
                    Layer.Stair = 0

                Case 1
                    Layer.N1 = "TOP"
                    Layer.N2 = "TOP"
                    Layer.N3 = "TOP"

                    Layer.LayerType = OrcadLayoutLayerType.Etch
                    ' Mirror holds the number of the paired layer. 1 and 2 point at each other, as
                    ' do 5 and 6, 7 and 8, 9 and 10, 11 and 12, and 17 and 18; layers 0, 3, 4 and
                    ' 13 to 16 set none.
                    Layer.Mirror = 2

                    Layer.TT = 200000
                    Layer.TV = 200000
                    Layer.TP = 200000

                    Layer.VV = 200000
                    Layer.VP = 200000

                    Layer.PP = 200000

                Case 2
                    Layer.N1 = "BOTTOM"
                    Layer.N2 = "BOT"
                    Layer.N3 = "BOT"

                    Layer.LayerType = OrcadLayoutLayerType.Etch
                    Layer.Mirror = 1

                    Layer.TT = 200000
                    Layer.TV = 200000
                    Layer.TP = 200000

                    Layer.VV = 200000
                    Layer.VP = 200000

                    Layer.PP = 200000

                Case 3
                    Layer.N1 = "PLANE"
                    Layer.N2 = "PLANE"
                    Layer.N3 = "PLANE"

                    Layer.LayerType = OrcadLayoutLayerType.Plane

                    Layer.TT = 200000
                    Layer.TV = 200000
                    Layer.TP = 200000

                    Layer.VV = 200000
                    Layer.VP = 200000

                    Layer.PP = 200000

                Case 4
                    Layer.N1 = "INNER"
                    Layer.N2 = "INNER"
                    Layer.N3 = "INNER"

                    Layer.LayerType = OrcadLayoutLayerType.Etch

                    Layer.TT = 200000
                    Layer.TV = 200000
                    Layer.TP = 200000

                    Layer.VV = 200000
                    Layer.VP = 200000

                    Layer.PP = 200000

                Case 5
                    Layer.N1 = "SMTOP"
                    Layer.N2 = "SMT"
                    Layer.N3 = "SMTOP"

                    Layer.LayerType = OrcadLayoutLayerType.Doc
                    Layer.Mirror = 6

                Case 6
                    Layer.N1 = "SMBOT"
                    Layer.N2 = "SMB"
                    Layer.N3 = "SMBOT"

                    Layer.LayerType = OrcadLayoutLayerType.Doc
                    Layer.Mirror = 5

                Case 7
                    Layer.N1 = "SPTOP"
                    Layer.N2 = "SPT"
                    Layer.N3 = "SPTOP"

                    Layer.LayerType = OrcadLayoutLayerType.Doc
                    Layer.Mirror = 8

                Case 8
                    Layer.N1 = "SPBOT"
                    Layer.N2 = "SPB"
                    Layer.N3 = "SPBOT"

                    Layer.LayerType = OrcadLayoutLayerType.Doc
                    Layer.Mirror = 7

                Case 9
                    Layer.N1 = "SSTOP"
                    Layer.N2 = "SST"
                    Layer.N3 = "SSTOP"

                    Layer.LayerType = OrcadLayoutLayerType.Doc
                    Layer.Mirror = 10

                Case 10
                    Layer.N1 = "SSBOT"
                    Layer.N2 = "SSB"
                    Layer.N3 = "SSBOT"

                    Layer.LayerType = OrcadLayoutLayerType.Doc
                    Layer.Mirror = 9

                Case 11
                    Layer.N1 = "ASYTOP"
                    Layer.N2 = "AST"
                    Layer.N3 = "ASYTOP"

                    Layer.LayerType = OrcadLayoutLayerType.Doc
                    Layer.Mirror = 12

                Case 12
                    Layer.N1 = "ASYBOT"
                    Layer.N2 = "ASB"
                    Layer.N3 = "ASYBOT"

                    Layer.LayerType = OrcadLayoutLayerType.Doc
                    Layer.Mirror = 11

                Case 13
                    Layer.N1 = "DRLDWG"
                    Layer.N2 = "DRD"
                    Layer.N3 = "DRLDWG"
                    Layer.LayerType = OrcadLayoutLayerType.Doc

                Case 14
                    Layer.N1 = "DRILL"
                    Layer.N2 = "DRL"
                    Layer.N3 = "DRILL"
                    Layer.LayerType = OrcadLayoutLayerType.Drill

                Case 15
                    Layer.N1 = "FABDWG"
                    Layer.N2 = "FAB"
                    Layer.N3 = "FAB"
                    Layer.LayerType = OrcadLayoutLayerType.Doc

                Case 16
                    Layer.N1 = "COMMENT LAYER"
                    Layer.N2 = "COMMENT"
                    Layer.N3 = "COMMENT"
                    Layer.LayerType = OrcadLayoutLayerType.Doc

                Case 17
                    Layer.N1 = "ASYVALTOP"
                    Layer.N2 = "AVT"
                    Layer.N3 = "AVT"
                    Layer.LayerType = OrcadLayoutLayerType.Doc
                    Layer.Mirror = 18

                Case 18
                    Layer.N1 = "ASYVALBOT"
                    Layer.N2 = "AVB"
                    Layer.N3 = "AVB"
                    Layer.LayerType = OrcadLayoutLayerType.Doc
                    Layer.Mirror = 17

            End Select

            Add(Layer)

        Next

    End Sub

    Public Sub Import()

    End Sub

    ''' <summary>
    ''' Emits every layer in list order, which Add keeps ascending by number. CurrentUID and
    ''' CurrentChar are passed ByRef to each layer in turn, so each layer sees the counters as the
    ''' previous one left them, and the caller gets the final values. With no layers nothing is
    ''' written and the counters are unchanged.
    ''' </summary>
    Public Sub Write(ByVal ScriptStream As System.IO.StreamWriter, ByRef CurrentUID As Integer, ByRef CurrentChar As Integer)

        If Layers IsNot Nothing Then

            For Each ol As OrcadLayoutLayer In Layers
                ol.Write(ScriptStream, CurrentUID, CurrentChar)
            Next ol

        End If

    End Sub

End Class
