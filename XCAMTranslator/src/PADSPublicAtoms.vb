' Converts brace-delimited keyword blocks of a line-based text format into objects and back: a
' polar grid, a set of paired layers, a cluster building pass, and a cluster placement pass with
' its phases. Each class's Read takes MyLine holding the block's header line plus a PCBParser,
' pulls tokens from that line, reads further lines through Parser.ReadLine, and returns with
' MyLine on the first line after its block, so the caller can pass the same MyLine to the next
' reader. Nested blocks are read by building the child atom with the parent's Format and units and
' letting the child consume its own lines. Write emits the same keywords padded with dots, which
' Read's prefix tests still match. Option Compare Text makes the = tests on tokens
' case-insensitive, but String.StartsWith is not governed by it and stays case-sensitive, so block
' keys must match in case.
Option Compare Text

Imports System.IO
Imports PrilaRo
Imports LP_Misc

''' <summary>
''' Holds one polar grid block: a name in Value, a centre X/Y, steps and angles as doubles, four
''' yes/no flags and two integers. Read sets only the keys it finds, while Write always writes every
''' key, so a field missing from the input is written back as 0.
''' </summary>
Public Class PadsPolarGrid
    Inherits PrilaRo.PCBAtom
    Private ppg_Value As String
    Private ppg_X As Double
    Private ppg_Y As Double
    Private ppg_RadialStep As Double
    Private ppg_AngularStep As Double
    Private ppg_Orientation As Double
    Private ppg_GridOrientation As Double
    ''' <summary>
    ''' The four PadsOptionalBoolean fields are read from an integer token, where 1 gives Yes and
    ''' anything else No. They are written back as 1 only for Yes and as 0 for every other value.
    ''' </summary>
    Private ppg_RotateOrNot As PadsOptionalBoolean
    Private ppg_DiscrRadius As Double
    Private ppg_DiscrAngle As Double
    Private ppg_FreeMove As PadsOptionalBoolean
    Private ppg_TypeOfRot As Integer
    Private ppg_NSites As Integer
    Private ppg_CCW As PadsOptionalBoolean
    Private ppg_DeltaRadius As Double
    Private ppg_Locked As PadsOptionalBoolean

    Public Property Value() As String
        Get
            Return ppg_Value
        End Get
        Set(ByVal newVal As String)
            ppg_Value = newVal
        End Set
    End Property
    Public Property X() As Double
        Get
            Return ppg_X
        End Get
        Set(ByVal newVal As Double)
            ppg_X = newVal
        End Set
    End Property
    Public Property Y() As Double
        Get
            Return ppg_Y
        End Get
        Set(ByVal newVal As Double)
            ppg_Y = newVal
        End Set
    End Property
    Public Property RadialStep() As Double
        Get
            Return ppg_RadialStep
        End Get
        Set(ByVal newVal As Double)
            ppg_RadialStep = newVal
        End Set
    End Property
    Public Property AngularStep() As Double
        Get
            Return ppg_AngularStep
        End Get
        Set(ByVal newVal As Double)
            ppg_AngularStep = newVal
        End Set
    End Property
    Public Property Orientation() As Double
        Get
            Return ppg_Orientation
        End Get
        Set(ByVal newVal As Double)
            ppg_Orientation = newVal
        End Set
    End Property
    Public Property GridOrientation() As Double
        Get
            Return ppg_GridOrientation
        End Get
        Set(ByVal newVal As Double)
            ppg_GridOrientation = newVal
        End Set
    End Property
    Public Property RotateOrNot() As PadsOptionalBoolean
        Get
            Return ppg_RotateOrNot
        End Get
        Set(ByVal newVal As PadsOptionalBoolean)
            ppg_RotateOrNot = newVal
        End Set
    End Property
    Public Property DiscrRadius() As Double
        Get
            Return ppg_DiscrRadius
        End Get
        Set(ByVal newVal As Double)
            ppg_DiscrRadius = newVal
        End Set
    End Property
    Public Property DiscrAngle() As Double
        Get
            Return ppg_DiscrAngle
        End Get
        Set(ByVal newVal As Double)
            ppg_DiscrAngle = newVal
        End Set
    End Property
    Public Property FreeMove() As PadsOptionalBoolean
        Get
            Return ppg_FreeMove
        End Get
        Set(ByVal newVal As PadsOptionalBoolean)
            ppg_FreeMove = newVal
        End Set
    End Property
    Public Property TypeOfRot() As Integer
        Get
            Return ppg_TypeOfRot
        End Get
        Set(ByVal newVal As Integer)
            ppg_TypeOfRot = newVal
        End Set
    End Property
    Public Property NSites() As Integer
        Get
            Return ppg_NSites
        End Get
        Set(ByVal newVal As Integer)
            ppg_NSites = newVal
        End Set
    End Property
    Public Property CCW() As PadsOptionalBoolean
        Get
            Return ppg_CCW
        End Get
        Set(ByVal newVal As PadsOptionalBoolean)
            ppg_CCW = newVal
        End Set
    End Property
    Public Property DeltaRadius() As Double
        Get
            Return ppg_DeltaRadius
        End Get
        Set(ByVal newVal As Double)
            ppg_DeltaRadius = newVal
        End Set
    End Property
    Public Property Locked() As PadsOptionalBoolean
        Get
           Return ppg_Locked
        End Get
        Set(ByVal newVal As PadsOptionalBoolean)
            ppg_Locked = newVal
        End Set
    End Property

    ''' <summary>
    ''' MyLine must be the POLAR_GRID header: the first Parse_String takes the keyword into
    ''' Dummy_String and the second takes the grid name. The next line must start with '{' or a bare
    ''' System.Exception is thrown. Returns True, with MyLine on the line after the closing brace.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim Dummy_String As String = ""
        Dim Dummy_Int As Integer
        Parser.Parse_String(MyLine, Dummy_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
        ' Value is a property. When a property is passed to a ByRef parameter, VB copies it in and
        ' writes the result back through the setter. The same applies to X, Y and the other
        ' properties passed below.
        Parser.Parse_String(MyLine, Value, StringType.NoQuotes, OptionalType.NotOptionalProp)
        MyLine = Parser.ReadLine
        If MyLine.StartsWith("{") Then
            MyLine = Parser.ReadLine
            ' Keys are matched by prefix in this order and the first match wins, so the bare "X"
            ' and "Y" tests catch any line starting with those letters; a new key beginning with X
            ' or Y has to be tested before them. A line matching no key is skipped without error,
            ' unlike in the cluster blocks below.
            While Not (MyLine.StartsWith("}"))
                ' Example: Write's line "X............... 1.5" starts with "X"; the padded label
                ' goes to Dummy_String and 1.5 goes to X.
                If MyLine.StartsWith("X") Then
                    Parser.Parse_String(MyLine, Dummy_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, X, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("Y") Then
                    Parser.Parse_String(MyLine, Dummy_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, Y, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("RADIAL_STEP") Then
                    Parser.Parse_String(MyLine, Dummy_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, RadialStep, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("ANGULAR_STEP") Then
                    Parser.Parse_String(MyLine, Dummy_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, AngularStep, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("ORIENTATION") Then
                    Parser.Parse_String(MyLine, Dummy_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, Orientation, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("GRIDORIENTATION") Then
                    Parser.Parse_String(MyLine, Dummy_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, GridOrientation, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("ROTATE_OR_NOT") Then
                    Parser.Parse_String(MyLine, Dummy_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, Dummy_Int, OptionalType.NotOptionalProp)
                    ' Any integer other than 1, including 0 or a negative number, maps to No. The
                    ' FREE_MOVE, PG_CCW and PG_LOCKED branches use the same rule.
                    If Dummy_Int = 1 Then
                        RotateOrNot = PadsOptionalBoolean.Yes
                    Else
                        RotateOrNot = PadsOptionalBoolean.No
                    End If
                ElseIf MyLine.StartsWith("DISCR_RADIUS") Then
                    Parser.Parse_String(MyLine, Dummy_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, DiscrRadius, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("DISCR_ANGLE") Then
                    Parser.Parse_String(MyLine, Dummy_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, DiscrAngle, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("FREE_MOVE") Then
                    Parser.Parse_String(MyLine, Dummy_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, Dummy_Int, OptionalType.NotOptionalProp)
                    If Dummy_Int = 1 Then
                        FreeMove = PadsOptionalBoolean.Yes
                    Else
                        FreeMove = PadsOptionalBoolean.No
                    End If
                ElseIf MyLine.StartsWith("TYPE_OF_ROT") Then
                    Parser.Parse_String(MyLine, Dummy_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, TypeOfRot, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("PG_NSITES") Then
                    Parser.Parse_String(MyLine, Dummy_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, NSites, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("PG_CCW") Then
                    Parser.Parse_String(MyLine, Dummy_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, Dummy_Int, OptionalType.NotOptionalProp)
                    If Dummy_Int = 1 Then
                        CCW = PadsOptionalBoolean.Yes
                    Else
                        CCW = PadsOptionalBoolean.No
                    End If
                ElseIf MyLine.StartsWith("DELTA_RADIUS") Then
                    Parser.Parse_String(MyLine, Dummy_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Double(MyLine, DeltaRadius, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("PG_LOCKED") Then
                    Parser.Parse_String(MyLine, Dummy_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, Dummy_Int, OptionalType.NotOptionalProp)
                    If Dummy_Int = 1 Then
                        Locked = PadsOptionalBoolean.Yes
                    Else
                        Locked = PadsOptionalBoolean.No
                    End If
                End If
                ' Each branch only consumes tokens of the current line, so the line advance
                ' happens here once per line, whether or not a key matched.
                MyLine = Parser.ReadLine
            End While
        Else
            ' A missing opening brace rejects the whole block; the exception carries no message.
            Throw New System.Exception
        End If
        ' Steps past the closing '}' so the caller sees the line after the block.
        MyLine = Parser.ReadLine
        Read = True
    End Function

    ''' <summary>
    ''' Writes the header, then each field on its own line with a dot-padded label of fixed width.
    ''' Read matches labels by prefix, so the padding does not affect reloading.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
        StreamWrite.Write("POLAR_GRID...... ")
        StreamWrite.WriteLine(Convert.ToString(Value))
        StreamWrite.WriteLine("{")
        StreamWrite.Write("X............... ")
        ' Convert.ToString on a Double follows the current culture, so the decimal separator
        ' depends on the machine's settings; 1.5 becomes "1,5" under a culture that uses a comma.
        StreamWrite.WriteLine(Convert.ToString(X))
        StreamWrite.Write("Y............... ")
        StreamWrite.WriteLine(Convert.ToString(Y))
        StreamWrite.Write("RADIAL_STEP..... ")
        StreamWrite.WriteLine(Convert.ToString(RadialStep))
        StreamWrite.Write("ANGULAR_STEP.... ")
        StreamWrite.WriteLine(Convert.ToString(AngularStep))
        StreamWrite.Write("ORIENTATION..... ")
        StreamWrite.WriteLine(Convert.ToString(Orientation))
        StreamWrite.Write("GRIDORIENTATION. ")
        StreamWrite.WriteLine(Convert.ToString(GridOrientation))
        StreamWrite.Write("ROTATE_OR_NOT... ")
        If RotateOrNot = PadsOptionalBoolean.Yes Then
            StreamWrite.WriteLine("1")
        Else
            StreamWrite.WriteLine("0")
        End If
        StreamWrite.Write("DISCR_RADIUS.... ")
        StreamWrite.WriteLine(Convert.ToString(DiscrRadius))
        StreamWrite.Write("DISCR_ANGLE..... ")
        StreamWrite.WriteLine(Convert.ToString(DiscrAngle))
        StreamWrite.Write("FREE_MOVE....... ")
        If FreeMove = PadsOptionalBoolean.Yes Then
            StreamWrite.WriteLine("1")
        Else
            StreamWrite.WriteLine("0")
        End If
        StreamWrite.Write("TYPE_OF_ROT..... ")
        StreamWrite.WriteLine(Convert.ToString(TypeOfRot))
        StreamWrite.Write("PG_NSITES....... ")
        StreamWrite.WriteLine(Convert.ToString(NSites))
        StreamWrite.Write("PG_CCW.......... ")
        If CCW = PadsOptionalBoolean.Yes Then
            StreamWrite.WriteLine("1")
        Else
            StreamWrite.WriteLine("0")
        End If
        StreamWrite.Write("DELTA_RADIUS.... ")
        StreamWrite.WriteLine(Convert.ToString(DeltaRadius))
        StreamWrite.Write("PG_LOCKED....... ")
        If Locked = PadsOptionalBoolean.Yes Then
            StreamWrite.WriteLine("1")
        Else
            StreamWrite.WriteLine("0")
        End If
        StreamWrite.WriteLine("}")
    End Sub
    ''' <summary>
    ''' Passes the format and the three units straight to PCBAtom. Nested atoms in this file are
    ''' built from the same four values, read back from the base.
    ''' </summary>
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class

''' <summary>
''' One PAIRED_LAYERS line holding two layer numbers, with no braced block of its own.
''' </summary>
Public Class PadsPairedLayers
    Inherits PrilaRo.PCBAtom
    Private ppl_Layer1 As Integer
    Private ppl_Layer2 As Integer

    Public Property Layer1() As Integer
        Get
            Return ppl_Layer1
        End Get
        Set(ByVal newVal As Integer)
            ppl_Layer1 = newVal
        End Set
    End Property
    Public Property Layer2() As Integer
        Get
            Return ppl_Layer2
        End Get
        Set(ByVal newVal As Integer)
            ppl_Layer2 = newVal
        End Set
    End Property
    ''' <summary>
    ''' MyLine must be the PAIRED_LAYERS line: the keyword is dropped, then two integer tokens go to
    ''' Layer1 and Layer2 in that order. It reads exactly one line ahead, which is what lets the
    ''' loop in PadsAssignedPairedLayers.Read move forward.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim Dummy_String As String = ""
        Parser.Parse_String(MyLine, Dummy_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_Integer(MyLine, Layer1, OptionalType.NotOptionalProp)
        Parser.Parse_Integer(MyLine, Layer2, OptionalType.NotOptionalProp)

        MyLine = Parser.ReadLine
        Read = True
    End Function
    ''' <summary>
    ''' Example: Layer1 = 1 and Layer2 = 4 give "PAIRED_LAYERS 1 4", the form Read parses.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As StreamWriter)
        StreamWrite.Write("PAIRED_LAYERS ")
        StreamWrite.Write(Convert.ToString(Layer1))
        StreamWrite.Write(" ")
        StreamWrite.WriteLine(Convert.ToString(Layer2))
    End Sub
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class

''' <summary>
''' Collects the PAIRED_LAYERS lines of one braced block, in input order.
''' </summary>
Public Class PadsAssignedPairedLayers
    Inherits PrilaRo.PCBAtom
    Private papl_AssignedPairedLayers As List(Of PadsPairedLayers)

    Public Property AssignedPairedLayers() As List(Of PadsPairedLayers)
        Get
            Return papl_AssignedPairedLayers
        End Get
        Set(ByVal newVal As List(Of PadsPairedLayers))
            papl_AssignedPairedLayers = newVal
        End Set
    End Property

    ''' <summary>
    ''' Returns 0 both for a list that was never created and for an empty one.
    ''' </summary>
    Public Function Num_PairedLayers() As Integer
        Num_PairedLayers = 0
        If AssignedPairedLayers IsNot Nothing Then
            Num_PairedLayers = AssignedPairedLayers.Count
        End If
    End Function
    ''' <summary>
    ''' Creates the list on first use. Duplicate pairs are appended as they are, with no check on
    ''' the layer numbers.
    ''' </summary>
    Public Sub Add(ByVal PairedLayer As PadsPairedLayers)
        If AssignedPairedLayers Is Nothing Then
            AssignedPairedLayers = New List(Of PadsPairedLayers)
        End If
        AssignedPairedLayers.Add(PairedLayer)
    End Sub
    ''' <summary>
    ''' The header line in MyLine is not parsed. Reading starts with the following line, which must
    ''' be '{'.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean

        MyLine = Parser.ReadLine
        If MyLine.StartsWith("{") Then
            MyLine = Parser.ReadLine
            ' Each PadsPairedLayers.Read advances MyLine, so the loop stops at the first line that
            ' does not start with PAIRED_LAYERS, and that line must be '}'. Example: "{",
            ' "PAIRED_LAYERS 1 2", "PAIRED_LAYERS 3 4", "}" adds two entries and leaves MyLine on
            ' the line after the brace.
            While MyLine.StartsWith("PAIRED_LAYERS")
                ' The child reuses this block's Format and units from the base class.
                Dim NewPadsPairedLayers As New PadsPairedLayers(Format, ReadUnits, StoreUnits, ExtractUnits)
                NewPadsPairedLayers.Read(MyLine, Parser)
                Add(NewPadsPairedLayers)
            End While
            If MyLine.StartsWith("}") Then
                MyLine = Parser.ReadLine
            Else
                Throw New System.Exception
            End If
        Else
            Throw New System.Exception
        End If
        Read = True
    End Function
    ''' <summary>
    ''' Write emits an empty block when AssignedPairedLayers is Nothing; only Add or the setter
    ''' creates a list.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As StreamWriter)
        ' Read never inspects the header line, so this text is not checked on reload.
        StreamWrite.WriteLine("ASSIGN_PAIRED LAYERS")
        StreamWrite.WriteLine("{")
        Dim aPadsPairedLayers As PadsPairedLayers
        If AssignedPairedLayers IsNot Nothing Then
            For Each aPadsPairedLayers In AssignedPairedLayers
                aPadsPairedLayers.Write(StreamWrite)
            Next aPadsPairedLayers
        End If
        StreamWrite.WriteLine("}")
    End Sub
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class

''' <summary>
''' Holds a cluster building pass: an enabled flag taken from the header line, plus four settings
''' from the braced block that follows it.
''' </summary>
Public Class PadsClusterBuildingPass
    Inherits PrilaRo.PCBAtom
    Private pcbp_Enabled As Boolean
    Private pcbp_ClusterMaxSize As Integer
    Private pcbp_ClusterMinNumber As Integer
    Private pcbp_CreateNewClusters As Boolean
    Private pcbp_BuildMode As String

    Public Property Enabled() As Boolean
        Get
            Return pcbp_Enabled
        End Get
        Set(ByVal newVal As Boolean)
            pcbp_Enabled = newVal
        End Set
    End Property
    Public Property ClusterMaxSize() As Integer
        Get
            Return pcbp_ClusterMaxSize
        End Get
        Set(ByVal newVal As Integer)
            pcbp_ClusterMaxSize = newVal
        End Set
    End Property
    Public Property ClusterMinNumber() As Integer
        Get
            Return pcbp_ClusterMinNumber
        End Get
        Set(ByVal newVal As Integer)
            pcbp_ClusterMinNumber = newVal
        End Set
    End Property
    Public Property CreateNewClusters() As Boolean
        Get
            Return pcbp_CreateNewClusters
        End Get
        Set(ByVal newVal As Boolean)
            pcbp_CreateNewClusters = newVal
        End Set
    End Property
    Public Property BuildMode() As String
        Get
            Return pcbp_BuildMode
        End Get
        Set(ByVal newVal As String)
            pcbp_BuildMode = newVal
        End Set
    End Property

    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim Dummy_String As String = ""
        Dim Dummy_Int As Integer = 0

        ' The header is "CLUSTER_BUILDING_PASS ENABLED" or "... DISABLED". The second call
        ' overwrites the keyword in Dummy_String before the test. Under Option Compare Text,
        ' "enabled" matches too, and any other word leaves Enabled at its current value without
        ' throwing.
        Parser.Parse_String(MyLine, Dummy_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_String(MyLine, Dummy_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
        If Dummy_String = "DISABLED" Then
            Enabled = False
        ElseIf Dummy_String = "ENABLED" Then
            Enabled = True
        End If
        MyLine = Parser.ReadLine
        If MyLine.StartsWith("{") Then
            MyLine = Parser.ReadLine
            ' Unlike PadsPolarGrid, a line in the block that matches none of the four keys throws,
            ' so an unexpected key stops the read.
            While Not (MyLine.StartsWith("}"))
                If MyLine.StartsWith("CLU_MAX_SIZE") Then
                    Parser.Parse_String(MyLine, Dummy_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, ClusterMaxSize, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("CLU_MIN_NUM") Then
                    Parser.Parse_String(MyLine, Dummy_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, ClusterMinNumber, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("CREATE_NEW_CLUSTERS") Then
                    Parser.Parse_String(MyLine, Dummy_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, Dummy_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' Only YES or NO are accepted, in any case because of Option Compare Text; any
                    ' other word throws.
                    If Dummy_String = "YES" Then
                        CreateNewClusters = True
                    ElseIf Dummy_String = "NO" Then
                        CreateNewClusters = False
                    Else
                        Throw New System.Exception
                    End If
                ElseIf MyLine.StartsWith("BUILD_MODE") Then
                    Parser.Parse_String(MyLine, Dummy_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' BUILD_MODE keeps its token as plain text, and Write outputs it unchanged. If
                    ' BuildMode is Nothing, the label is followed by an empty value.
                    Parser.Parse_String(MyLine, BuildMode, StringType.NoQuotes, OptionalType.NotOptionalProp)
                Else
                    Throw New System.Exception
                End If
                MyLine = Parser.ReadLine
            End While
        Else
            Throw New System.Exception
        End If
        ' Moves past '}' to the line after the block.
        MyLine = Parser.ReadLine
        Read = True
    End Function

    ''' <summary>
    ''' Writes the keys Read accepts, in a fixed order, with dotted labels. "CLU_MAX_SIZE........."
    ''' still starts with CLU_MAX_SIZE when read back.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
        StreamWrite.Write("CLUSTER_BUILDING_PASS ")
        If Enabled Then
            StreamWrite.WriteLine("ENABLED")
        Else
            StreamWrite.WriteLine("DISABLED")
        End If
        StreamWrite.WriteLine("{")
        StreamWrite.Write("CLU_MAX_SIZE......... ")
        StreamWrite.WriteLine(Convert.ToString(ClusterMaxSize))
        StreamWrite.Write("CLU_MIN_NUM.......... ")
        StreamWrite.WriteLine(Convert.ToString(ClusterMinNumber))
        StreamWrite.Write("CREATE_NEW_CLUSTERS.. ")
        If CreateNewClusters Then
            StreamWrite.WriteLine("YES")
        Else
            StreamWrite.WriteLine("NO")
        End If
        StreamWrite.Write("BUILD_MODE........... ")
        StreamWrite.WriteLine(BuildMode)
        StreamWrite.WriteLine("}")
    End Sub
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class

''' <summary>
''' One named phase block. The header's first token is kept in Name rather than fixed, so the same
''' class serves the CREATE_PHASE, IMPROVE_PHASE and REFINE_PHASE blocks of
''' PadsClusterPlacementPass.
''' </summary>
Public Class PadsPhase
    Inherits PrilaRo.PCBAtom
    Private pp_Name As String
    Private pp_Status As Boolean
    Private pp_Iterations As Integer
    Private pp_Attempts As Integer
    Private pp_SwapRate As Integer
    Private pp_Expansion As Integer

    Public Property Name() As String
        Get
            Return pp_Name
        End Get
        Set(ByVal newVal As String)
            pp_Name = newVal
        End Set
    End Property
    Public Property Status() As Boolean
        Get
            Return pp_Status
        End Get
        Set(ByVal newVal As Boolean)
            pp_Status = newVal
        End Set
    End Property
    Public Property Iterations() As Integer
        Get
            Return pp_Iterations
        End Get
        Set(ByVal newVal As Integer)
            pp_Iterations = newVal
        End Set
    End Property
    Public Property Attempts() As Integer
        Get
            Return pp_Attempts
        End Get
        Set(ByVal newVal As Integer)
            pp_Attempts = newVal
        End Set
    End Property
    Public Property SwapRate() As Integer
        Get
            Return pp_SwapRate
        End Get
        Set(ByVal newVal As Integer)
            pp_SwapRate = newVal
        End Set
    End Property
    Public Property Expansion() As Integer
        Get
            Return pp_Expansion
        End Get
        Set(ByVal newVal As Integer)
            pp_Expansion = newVal
        End Set
    End Property

    ''' <summary>
    ''' Example: "IMPROVE_PHASE ON" sets Name to IMPROVE_PHASE and Status to True, and a status word
    ''' other than ON or OFF leaves Status unchanged. ITERATIONS, ATTEMPTS, SWAP_RATE and EXPANSION
    ''' may come in any order; any other key throws, and an omitted one keeps its current value, 0
    ''' on a new object.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim Dummy_String As String = ""
        Dim Dummy_Int As Integer = 0
        Parser.Parse_String(MyLine, Name, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_String(MyLine, Dummy_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
        If Dummy_String = "ON" Then
            Status = True
        ElseIf Dummy_String = "OFF" Then
            Status = False
        End If
        MyLine = Parser.ReadLine
        If MyLine.StartsWith("{") Then
            MyLine = Parser.ReadLine
            While Not (MyLine.StartsWith("}"))
                If MyLine.StartsWith("ITERATIONS") Then
                    Parser.Parse_String(MyLine, Dummy_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, Iterations, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("ATTEMPTS") Then
                    Parser.Parse_String(MyLine, Dummy_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, Attempts, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("SWAP_RATE") Then
                    Parser.Parse_String(MyLine, Dummy_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, SwapRate, OptionalType.NotOptionalProp)
                ElseIf MyLine.StartsWith("EXPANSION") Then
                    Parser.Parse_String(MyLine, Dummy_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, Expansion, OptionalType.NotOptionalProp)
                Else
                    Throw New System.Exception
                End If
                MyLine = Parser.ReadLine
            End While
        Else
            Throw New System.Exception
        End If
        ' Consumes the closing brace, leaving MyLine on the line after the phase;
        ' PadsClusterPlacementPass.Read relies on this.
        MyLine = Parser.ReadLine
        Read = True
    End Function

    ''' <summary>
    ''' Writes Name as the header keyword, so a phase is written back under the keyword it was read
    ''' with. A Nothing Name writes nothing before the space.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
        StreamWrite.Write(Name)
        StreamWrite.Write(" ")
        If Status Then
            StreamWrite.WriteLine("ON")
        Else
            StreamWrite.WriteLine("OFF")
        End If
        StreamWrite.WriteLine("{")
        StreamWrite.Write("ITERATIONS........... ")
        StreamWrite.WriteLine(Convert.ToString(Iterations))
        StreamWrite.Write("ATTEMPTS............. ")
        StreamWrite.WriteLine(Convert.ToString(Attempts))
        StreamWrite.Write("SWAP_RATE............ ")
        StreamWrite.WriteLine(Convert.ToString(SwapRate))
        StreamWrite.Write("EXPANSION............ ")
        StreamWrite.WriteLine(Convert.ToString(Expansion))
        StreamWrite.WriteLine("}")
    End Sub
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class

''' <summary>
''' A cluster placement pass: an enabled flag plus up to three phases, each Nothing until its block
''' has been read.
''' </summary>
Public Class PadsClusterPlacementPass
    Inherits PrilaRo.PCBAtom
    Private pcpp_Enabled As Boolean
    Private pcpp_CreatePhase As PadsPhase
    Private pcpp_ImprovePhase As PadsPhase
    Private pcpp_RefinePhase As PadsPhase

    Public Property Enabled() As Boolean
        Get
            Return pcpp_Enabled
        End Get
        Set(ByVal newVal As Boolean)
            pcpp_Enabled = newVal
        End Set
    End Property
    Public Property CreatePhase() As PadsPhase
        Get
            Return pcpp_CreatePhase
        End Get
        Set(ByVal newVal As PadsPhase)
            pcpp_CreatePhase = newVal
        End Set
    End Property
    Public Property ImprovePhase() As PadsPhase
        Get
            Return pcpp_ImprovePhase
        End Get
        Set(ByVal newVal As PadsPhase)
            pcpp_ImprovePhase = newVal
        End Set
    End Property
    Public Property RefinePhase() As PadsPhase
        Get
            Return pcpp_RefinePhase
        End Get
        Set(ByVal newVal As PadsPhase)
            pcpp_RefinePhase = newVal
        End Set
    End Property

    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim Dummy_String As String = ""
        Dim Dummy_Int As Integer = 0
        ' The header is handled as in PadsClusterBuildingPass: the keyword is discarded, ENABLED
        ' or DISABLED sets the flag in any case, and any other word leaves it as it was.
        Parser.Parse_String(MyLine, Dummy_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
        Parser.Parse_String(MyLine, Dummy_String, StringType.NoQuotes, OptionalType.NotOptionalProp)
        If Dummy_String = "DISABLED" Then
            Enabled = False
        ElseIf Dummy_String = "ENABLED" Then
            Enabled = True
        End If
        MyLine = Parser.ReadLine
        If MyLine.StartsWith("{") Then
            MyLine = Parser.ReadLine
            ' This loop has no ReadLine of its own. Each PadsPhase.Read consumes its header, block
            ' and closing brace and leaves MyLine on the next line, which the loop then tests. A
            ' repeated phase keyword replaces the earlier object, and any other line throws.
            While Not (MyLine.StartsWith("}"))
                If MyLine.StartsWith("CREATE_PHASE") Then
                    ' Each phase is created with this pass's Format and units.
                    CreatePhase = New PadsPhase(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                    CreatePhase.Read(MyLine, Parser)
                ElseIf MyLine.StartsWith("IMPROVE_PHASE") Then
                    ImprovePhase = New PadsPhase(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                    ImprovePhase.Read(MyLine, Parser)
                ElseIf MyLine.StartsWith("REFINE_PHASE") Then
                    RefinePhase = New PadsPhase(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
                    RefinePhase.Read(MyLine, Parser)
                Else
                    Throw New System.Exception
                End If
            End While
        Else
            Throw New System.Exception
        End If
        ' Skips the pass's own closing brace.
        MyLine = Parser.ReadLine
        Read = True
    End Function

    ''' <summary>
    ''' Phases are written in the fixed order create, improve, refine, whatever their order in the
    ''' input, and missing phases are left out. A pass read with no phases writes an empty block.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)
        StreamWrite.Write("CLUSTER_PLACEMENT_PASS ")
        If Enabled Then
            StreamWrite.WriteLine("ENABLED")
        Else
            StreamWrite.WriteLine("DISABLED")
        End If
        StreamWrite.WriteLine("{")
        If CreatePhase IsNot Nothing Then
            CreatePhase.Write(StreamWrite)
        End If
        If ImprovePhase IsNot Nothing Then
            ImprovePhase.Write(StreamWrite)
        End If
        If RefinePhase IsNot Nothing Then
            RefinePhase.Write(StreamWrite)
        End If

        StreamWrite.WriteLine("}")
    End Sub
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class
