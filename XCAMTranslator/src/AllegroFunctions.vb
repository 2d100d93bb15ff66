' Shared enums, name rules and helpers for writing Allegro script files from XCAM artwork.
' DetermineExtents merges the artworks' extents into one rectangle. BuildScriptFileParameters then
' grows that rectangle into a square drawing and writes the unit, accuracy, size and origin
' commands into an AllegroScriptFile, using a different command sequence for each Allegro version.
' The other helpers give decimal places per editor and unit, shorten padstack names, and build
' fixed output file names that are upper-cased when the output config asks for it.
Option Compare Text
Imports ConfigDLL
Imports PrilaRo
Imports PrilaRo.PCBFunctions
Imports XCAMDLL
Public Module AllegroFunctions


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

    Public Enum AllegroPadstackType
        Through
        SinglePad
        BlindBuried
    End Enum

    Public Enum AllegroScriptFileType
        Dra
        Padstack
        ComplexPadstack
        Board
    End Enum

    Public Enum AllegroObjectListType
        DrawingSelect
    End Enum

    Public Enum AllegroFileType
        Board
        PackageSymbol
        Padstack
        ShapeSymbol
    End Enum


    Public Const aUnnamed As String = "unnamed"
    Public Const aReload As String = "reload"
    Public Const aBrd As String = "brd"
    Public Const aScr As String = "scr"
    Public Const aBrdExt As String = ".brd"
    Public Const aScrExt As String = ".scr"

    ''' <summary>
    ''' Maximum padstack name length enforced by FixAllegroName.
    ''' </summary>
    Public Const PadstackNameLength As Integer = 18
    Public Const ComplexNameLength As Integer = 20


    Public Enum AllegroPlatingType
        Plated
        Non_Plated
        PlatingOptional
    End Enum

    Public Enum AllegroHoleType
        Circle
        OvalSlot
        RectangleSlot
    End Enum

    Public Enum AllegroPrimitiveType
        Pad
        Thermal
        Antipad
    End Enum

    Public Enum AllegroGeometryType
        None
        Circle
        Rectangle
        Oblong
        Square
        Shape
    End Enum

    Public Enum AllegroInnerLayerType
        OptionalLayer
        FixedLayer
    End Enum

    Public Enum AllegroNameType
        Drawing
    End Enum

    Public Enum AllegroClassType
        PackageGeometry
    End Enum

    Public Enum AllegroSubclassType
        SilkScreen_Top
    End Enum

    Public Enum AllegroLabelType
        RefDes
        Device
    End Enum

    Public Enum AllegroTextJustType
        Center
    End Enum

    ''' <summary>
    ''' Selects which editor's precision rules DetermineDecimalPlaces applies and which editor a
    ''' script command targets.
    ''' </summary>
    Public Enum AllegroEditorType
        None
        PadstackEditor
        ParameterEditor
        DrawingEditor
        DefinePropertyEditor
        FormProperties1
        FindNameEditor
        Subclass
    End Enum

    ''' <summary>
    ''' Window targets passed to AddCommandSetWindow, which switch the script's focus between the
    ''' main PCB window and the individual forms.
    ''' </summary>
    Public Enum AllegroWindowType
        PCB
        FormDrawing
        FormMini
        FormDefinePropertySelect
        FormDefineProperty
        FormFind
        FormFindName
        FormEditProp1
        FormEditProp2
        FormPrmEdit
        FormPadEdit
        FormSubclass
        FormSubclassNonEtch
        FormVfVis
        FormCvfMain
        Text
        FormStatus
    End Enum

    Public Enum AllegroFormType
        Layers
        Parameters
    End Enum

    Public Enum AllegroGUIElementType
        AllColorVisible
        AllVisible1
        AllVisible2
        AllVisible3
        AllVisible4
        AllVisible5
        ClassList
        Design
        Accuracy
        PinNumberVisible
        Units
        Size
        Ok
        Width
        Height
    End Enum

    Public Enum AllegroGUISetValueType
        None
        Components
        Geometry
        Manufacturing
        Areas
        Display
        Stackup
        Value
        Other
        Millimeter
        Mils
        Inches
        Microns
        Centimeters
        YES
        NO
    End Enum

    Public Enum AllegroYN
        Yes
        No
    End Enum

    Public Enum AllegroDrawingType
        Package
        Shape
    End Enum

    Public Enum AllegroSizeType
        Other
    End Enum

    Public Enum AllegroFillType
        StaticSolid
    End Enum

    Public Enum AllegroLockMode
        Line
        Line45
        Orthogonal
        Arc
    End Enum

    Public Enum AllegroGridType
        None
    End Enum

    ''' <summary>
    ''' Picks the decimal count from the editor first and then the unit group. Inches and METRIC get
    ''' 3 in the drawing editor and 5 elsewhere. MILS and MICRONS get 0 in the drawing editor, 2 in
    ''' the parameter editor and 1 in any other editor. Any other unit gives 5 in every editor.
    ''' </summary>
    Public Function DetermineDecimalPlaces(ByVal tUnits As PrilaRo.Units, ByVal EditorType As AllegroEditorType) As Integer
        Select Case EditorType
            Case AllegroEditorType.DrawingEditor
                Select Case tUnits
                    Case PrilaRo.Units.Inches, PrilaRo.Units.METRIC
                        Return 3
                    Case PrilaRo.Units.MILS, PrilaRo.Units.MICRONS
                        Return 0
                    Case Else
                        Return 5
                End Select
            Case AllegroEditorType.ParameterEditor
                Select Case tUnits
                    Case PrilaRo.Units.Inches, PrilaRo.Units.METRIC
                        Return 5
                    Case PrilaRo.Units.MILS, PrilaRo.Units.MICRONS
                        Return 2
                    Case Else
                        Return 5
                End Select
            Case Else
                Select Case tUnits
                    Case PrilaRo.Units.Inches, PrilaRo.Units.METRIC
                        Return 5
                    Case PrilaRo.Units.MILS, PrilaRo.Units.MICRONS
                        Return 1
                    Case Else
                        Return 5
                End Select
        End Select
        Return 5
    End Function
    ''' <summary>
    ''' Padstack names longer than PadstackNameLength first lose their underscores, and if still too
    ''' long keep only their last 18 characters. For example, a 22-character name with two
    ''' underscores drops to 20, then its first 2 characters are cut. Other file types come back
    ''' unchanged. Filename must not be Nothing, because .Length is read on it.
    ''' </summary>
    Public Function FixAllegroName(ByVal Filename As String, ByVal FileType As AllegroFileType) As String
        Dim sTemp As String = Filename
        Select Case FileType
            Case AllegroFileType.Padstack
                If sTemp.Length > PadstackNameLength Then
                    sTemp = sTemp.Replace("_", "")
                End If
                If sTemp.Length > PadstackNameLength Then
                    sTemp = sTemp.Substring(sTemp.Length - PadstackNameLength, PadstackNameLength)
                End If
            Case AllegroFileType.ShapeSymbol

        End Select
        Return sTemp
    End Function
    ''' <summary>
    ''' True for the 16.x releases (Allegro16_0, Allegro16_01, Allegro16_2, Allegro16_3 and
    ''' Allegro16_5); every other version gives False.
    ''' </summary>
    Public Function VersionIs16(ByVal Version As AllegroVersion) As Boolean
        Dim bVersionIs16 As Boolean = False
        Select Case Version
            Case AllegroVersion.Allegro16_0, _
            AllegroVersion.Allegro16_01, _
            AllegroVersion.Allegro16_2, _
            AllegroVersion.Allegro16_3, _
            AllegroVersion.Allegro16_5
                bVersionIs16 = True
        End Select
        Return bVersionIs16
    End Function
    ''' <summary>
    ''' This getter and the ones after it return a fixed lower-case file name, which is upper-cased
    ''' as a whole when aOutputConfig.UpperCase is set.
    ''' </summary>
    Public Function GetReloadBrdString(ByVal aOutputConfig As AllegroOutputConfig) As String
        Dim sTemp As String = "reloadbrd"
        If aOutputConfig.UpperCase Then sTemp = sTemp.ToUpper()
        Return sTemp
    End Function

    Public Function GetUnnamedBrdString(ByVal aOutputConfig As AllegroOutputConfig) As String
        Dim sTemp As String = "unnamedbrd"
        If aOutputConfig.UpperCase Then sTemp = sTemp.ToUpper()
        Return sTemp
    End Function

    Public Function GetUnnamedBrdExtString(ByVal aOutputConfig As AllegroOutputConfig) As String
        Dim sTemp As String = "unnamed.brd"
        If aOutputConfig.UpperCase Then sTemp = sTemp.ToUpper()
        Return sTemp
    End Function

    Public Function GetUnnamedBrdScrExtString(ByVal aOutputConfig As AllegroOutputConfig) As String
        ' The second ToUpper is needed because aScrExt is lower case, so the result is either
        ' "unnamedbrd.scr" or "UNNAMEDBRD.SCR".
        Dim sTemp As String = GetUnnamedBrdString(aOutputConfig) & AllegroFunctions.aScrExt
        If aOutputConfig.UpperCase Then sTemp = sTemp.ToUpper()
        Return sTemp
    End Function

    Public Function GetReloadBrdScrExtString(ByVal aOutputConfig As AllegroOutputConfig) As String
        Dim sTemp As String = "reloadbrd.scr"
        If aOutputConfig.UpperCase Then sTemp = sTemp.ToUpper()
        Return sTemp
    End Function

    Public Function GetAllegroLoadBatString(ByVal aOutputConfig As AllegroOutputConfig) As String
        Dim sTemp As String = "allegroload.bat"
        If aOutputConfig.UpperCase Then sTemp = sTemp.ToUpper()
        Return sTemp
    End Function

    ''' <summary>
    ''' Returns True only when no switch is False, so a Nothing or empty list also counts as all
    ''' rounded. The loop stops at the first False.
    ''' </summary>
    Public Function AllRoundedCorners(ByVal CornerSwitches As List(Of Boolean)) As Boolean

        Dim R As Boolean = True

        If CornerSwitches Is Nothing Then Return R

        Dim x As Integer = 0
        Do While R And x < CornerSwitches.Count
            Dim Switch As Boolean = CornerSwitches.Item(x)
            If Switch = False Then R = False
            x += 1
        Loop

        Return R

    End Function
    Private Sub oldExpandExtents(ByRef Extents As RectangleF, ByVal Value As Double)

        Extents.X = Extents.X - CSng(Value)
        Extents.Y = Extents.Y + CSng(Value)
        Extents.Width = Extents.Width + (CSng(Value) * 2)
        Extents.Height = Extents.Height + (CSng(Value) * 2)

    End Sub
    ''' <summary>
    ''' Turns the extents into a square drawing size and leaves X and Y untouched. Width and height
    ''' are doubled and Value is added once, the larger of the two is kept, and the result is raised
    ''' to at least 2*Value. Example: width 3, height 1, Value 5 gives 11 and 7, so the square is 11
    ''' by 11, which is above the minimum of 10.
    ''' </summary>
    Private Sub ExpandExtents(ByRef Extents As RectangleF, ByVal Value As Double)

        Dim Minimum As Double = 2 * Value
        Extents.Width = (Extents.Width * 2) + CSng(Value)
        Extents.Height = (Extents.Height * 2) + CSng(Value)

        If Extents.Height > Extents.Width Then Extents.Width = Extents.Height

        If Extents.Width < Minimum Then Extents.Width = CSng(Minimum)

        Extents.Height = Extents.Width

    End Sub
    ''' <summary>
    ''' Starts from an empty RectangleF and folds each artwork's extents into it through
    ''' XCAM.ExpandExtents. A Nothing or empty list returns the empty rectangle.
    ''' </summary>
    Public Function DetermineExtents(ByVal xArtworks As List(Of XCAMArtwork)) As RectangleF

        Dim Extents As New RectangleF

        If Not xArtworks Is Nothing Then

            For Each xArtwork As XCAMArtwork In xArtworks
                Dim ArtworkExtent As RectangleF = xArtwork.Extents(Nothing)
                XCAM.ExpandExtents(Extents, ArtworkExtent)
            Next

        End If

        Return Extents

    End Function

    ''' <summary>
    ''' Extents is a structure passed ByVal, so the squaring done by ExpandExtents changes only this
    ''' local copy and not the caller's rectangle. If the version matches no branch, only the blank
    ''' line and the comment are written.
    ''' </summary>
    Public Sub BuildScriptFileParameters(ByVal Extents As RectangleF, ByVal ScriptFile As AllegroScriptFile, ByVal aOutputConfig As AllegroOutputConfig, ByVal FileType As AllegroFileType, ByVal sUnits As Units)

        Dim Version As AllegroVersion = aOutputConfig.Version

        ' The margin is 5 inches, expressed in the output units so that it matches the width and
        ' height written later.
        ExpandExtents(Extents, ConvertUnits(5, Units.Inches, sUnits))

        ScriptFile.AddCommandBlankLine()
        ScriptFile.AddCommandComment("Drawing Parameters")

        'Could be worse than this. There are two different methods to get the
        'drawing size.

        If Version = AllegroVersion.Allegro16_0 Or _
           Version = AllegroVersion.Allegro16_01 Or _
           Version = AllegroVersion.Allegro16_2 Or _
           Version = AllegroVersion.Allegro16_3 Or _
           Version = AllegroVersion.Allegro16_5 Then

            'If the file is a shape symbol the General edit command is not issued.
            If FileType <> AllegroFunctions.AllegroFileType.ShapeSymbol Then
                ScriptFile.AddCommandGeneralEdit()
            End If

            ' Parameter-editor sequence: it first places the drawing corner 5 inches below and
            ' left of the origin, then sets the square size, then moves the corner to minus half
            ' the size so the drawing is centred on 0,0.
            ScriptFile.AddCommandParameterEditor()
            ScriptFile.AddCommandSetWindow(AllegroWindowType.FormPrmEdit)
            ScriptFile.AddCommandDesign(AllegroEditorType.ParameterEditor)
            ScriptFile.AddCommandUnits(AllegroEditorType.ParameterEditor, FileType, sUnits)
            ScriptFile.AddCommandAccuracy(AllegroEditorType.ParameterEditor, sUnits)
            ScriptFile.AddCommandSize(AllegroEditorType.ParameterEditor, AllegroSizeType.Other)
            ScriptFile.AddCommandPrmEditX(ConvertUnits(-5, Units.Inches, sUnits))
            ScriptFile.AddCommandPrmEditY(ConvertUnits(-5, Units.Inches, sUnits))
            ScriptFile.AddCommandWidth(AllegroEditorType.ParameterEditor, Extents.Width)
            ScriptFile.AddCommandHeight(AllegroEditorType.ParameterEditor, Extents.Height)
            ScriptFile.AddCommandPrmEditX(-Extents.Width / 2)
            ScriptFile.AddCommandPrmEditY(-Extents.Height / 2)
            ScriptFile.AddCommandDone(AllegroEditorType.ParameterEditor)
            ScriptFile.AddCommandSetWindow(AllegroWindowType.PCB)
        ElseIf Version = AllegroVersion.Allegro15_1 Then
            ' Same size-and-centre sequence as the 16.x branch, but through the drawing-parameter
            ' form, which also needs the drawing type chosen first.
            ScriptFile.AddCommandDrawingParameter()
            ScriptFile.AddCommandSetWindow(AllegroWindowType.FormDrawing)
            If FileType = AllegroFileType.ShapeSymbol Then
                ScriptFile.AddCommandSetDrawingType(AllegroDrawingType.Shape)
            Else
                ScriptFile.AddCommandSetDrawingType(AllegroDrawingType.Package)
            End If
            ScriptFile.AddCommandUnits(AllegroEditorType.DrawingEditor, FileType, sUnits)
            ScriptFile.AddCommandAccuracy(AllegroEditorType.DrawingEditor, sUnits)
            ScriptFile.AddCommandSize(AllegroEditorType.DrawingEditor, AllegroSizeType.Other)
            ScriptFile.AddCommandDrawingX(ConvertUnits(-5, Units.Inches, sUnits))
            ScriptFile.AddCommandDrawingY(ConvertUnits(-5, Units.Inches, sUnits))
            ScriptFile.AddCommandWidth(AllegroEditorType.DrawingEditor, Extents.Width)
            ScriptFile.AddCommandHeight(AllegroEditorType.DrawingEditor, Extents.Height)
            ScriptFile.AddCommandDrawingX(-Extents.Width / 2)
            ScriptFile.AddCommandDrawingY(-Extents.Height / 2)
            ScriptFile.AddCommandDone(AllegroEditorType.DrawingEditor)
            ScriptFile.AddCommandSetWindow(AllegroWindowType.PCB)
        ElseIf Version = AllegroVersion.Allegro14_2 Or _
                Version = AllegroVersion.Allegro15_0 Or _
                Version = AllegroVersion.Allegro16_0 Or _
                Version = AllegroVersion.Allegro16_0 Or _
                Version = AllegroVersion.Allegro16_01 Or _
                Version = AllegroVersion.Allegro16_01 Or _
                Version = AllegroVersion.Allegro16_2 Or _
                Version = AllegroVersion.Allegro16_3 Then

            ' The 16.x values listed here are already taken by the first branch, so in practice
            ' only Allegro14_2 and Allegro15_0 run this sequence.
            ScriptFile.AddCommandBlankLine()
            ScriptFile.AddCommandComment("Set Units")
            ScriptFile.AddCommandSetWindow(AllegroWindowType.PCB)
            ScriptFile.AddCommandTrapSize(1425)
            ScriptFile.AddCommandDrawingParameter()
            ScriptFile.AddCommandSetWindow(AllegroWindowType.FormDrawing)
            ScriptFile.AddCommandUnits(AllegroEditorType.DrawingEditor, FileType, sUnits)
            ScriptFile.AddCommandAccuracy(AllegroEditorType.ParameterEditor, sUnits)
            ScriptFile.AddCommandSize(AllegroEditorType.ParameterEditor, AllegroSizeType.Other)
            ' These older versions set width and height through generic form commands rather than
            ' the dedicated editor commands.
            ScriptFile.AddCommandForm(AllegroWindowType.FormDrawing, AllegroGUIElementType.Width, AllegroGUISetValueType.Value, Extents.Width, -1)
            ScriptFile.AddCommandForm(AllegroWindowType.FormDrawing, AllegroGUIElementType.Height, AllegroGUISetValueType.Value, Extents.Height, -1)
            ScriptFile.AddCommandDone(AllegroEditorType.DrawingEditor)
            ScriptFile.AddCommandSetWindow(AllegroWindowType.PCB)
            ScriptFile.AddCommandTrapSize(41360)

            ScriptFile.AddCommandBlankLine()
            ScriptFile.AddCommandComment("Set Origin")
            ScriptFile.AddCommandSetWindow(AllegroWindowType.PCB)
            ScriptFile.AddCommandTrapSize(1628)
            ScriptFile.AddCommandStatus()
            ScriptFile.AddCommandSetWindow(AllegroWindowType.FormStatus)
            ScriptFile.AddCommandFormStatusDone()
            ScriptFile.AddCommandSetWindow(AllegroWindowType.PCB)
            ScriptFile.AddCommandDrawingParameter()
            ScriptFile.AddCommandSetWindow(AllegroWindowType.FormDrawing)
            ' The origin is moved using Right and Top. These come from the caller's X and Y, which
            ' ExpandExtents keeps, plus the squared size.
            ScriptFile.AddCommandFormDrawingMoveX(Extents.Right)
            ScriptFile.AddCommandFormDrawingMoveY(Extents.Top)
            ScriptFile.AddCommandDone(AllegroEditorType.DrawingEditor)
            ScriptFile.AddCommandSetWindow(AllegroWindowType.PCB)
            ScriptFile.AddCommandTrapSize(1628)
        End If


    End Sub

    ''' <summary>
    ''' Returns Nothing, not an empty list, when the input is Nothing or empty, because the list is
    ''' only created when the first clone is added. SetLayer("TOP") is applied to each clone, not to
    ''' the input artwork.
    ''' </summary>
    Public Function CloneArtworks(ByVal xArtworks As List(Of XCAMArtwork)) As List(Of XCAMArtwork)
        Dim RArtworks As List(Of XCAMArtwork) = Nothing

        If Not xArtworks Is Nothing Then

            For Each xArtwork As XCAMArtwork In xArtworks
                Dim NArtwork As XCAMArtwork = xArtwork.Clone()
                NArtwork.SetLayer("TOP")
                If RArtworks Is Nothing Then RArtworks = New List(Of XCAMArtwork)
                RArtworks.Add(NArtwork)
            Next

        End If

        Return RArtworks

    End Function

End Module
