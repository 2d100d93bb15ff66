' Holds the cluster placement strategy settings and moves them between block text and properties.
' Read is called with the parser positioned on the block's header line. It walks the
' brace-delimited body line by line, stores the scalar settings directly and hands each of the
' three pass sub-blocks to its own object, which reads from the same parser. Write emits the
' header, then the body in one fixed order, then the closing brace, so a block read in any order
' is written back in a single canonical order. A nested pass is written only when its property has
' been set, normally by Read.
Option Compare Text

Imports System.IO

Imports PrilaRo

''' <summary>
''' The base PCBAtom supplies Format and the three units values, and Read passes them unchanged to
''' every nested pass object it creates.
''' </summary>
Public Class PadsClusterPlace
    Inherits PCBAtom

    ''' <summary>
    ''' True only when the KEEP_AWAY line carries the integer 1. Any other integer reads as False.
    ''' </summary>
    Private pcp_KeepAway As Boolean

    Public Property KeepAway() As Boolean
        Get
            KeepAway = pcp_KeepAway
        End Get
        Set(ByVal Value As Boolean)
            pcp_KeepAway = Value
        End Set
    End Property

    ''' <summary>
    ''' Stays Nothing until Read meets a CLUSTER_BUILDING_PASS line. While it is Nothing, Write
    ''' leaves that sub-block out entirely.
    ''' </summary>
    Private pcp_ClusterBuildingPass As PadsClusterBuildingPass

    Public Property ClusterBuildingPass() As PadsClusterBuildingPass
        Get
            ClusterBuildingPass = pcp_ClusterBuildingPass
        End Get
        Set(ByVal Value As PadsClusterBuildingPass)
            pcp_ClusterBuildingPass = Value
        End Set
    End Property

    ''' <summary>
    ''' Same life cycle as pcp_ClusterBuildingPass, set only when a CLUSTER_PLACEMENT_PASS line is
    ''' read.
    ''' </summary>
    Private pcp_ClusterPlacementPass As PadsClusterPlacementPass

    Public Property ClusterPlacementPass() As PadsClusterPlacementPass
        Get
            ClusterPlacementPass = pcp_ClusterPlacementPass
        End Get
        Set(ByVal Value As PadsClusterPlacementPass)
            pcp_ClusterPlacementPass = Value
        End Set
    End Property

    ''' <summary>
    ''' Same life cycle again, set only when a PARTS_PLACEMENT_PASS line is read.
    ''' </summary>
    Private pcp_PartsPlacementPass As PadsPartsPlacementPass

    Public Property PartsPlacementPass() As PadsPartsPlacementPass
        Get
            PartsPlacementPass = pcp_PartsPlacementPass
        End Get
        Set(ByVal Value As PadsPartsPlacementPass)
            pcp_PartsPlacementPass = Value
        End Set
    End Property

    ''' <summary>
    ''' The integer settings are stored exactly as parsed and written back with Convert.ToString. No
    ''' range is checked anywhere in this class.
    ''' </summary>
    Private pcp_AutoManualRules As Integer

    Public Property AutoManualRules() As Integer
        Get
            AutoManualRules = pcp_AutoManualRules
        End Get
        Set(ByVal Value As Integer)
            pcp_AutoManualRules = Value
        End Set
    End Property

    Private pcp_PlacePartsEfforts As Integer

    Public Property PlacePartsEfforts() As Integer
        Get
            PlacePartsEfforts = pcp_PlacePartsEfforts
        End Get
        Set(ByVal Value As Integer)
            pcp_PlacePartsEfforts = Value
        End Set
    End Property

    Private pcp_PlacePartsPosition As Integer

    Public Property PlacePartsPosition() As Integer
        Get
            PlacePartsPosition = pcp_PlacePartsPosition
        End Get
        Set(ByVal Value As Integer)
            pcp_PlacePartsPosition = Value
        End Set
    End Property

    ''' <summary>
    ''' The ON/OFF flags keep their previous value (False on a new object) when the line holds a
    ''' word other than ON or OFF. Option Compare Text makes that test case-insensitive, so on also
    ''' matches.
    ''' </summary>
    Private pcp_DisplayPartsProcess As Boolean

    Public Property DisplayPartsProcess() As Boolean
        Get
            DisplayPartsProcess = pcp_DisplayPartsProcess
        End Get
        Set(ByVal Value As Boolean)
            pcp_DisplayPartsProcess = Value
        End Set
    End Property

    Private pcp_DisplayClustersProcess As Boolean

    Public Property DisplayClustersProcess() As Boolean
        Get
            DisplayClustersProcess = pcp_DisplayClustersProcess
        End Get
        Set(ByVal Value As Boolean)
            pcp_DisplayClustersProcess = Value
        End Set
    End Property

    Private pcp_PlaceClusterPosition As Integer

    Public Property PlaceClusterPosition() As Integer
        Get
            PlaceClusterPosition = pcp_PlaceClusterPosition
        End Get
        Set(ByVal Value As Integer)
            pcp_PlaceClusterPosition = Value
        End Set
    End Property

    Private pcp_PlaceClusterEfforts As Integer

    Public Property PlaceClusterEfforts() As Integer
        Get
            PlaceClusterEfforts = pcp_PlaceClusterEfforts
        End Get
        Set(ByVal Value As Integer)
            pcp_PlaceClusterEfforts = Value
        End Set
    End Property

    Private pcp_UnlimitedPartsNumber As Boolean

    Public Property UnlimitedPartsNumber() As Boolean
        Get
            UnlimitedPartsNumber = pcp_UnlimitedPartsNumber
        End Get
        Set(ByVal Value As Boolean)
            pcp_UnlimitedPartsNumber = Value
        End Set
    End Property

    Private pcp_NetsVisibility As Boolean

    Public Property NetsVisibility() As Boolean
        Get
            NetsVisibility = pcp_NetsVisibility
        End Get
        Set(ByVal Value As Boolean)
            pcp_NetsVisibility = Value
        End Set
    End Property

    Private pcp_PlaneNetsVisibility As Boolean

    Public Property PlaneNetsVisibility() As Boolean
        Get
            PlaneNetsVisibility = pcp_PlaneNetsVisibility
        End Get
        Set(ByVal Value As Boolean)
            pcp_PlaneNetsVisibility = Value
        End Set
    End Property

    ''' <summary>
    ''' Expects MyLine to hold the header line, which is not examined: the first ReadLine must
    ''' return the opening brace, or a plain System.Exception is thrown. Keywords are matched with
    ''' String.StartsWith, which Option Compare Text does not affect, so they are case-sensitive.
    ''' Returns True on success; every failure surfaces as an exception. On return MyLine holds the
    ''' first line after the closing brace.
    ''' </summary>
    Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean
        Dim MyString As String = ""
        Dim MyInt As Integer = 0

        MyLine = Parser.ReadLine
        If MyLine.StartsWith("{") Then
            MyLine = Parser.ReadLine
            While Not MyLine.StartsWith("}")
                ' The result of the first parse is overwritten without being used. The integer
                ' that follows decides the flag: for example 1 gives True, while 0 or 2 gives
                ' False.
                If MyLine.StartsWith("KEEP_AWAY") Then
                    Parser.Parse_String(MyLine, MyString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, MyInt, CType(3, OptionalType))
                    If MyInt = 1 Then
                        KeepAway = True
                    Else
                        KeepAway = False
                    End If
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("CLUSTER_BUILDING_PASS") Then
                    ' No ReadLine follows in this branch, so the loop depends on the child's Read
                    ' to move MyLine past its own sub-block. A repeated keyword replaces the
                    ' earlier child object.
                    ClusterBuildingPass = New PadsClusterBuildingPass(Format, ReadUnits, StoreUnits, ExtractUnits)
                    ClusterBuildingPass.Read(MyLine, Parser)
                ElseIf MyLine.StartsWith("CLUSTER_PLACEMENT_PASS") Then
                    ClusterPlacementPass = New PadsClusterPlacementPass(Format, ReadUnits, StoreUnits, ExtractUnits)
                    ClusterPlacementPass.Read(MyLine, Parser)
                ElseIf MyLine.StartsWith("PARTS_PLACEMENT_PASS") Then
                    PartsPlacementPass = New PadsPartsPlacementPass(Format, ReadUnits, StoreUnits, ExtractUnits)
                    PartsPlacementPass.Read(MyLine, Parser)
                ElseIf MyLine.StartsWith("Auto_Manual_Rules") Then
                    Parser.Parse_String(MyLine, MyString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' Parses straight into the property. If the key appears twice, the last
                    ' occurrence wins.
                    Parser.Parse_Integer(MyLine, AutoManualRules, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("Place_Parts_Efforts") Then
                    Parser.Parse_String(MyLine, MyString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, PlacePartsEfforts, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("Place_Parts_Position") Then
                    Parser.Parse_String(MyLine, MyString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, PlacePartsPosition, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("DisplayParts_Process") Then
                    Parser.Parse_String(MyLine, MyString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, MyString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    ' For example, DisplayParts_Process ON sets True and OFF sets False, while a
                    ' word such as YES leaves the flag as it was.
                    If MyString = "ON" Then
                        DisplayPartsProcess = True
                    ElseIf MyString = "OFF" Then
                        DisplayPartsProcess = False
                    End If
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("DisplayClusters_Process") Then
                    Parser.Parse_String(MyLine, MyString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, MyString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If MyString = "ON" Then
                        DisplayClustersProcess = True
                    ElseIf MyString = "OFF" Then
                        DisplayClustersProcess = False
                    End If
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("Place_Cluster_Position") Then
                    Parser.Parse_String(MyLine, MyString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, PlaceClusterPosition, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("Place_Cluster_Efforts") Then
                    Parser.Parse_String(MyLine, MyString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_Integer(MyLine, PlaceClusterEfforts, OptionalType.NotOptionalProp)
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("Unlimited_Parts_Number") Then
                    Parser.Parse_String(MyLine, MyString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, MyString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If MyString = "ON" Then
                        UnlimitedPartsNumber = True
                    ElseIf MyString = "OFF" Then
                        UnlimitedPartsNumber = False
                    End If
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("NETS_VISIBILITY") Then
                    Parser.Parse_String(MyLine, MyString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, MyString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If MyString = "ON" Then
                        NetsVisibility = True
                    ElseIf MyString = "OFF" Then
                        NetsVisibility = False
                    End If
                    MyLine = Parser.ReadLine
                ElseIf MyLine.StartsWith("PLANENETS_VISIBILITY") Then
                    Parser.Parse_String(MyLine, MyString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    Parser.Parse_String(MyLine, MyString, StringType.NoQuotes, OptionalType.NotOptionalProp)
                    If MyString = "ON" Then
                        PlaneNetsVisibility = True
                    ElseIf MyString = "OFF" Then
                        PlaneNetsVisibility = False
                    End If
                    MyLine = Parser.ReadLine
                Else
                    ' Any unrecognised line inside the block aborts the whole read. The DFT rules
                    ' and probing strategy readers skip such lines instead.
                    Throw New System.Exception
                End If
            End While
        Else
            Throw New System.Exception
        End If
        ' Steps past the closing brace so the caller continues with the following line rather than
        ' seeing the brace again.
        MyLine = Parser.ReadLine
        Read = True
    End Function

    ''' <summary>
    ''' Keywords are padded with dots to a fixed column, and each padded keyword still begins with
    ''' the exact prefix Read tests, so the output reads back in. KEEP_AWAY is written as 1 or 0 and
    ''' the other flags as ON or OFF, matching what Read accepts.
    ''' </summary>
    Public Sub Write(ByRef StreamWrite As StreamWriter)
        StreamWrite.WriteLine("CLU_PLACE............ STRATEGY")
        StreamWrite.WriteLine("{")
        StreamWrite.Write("KEEP_AWAY............ ")

        If KeepAway Then
            StreamWrite.WriteLine("1")
        Else
            StreamWrite.WriteLine("0")
        End If

        ' Children are written in building, cluster placement, parts placement order, whatever
        ' order they were read in.
        If Not ClusterBuildingPass Is Nothing Then
            ClusterBuildingPass.Write(StreamWrite)
        End If
        If Not ClusterPlacementPass Is Nothing Then
            ClusterPlacementPass.Write(StreamWrite)
        End If
        If Not PartsPlacementPass Is Nothing Then
            PartsPlacementPass.Write(StreamWrite)
        End If
        StreamWrite.Write("Auto_Manual_Rules...... ")
        StreamWrite.WriteLine(Convert.ToString(AutoManualRules))
        StreamWrite.Write("Place_Parts_Efforts.... ")
        StreamWrite.WriteLine(Convert.ToString(PlacePartsEfforts))
        StreamWrite.Write("Place_Parts_Position... ")
        StreamWrite.WriteLine(Convert.ToString(PlacePartsPosition))
        StreamWrite.Write("DisplayParts_Process... ")
        If DisplayPartsProcess Then
            StreamWrite.WriteLine("ON")
        Else
            StreamWrite.WriteLine("OFF")
        End If
        StreamWrite.Write("DisplayClusters_Process ")
        If DisplayClustersProcess Then
            StreamWrite.WriteLine("ON")
        Else
            StreamWrite.WriteLine("OFF")
        End If
        StreamWrite.Write("Place_Cluster_Position. ")
        StreamWrite.WriteLine(Convert.ToString(PlaceClusterPosition))
        StreamWrite.Write("Place_Cluster_Efforts.. ")
        StreamWrite.WriteLine(Convert.ToString(PlaceClusterEfforts))
        StreamWrite.Write("Unlimited_Parts_Number. ")
        If UnlimitedPartsNumber Then
            StreamWrite.WriteLine("ON")
        Else
            StreamWrite.WriteLine("OFF")
        End If
        StreamWrite.Write("NETS_VISIBILITY........ ")
        If NetsVisibility Then
            StreamWrite.WriteLine("ON")
        Else
            StreamWrite.WriteLine("OFF")
        End If
        StreamWrite.Write("PLANENETS_VISIBILITY... ")
        If PlaneNetsVisibility Then
            StreamWrite.WriteLine("ON")
        Else
            StreamWrite.WriteLine("OFF")
        End If
        StreamWrite.WriteLine("}")
    End Sub

    ''' <summary>
    ''' Only forwards the format and the three units values to PCBAtom. All settings start at their
    ''' type defaults, and the three passes start as Nothing.
    ''' </summary>
    Public Sub New(ByVal Format As PCBFormat, _
                   ByVal rUnits As Units, _
                   ByVal sUnits As Units, _
                   ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class
