' Defines the enumerations that the script builder turns into command words, plus two helpers
' other code uses when formatting numbers. Each enum member only becomes text where a Select Case
' in AllegroScriptFile has a Case for it; a member with no Case there adds nothing to the command
' line. VersionIs16 groups four version values. DetermineDecimalPlaces returns a digit count per
' editor and unit system. That count serves both as an accuracy setting and as the rounding
' precision for pad dimensions.
Imports PrilaRo

Public Module AllegroFunctions

#Region "Enumerators"

    ''' <summary>
    ''' Chooses the output file extension in the AllegroScriptFile constructor: Dra and Board both
    ''' give .scr, Padstack gives .psr and ComplexPadstack gives .psx.
    ''' </summary>
    Public Enum AllegroScriptFileType
        Dra
        Padstack
        Board
        ComplexPadstack
    End Enum

    ''' <summary>
    ''' Targets for setwindow lines. AddCommandSetWindow maps every member to a window name, but
    ''' AddCommandForm writes a form name only for FormVfVis, FormCvfMain, FormPrmEdit and
    ''' FormDrawing.
    ''' </summary>
    Public Enum AllegroWindowType
        PCB
        FormDrawing
        FormPrmEdit
        FormPadEdit
        FormFind
        FormEditProp1
        FormEditProp2
        FormFindName
        FormDefinePropertySelect
        FormDefineProperty
        FormMini
        FormSubclass
        FormSubclassNonEtch
        FormVfVis
        FormCvfMain
        FormStatus
        Text
    End Enum

    Public Enum AllegroHoleType
        Circle
        OvalSlot
        RectangleSlot
    End Enum

    Public Enum AllegroPlatingType
        Non_Plated
        Plated
        PlatingOptional
    End Enum

    Public Enum AllegroGraphicDirectionType
        None
        Outward
        Inward
    End Enum

    Public Enum AllegroLabelType
        RefDes
        Device
    End Enum

    Public Enum AllegroGraphicDimensionType
        Line
        Angular
        Radial
    End Enum

    ''' <summary>
    ''' Picks the form name in FORM lines and the row used by DetermineDecimalPlaces. In
    ''' AddCommandDone, None produces a bare done line instead of a form-specific one.
    ''' </summary>
    Public Enum AllegroEditorType
        None
        PadstackEditor
        DrawingEditor
        ParameterEditor
        DefinePropertyEditor
        FormProperties1
        Find
        FindNameEditor
        Subclass
    End Enum

    Public Enum AllegroFileType
        Padstack
        Board
        PackageSymbol
        ShapeSymbol
    End Enum

    Public Enum AllegroTextJustType
        Center
        LeftBottom
    End Enum

    Public Enum AllegroNameType
        Drawing
        Form
    End Enum

    Public Enum AllegroObjectListType
        DrawingSelect
    End Enum

    Public Enum AllegroDrawingType
        Package
        Shape
    End Enum

    Public Enum AllegroYN
        Yes
        No
    End Enum

    Public Enum AllegroPolygonDirectionType
        Clockwise
        CounterClockwise
    End Enum

    Public Enum AllegroLockMode
        Line
        Line45
        Orthogonal
        Arc
    End Enum

    Public Enum AllegroPrimitiveType
        Pad
        Thermal
        Antipad
    End Enum

    Public Enum AllegroPadstackType
        SinglePad
        Through
        BlindBuried
    End Enum

    Public Enum AllegroInnerLayerType
        FixedLayer
        OptionalLayer
    End Enum

    ''' <summary>
    ''' Pad editor grid rows. InnerLayer is written as default_internal, and
    ''' AddCommandPadEditGridChange acts only on BeginLayer and EndLayer.
    ''' </summary>
    Public Enum AllegroLayerType
        BeginLayer
        InnerLayer
        EndLayer
        SoldermaskTop
        SoldermaskBottom
        PastemaskTop
        PastemaskBottom
        AssemblyTop
        AssemblyBottom
    End Enum

    Public Enum AllegroFillType
        StaticSolid
        None
    End Enum

    Public Enum AllegroGridType
        None
    End Enum

    ''' <summary>
    ''' Only Other is written by AddCommandSize; the other members leave the size field without a
    ''' value.
    ''' </summary>
    Public Enum AllegroSizeType
        Quarter_Size
        Half_Size
        Normal
        Double_Size
        Other
        Zoom_Fit
    End Enum

    Public Enum AllegroGeometryType
        Circle
        Square
        Rectangle
        Oblong
        Shape
    End Enum

    ''' <summary>
    ''' Field names for AddCommandForm. Only members that have a Case there add a field word, and
    ''' each such word is followed by a space.
    ''' </summary>
    Public Enum AllegroGUIElementType
        Ok
        Layout
        Parameter
        Checks
        Pad_Geometry
        AllVisible1
        AllVisible2
        AllVisible3
        AllVisible4
        AllVisible5
        Width
        Height
        Size
        Accuracy
        Units
        Drc_Setup
        Design
        AllColorVisible
        PinNumberVisible
        ClassList
        Current_Row
        Left
        Right
        Name
        Text
    End Enum

    ''' <summary>
    ''' Value written after the field in AddCommandForm. Value appends the numeric argument rounded
    ''' to five places, and None appends nothing. Several members are spelled differently in the
    ''' output, such as Stackup as Stack-Up and Inches as Inch.
    ''' </summary>
    Public Enum AllegroGUISetValueType
        None
        Components
        Geometry
        Manufacturing
        Areas
        Display
        Stackup
        YES
        NO
        Millimeter
        Mils
        Inches
        Microns
        Centimeters
        Value
        Other
    End Enum

    Public Enum AllegroFormType
        Parameters
        Layers
    End Enum

#End Region

    ''' <summary>
    ''' True only for the four listed version values; every other value gives False. The poly and
    ''' circle builders use it to decide whether a place-bound outline also gets a DFA_BOUND copy.
    ''' </summary>
    Public Function VersionIs16(Version As PrilaRo.AllegroVersion) As Boolean
        Return (Version = PrilaRo.AllegroVersion.ALL_RELEASE) OrElse (Version = PrilaRo.AllegroVersion.ALL_RELEASE16_2) OrElse (Version = PrilaRo.AllegroVersion.ALL_RELEASE16_3) OrElse (Version = PrilaRo.AllegroVersion.ALL_RELEASE16_5)
    End Function

    ''' <summary>
    ''' Looks up digits by editor, then by unit. Example: MILS in the ParameterEditor gives 2, so
    ''' AddCommandAccuracy writes FORM prmedit accuracy 2, while the same unit in the DrawingEditor
    ''' gives 0. Units without a Case, such as Inches, Millimeters and CENTIMETERS, get 5 in every
    ''' editor.
    ''' </summary>
    Public Function DetermineDecimalPlaces(ByVal tUnits As PrilaRo.Units, ByVal EditorType As AllegroEditorType) As Integer
        Select Case EditorType
            Case AllegroEditorType.DrawingEditor
                Select Case tUnits
                    Case PrilaRo.Units.ENGLISH, PrilaRo.Units.METRIC
                        Return 3
                    Case PrilaRo.Units.MILS, PrilaRo.Units.MICRONS
                        Return 0
                    Case Else
                        Return 5
                End Select
            Case AllegroEditorType.ParameterEditor
                Select Case tUnits
                    Case PrilaRo.Units.ENGLISH, PrilaRo.Units.METRIC
                        Return 5
                    Case PrilaRo.Units.MILS, PrilaRo.Units.MICRONS
                        Return 2
                    Case Else
                        Return 5
                End Select
            ' PadstackEditor and every other editor use this row, so a pad width in MICRONS passed
            ' with PadstackEditor is rounded to one place.
            Case Else
                Select Case tUnits
                    Case PrilaRo.Units.ENGLISH, PrilaRo.Units.METRIC
                        Return 5
                    Case PrilaRo.Units.MILS, PrilaRo.Units.MICRONS
                        Return 1
                    Case Else
                        Return 5
                End Select
        End Select
        Return 5
    End Function

End Module
