' Builds an in-memory tree of CADSTAR definition sections (pad codes, attribute names, the
' code-definition registry, technology settings, assignments, symbol lists, folders and the
' hierarchy) and writes it out as nested parenthesised text. Each Write method indents its keyword
' line through CADSTARFunctions.IndentAscii, raises the shared ByRef Indent, has its children
' write at that deeper level, then lowers Indent and writes the closing parenthesis at the
' starting level, so Indent is unchanged on return. Lists are created on the first Add, and Write
' skips children that are Nothing. CADSTARCodeDefinitions counts definitions by kind as they are
' added and finds them again by linear scans. CADSTARHierarchy numbers folders in the order they
' are added, starting with the root folder at 0.
Imports PrilaRo
Imports ConfigDLL

Public Class CADSTARPadCode
    Inherits CADSTARCodeDefinition

    ''' <summary>
    ''' Written unquoted right after the PADCODE keyword, so it must be a single token.
    ''' </summary>
    Private _PadCode As String
    ''' <summary>
    ''' Written inside double quotes after PadCode, and it is the key FindPadCode matches on.
    ''' </summary>
    Private _PadCodeName As String
    Private _FirstPad As CADSTARPadCodePad
    Private _Drill As CADSTARPadCodeDrill
    Private _Clearance As Double
    Private _ReliefWidth As Double
    ''' <summary>
    ''' Stays Nothing until the first Add, and Write emits the entries in list order after the first
    ''' pad and the drill.
    ''' </summary>
    Private _ReAssigns As List(Of CADSTARPadCodeReAssign)


    Public Property [PadCode]() As String
        Get
            Return _PadCode
        End Get
        Set(ByVal value As String)
            _PadCode = value
        End Set
    End Property

    Public Property [PadCodeName]() As String
        Get
            Return _PadCodeName
        End Get
        Set(ByVal value As String)
            _PadCodeName = value
        End Set
    End Property

    Public Property [FirstPad]() As CADSTARPadCodePad
        Get
            Return _FirstPad
        End Get
        Set(ByVal value As CADSTARPadCodePad)
            _FirstPad = value
        End Set
    End Property

    Public Property [Drill]() As CADSTARPadCodeDrill
        Get
            Return _Drill
        End Get
        Set(ByVal value As CADSTARPadCodeDrill)
            _Drill = value
        End Set
    End Property

    Public Property [Clearance]() As Double
        Get
            Return _Clearance
        End Get
        Set(ByVal value As Double)
            _Clearance = value
        End Set
    End Property

    Public Property [ReliefWidth]() As Double
        Get
            Return _ReliefWidth
        End Get
        Set(ByVal value As Double)
            _ReliefWidth = value
        End Set
    End Property

    Public Property [ReAssigns]() As List(Of CADSTARPadCodeReAssign)
        Get
            Return _ReAssigns
        End Get
        Set(ByVal value As List(Of CADSTARPadCodeReAssign))
            _ReAssigns = value
        End Set
    End Property

    ''' <summary>
    ''' Creates the list on first use. Every call appends, with no duplicate check, so adding the
    ''' same reassign twice writes it twice.
    ''' </summary>
    Public Sub Add(ByVal ReAssign As CADSTARPadCodeReAssign)
        If Me.ReAssigns Is Nothing Then
            Me.ReAssigns = New List(Of CADSTARPadCodeReAssign)
        End If
        Me.ReAssigns.Add(ReAssign)
    End Sub

    ''' <summary>
    ''' Writes the opening line, then at Indent+1 the first pad, the drill and each reassign in that
    ''' order, skipping any that are Nothing. It then restores Indent and closes. For example,
    ''' PadCode "PC1" with name "P1" opens as (PADCODE PC1 "P1".
    ''' </summary>
    Public Overrides Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine("(PADCODE " & Me.PadCode & " """ & Me.PadCodeName & """")
        Indent += 1
        If Me.FirstPad IsNot Nothing Then Me.FirstPad.Write(CADSTARFile, Indent)
        If Me.Drill IsNot Nothing Then Me.Drill.Write(CADSTARFile, Indent)
        If Me.ReAssigns IsNot Nothing Then
            Dim ReAssign As CADSTARPadCodeReAssign
            For Each ReAssign In Me.ReAssigns
                ReAssign.Write(CADSTARFile, Indent)
            Next
        End If
        Indent -= 1
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine(")")
    End Sub

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ' The Pad tag is what FindPadCode tests before it casts a definition to CADSTARPadCode.
        Me.Type = CADSTARCodeDefinitionType.Pad
    End Sub
End Class


''' <summary>
''' Attribute-name definition. CADSTARCodeDefinitions.Add counts it through its Attribute type.
''' </summary>
Public Class CADSTARAttrName
    Inherits CADSTARCodeDefinition

    Private _AttrNameNumber As Integer
    Private _Name As String
    Private _Owner As CADSTARAttributeOwnerType

    ''' <summary>
    ''' Number of the attribute name; must be unique within the file.
    ''' </summary>
    ''' <value>Integer containing number</value>
    ''' <returns>Returns number of the attribute name</returns>
    Public Property [AttrNameNumber]() As Integer
        Get
            Return _AttrNameNumber
        End Get
        Set(ByVal value As Integer)
            _AttrNameNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Name of the attribute name
    ''' </summary>
    ''' <value>String containing name</value>
    ''' <returns>Returns name</returns>
    Public Property [Name]() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

    ''' <summary>
    ''' Application object, on which the attribute name can be used in subsequent element definitions.
    ''' </summary>
    ''' <value>Enumeration containing owner type</value>
    ''' <returns>Returns the enumeration</returns>
    Public Property [Owner]() As CADSTARAttributeOwnerType
        Get
            Return _Owner
        End Get
        Set(ByVal value As CADSTARAttributeOwnerType)
            _Owner = value
        End Set
    End Property

    Public Overrides Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        ' The number is glued to an "AT" prefix, so AttrNameNumber 3 with Name "Value" opens as
        ' (ATTRNAME AT3 "Value".
        CADSTARFile.WriteLine("(ATTRNAME AT" & Me.AttrNameNumber & " """ & Me.Name & """")
        Indent += 1
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        ' The keyword and its owner token go on one line. The Select below supplies the token and
        ' the closing parenthesis.
        CADSTARFile.Write("(ATTROWNER ")
        ' Maps AllItems, Component, SymbolDefinition and TestPoint to ALL_ITEMS, COMPONENT, SYMDEF
        ' and TESTPOINT. For example, SymbolDefinition writes (ATTROWNER SYMDEF).
        Select Case Me.Owner
            Case CADSTARAttributeOwnerType.AllItems
                CADSTARFile.WriteLine("ALL_ITEMS)")
            Case CADSTARAttributeOwnerType.Component
                CADSTARFile.WriteLine("COMPONENT)")
            Case CADSTARAttributeOwnerType.SymbolDefinition
                CADSTARFile.WriteLine("SYMDEF)")
            Case CADSTARAttributeOwnerType.TestPoint
                CADSTARFile.WriteLine("TESTPOINT)")
        End Select
        Indent -= 1
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine(")")
    End Sub

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ' Setting the type here, before any Add, makes CADSTARCodeDefinitions increment
        ' CurrentAttributeCodeNumber for this object.
        Me.Type = CADSTARCodeDefinitionType.Attribute
    End Sub

End Class

''' <summary>
''' Common base for the entries in the CODEDEFS block. The Find methods in CADSTARCodeDefinitions
''' check Type and then cast with CType. Type must therefore match the concrete class, or CType
''' throws InvalidCastException.
''' </summary>
Public MustInherit Class CADSTARCodeDefinition
    Inherits PCBAtom

    Private _Type As CADSTARCodeDefinitionType

    ''' <summary>
    ''' Each implementation shown leaves Indent at its entry value when it returns, so the container
    ''' can write siblings at the same level.
    ''' </summary>
    Public MustOverride Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)

    Public Property [Type]() As CADSTARCodeDefinitionType
        Get
            Return _Type
        End Get
        Set(ByVal value As CADSTARCodeDefinitionType)
            _Type = value
        End Set
    End Property

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class

''' <summary>
''' Keeps every code definition in one list in insertion order and writes them all inside a CODEDEFS
''' block.
''' </summary>
Public Class CADSTARCodeDefinitions
    Inherits PCBAtom

    ''' <summary>
    ''' Stays Nothing until the first Add, and the Find methods return Nothing while it is Nothing.
    ''' </summary>
    Private _CodeDefinitions As List(Of CADSTARCodeDefinition)
    ''' <summary>
    ''' Starts at 1 and is only incremented by Add for Line definitions. This class never assigns
    ''' the number to a definition.
    ''' </summary>
    Private _CurrentLineCodeNumber As Integer
    ''' <summary>
    ''' Starts at 1 and is incremented by Add for each Copper definition.
    ''' </summary>
    Private _CurrentCopperCodeNumber As Integer
    ''' <summary>
    ''' Starts at 0, unlike the line and copper counters, and is incremented by Add for each
    ''' Attribute definition.
    ''' </summary>
    Private _CurrentAttributeCodeNumber As Integer


    Public Property [CodeDefinitions]() As List(Of CADSTARCodeDefinition)
        Get
            Return _CodeDefinitions
        End Get
        Set(ByVal value As List(Of CADSTARCodeDefinition))
            _CodeDefinitions = value
        End Set
    End Property

    Public Property CurrentLineCodeNumber() As Integer
        Get
            Return _CurrentLineCodeNumber
        End Get
        Set(ByVal value As Integer)
            _CurrentLineCodeNumber = value
        End Set
    End Property

    Public Property CurrentCopperCodeNumber() As Integer
        Get
            Return _CurrentCopperCodeNumber
        End Get
        Set(ByVal value As Integer)
            _CurrentCopperCodeNumber = value
        End Set
    End Property

    Public Property CurrentAttributeCodeNumber() As Integer
        Get
            Return _CurrentAttributeCodeNumber
        End Get
        Set(ByVal value As Integer)
            _CurrentAttributeCodeNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Scans in insertion order for the first Line definition whose LineCodeValue equals
    ''' CDbl(LineWidth). It returns Nothing if the list is Nothing or nothing matches. CDbl is
    ''' evaluated only on Line entries, follows the current culture, and throws InvalidCastException
    ''' on non-numeric text. The match is exact Double equality: "0.25" finds a code stored as 0.25.
    ''' </summary>
    Public Function FindLineCode(ByVal LineWidth As String) As CADSTARLineCode
        FindLineCode = Nothing
        If Me.CodeDefinitions IsNot Nothing Then
            Dim ThisDef As CADSTARCodeDefinition
            Dim Found As Boolean
            Dim Counter As Integer
            Found = False
            Counter = 0
            ' Found ends the loop at the first match, so the earliest added of any equal-width
            ' codes wins. VB's And evaluates both sides, which is harmless here.
            While (Counter < Me.CodeDefinitions.Count And Found = False)
                ThisDef = Me.CodeDefinitions.Item(Counter)
                If ThisDef.Type = CADSTARCodeDefinitionType.Line Then
                    Dim ThisLine As CADSTARLineCode
                    ThisLine = CType(ThisDef, CADSTARLineCode)
                    If ThisLine.LineCodeValue = CDbl(LineWidth) Then
                        FindLineCode = ThisLine
                        Found = True
                    End If
                End If
                Counter += 1
            End While
        End If
    End Function

    ''' <summary>
    ''' Same scan as FindLineCode, but over Copper definitions compared on CopperCodeValue. The
    ''' first equal value wins, and Nothing is returned when none matches.
    ''' </summary>
    Public Function FindCopperCode(ByVal LineWidth As String) As CADSTARCopperCode
        FindCopperCode = Nothing
        If Me.CodeDefinitions IsNot Nothing Then
            Dim ThisDef As CADSTARCodeDefinition
            Dim Found As Boolean
            Dim Counter As Integer
            Found = False
            Counter = 0
            While (Counter < Me.CodeDefinitions.Count And Found = False)
                ThisDef = Me.CodeDefinitions.Item(Counter)
                If ThisDef.Type = CADSTARCodeDefinitionType.Copper Then
                    Dim ThisCode As CADSTARCopperCode
                    ThisCode = CType(ThisDef, CADSTARCopperCode)
                    If ThisCode.CopperCodeValue = CDbl(LineWidth) Then
                        FindCopperCode = ThisCode
                        Found = True
                    End If
                End If
                Counter += 1
            End While
        End If
    End Function

    ''' <summary>
    ''' Returns the first Pad definition whose PadCodeName equals UserName under VB string equality,
    ''' where Nothing compares equal to an empty string. It returns Nothing when there is no match.
    ''' </summary>
    Public Function FindPadCode(ByVal UserName As String) As CADSTARPadCode
        FindPadCode = Nothing
        If Me.CodeDefinitions IsNot Nothing Then
            Dim ThisDef As CADSTARCodeDefinition
            Dim Found As Boolean
            Dim Counter As Integer
            Found = False
            Counter = 0
            While (Counter < Me.CodeDefinitions.Count And Found = False)
                ThisDef = Me.CodeDefinitions.Item(Counter)
                If ThisDef.Type = CADSTARCodeDefinitionType.Pad Then
                    Dim ThisCode As CADSTARPadCode
                    ThisCode = CType(ThisDef, CADSTARPadCode)
                    If ThisCode.PadCodeName = UserName Then
                        FindPadCode = ThisCode
                        Found = True
                    End If
                End If
                Counter += 1
            End While
        End If
    End Function

    ''' <summary>
    ''' Returns the first Attribute definition whose Name equals UserName, using the same scan and
    ''' VB string equality as FindPadCode.
    ''' </summary>
    Public Function FindAttrCode(ByVal UserName As String) As CADSTARAttrName
        FindAttrCode = Nothing
        If Me.CodeDefinitions IsNot Nothing Then
            Dim ThisDef As CADSTARCodeDefinition
            Dim Found As Boolean
            Dim Counter As Integer
            Found = False
            Counter = 0
            While (Counter < Me.CodeDefinitions.Count And Found = False)
                ThisDef = Me.CodeDefinitions.Item(Counter)
                If ThisDef.Type = CADSTARCodeDefinitionType.Attribute Then
                    Dim ThisCode As CADSTARAttrName
                    ThisCode = CType(ThisDef, CADSTARAttrName)
                    If ThisCode.Name = UserName Then
                        FindAttrCode = ThisCode
                        Found = True
                    End If
                End If
                Counter += 1
            End While
        End If
    End Function

    ''' <summary>
    ''' Increments the counter for the definition's type before appending, and other types touch no
    ''' counter. For example, on a fresh instance two Line adds leave CurrentLineCodeNumber at 3.
    ''' Duplicates are not rejected, and Type must already be set.
    ''' </summary>
    Public Sub Add(ByVal CodeDefinition As CADSTARCodeDefinition)
        If CodeDefinition.Type = CADSTARCodeDefinitionType.Copper Then
            Me.CurrentCopperCodeNumber += 1
        ElseIf CodeDefinition.Type = CADSTARCodeDefinitionType.Line Then
            Me.CurrentLineCodeNumber += 1
        ElseIf CodeDefinition.Type = CADSTARCodeDefinitionType.Attribute Then
            Me.CurrentAttributeCodeNumber += 1
        End If
        If Me.CodeDefinitions Is Nothing Then Me.CodeDefinitions = New List(Of CADSTARCodeDefinition)
        Me.CodeDefinitions.Add(CodeDefinition)
    End Sub

    ''' <summary>
    ''' Writes the block even when empty: with no definitions the output is just (CODEDEFS and a
    ''' closing parenthesis on the next line. Children appear in Add order.
    ''' </summary>
    Public Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine("(CODEDEFS")
        Indent += 1
        If Me.CodeDefinitions IsNot Nothing Then
            Dim CodeDef As CADSTARCodeDefinition
            For Each CodeDef In Me.CodeDefinitions
                CodeDef.Write(CADSTARFile, Indent)
            Next
        End If
        Indent -= 1
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine(")")
    End Sub

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ' Line and copper numbering start at 1 while attribute numbering starts at 0. Add
        ' increments these values before each append.
        Me.CurrentLineCodeNumber = 1
        Me.CurrentCopperCodeNumber = 1
        Me.CurrentAttributeCodeNumber = 0
    End Sub

End Class

''' <summary>
''' Holds the design-wide settings written in the TECHNOLOGY block. The constructor fills in
''' defaults.
''' </summary>
Public Class CADSTARTechnology
    Inherits PCBAtom

    Private _Units As CADSTARUnits
    Private _UnitsPrecision As Integer
    Private _InterLineGap As Integer
    Private _BarLineGap As Integer
    Private _AngularPrecision As Integer
    Private _MaxPhysLayer As Integer
    Private _DesignOriginX As Double
    Private _DesignOriginY As Double
    Private _DesignAreaLowerLeftX As Double
    Private _DesignAreaLowerLeftY As Double
    Private _DesignAreaWidth As Double
    Private _DesignAreaHeight As Double
    Private _DesignLimitX As Double
    Private _DesignLimitY As Double

    Public Property [Units]() As CADSTARUnits
        Get
            Return _Units
        End Get
        Set(ByVal value As CADSTARUnits)
            _Units = value
        End Set
    End Property

    Public Property [UnitsPrecision]() As Integer
        Get
            Return _UnitsPrecision
        End Get
        Set(ByVal value As Integer)
            _UnitsPrecision = value
        End Set
    End Property

    Public Property [InterLineGap]() As Integer
        Get
            Return _InterLineGap
        End Get
        Set(ByVal value As Integer)
            _InterLineGap = value
        End Set
    End Property

    Public Property [BarLineGap]() As Integer
        Get
            Return _BarLineGap
        End Get
        Set(ByVal value As Integer)
            _BarLineGap = value
        End Set
    End Property

    Public Property [AngularPrecision]() As Integer
        Get
            Return _AngularPrecision
        End Get
        Set(ByVal value As Integer)
            _AngularPrecision = value
        End Set
    End Property

    Public Property [MaxPhysLayer]() As Integer
        Get
            Return _MaxPhysLayer
        End Get
        Set(ByVal value As Integer)
            _MaxPhysLayer = value
        End Set
    End Property

    Public Property [DesignOriginX]() As Double
        Get
            Return _DesignOriginX
        End Get
        Set(ByVal value As Double)
            _DesignOriginX = value
        End Set
    End Property

    Public Property [DesignOriginY]() As Double
        Get
            Return _DesignOriginY
        End Get
        Set(ByVal value As Double)
            _DesignOriginY = value
        End Set
    End Property

    Public Property [DesignAreaLowerLeftX]() As Double
        Get
            Return _DesignAreaLowerLeftX
        End Get
        Set(ByVal value As Double)
            _DesignAreaLowerLeftX = value
        End Set
    End Property

    Public Property [DesignAreaLowerLeftY]() As Double
        Get
            Return _DesignAreaLowerLeftY
        End Get
        Set(ByVal value As Double)
            _DesignAreaLowerLeftY = value
        End Set
    End Property

    Public Property [DesignAreaWidth]() As Double
        Get
            Return _DesignAreaWidth
        End Get
        Set(ByVal value As Double)
            _DesignAreaWidth = value
        End Set
    End Property

    Public Property [DesignAreaHeight]() As Double
        Get
            Return _DesignAreaHeight
        End Get
        Set(ByVal value As Double)
            _DesignAreaHeight = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as a Double but exposed as an Integer. The setter only takes Integers, so the stored
    ''' value is always whole. GenerateDefaultInfo never sets it, so it stays 0 unless a caller
    ''' assigns it.
    ''' </summary>
    Public Property [DesignLimitX]() As Integer
        Get
            ' Assigns to the property name instead of using Return, which gives the same result as
            ' the DesignLimitY getter.
            DesignLimitX = CInt(_DesignLimitX)
        End Get
        Set(ByVal value As Integer)
            _DesignLimitX = value
        End Set
    End Property

    Public Property [DesignLimitY]() As Integer
        Get
            Return CInt(_DesignLimitY)
        End Get
        Set(ByVal value As Integer)
            _DesignLimitY = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults are millimetres with precision 2, angular precision 1, 2 physical layers, zero line
    ''' gaps, origin at 0,0, and a 100 by 100 design area at 0,0. Calling it again overwrites any
    ''' values set earlier, but leaves DesignLimitX and DesignLimitY alone.
    ''' </summary>
    Public Sub GenerateDefaultInfo()
        Me.Units = CADSTARUnits.Millimeters
        Me.UnitsPrecision = 2
        Me.InterLineGap = 0
        Me.BarLineGap = 0
        Me.AngularPrecision = 1
        Me.MaxPhysLayer = 2
        Me.DesignOriginX = 0
        Me.DesignOriginY = 0
        Me.DesignAreaLowerLeftX = 0
        Me.DesignAreaLowerLeftY = 0
        Me.DesignAreaWidth = 100
        Me.DesignAreaHeight = 100
    End Sub

    Public Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine("(TECHNOLOGY")
        Indent += 1
        ' When Units is None the UNITS line is left out entirely, and every other line of the
        ' block is still written.
        If Me.Units <> CADSTARUnits.None Then
            CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
            CADSTARFile.Write("(UNITS ")
            Select Case Me.Units
                Case CADSTARUnits.Centimeters
                    CADSTARFile.Write("CM")
                Case CADSTARUnits.Inches
                    CADSTARFile.Write("IN")
                Case CADSTARUnits.Meters
                    CADSTARFile.Write("ME")
                Case CADSTARUnits.Millimeters
                    CADSTARFile.Write("MM")
                ' Mils is written with the token TH.
                Case CADSTARUnits.Mils
                    CADSTARFile.Write("TH")
            End Select
            CADSTARFile.WriteLine(")")
        End If
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine("(UNITSPRECISION " & Me.UnitsPrecision & ")")
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine("(INTERLINEGAP " & Me.InterLineGap & ")")
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine("(BARLINEGAP " & Me.BarLineGap & ")")
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine("(ANGULARPRECISION " & Me.AngularPrecision & ")")
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine("(MAXPHYSLAYER " & Me.MaxPhysLayer & ")")
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        ' Coordinates are scaled by CADSTAR_Multiplier and then rounded by CInt, which rounds
        ' halves to the nearest even integer.
        CADSTARFile.WriteLine("(DESIGNORIGIN (PT " & CInt(Me.DesignOriginX * CADSTAR_Multiplier) & " " & CInt(Me.DesignOriginY * CADSTAR_Multiplier) & "))")
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        ' The second point carries the width and height, not an upper-right corner. The defaults
        ' therefore give (PT 0 0) and then 100 times the multiplier for both values.
        CADSTARFile.WriteLine("(DESIGNAREA (PT " & CInt(Me.DesignAreaLowerLeftX * CADSTAR_Multiplier) & " " & CInt(Me.DesignAreaLowerLeftY * CADSTAR_Multiplier) & ") (PT " & CInt(Me.DesignAreaWidth * CADSTAR_Multiplier) & " " & CInt(Me.DesignAreaHeight * CADSTAR_Multiplier) & "))")
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        ' The limits are multiplied without a CInt, because the properties already return
        ' Integers.
        CADSTARFile.WriteLine("(DESIGNLIMIT (PT " & (Me.DesignLimitX * CADSTAR_Multiplier) & " " & (Me.DesignLimitY * CADSTAR_Multiplier) & "))")
        Indent -= 1
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine(")")
    End Sub

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ' Defaults are applied at construction, so a new object can be written without setting
        ' anything.
        Me.GenerateDefaultInfo()
    End Sub

End Class

''' <summary>
''' Groups the layer, code and technology sections under one ASSIGNMENTS block, written in that
''' fixed order.
''' </summary>
Public Class CADSTARAssignments
    Inherits PCBAtom

    Private _LayerDefinitions As CADSTARLayerDefinitions
    Private _CodeDefinitions As CADSTARCodeDefinitions
    Private _Technology As CADSTARTechnology

    Public Property [LayerDefinitions]() As CADSTARLayerDefinitions
        Get
            Return _LayerDefinitions
        End Get
        Set(ByVal value As CADSTARLayerDefinitions)
            _LayerDefinitions = value
        End Set
    End Property

    Public Property [CodeDefinitions]() As CADSTARCodeDefinitions
        Get
            Return _CodeDefinitions
        End Get
        Set(ByVal value As CADSTARCodeDefinitions)
            _CodeDefinitions = value
        End Set
    End Property

    Public Property [Technology]() As CADSTARTechnology
        Get
            Return _Technology
        End Get
        Set(ByVal value As CADSTARTechnology)
            _Technology = value
        End Set
    End Property

    ''' <summary>
    ''' Replaces all three sections with new objects and drops anything added before. Config is
    ''' passed only to the layer definitions, and the other two share this object's format and
    ''' units.
    ''' </summary>
    Public Sub GenerateDefaultInfo(ByVal Config As ConfigDLL.CADSTAROutputConfig)
        Me.LayerDefinitions = New CADSTARLayerDefinitions(Config, Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
        Me.CodeDefinitions = New CADSTARCodeDefinitions(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
        Me.Technology = New CADSTARTechnology(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
    End Sub

    Public Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine("(ASSIGNMENTS")
        Indent += 1
        ' Sections set to Nothing are skipped, so the block can be written with only some of them.
        If Me.LayerDefinitions IsNot Nothing Then
            Me.LayerDefinitions.Write(CADSTARFile, Indent)
        End If
        If Me.CodeDefinitions IsNot Nothing Then
            Me.CodeDefinitions.Write(CADSTARFile, Indent)
        End If
        If Me.Technology IsNot Nothing Then
            Me.Technology.Write(CADSTARFile, Indent)
        End If
        Indent -= 1
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine(")")
    End Sub

    Public Sub New(ByVal Config As ConfigDLL.CADSTAROutputConfig, ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ' The three sections exist as soon as the object is built, so callers can add to
        ' CodeDefinitions without a Nothing check.
        Me.GenerateDefaultInfo(Config)
    End Sub

End Class 'CADSTARAssignments

''' <summary>
''' Holds symbol references written as one SYMDEFLIST, ten per line.
''' </summary>
Public Class CADSTARSymDefList
    Inherits PCBAtom

    Private _Symbols As List(Of String)

    Public Property [Symbols]() As List(Of String)
        Get
            Return _Symbols
        End Get
        Set(ByVal value As List(Of String))
            _Symbols = value
        End Set
    End Property

    Public Sub Add(ByVal Symbol As String)
        If Me.Symbols Is Nothing Then
            Me.Symbols = New List(Of String)
        End If
        Me.Symbols.Add(Symbol)
    End Sub

    ''' <summary>
    ''' Numbers are stored as "L" followed by the number, so 7 becomes "L7".
    ''' </summary>
    Public Sub Add(ByVal Symbol As Integer)
        If Me.Symbols Is Nothing Then
            Me.Symbols = New List(Of String)
        End If
        Me.Symbols.Add("L" & Symbol)
    End Sub

    ''' <summary>
    ''' With Symbols Nothing the output is just (SYMDEFLIST). Otherwise the first symbol follows the
    ''' keyword, lines break after every tenth symbol and after the last, and continuation lines are
    ''' indented at Indent+2. For example, 12 symbols give a line with ten, an indented line with
    ''' two, and the closing parenthesis on its own line.
    ''' </summary>
    Public Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.Write("(SYMDEFLIST")
        If Me.Symbols IsNot Nothing Then
            Indent += 2
            CADSTARFile.Write(" ")
            Dim Counter As Integer
            For Counter = 1 To Me.Symbols.Count
                CADSTARFile.Write(Me.Symbols.Item(Counter - 1))
                ' Counter is 1-based, so Mod 10 breaks after the 10th, 20th and later symbols.
                ' Symbols within a line are separated by a single space.
                If (Counter Mod 10 = 0) Or (Counter = Me.Symbols.Count) Then
                    CADSTARFile.WriteLine()
                    ' No indentation is written after the final break, so the IndentAscii call
                    ' below places the closing parenthesis at the restored level.
                    If Counter <> Me.Symbols.Count Then CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
                Else
                    CADSTARFile.Write(" ")
                End If
            Next
            Indent -= 2
            CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        End If
        CADSTARFile.WriteLine(")")
    End Sub

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class ' CADSTARSymDefList

''' <summary>
''' One folder in the hierarchy, holding the symbols listed under it.
''' </summary>
Public Class CADSTARFolder
    Inherits PCBAtom

    Private _FolderType As CADSTARFolderType
    Private _FolderNumber As Integer
    Private _FolderName As String
    ''' <summary>
    ''' The constructor always creates this list, so a folder starts out writing an empty
    ''' (SYMDEFLIST).
    ''' </summary>
    Private _SymDefList As CADSTARSymDefList

    Public Property [FolderType]() As CADSTARFolderType
        Get
            Return _FolderType
        End Get
        Set(ByVal value As CADSTARFolderType)
            _FolderType = value
        End Set
    End Property

    Public Property [FolderNumber]() As Integer
        Get
            Return _FolderNumber
        End Get
        Set(ByVal value As Integer)
            _FolderNumber = value
        End Set
    End Property

    Public Property [FolderName]() As String
        Get
            Return _FolderName
        End Get
        Set(ByVal value As String)
            _FolderName = value
        End Set
    End Property

    Public Property [SymDefList]() As CADSTARSymDefList
        Get
            Return _SymDefList
        End Get
        Set(ByVal value As CADSTARSymDefList)
            _SymDefList = value
        End Set
    End Property

    ''' <summary>
    ''' The Nothing check matters only if SymDefList was set to Nothing after construction. The
    ''' number is stored as "L" plus the number.
    ''' </summary>
    Public Sub Add(ByVal SymbolNumber As Integer)
        If Me.SymDefList Is Nothing Then Me.SymDefList = New CADSTARSymDefList(Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)
        Me.SymDefList.Add(SymbolNumber)
    End Sub

    Public Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        Select Case Me.FolderType
            ' A normal folder writes its own number with an F prefix followed by F0, the token the
            ' root folder writes. Folder number 2 therefore opens as (FOLDER F2 F0. Other
            ' FolderType values write no keyword.
            Case CADSTARFolderType.Normal : CADSTARFile.Write("(FOLDER F" & Me.FolderNumber & " F0")
            Case CADSTARFolderType.Root : CADSTARFile.Write("(ROOTFOLDER F0")
        End Select
        CADSTARFile.WriteLine(" """ & Me.FolderName & """")
        Indent += 1
        If Me.SymDefList IsNot Nothing Then
            Me.SymDefList.Write(CADSTARFile, Indent)
        End If
        Indent -= 1
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine(")")
    End Sub

    ''' <summary>
    ''' FolderNumber is not set here. CADSTARHierarchy.Add assigns it.
    ''' </summary>
    Public Sub New(ByVal tFolderType As CADSTARFolderType, ByVal tFolderName As String, ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        Me.SymDefList = New CADSTARSymDefList(Format, rUnits, sUnits, eUnits)
        Me.FolderType = tFolderType
        Me.FolderName = tFolderName
    End Sub

End Class 'CADSTARFolder

''' <summary>
''' Holds the folders in Add order. The constructor adds the root folder first.
''' </summary>
Public Class CADSTARHierarchy
    Inherits PCBAtom

    Private _Folders As List(Of CADSTARFolder)
    Private _CurrentFolderNumber As Integer

    Public Property [Folders]() As List(Of CADSTARFolder)
        Get
            Return _Folders
        End Get
        Set(ByVal value As List(Of CADSTARFolder))
            _Folders = value
        End Set
    End Property

    Public Property [CurrentFolderNumber]() As Integer
        Get
            Return _CurrentFolderNumber
        End Get
        Set(ByVal value As Integer)
            _CurrentFolderNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Found here means still searching: it starts True and turns False on a match. The first
    ''' folder with the given name is returned, or Nothing if none matches.
    ''' </summary>
    Public Function Find(ByVal FolderName As String) As CADSTARFolder
        Find = Nothing
        If Me.Folders IsNot Nothing Then
            Dim ThisFolder As CADSTARFolder
            Dim Counter As Integer
            Dim Found As Boolean
            Counter = 0
            Found = True
            While Counter < Me.Folders.Count And Found
                ThisFolder = Me.Folders.Item(Counter)
                If ThisFolder.FolderName = FolderName Then
                    Found = False
                    Find = ThisFolder
                End If
                Counter += 1
            End While
        End If
    End Function

    ''' <summary>
    ''' Each folder gets the current counter value, then the counter advances. The root is added by
    ''' the constructor with 0, so the first folder a caller adds gets 1. Any number already in the
    ''' folder is overwritten.
    ''' </summary>
    Public Sub Add(ByVal Folder As CADSTARFolder)
        Folder.FolderNumber = Me.CurrentFolderNumber
        Me.CurrentFolderNumber += 1
        If Me.Folders Is Nothing Then
            Me.Folders = New List(Of CADSTARFolder)
        End If
        Me.Folders.Add(Folder)
    End Sub

    ''' <summary>
    ''' Each call adds another folder of type Root named "root" with the next number.
    ''' </summary>
    Public Sub GenerateDefaultInfo()
        Me.Add(New CADSTARFolder(CADSTARFolderType.Root, "root", Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits))
    End Sub

    Public Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine("(HIERARCHY")
        Indent += 1
        Dim Folder As CADSTARFolder
        ' Folders are written in Add order, so the root folder written as F0 comes first.
        For Each Folder In Me.Folders
            Folder.Write(CADSTARFile, Indent)
        Next
        Indent -= 1
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine(")")
    End Sub

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ' Set to 0 before the root folder is added, so the root takes number 0, matching the F0
        ' token written by folders.
        Me.CurrentFolderNumber = 0
        Me.GenerateDefaultInfo()
    End Sub

End Class 'CADSTARHierarchy
