' Accumulates the lines of an editor script in memory and writes them to one file with a comment
' header and footer. The constructor fixes the output path and version. The AddCommand methods
' each format one line and append it through AddCommand, so the order of calls is the order of
' lines in the script. Builders reached from BuildDraScriptFileGraphic turn one artwork item into
' a full sequence: a create command, a switch to Form.mini to set class, subclass and width or
' fill, a switch back to pcb, point picks and a closing done. Layer names are mapped to subclasses
' and then to configured names, and place-bound and route keepout outlines are drawn twice. Option
' Compare Text makes every string comparison and string Select Case in the class ignore case.
Option Compare Text

Imports System.IO
Imports Geometry
Imports PrilaRo

Public Class AllegroScriptFile

#Region "Properties"
    ''' <summary>
    ''' Full output path, built in the constructor from the library directory and the cased file
    ''' name. Write opens it and WriteHeader prints it, so setting Filename before Write sends the
    ''' script elsewhere.
    ''' </summary>
    Private _Filename As String
    Public Property Filename As String
        Get
            Return _Filename
        End Get
        Set(value As String)
            _Filename = value
        End Set
    End Property

    ''' <summary>
    ''' Base name given to the constructor, kept without extension or case change.
    ''' </summary>
    Private _Name As String
    Public Property Name As String
        Get
            Return _Name
        End Get
        Set(value As String)
            _Name = value
        End Set
    End Property

    ''' <summary>
    ''' Copied from the configuration in the constructor and read only by WriteHeader for the
    ''' version line. AddCommandMiniPadName has a parameter of the same name that hides this field
    ''' inside that method.
    ''' </summary>
    Private aVersion As PrilaRo.AllegroVersion
#End Region

#Region "Private functions"
    ''' <summary>
    ''' Gives numbers near zero a fixed form. Any value whose magnitude is below 1E-06 is formatted
    ''' with one decimal, so 0 becomes 0.0 and 3E-07 becomes 0.0 instead of exponent notation.
    ''' Larger values use the default ToString of the current culture. Only AddCommandPathStartSkill
    ''' calls it.
    ''' </summary>
    Private Function Double2String(ByVal d As Double) As String
        Dim sVal As String = ""
        Dim LimitD As Double = 0.000001

        If Math.Abs(d) < LimitD Then
            sVal = d.ToString("F1")
        Else
            sVal = d.ToString
        End If

        Return sVal
    End Function
#End Region

#Region "Public functions"
#Region "Commands"
    ''' <summary>
    ''' Script body in emission order. It stays Nothing until the first AddCommand; if it is still
    ''' Nothing, Write writes only the header and footer.
    ''' </summary>
    Private Commands As List(Of String)

    ''' <summary>
    ''' Single entry point for every command method. Lines are stored exactly as given, without
    ''' checking, and an empty string becomes a blank line in the file.
    ''' </summary>
    Public Sub AddCommand(ByVal Command As String)
        If Commands Is Nothing Then
            Commands = New List(Of String)
        End If

        Commands.Add(Command)
    End Sub

    Public Sub AddCommandNew()
        AddCommand("new")
    End Sub

    Public Sub AddCommandPseNew()
        AddCommand("pse_new")
    End Sub

    Public Sub AddCommandPseSave()
        AddCommand("pse_save")
    End Sub

    Public Sub AddCommandPseExit()
        AddCommand("pse_exit")
    End Sub

    Public Sub AddCommandOpen()
        AddCommand("open")
    End Sub

    Public Sub AddCommandAddLine()
        AddCommand("add line")
    End Sub

    ''' <summary>
    ''' The arc command is the rarc form. BuildDraScriptFilePoly and BuildDraScriptFileArc follow it
    ''' with a center pick, a start pick and an angle.
    ''' </summary>
    Public Sub AddCommandAddArc()
        AddCommand("add rarc")
    End Sub

    Public Sub AddCommandAddCircle()
        AddCommand("add circle")
    End Sub

    Public Sub AddCommandColor()
        AddCommand("Color")
    End Sub

#Region "Form Commands"
    ''' <summary>
    ''' Builds FORM &lt;form&gt; [number] &lt;field&gt; &lt;value&gt;. The form name is written only
    ''' for FormVfVis, FormCvfMain, FormPrmEdit or FormDrawing. Example: FormPrmEdit, Units, Mils
    ''' gives FORM prmedit units Mils. FormDrawing, Width, Value with 12.3456789 gives FORM drawing
    ''' width 12.34568. With SetValue None the line ends in the field word and its trailing space.
    ''' </summary>
    Public Sub AddCommandForm(ByVal WindowType As AllegroFunctions.AllegroWindowType, _
                              ByVal ElementType As AllegroFunctions.AllegroGUIElementType, _
                              ByVal SetValue As AllegroFunctions.AllegroGUISetValueType, _
                              Optional ByVal Value As Double = 0, _
                              Optional ByVal FormNumber As Integer = -1)

        Dim sCommand As String = "FORM "

        Select Case WindowType
            Case AllegroWindowType.FormVfVis
                sCommand += "vf_vis "
            Case AllegroWindowType.FormCvfMain
                sCommand += "cvf_main "
            Case AllegroWindowType.FormPrmEdit
                sCommand += "prmedit "
            Case AllegroWindowType.FormDrawing
                sCommand += "drawing "
        End Select

        ' -1 means no form number. Any other value, 0 included, is written between the form name
        ' and the field.
        If FormNumber <> -1 Then
            sCommand += FormNumber & " "
        End If

        Select Case ElementType
            Case AllegroGUIElementType.AllColorVisible
                sCommand += "all_colorvisible "
            Case AllegroGUIElementType.ClassList
                sCommand += "class_list "
            Case AllegroGUIElementType.AllVisible1
                sCommand += "all_visible1 "
            Case AllegroGUIElementType.AllVisible2
                sCommand += "all_visible2 "
            Case AllegroGUIElementType.AllVisible3
                sCommand += "all_visible3 "
            Case AllegroGUIElementType.AllVisible4
                sCommand += "all_visible4 "
            Case AllegroGUIElementType.AllVisible5
                sCommand += "all_visible5 "
            Case AllegroGUIElementType.PinNumberVisible
                sCommand += "package_geometry/pin_number/visible "
            Case AllegroGUIElementType.Design
                sCommand += "design "
            Case AllegroGUIElementType.Accuracy
                sCommand += "accuracy "
            Case AllegroGUIElementType.Ok
                sCommand += "ok "
            Case AllegroGUIElementType.Units
                sCommand += "units "
            Case AllegroGUIElementType.Size
                sCommand += "size "
            Case AllegroGUIElementType.Width
                sCommand += "width "
            Case AllegroGUIElementType.Height
                sCommand += "height "
        End Select

        Select Case SetValue
            Case AllegroGUISetValueType.Components
                sCommand += "Components"
            Case AllegroGUISetValueType.Geometry
                sCommand += "Geometry"
            Case AllegroGUISetValueType.Manufacturing
                sCommand += "Manufacturing"
            Case AllegroGUISetValueType.Areas
                sCommand += "Areas"
            Case AllegroGUISetValueType.Display
                sCommand += "Display"
            Case AllegroGUISetValueType.Stackup
                sCommand += "Stack-Up"
            Case AllegroGUISetValueType.YES
                sCommand += "YES"
            Case AllegroGUISetValueType.NO
                sCommand += "NO"
            Case AllegroGUISetValueType.Millimeter
                sCommand += "Millimeter"
            Case AllegroGUISetValueType.Mils
                sCommand += "Mils"
            Case AllegroGUISetValueType.Inches
                sCommand += "Inch"
            Case AllegroGUISetValueType.Microns
                sCommand += "Micron"
            Case AllegroGUISetValueType.Centimeters
                sCommand += "Centimeter"
            Case AllegroGUISetValueType.Other
                sCommand += "Other"
            Case AllegroGUISetValueType.Value
                ' CStr formats the rounded value with the current culture, so the decimal
                ' separator follows the machine's regional settings. The & concatenations of
                ' numbers elsewhere in this class behave the same way.
                sCommand &= CStr(Math.Round(Value, 5))
            Case AllegroGUISetValueType.None
        End Select

        AddCommand(sCommand)
    End Sub

    ''' <summary>
    ''' The class text goes in unquoted, so a class such as PACKAGE GEOMETRY keeps its space in the
    ''' line.
    ''' </summary>
    Public Sub AddCommandMiniSetClass(ByVal ClassType As String)
        Dim sCommand As String = "FORM mini class " & ClassType

        AddCommand(sCommand)
    End Sub

    Public Sub AddCommandMiniSetSubclass(ByVal Subclass As String)
        AddCommand("FORM mini subclass " & Subclass)
    End Sub

    ''' <summary>
    ''' The width is concatenated without rounding, unlike most other numeric FORM lines, which
    ''' round to five places.
    ''' </summary>
    Public Sub AddCommandMiniSetLineWidth(ByVal LineWidth As Double)
        AddCommand("FORM mini line_width " & LineWidth)
    End Sub

    ''' <summary>
    ''' Lower-case label names. AddCommandMiniClass writes the matching classes as REF DES and
    ''' DEVICE TYPE.
    ''' </summary>
    Public Sub AddCommandLabel(ByVal LabelType As AllegroFunctions.AllegroLabelType)
        Dim sCommand As String = "Label "

        Select Case LabelType
            Case AllegroFunctions.AllegroLabelType.RefDes
                sCommand += "refdes"
            Case AllegroFunctions.AllegroLabelType.Device
                sCommand += "device"
        End Select

        AddCommand(sCommand)
    End Sub

    ''' <summary>
    ''' Puts the file name in double quotes and appends the drawing type, also quoted. Padstack has
    ''' no Case, so it gives only the quoted name.
    ''' </summary>
    Public Sub AddCommandNewDrawFillin(ByVal Filename As String, ByVal Type As AllegroFunctions.AllegroFileType)
        Dim sCommand As String = "newdrawfillin """ & Filename & """"

        Select Case Type
            Case AllegroFunctions.AllegroFileType.Board
                sCommand += " ""Board"""
            Case AllegroFunctions.AllegroFileType.PackageSymbol
                sCommand += " ""Package Symbol"""
            Case AllegroFunctions.AllegroFileType.ShapeSymbol
                sCommand += " ""Shape Symbol"""
        End Select

        AddCommand(sCommand)
    End Sub

    Public Sub AddCommandSave()
        AddCommand("save")
    End Sub

    Public Sub AddCommandSaveAs()
        AddCommand("save_as")
    End Sub

    ''' <summary>
    ''' Writes lower-case form.padedit with a trailing space, while AddCommandSetWindow writes
    ''' Form.padedit for the same window.
    ''' </summary>
    Public Sub AddCommandPadEditSetWindow()
        AddCommand("setwindow form.padedit ")
    End Sub

    Public Sub AddCommandBlankLine()
        AddCommand("")
    End Sub

    ''' <summary>
    ''' Quotes the text as one argument. The AllegroYN overload writes an unquoted yes or no
    ''' instead.
    ''' </summary>
    Public Sub AddCommandFillin(ByVal tString As String)
        Dim sCommand As String = "fillin """ & tString & """"
        AddCommand(sCommand)
    End Sub

    Public Sub AddCommandFillin(ByVal tBool As AllegroFunctions.AllegroYN)
        Dim sCommand As String = "fillin"

        Select Case tBool
            Case AllegroYN.Yes
                sCommand += " yes"
            Case AllegroYN.No
                sCommand += " no"
        End Select

        AddCommand(sCommand)
    End Sub

    Public Sub AddCommandParameterEditor()
        AddCommand("prmed")
    End Sub

    Public Sub AddCommandDrawingParameter()
        AddCommand("drawing param")
    End Sub

    ''' <summary>
    ''' Only SizeType Other adds a value, giving for example FORM drawing size Other; every other
    ''' size type ends the line at size. Editor types other than DrawingEditor and ParameterEditor
    ''' add no form name.
    ''' </summary>
    Public Sub AddCommandSize(ByVal EditorType As AllegroFunctions.AllegroEditorType, ByVal SizeType As AllegroFunctions.AllegroSizeType)
        Dim sCommand As String = "FORM "

        Select Case EditorType
            Case AllegroEditorType.DrawingEditor
                sCommand += "drawing"
            Case AllegroEditorType.ParameterEditor
                sCommand += "prmedit"
        End Select

        sCommand += " size"

        Select Case SizeType
            Case AllegroFunctions.AllegroSizeType.Other
                sCommand += " Other"
        End Select

        AddCommand(sCommand)
    End Sub
    Public Sub AddCommandSetDrawingType(ByVal DrawingType As AllegroFunctions.AllegroDrawingType)
        Dim sCommand As String = "FORM drawing type"

        Select Case DrawingType
            Case AllegroDrawingType.Package
                sCommand += " Package"
            Case AllegroDrawingType.Shape
                sCommand += " Shape"
        End Select

        AddCommand(sCommand)
    End Sub
    ''' <summary>
    ''' Uses its own digit table, separate from DetermineDecimalPlaces: METRIC and Millimeters give
    ''' 4, MILS 2, Inches 3 and MICRONS 1. Any other unit, such as ENGLISH or CENTIMETERS, leaves
    ''' the line ending in a space with no number.
    ''' </summary>
    Public Sub AddCommandPadEditDecimalPlaces(ByVal tUnits As PrilaRo.Units)
        Dim sCommand As String = "FORM padedit decimal_places "

        Select Case tUnits
            Case PrilaRo.Units.METRIC, PrilaRo.Units.Millimeters
                sCommand += "4"
            Case PrilaRo.Units.MILS
                sCommand += "2"
            Case PrilaRo.Units.Inches
                sCommand += "3"
            Case PrilaRo.Units.MICRONS
                sCommand += "1"
        End Select

        AddCommand(sCommand)
    End Sub

    ''' <summary>
    ''' The accuracy number comes from DetermineDecimalPlaces for the same editor. DrawingEditor
    ''' with METRIC writes FORM drawing accuracy 3, and ParameterEditor with METRIC writes FORM
    ''' prmedit accuracy 5.
    ''' </summary>
    Public Sub AddCommandAccuracy(ByVal EditorType As AllegroFunctions.AllegroEditorType, ByVal tUnits As PrilaRo.Units)
        Dim sCommand As String = "FORM "

        Select Case EditorType
            Case AllegroEditorType.DrawingEditor
                sCommand += "drawing"
            Case AllegroEditorType.ParameterEditor
                sCommand += "prmedit"
        End Select

        sCommand += " accuracy " & AllegroFunctions.DetermineDecimalPlaces(tUnits, EditorType)

        AddCommand(sCommand)
    End Sub

    ''' <summary>
    ''' The enum chooses the suffix after inner_layer_, giving inner_layer_fixed YES or
    ''' inner_layer_opt YES; only the chosen option is set.
    ''' </summary>
    Public Sub AddCommandPadEditInnerLayerType(ByVal Type As AllegroFunctions.AllegroInnerLayerType)
        Dim sCommand As String = "FORM padedit inner_layer_"

        Select Case Type
            Case AllegroInnerLayerType.FixedLayer
                sCommand += "fixed YES"
            Case AllegroInnerLayerType.OptionalLayer
                sCommand += "opt YES"
        End Select

        AddCommand(sCommand)
    End Sub

    ''' <summary>
    ''' Sets one padstack type to YES, using one of the three field names single, through_hole or
    ''' blind_buried.
    ''' </summary>
    Public Sub AddCommandPadEditPadstackType(ByVal PadstackType As AllegroFunctions.AllegroPadstackType)
        Dim sCommand As String = "FORM padedit "

        Select Case PadstackType
            Case AllegroFunctions.AllegroPadstackType.SinglePad
                sCommand += "single YES"
            Case AllegroFunctions.AllegroPadstackType.Through
                sCommand += "through_hole YES"
            Case AllegroFunctions.AllegroPadstackType.BlindBuried
                sCommand += "blind_buried YES"
        End Select

        AddCommand(sCommand)
    End Sub

    ''' <summary>
    ''' Rounded to five places before concatenation, so 1.234567 is written as 1.23457.
    ''' </summary>
    Public Sub AddCommandWidth(ByVal EditorType As AllegroFunctions.AllegroEditorType, ByVal Width As Double)
        Dim sCommand As String = "FORM "

        Select Case EditorType
            Case AllegroEditorType.DrawingEditor
                sCommand += "drawing"
            Case AllegroEditorType.ParameterEditor
                sCommand += "prmedit"
        End Select

        sCommand += " width " & Math.Round(Width, 5)

        AddCommand(sCommand)
    End Sub

    Public Sub AddCommandHeight(ByVal EditorType As AllegroFunctions.AllegroEditorType, ByVal Height As Double)
        Dim sCommand As String = "FORM "

        Select Case EditorType
            Case AllegroEditorType.DrawingEditor
                sCommand += "drawing"
            Case AllegroEditorType.ParameterEditor
                sCommand += "prmedit"
        End Select

        sCommand += " height " & Math.Round(Height, 5)

        AddCommand(sCommand)
    End Sub

    ''' <summary>
    ''' The x, y, move_x and move_y setters for the prmedit and drawing forms all round to five
    ''' places and format the value with the current culture.
    ''' </summary>
    Public Sub AddCommandPrmEditX(ByVal X As Double)
        AddCommand("FORM prmedit x " & Math.Round(X, 5))
    End Sub

    Public Sub AddCommandPrmEditY(ByVal Y As Double)
        AddCommand("FORM prmedit y " & Math.Round(Y, 5))
    End Sub

    Public Sub AddCommandPrmEditMoveX(ByVal MoveX As Double)
        AddCommand("FORM prmedit move_x " & Math.Round(MoveX, 5))
    End Sub

    Public Sub AddCommandPrmEditMoveY(ByVal MoveY As Double)
        AddCommand("FORM prmedit move_y " & Math.Round(MoveY, 5))
    End Sub
    Public Sub AddCommandFormDrawingMoveX(ByVal MoveX As Double)
        AddCommand("FORM drawing move_x " & Math.Round(MoveX, 5))
    End Sub

    Public Sub AddCommandFormDrawingMoveY(ByVal MoveY As Double)
        AddCommand("FORM drawing move_y " & Math.Round(MoveY, 5))
    End Sub
    Public Sub AddCommandDrawingX(ByVal X As Double)
        AddCommand("FORM drawing x " & Math.Round(X, 5))
    End Sub

    Public Sub AddCommandDrawingY(ByVal Y As Double)
        AddCommand("FORM drawing y " & Math.Round(Y, 5))
    End Sub

    Public Sub AddCommandPadEditChangeForm(ByVal FormType As AllegroFunctions.AllegroFormType)
        Dim sCommand As String = "FORM padedit "

        Select Case FormType
            Case AllegroFormType.Layers
                sCommand += "layers"
            Case AllegroFormType.Parameters
                sCommand += "parameters"
        End Select

        AddCommand(sCommand)
    End Sub

    ''' <summary>
    ''' Selects a grid row by name. InnerLayer maps to default_internal, and the mask and assembly
    ''' rows use upper-case names.
    ''' </summary>
    Public Sub AddCommandPadEditGridRow(ByVal LayerType As AllegroFunctions.AllegroLayerType)
        Dim sCommand As String = "FORM padedit grid row "

        Select Case LayerType
            Case AllegroLayerType.BeginLayer
                sCommand += "begin_layer"
            Case AllegroLayerType.InnerLayer
                sCommand += "default_internal"
            Case AllegroLayerType.EndLayer
                sCommand += "end_layer"
            Case AllegroLayerType.SoldermaskTop
                sCommand += "SOLDERMASK_TOP"
            Case AllegroLayerType.SoldermaskBottom
                sCommand += "SOLDERMASK_BOTTOM"
            Case AllegroLayerType.PastemaskTop
                sCommand += "PASTEMASK_TOP"
            Case AllegroLayerType.PastemaskBottom
                sCommand += "PASTEMASK_BOTTOM"
            Case AllegroLayerType.AssemblyTop
                sCommand += "ASSEMBLY_TOP"
            Case AllegroLayerType.AssemblyBottom
                sCommand += "ASSEMBLY_BOTTOM"
        End Select

        AddCommand(sCommand)
    End Sub

    ''' <summary>
    ''' Only BeginLayer and EndLayer add text; for example, BeginLayer gives FORM padedit grid
    ''' change begin_layer,begin_layer TOP. Any other layer type leaves just the prefix.
    ''' </summary>
    Public Sub AddCommandPadEditGridChange(ByVal LayerType As AllegroFunctions.AllegroLayerType)
        Dim sCommand As String = "FORM padedit grid change "

        Select Case LayerType
            Case AllegroLayerType.BeginLayer
                sCommand += "begin_layer,begin_layer TOP"
            Case AllegroLayerType.EndLayer
                sCommand += "end_layer,end_layer BOTTOM"
        End Select

        AddCommand(sCommand)
    End Sub

    ''' <summary>
    ''' The primitive picks the field and the geometry picks the value. Pad writes geometry, Thermal
    ''' geometry_th and Antipad geometry_ant, so Antipad with Oblong gives FORM padedit geometry_ant
    ''' Oblong.
    ''' </summary>
    Public Sub AddCommandPadEditGeometry(ByVal GeometryType As AllegroFunctions.AllegroGeometryType, _
                                         ByVal PrimitiveType As AllegroFunctions.AllegroPrimitiveType)
        Dim sCommand As String = "FORM padedit "

        Select Case PrimitiveType
            Case AllegroFunctions.AllegroPrimitiveType.Pad
                sCommand += "geometry "
            Case AllegroFunctions.AllegroPrimitiveType.Thermal
                sCommand += "geometry_th "
            Case AllegroFunctions.AllegroPrimitiveType.Antipad
                sCommand += "geometry_ant "
        End Select

        Select Case GeometryType
            Case AllegroFunctions.AllegroGeometryType.Circle
                sCommand += "Circle"
            Case AllegroFunctions.AllegroGeometryType.Rectangle
                sCommand += "Rectangle"
            Case AllegroFunctions.AllegroGeometryType.Oblong
                sCommand += "Oblong"
            Case AllegroFunctions.AllegroGeometryType.Square
                sCommand += "Square"
            Case AllegroFunctions.AllegroGeometryType.Shape
                sCommand += "Shape"
        End Select

        AddCommand(sCommand)
    End Sub


    ''' <summary>
    ''' The shape name is appended unquoted.
    ''' </summary>
    Public Sub AddCommandPadEditShapeName(ByVal ShapeName As String)
        AddCommand("FORM padedit shapename " & ShapeName)
    End Sub
#End Region

#Region "Script Commands"

    Public Sub AddCommandGeneralEdit()
        AddCommand("generaledit")
    End Sub

    Public Sub AddCommandPseCheck()
        AddCommand("pse_check")
    End Sub
#End Region

    Public Sub AddCommandClose()
        AddCommand("close")
    End Sub

    ''' <summary>
    ''' Maps each window type to its setwindow target, and every member has a Case. The builders
    ''' below emit a switch to Form.mini before FORM mini lines and a switch back to pcb before
    ''' picks.
    ''' </summary>
    Public Sub AddCommandSetWindow(ByVal WindowType As AllegroFunctions.AllegroWindowType)
        Dim sCommand As String = "setwindow "

        Select Case WindowType
            Case AllegroWindowType.PCB
                sCommand += "pcb"
            Case AllegroWindowType.FormDrawing
                sCommand += "Form.drawing"
            Case AllegroWindowType.FormMini
                sCommand += "Form.mini"
            Case AllegroWindowType.FormDefineProperty
                sCommand += "Form.dpr_define"
            Case AllegroWindowType.FormDefinePropertySelect
                sCommand += "Form.dpr_select"
            Case AllegroWindowType.FormFind
                sCommand += "Form.find"
            Case AllegroWindowType.FormFindName
                sCommand += "Form.findname"
            Case AllegroWindowType.FormEditProp1
                sCommand += "Form.editprop1"
            Case AllegroWindowType.FormEditProp2
                sCommand += "Form.editprop2"
            Case AllegroWindowType.FormPrmEdit
                sCommand += "Form.prmedit"
            Case AllegroWindowType.FormPadEdit
                sCommand += "Form.padedit"
            Case AllegroWindowType.FormSubclass
                sCommand += "Form.subclass"
            Case AllegroWindowType.FormSubclassNonEtch
                sCommand += "Form.subclass_nonetch"
            Case AllegroWindowType.FormVfVis
                sCommand += "Form.vf_vis"
            Case AllegroWindowType.FormCvfMain
                sCommand += "Form.cvf_main"
            Case AllegroWindowType.Text
                sCommand += "text"
            Case AllegroWindowType.FormStatus
                sCommand += "Form.status"
        End Select

        AddCommand(sCommand)
    End Sub

    ''' <summary>
    ''' The integer is written with ToString, so it has no decimal part.
    ''' </summary>
    Public Sub AddCommandTrapSize(ByVal tVal As Integer)
        Dim sCommand As String = "trapsize "

        sCommand += tVal.ToString

        AddCommand(sCommand)
    End Sub

    Public Sub AddCommandStatus()
        AddCommand("status")
    End Sub

    Public Sub AddCommandFormStatusDone()
        AddCommand("FORM status done")
    End Sub

    Public Sub AddCommandAddPin()
        AddCommand("add pin")
    End Sub

    ''' <summary>
    ''' Converts the height to METRIC if needed, then finds the first table entry the height does
    ''' not exceed; the block number is that index plus one. Example: 2.0 passes 0.7874, 1.27,
    ''' 1.6002 and 1.905, stops at 2.032 at index 4, and writes block 5. A height equal to an entry
    ''' takes that entry's block. Anything above 12.7 runs past the table and writes 16.
    ''' </summary>
    Public Sub AddCommandMiniTextBlock(ByVal tUnits As PrilaRo.Units, ByVal Height As Double)
        Dim sVal As String = Nothing
        Dim TextBlocks() = {0.7874, 1.27, 1.6002, 1.905, 2.032, 2.3876, 2.54, 3.175, 3.9624, _
                            4.445, 4.7752, 5.08, 5.715, 6.35, 12.7}

        ' Only METRIC skips conversion; every other unit, Millimeters included, goes through
        ' PCBFunctions.ConvertUnits.
        If tUnits = PrilaRo.Units.METRIC Then
            'already in metric units
        Else
            'need to convert to metric
            Height = PCBFunctions.ConvertUnits(Height, tUnits, PrilaRo.Units.METRIC)
        End If

        Dim ii As Integer = 0
        While ii < TextBlocks.Length AndAlso Height > TextBlocks(ii)
            ii += 1
        End While

        ' The integer is converted implicitly to the string.
        sVal = ii + 1

        AddCommand("FORM mini text_block " & sVal)
    End Sub

    ''' <summary>
    ''' BuildDraScriptFileCircle calls this with False for keepout circles, in place of a line width
    ''' setting.
    ''' </summary>
    Public Sub AddCommandMiniDynsFillType(ByVal Filled As Boolean)
        Dim sCommand As String = "FORM mini dyns_fill_type "

        If Filled Then
            sCommand += "filled"
        Else
            sCommand += "unfilled"
        End If

        AddCommand(sCommand)
    End Sub

    ''' <summary>
    ''' The rotation is written unrounded, in the current culture's number format.
    ''' </summary>
    Public Sub AddCommandMiniAngle(ByVal Rotation As Double)
        Dim sCommand As String = "FORM mini angle " & Rotation

        AddCommand(sCommand)
    End Sub

    Public Sub AddCommandMiniMirror(ByVal Mirror As Boolean)
        Dim sCommand As String = "FORM mini mirror "

        If Mirror = True Then
            sCommand += "YES"
        Else
            sCommand += "NO"
        End If

        AddCommand(sCommand)
    End Sub

    ''' <summary>
    ''' Only Center writes a value; LeftBottom leaves the line ending after the field name.
    ''' </summary>
    Public Sub AddCommandMiniTextJustification(ByVal TextJust As AllegroFunctions.AllegroTextJustType)
        Dim sCommand As String = "FORM mini text_justification "

        Select Case TextJust
            Case AllegroTextJustType.Center
                sCommand += "Center"
        End Select

        AddCommand(sCommand)
    End Sub

    ''' <summary>
    ''' Maps the label type to class names that contain a space, REF DES and DEVICE TYPE.
    ''' </summary>
    Public Sub AddCommandMiniClass(ByVal LabelType As AllegroLabelType)
        Dim sCommand As String = "FORM mini class "

        Select Case LabelType
            Case AllegroFunctions.AllegroLabelType.RefDes
                sCommand += "REF DES"
            Case AllegroFunctions.AllegroLabelType.Device
                sCommand += "DEVICE TYPE"
        End Select

        AddCommand(sCommand)
    End Sub

    Public Sub AddCommandText(ByVal Text As String)
        AddCommand("Text """ & Text & """")
    End Sub

    ''' <summary>
    ''' Rounds to the DetermineDecimalPlaces digits for the unit and editor, so 0.123456 in MILS
    ''' with PadstackEditor becomes 0.1. Thermal and Antipad select the _th and _ant fields, and
    ''' every other primitive, Pad included, writes the plain field. The height and offset methods
    ''' below follow the same pattern.
    ''' </summary>
    Public Sub AddCommandPadEditWidth(ByVal Width As Double, ByVal PrimitiveType As AllegroPrimitiveType, ByVal tUnits As PrilaRo.Units, ByVal EditorType As AllegroFunctions.AllegroEditorType)
        Select Case PrimitiveType
            Case AllegroFunctions.AllegroPrimitiveType.Thermal
                AddCommand("FORM padedit width_th " & Math.Round(Width, AllegroFunctions.DetermineDecimalPlaces(tUnits, EditorType)))
            Case AllegroFunctions.AllegroPrimitiveType.Antipad
                AddCommand("FORM padedit width_ant " & Math.Round(Width, AllegroFunctions.DetermineDecimalPlaces(tUnits, EditorType)))
            Case Else
                AddCommand("FORM padedit width " & Math.Round(Width, AllegroFunctions.DetermineDecimalPlaces(tUnits, EditorType)))
        End Select
    End Sub

    Public Sub AddCommandPadEditHeight(ByVal Height As Double, ByVal PrimitiveType As AllegroPrimitiveType, ByVal tUnits As PrilaRo.Units, ByVal EditorType As AllegroFunctions.AllegroEditorType)
        Select Case PrimitiveType
            Case AllegroFunctions.AllegroPrimitiveType.Thermal
                AddCommand("FORM padedit height_th " & Math.Round(Height, AllegroFunctions.DetermineDecimalPlaces(tUnits, EditorType)))
            Case AllegroFunctions.AllegroPrimitiveType.Antipad
                AddCommand("FORM padedit height_ant " & Math.Round(Height, AllegroFunctions.DetermineDecimalPlaces(tUnits, EditorType)))
            Case Else
                AddCommand("FORM padedit height " & Math.Round(Height, AllegroFunctions.DetermineDecimalPlaces(tUnits, EditorType)))
        End Select
    End Sub

    Public Sub AddCommandPadEditXOffset(ByVal xOffset As Double, ByVal PrimitiveType As AllegroPrimitiveType, ByVal tUnits As PrilaRo.Units, ByVal EditorType As AllegroFunctions.AllegroEditorType)
        Select Case PrimitiveType
            Case AllegroFunctions.AllegroPrimitiveType.Thermal
                AddCommand("FORM padedit x_offset_th " & Math.Round(xOffset, AllegroFunctions.DetermineDecimalPlaces(tUnits, EditorType)))
            Case AllegroFunctions.AllegroPrimitiveType.Antipad
                AddCommand("FORM padedit x_offset_ant " & Math.Round(xOffset, AllegroFunctions.DetermineDecimalPlaces(tUnits, EditorType)))
            Case Else
                AddCommand("FORM padedit x_offset " & Math.Round(xOffset, AllegroFunctions.DetermineDecimalPlaces(tUnits, EditorType)))
        End Select
    End Sub

    Public Sub AddCommandPadEditYOffset(ByVal yOffset As Double, ByVal PrimitiveType As AllegroPrimitiveType, ByVal tUnits As PrilaRo.Units, ByVal EditorType As AllegroFunctions.AllegroEditorType)
        Select Case PrimitiveType
            Case AllegroFunctions.AllegroPrimitiveType.Thermal
                AddCommand("FORM padedit y_offset_th " & Math.Round(yOffset, AllegroFunctions.DetermineDecimalPlaces(tUnits, EditorType)))
            Case AllegroFunctions.AllegroPrimitiveType.Antipad
                AddCommand("FORM padedit y_offset_ant " & Math.Round(yOffset, AllegroFunctions.DetermineDecimalPlaces(tUnits, EditorType)))
            Case Else
                AddCommand("FORM padedit y_offset " & Math.Round(yOffset, AllegroFunctions.DetermineDecimalPlaces(tUnits, EditorType)))
        End Select
    End Sub

    ''' <summary>
    ''' The slot hole types are written with a space, as Oval Slot and Rectangle Slot.
    ''' </summary>
    Public Sub AddCommandPadEditHoleType(ByVal HoleType As AllegroHoleType)
        Dim sCommand As String = "FORM padedit hole_type "

        Select Case HoleType
            Case AllegroHoleType.Circle
                sCommand += "Circle"
            Case AllegroHoleType.OvalSlot
                sCommand += "Oval Slot"
            Case AllegroHoleType.RectangleSlot
                sCommand += "Rectangle Slot"
        End Select

        AddCommand(sCommand)
    End Sub

    ''' <summary>
    ''' Hole sizes and hole offsets round to a fixed five places and do not use
    ''' DetermineDecimalPlaces.
    ''' </summary>
    Public Sub AddCommandPadEditHoleSizeX(ByVal HoleSize As Double)
        AddCommand("FORM padedit hole_size_x " & Math.Round(HoleSize, 5))
    End Sub

    Public Sub AddCommandPadEditHoleSizeY(ByVal HoleSize As Double)
        AddCommand("FORM padedit hole_size_y " & Math.Round(HoleSize, 5))
    End Sub

    ''' <summary>
    ''' Non_Plated is written as Non-Plated and PlatingOptional as Optional.
    ''' </summary>
    Public Sub AddCommandPadEditPlating(ByVal PlatingType As AllegroPlatingType)
        Dim sCommand As String = "FORM padedit plating "

        Select Case PlatingType
            Case AllegroPlatingType.Plated
                sCommand += "Plated"
            Case AllegroPlatingType.Non_Plated
                sCommand += "Non-Plated"
            Case AllegroPlatingType.PlatingOptional
                sCommand += "Optional"
        End Select

        AddCommand(sCommand)
    End Sub

    Public Sub AddCommandPadEditHoleXOffset(ByVal xOffset As Double)
        AddCommand("FORM padedit hole_x_offset " & Math.Round(xOffset, 5))
    End Sub

    Public Sub AddCommandPadEditHoleYOffset(ByVal yOffset As Double)
        AddCommand("FORM padedit hole_y_offset " & Math.Round(yOffset, 5))
    End Sub

    ''' <summary>
    ''' Binds the SKILL variable myPinLabel from the pin number and the variable myPinText, which
    ''' AddCommandAxlTextOrientation sets. That orientation line has to appear earlier in the
    ''' script, and AddCommandCreatePinSkill reads myPinLabel afterwards.
    ''' </summary>
    Public Sub AddCommandPinTextSkill(ByVal Text As String)
        AddCommand("skill myPinLabel = make_axlPinText(?number """ & Text & """, ?offset 0:0, ?text myPinText)")
    End Sub

    ''' <summary>
    ''' Sets myPinText with the text block number as a quoted string, zero rotation, no mirroring
    ''' and center justification.
    ''' </summary>
    Public Sub AddCommandAxlTextOrientation(ByVal Text As String, ByVal TextBlock As Integer)
        AddCommand("skill myPinText = make_axlTextOrientation(?textBlock """ & CStr(TextBlock) & """, ?rotation 0., ?mirrored nil, ?justify ""center"")")
    End Sub

    ''' <summary>
    ''' Places the pin using the padstack name in quotes, the coordinates as X:Y and the rotation,
    ''' all in the default number format without rounding.
    ''' </summary>
    Public Sub AddCommandCreatePinSkill(ByVal aPin As AllegroPin)
        AddCommand("skill axlDBCreatePin(""" & aPin.Padstack.Name & """, " & aPin.X & ":" & aPin.Y & ", myPinLabel, " & aPin.Rotation & ")")
    End Sub

#Region "Skill Shape DRA Commands"
    ''' <summary>
    ''' Maps DOCUMENTATION, ASSEMBLY TOP and SILKSCREEN TOP to the PACKAGE GEOMETRY class and
    ''' returns any other name unchanged; the match ignores case.
    ''' </summary>
    Private Function ConvertXCAMLayer2AllegroSkillClass(ByVal Layer As String) As String
        Dim sRetVal As String = Layer

        Select Case Layer      ' LPWIZARD still generates these layers.
            Case "DOCUMENTATION"
                sRetVal = "PACKAGE GEOMETRY"
            Case "ASSEMBLY TOP"
                sRetVal = "PACKAGE GEOMETRY"
            Case "SILKSCREEN TOP"
                sRetVal = "PACKAGE GEOMETRY"
        End Select

        Return sRetVal
    End Function

    ''' <summary>
    ''' The class goes through ConvertXCAMLayer2AllegroSkillClass and is joined to the subclass as
    ''' class/subclass in one quoted string. The command consumes the path variable built by the
    ''' path start and path line commands.
    ''' </summary>
    Private Sub AddCommandCreatePathSkill(ByVal tClass As String, ByVal subclass As String)
        Dim tClassAlg As String = ConvertXCAMLayer2AllegroSkillClass(tClass)
        AddCommand("skill axlDBCreatePath(path """ & tClassAlg & "/" & subclass & """)")
    End Sub

    ''' <summary>
    ''' Unlike the path version, the class is used as given, without layer conversion.
    ''' </summary>
    Private Sub AddCommandCreateShapeSkill(ByVal tClass As String, ByVal subclass As String)
        AddCommand("skill myShape = axlDBCreateShape(path, t, """ & tClass & "/" & subclass & """)")
    End Sub

    ''' <summary>
    ''' Starts the SKILL path variable at one point, with coordinates formatted by Double2String.
    ''' With zero width the list closes without a width: (1.5, 0) gives skill path = axlPathStart( (
    ''' list 1.5:0.0 ) ). A width of 0.2 instead ends the line with ( list 1.5:0.0 ), 0.2).
    ''' </summary>
    Private Sub AddCommandPathStartSkill(ByVal X As Double, ByVal Y As Double, ByVal LineWidth As Double)
        Dim sCommand As String = "skill path = axlPathStart( ( list " & Double2String(X) & ":" & Double2String(Y) & " )"

        If LineWidth = 0 Then
            sCommand += " )"
        Else
            sCommand += ", " & LineWidth & ")"
        End If

        AddCommand(sCommand)
    End Sub

    ''' <summary>
    ''' Only the radius is rounded, to four places. The center and width are written unrounded, and
    ''' the width is always added.
    ''' </summary>
    Private Sub AddCommandCirclePathStartSkill(ByVal CenterX As Double, ByVal CenterY As Double, ByVal Radius As Double, ByVal LineWidth As Double)
        Dim sCommand As String = "skill path = axlPathStartCircle( (list " & CenterX & ":" & CenterY & " "

        Dim r = Math.Round(Radius, 4)
        sCommand += r & " )"

        sCommand += ", " & LineWidth & ")"

        AddCommand(sCommand)
    End Sub

    ''' <summary>
    ''' Rounds both points to four places. The Second point is written before the t argument and the
    ''' First point after it. The width is not rounded.
    ''' </summary>
    Private Sub AddCommandPathArcCenterSkill(ByVal LineWidth As Double, ByVal FirstX As Double, ByVal FirstY As Double, ByVal SecondX As Double, ByVal SecondY As Double)
        AddCommand("skill path = axlPathArcCenter( path, " & LineWidth & ", " & Math.Round(SecondX, 4) & ":" & Math.Round(SecondY, 4) & ", t, " & Math.Round(FirstX, 4) & ":" & Math.Round(FirstY, 4) & " )")
    End Sub

    ''' <summary>
    ''' Appends a straight segment to the path variable without rounding.
    ''' </summary>
    Private Sub AddCommandPathLineSkill(ByVal X As Double, ByVal Y As Double, ByVal LineWidth As Double)
        AddCommand("skill path = axlPathLine( path, " & LineWidth & ", " & X & ":" & Y & " )")
    End Sub

#End Region

    ''' <summary>
    ''' In BuildDraScriptFilePoly this is followed by one options block and a series of picks that
    ''' trace the whole filled outline.
    ''' </summary>
    Public Sub AddCommandShapeAdd()
        AddCommand("shape add")
    End Sub

    Public Sub AddCommandShapeAddCircle()
        AddCommand("shape add circle")
    End Sub

    ''' <summary>
    ''' Only StaticSolid writes a value; None ends the line after the field name.
    ''' </summary>
    Public Sub AddCommandDynsFillType(ByVal FillType As AllegroFunctions.AllegroFillType)
        Dim sCommand As String = "FORM mini dyns_fill_type "

        Select Case FillType
            Case AllegroFillType.StaticSolid
                sCommand += "Static solid"
        End Select

        AddCommand(sCommand)
    End Sub

    Public Sub AddCommandDynsGrid(ByVal GridType As AllegroFunctions.AllegroGridType)
        Dim sCommand As String = "FORM mini dyns_grid "

        Select Case GridType
            Case AllegroGridType.None
                sCommand += "None"
        End Select

        AddCommand(sCommand)
    End Sub

    Public Sub AddCommandDynsLockMode(ByVal LockMode As AllegroFunctions.AllegroLockMode)
        Dim sCommand As String = "FORM mini dyns_lock_mode "

        Select Case LockMode
            Case AllegroLockMode.Line
                sCommand += "Line"
            Case AllegroLockMode.Line45
                sCommand += "Line 45"
            Case AllegroLockMode.Orthogonal
                sCommand += "Orthogonal"
            Case AllegroLockMode.Arc
                sCommand += "Arc"
        End Select

        AddCommand(sCommand)
    End Sub

    ''' <summary>
    ''' The aVersion parameter, not the file's own version, chooses the field name. Allegro13_6
    ''' uses padname, and any other version uses pad_name.
    ''' </summary>
    Public Sub AddCommandMiniPadName(ByVal aVersion As PrilaRo.AllegroVersion, ByVal CurrentPadstackName As String)
        If aVersion <> PrilaRo.AllegroVersion.Allegro13_6 Then
            AddCommand("FORM mini pad_name " & CurrentPadstackName)
        Else
            AddCommand("FORM mini padname " & CurrentPadstackName)
        End If
    End Sub

    Public Sub AddCommandMiniNextPinNumber(ByVal CurrentPinName As String)
        AddCommand("FORM mini next_pin_number " & CurrentPinName)
    End Sub

    ''' <summary>
    ''' Both offsets are rounded to five places.
    ''' </summary>
    Public Sub AddCommandMiniOffsetX(ByVal OffsetX As Double)
        AddCommand("FORM mini offsetx " & Math.Round(OffsetX, 5))
    End Sub

    Public Sub AddCommandMiniOffsetY(ByVal OffsetY As Double)
        AddCommand("FORM mini offsety " & Math.Round(OffsetY, 5))
    End Sub

    ''' <summary>
    ''' Coordinates are not rounded here. The poly and line builders round to four places before
    ''' calling, while the circle and arc builders pass raw values.
    ''' </summary>
    Public Sub AddCommandPick(ByVal X As Double, ByVal Y As Double)
        AddCommand("pick " & X & " " & Y)
    End Sub

    ''' <summary>
    ''' The angle is not rounded here. BuildDraScriptFilePoly rounds it to four places, and
    ''' BuildDraScriptFileArc passes it unrounded.
    ''' </summary>
    Public Sub AddCommandAngle(ByVal Angle As Double)
        AddCommand("angle " & Angle)
    End Sub

    Public Sub AddCommandPinTypeMechanical(ByVal Mechanical As Boolean)
        If Mechanical Then
            AddCommand("FORM mini pintype_mechanical YES")
        Else
            AddCommand("FORM mini pintype_mechanical NO")
        End If
    End Sub

    Public Sub AddCommandPackageHeight()
        AddCommand("package_height")
    End Sub

    ''' <summary>
    ''' Reads X and Y from an XCAMPoint and rounds both to five places, unlike AddCommandPick.
    ''' </summary>
    Public Sub AddCommandPickGrid(ByVal xPoint As XCAMDLL.XCAMPoint)
        AddCommand("pick grid " & Math.Round(xPoint.X, 5) & " " & Math.Round(xPoint.Y, 5))
    End Sub

    Public Sub AddCommandDefineSubclass()
        AddCommand("define subclass")
    End Sub

    ''' <summary>
    ''' The argument is the class row to pick in the subclass form; DefineSubclass passes
    ''' package_geometry.
    ''' </summary>
    Public Sub AddCommandSubclassPick(ByVal Subclass As String)
        AddCommand("FORM subclass " & Subclass & " pick")
    End Sub

    Public Sub AddCommandSubclassNonEtchName(ByVal Name As String)
        AddCommand("FORM subclass_nonetch name " & Name)
    End Sub

    Public Sub AddCommandDefineProperty()
        AddCommand("define property")
    End Sub

    ''' <summary>
    ''' Spaces become underscores, so Body Height is written as Body_Height.
    ''' </summary>
    Public Sub AddCommandDefinePropertySelectName(ByVal Name As String)
        Name = Name.Replace(" ", "_")

        AddCommand("FORM dpr_select name " & Name)
    End Sub

    Public Sub AddCommandDefinePropertyDefineShapesElem(ByVal ShapesElem As Boolean)
        Dim sCommand As String = "FORM dpr_define shapes_elem "

        If ShapesElem Then
            sCommand += "YES"
        Else
            sCommand += "NO"
        End If

        AddCommand(sCommand)
    End Sub

    Public Sub AddCommandDefinePropertyDefineSymbolsElem(ByVal SymbolsElem As Boolean)
        Dim sCommand As String = "FORM dpr_define symbols_elem "

        If SymbolsElem Then
            sCommand += "YES"
        Else
            sCommand += "NO"
        End If

        AddCommand(sCommand)
    End Sub

    Public Sub AddCommandDefinePropertyDefineDataType(ByVal Type As String)
        AddCommand("FORM dpr_define data_type " & Type)
    End Sub

    Public Sub AddCommandDefinePropertyDefineApply()
        AddCommand("FORM dpr_define apply")
    End Sub

    ''' <summary>
    ''' The unit suffix is joined to the number with no space, so 1.5 in MILS gives FORM mini
    ''' height_max 1.5mil. Inches, MICRONS and MILS have their own suffix. Every other unit, ENGLISH
    ''' and METRIC included, is written with mm.
    ''' </summary>
    Public Sub AddCommandMiniHeightMax(ByVal Height As Double, ByVal tUnits As PrilaRo.Units)
        Dim sCommand As String = "FORM mini height_max " & Height

        Select Case tUnits
            Case PrilaRo.Units.Inches
                sCommand += "in"
            Case PrilaRo.Units.MICRONS
                sCommand += "u"
            Case PrilaRo.Units.MILS
                sCommand += "mil"
            Case Else
                sCommand += "mm"
        End Select

        AddCommand(sCommand)
    End Sub

    Public Sub AddCommandPropertyEdit()
        AddCommand("property edit")
    End Sub

    Public Sub AddCommandFindNameType(ByVal NameType As AllegroFunctions.AllegroNameType)
        Dim sCommand As String = "FORM find name_type "

        Select Case NameType
            Case AllegroNameType.Drawing
                sCommand += "Drawing"
        End Select

        AddCommand(sCommand)
    End Sub

    Public Sub AddCommandFindByName()
        AddCommand("FORM find find_by_name")
    End Sub

    Public Sub AddCommandFindNameObjectList(ByVal ObjectListType As AllegroFunctions.AllegroObjectListType)
        Dim sCommand As String = "FORM findname objlist "

        Select Case ObjectListType
            Case AllegroObjectListType.DrawingSelect
                sCommand += "'Drawing Select'"
        End Select

        AddCommand(sCommand)
    End Sub

    ''' <summary>
    ''' Spaces become underscores, as in AddCommandDefinePropertySelectName.
    ''' </summary>
    Public Sub AddCommandEditProp1Properties(ByVal PropertyName As String)
        PropertyName = PropertyName.Replace(" ", "_")

        AddCommand("FORM editprop1 properties " & PropertyName)
    End Sub

    ''' <summary>
    ''' Here the property name keeps its spaces, unlike AddCommandEditProp1Properties, and only the
    ''' value is put in double quotes.
    ''' </summary>
    Public Sub AddCommandEditProp2(ByVal PropertyName As String, ByVal PropertyValue As String)
        AddCommand("FORM editprop2 " & PropertyName & " ele_prop_value """ & PropertyValue & """")
    End Sub


#End Region

#Region "Commands"
    Public Sub AddCommandRotate()
        AddCommand("rotate")
    End Sub

    Public Sub AddCommandCreateSymbol()
        AddCommand("create symbol")
    End Sub

    Public Sub AddIncrementAngle(ByVal Angle As Double)
        AddCommand("iangle " & Angle)
    End Sub

#End Region

#Region "Done Commands"
    ''' <summary>
    ''' None gives a bare done, which every drawing builder writes after its picks. Any other editor
    ''' type gives FORM &lt;form&gt; done. Find has no Case, so it leaves the form name empty.
    ''' </summary>
    Public Sub AddCommandDone(Optional ByVal EditorType As AllegroFunctions.AllegroEditorType = AllegroFunctions.AllegroEditorType.None)
        If EditorType <> AllegroEditorType.None Then
            Dim sCommand As String = "FORM "

            Select Case EditorType
                Case AllegroFunctions.AllegroEditorType.PadstackEditor
                    sCommand += "padedit"
                Case AllegroEditorType.ParameterEditor
                    sCommand += "prmedit"
                Case AllegroEditorType.DrawingEditor
                    sCommand += "drawing"
                Case AllegroEditorType.DefinePropertyEditor
                    sCommand += "dpr_select"
                Case AllegroEditorType.FormProperties1
                    sCommand += "editprop1"
                Case AllegroEditorType.FindNameEditor
                    sCommand += "findname"
                Case AllegroEditorType.Subclass
                    sCommand += "subclass"
            End Select

            sCommand += " done"

            AddCommand(sCommand)
        Else
            AddCommand("done")
        End If
    End Sub
#End Region

#Region "DRA Commands"
    ''' <summary>
    ''' The # prefix marks a comment line, the same prefix the header and footer lines use.
    ''' </summary>
    Public Sub AddCommandComment(ByVal Comment As String)
        AddCommand("# " & Comment)
    End Sub

    ''' <summary>
    ''' Only ParameterEditor supplies a form name; any other editor type writes the design field
    ''' with no form name.
    ''' </summary>
    Public Sub AddCommandDesign(ByVal EditorType As AllegroFunctions.AllegroEditorType)
        Dim sCommand As String = "FORM "

        Select Case EditorType
            Case AllegroFunctions.AllegroEditorType.ParameterEditor
                sCommand += "prmedit"
        End Select

        sCommand += " design"

        AddCommand(sCommand)
    End Sub

    ''' <summary>
    ''' MICRONS is written as Micron for padstack files and Microns for other file types. ENGLISH,
    ''' Millimeters and any unit without a Case fall back to Millimeter. Example: ParameterEditor,
    ''' Board, MICRONS gives FORM prmedit units Microns.
    ''' </summary>
    Public Sub AddCommandUnits(ByVal EditorType As AllegroFunctions.AllegroEditorType, ByVal FileType As AllegroFunctions.AllegroFileType, ByVal tUnits As PrilaRo.Units)
        Dim sCommand As String = "FORM "

        Select Case EditorType
            Case AllegroEditorType.PadstackEditor
                sCommand += "padedit"
            Case AllegroEditorType.ParameterEditor
                sCommand += "prmedit"
            Case AllegroEditorType.DrawingEditor
                sCommand += "drawing"
        End Select

        sCommand += " units "

        Select Case tUnits
            Case PrilaRo.Units.METRIC
                sCommand += "Millimeter"
            Case PrilaRo.Units.MILS
                sCommand += "Mils"
            Case PrilaRo.Units.MICRONS
                sCommand += "Micron"
                If FileType <> AllegroFileType.Padstack Then
                    sCommand += "s"
                End If
            Case PrilaRo.Units.Inches
                sCommand += "Inch"
            Case PrilaRo.Units.CENTIMETERS
                sCommand += "Centimeter"
            Case Else
                sCommand += "Millimeter"
        End Select

        AddCommand(sCommand)
    End Sub

    Public Sub AddCommandExit()
        AddCommand("exit")
    End Sub

    ''' <summary>
    ''' Maps TOP and BOTTOM, which DetermineSubclass produces for the keepout layers, to ETCH. Every
    ''' other subclass, an empty one included, maps to PACKAGE GEOMETRY.
    ''' </summary>
    Private Function DetermineClass(ByVal Subclass As String) As String
        Select Case Subclass
            Case "TOP", "BOTTOM"
                Return "ETCH"
            Case Else
                Return "PACKAGE GEOMETRY"
        End Select
    End Function

    ''' <summary>
    ''' Maps a source layer name to a subclass, ignoring case. An unlisted layer gives an empty
    ''' string, not Nothing, so the Nothing checks in BuildDraScriptFileGraphic still pass and the
    ''' item is drawn with an empty subclass.
    ''' </summary>
    Protected Function DetermineSubclass(ByVal Layer As String) As String
        Dim Subclass As String = Nothing

        Select Case Layer
            Case Is = "DOCUMENTATION" 'Documentation
                Subclass = "DISPLAY_TOP"
            Case Is = "COURTYARD" 'Courtyard
                Subclass = "PLACE_BOUND_TOP"
            Case Is = "ASSEMBLY TOP" 'Assembly Top
                Subclass = "ASSEMBLY_TOP"
            Case Is = "ASSEMBLY BOTTOM"
                Subclass = "ASSEMBLY_BOTTOM"
            Case Is = "SILKSCREEN TOP" 'Silkscreen Top
                Subclass = "SILKSCREEN_TOP"
            Case Is = "SILKSCREEN BOTTOM"
                Subclass = "SILKSCREEN_BOTTOM"
            Case Is = "PASTEMASK TOP" 'Pastemask Top
                Subclass = "PASTEMASK_TOP"
            Case Is = "PASTEMASK BOTTOM" 'Pastemask Bottom
                Subclass = "PASTEMASK_BOTTOM"
            Case Is = "KEEPOUT OPP SIDE"
                Subclass = "BOTTOM"
            Case Is = "KEEPOUT TOP SIDE"
                Subclass = "TOP"
            Case Is = "SOLDERMASK TOP"
                Subclass = "SOLDERMASK_TOP"
            Case Is = "SOLDERMASK BOTTOM"
                Subclass = "SOLDERMASK_BOTTOM"
            Case Else
                Subclass = ""
        End Select

        Return Subclass
    End Function

#Region "Define Subclass"
    ''' <summary>
    ''' Replaces one of eight standard subclass names with the user name from the configuration. Any
    ''' other subclass, such as DFA_BOUND_TOP, SOLDERMASK_TOP, TOP or ALL, is returned unchanged.
    ''' The subclass must not be Nothing, since ToUpper is called on it.
    ''' </summary>
    Protected Function MapSubclassToAllegroLayer(ByVal subclass As String, ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig) As String
        Dim Ret = subclass

        Select Case subclass.ToUpper
            Case "DISPLAY_TOP" 'Documentation
                Ret = aOutputConfig.usrLayerName3D
            Case "PLACE_BOUND_TOP" 'Courtyard
                Ret = aOutputConfig.usrLayerNameCY
            Case "ASSEMBLY_TOP" 'Assembly Top
                Ret = aOutputConfig.usrLayerNameAssy
            Case "ASSEMBLY_BOTTOM"
                Ret = aOutputConfig.usrLayerNameAssyb
            Case "SILKSCREEN_TOP" 'Silkscreen Top
                Ret = aOutputConfig.usrLayerNameSilk
            Case "SILKSCREEN_BOTTOM"
                Ret = aOutputConfig.usrLayerNameSilkb
            Case "PASTEMASK_TOP" 'Pastemask Top
                Ret = aOutputConfig.usrLayerNamePmask
            Case "PASTEMASK_BOTTOM" 'Pastemask Bottom
                Ret = aOutputConfig.usrLayerNamePmaskb
        End Select

        Return Ret
    End Function

    ''' <summary>
    ''' Linear search that stops after the first match, comparing without case. A Nothing list gives
    ''' False. And evaluates both operands each pass, but neither has side effects.
    ''' </summary>
    Public Function FindSubclass(ByVal Subclasses As List(Of String), ByVal Subclass As String) As Boolean
        Dim rVal As Boolean = False

        If Not Subclasses Is Nothing Then
            Dim idx As Integer = 0
            While idx < Subclasses.Count And rVal = False
                Dim tClass = Subclasses.Item(idx)
                If tClass = Subclass Then
                    rVal = True
                End If
                idx += 1
            End While
        End If

        Return rVal
    End Function

    ''' <summary>
    ''' Indexes 0 to 6 select usrLayerNameCY, usrLayerNameSilk, usrLayerNameAssy, usrLayerName3D,
    ''' usrLayerNameSmask, usrLayerNameSmaskb and usrLayerNamePmask in that order. Any other index
    ''' gives an empty string.
    ''' </summary>
    Private Function GetSubClass(ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig, ByVal index As Integer) As String
        Dim tClass As String = ""

        Select Case index
            Case 0
                tClass = aOutputConfig.usrLayerNameCY
            Case 1
                tClass = aOutputConfig.usrLayerNameSilk
            Case 2
                tClass = aOutputConfig.usrLayerNameAssy
            Case 3
                tClass = aOutputConfig.usrLayerName3D
            Case 4
                tClass = aOutputConfig.usrLayerNameSmask
            Case 5
                tClass = aOutputConfig.usrLayerNameSmaskb
            Case 6
                tClass = aOutputConfig.usrLayerNamePmask
        End Select

        Return tClass
    End Function

    ''' <summary>
    ''' Collects the seven configured names in index order, skipping any name already present,
    ''' compared without case. Subclasses is ByRef, so a list created here for a Nothing argument
    ''' reaches the caller.
    ''' </summary>
    Private Sub GetSubclassList(ByRef Subclasses As List(Of String), ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig)
        Dim tSubclass As String

        For ii As Integer = 0 To 6
            tSubclass = GetSubClass(aOutputConfig, ii)
            If FindSubclass(Subclasses, tSubclass) = False Then
                If Subclasses Is Nothing Then
                    Subclasses = New List(Of String)
                End If
                Subclasses.Add(tSubclass)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes a define subclass sequence for Name under SubClass, unless Name equals one of the
    ''' standard names tested below, compared without case; then nothing is written. So only
    ''' configured names that differ from those standard names produce a definition.
    ''' </summary>
    Public Sub DefineSubclass(ByVal SubClass As String, ByVal Name As String, ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig)
        Select Case Name
            Case Is = "PASTEMASK_TOP"
                Exit Sub
        End Select

        Select Case Name
            Case Is = "ASSEMBLY_TOP" 'Assembly Top
                Exit Sub
            Case Is = "ASSEMBLY_BOTTOM"
                Exit Sub
        End Select

        Select Case Name
            Case Is = "PLACE_BOUND_TOP"
                Exit Sub
            Case Is = "PLACE_BOUND_BOTTOM"
                Exit Sub
        End Select

        Select Case Name
            Case Is = "PIN_NUMBER"
                Exit Sub
            Case Is = "PAD_STACK_NAME"
                Exit Sub
        End Select

        Select Case Name
            Case Is = "SILKSCREEN_TOP"
                Exit Sub
            Case Is = "SILKSCREEN_BOTTOM"
                Exit Sub
        End Select

        Select Case Name
            Case Is = "BODY_CENTER"
                Exit Sub
        End Select

        Select Case Name
            Case Is = "SOLDERMASK_TOP"
                Exit Sub
        End Select

        Select Case Name
            Case Is = "SOLDERMASK_BOTTOM"
                Exit Sub
        End Select

        Select Case Name
            Case Is = "DISPLAY_TOP"
                Exit Sub
            Case Is = "DISPLAY_BOTTOM"
                Exit Sub
        End Select

        Select Case Name
            Case Is = ("MODULES")
                Exit Sub
        End Select

        ' Sequence: a blank line and comment, the define subclass command, the subclass form to
        ' pick the class row, and the non-etch form to enter the name. Then the subclass form
        ' again to close with done, and finally the pcb window so that later drawing commands pick
        ' on the canvas.
        AddCommandBlankLine()
        AddCommandComment(("define subclass"))
        AddCommandDefineSubclass()
        AddCommandSetWindow(AllegroFunctions.AllegroWindowType.FormSubclass)
        AddCommandSubclassPick(SubClass)
        AddCommandSetWindow(AllegroFunctions.AllegroWindowType.FormSubclassNonEtch)
        AddCommandSubclassNonEtchName(Name)
        AddCommandSetWindow(AllegroFunctions.AllegroWindowType.FormSubclass)
        AddCommandDone(AllegroFunctions.AllegroEditorType.Subclass)
        AddCommandSetWindow(AllegroFunctions.AllegroWindowType.PCB)
    End Sub

    ''' <summary>
    ''' Builds the configured name list and defines each name under the package_geometry class,
    ''' writing to this instance. If the list stays Nothing, no lines are added.
    ''' </summary>
    Public Sub DefineSubclasses(ByVal DraScriptFile As AllegroScriptFile, ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig)
        Dim Subclasses As List(Of String) = Nothing

        GetSubclassList(Subclasses, aOutputConfig)

        If Not Subclasses Is Nothing Then
            For Each Subclass As String In Subclasses
                DefineSubclass("package_geometry", Subclass, aOutputConfig)
            Next
        End If
    End Sub
#End Region

#Region "Build Rectangle"
    ''' <summary>
    ''' Reads indexes 0 to 4, so the list needs at least five vertexes or Item throws. The first
    ''' vertex starts the path, and the rest append straight segments with the same width.
    ''' </summary>
    Private Sub BuildDraScriptFileRectangleSkillEntity(ByVal xVertexes As List(Of XCAMDLL.XCAMVertex), ByVal LineWidth As Double)
        AddCommandPathStartSkill(xVertexes.Item(0).X, xVertexes.Item(0).Y, LineWidth)
        AddCommandPathLineSkill(xVertexes.Item(1).X, xVertexes.Item(1).Y, LineWidth)
        AddCommandPathLineSkill(xVertexes.Item(2).X, xVertexes.Item(2).Y, LineWidth)
        AddCommandPathLineSkill(xVertexes.Item(3).X, xVertexes.Item(3).Y, LineWidth)
        AddCommandPathLineSkill(xVertexes.Item(4).X, xVertexes.Item(4).Y, LineWidth)
    End Sub

    ''' <summary>
    ''' Keepout classes are kept as given; any other class is derived from the subclass by
    ''' DetermineClass before the path is created. A blank line follows.
    ''' </summary>
    Private Sub BuildDraScriptFileRectangleSkillPath(ByVal xVertexes As List(Of XCAMDLL.XCAMVertex), ByVal tClass As String, ByVal subclass As String, ByVal LineWidth As Double)
        Dim tClass2 As String

        If tClass = "ROUTE KEEPOUT" Or tClass = "VIA KEEPOUT" Then
            tClass2 = tClass
        Else
            tClass2 = DetermineClass(subclass)
        End If

        BuildDraScriptFileRectangleSkillEntity(xVertexes, LineWidth)

        AddCommandCreatePathSkill(tClass2, subclass)
        AddCommandBlankLine()
    End Sub

    ''' <summary>
    ''' Same as the path version, but the width is forced to zero so the path start omits it, and
    ''' the outline is created as a shape.
    ''' </summary>
    Private Sub BuildDraScriptFileRectangleSkillShape(ByVal xVertexes As List(Of XCAMDLL.XCAMVertex), ByVal tClass As String, ByVal subclass As String)
        Dim tClass2 As String

        If tClass = "ROUTE KEEPOUT" Or tClass = "VIA KEEPOUT" Then
            tClass2 = tClass
        Else
            tClass2 = DetermineClass(subclass)
        End If

        Dim LineWidth As Double = 0

        BuildDraScriptFileRectangleSkillEntity(xVertexes, LineWidth)

        AddCommandCreateShapeSkill(tClass2, subclass)
        AddCommandBlankLine()
    End Sub

    ''' <summary>
    ''' Forwards to the BuildDraScriptFilePoly overload that takes class, then subclass, then
    ''' configuration, which does no place-bound or keepout duplication itself.
    ''' BuildDraScriptFileRectangle does that duplication before calling here.
    ''' </summary>
    Private Sub BuildDraScriptFileRectangleDispatch(ByVal xVertexes As List(Of XCAMDLL.XCAMVertex), _
                                                    ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig, _
                                                    ByVal tClass As String, _
                                                    ByVal subclass As String, _
                                                    ByVal LineWidth As Double, _
                                                    ByVal Filled As Boolean)

        BuildDraScriptFilePoly(xVertexes, tClass, subclass, aOutputConfig, LineWidth, Filled)
    End Sub

    ''' <summary>
    ''' Place-bound outlines are drawn twice, first on the matching DFA_BOUND subclass and then on
    ''' the original, both filled and with class Nothing; unlike the poly path, this happens for
    ''' every version. In the poly builder Nothing compares as an empty string, so for
    ''' PLACE_BOUND_TOP the class comes from DetermineClass as PACKAGE GEOMETRY. A ROUTE KEEPOUT
    ''' rectangle is drawn once with that class and again as VIA KEEPOUT.
    ''' </summary>
    Private Sub BuildDraScriptFileRectangle(ByVal xVertexes As List(Of XCAMDLL.XCAMVertex), _
                                            ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig, _
                                            ByVal tClass As String, _
                                            ByVal subclass As String, _
                                            ByVal LineWidth As Double, _
                                            ByVal Filled As Boolean)

        If subclass = "PLACE_BOUND_TOP" Or subclass = "PLACE_BOUND_BOTTOM" Then
            'Need to output to two layers 
            'Output for databaseboard
            'Second output for dfa_room_top/bottom
            If subclass = "PLACE_BOUND_TOP" Then
                BuildDraScriptFileRectangleDispatch(xVertexes, aOutputConfig, Nothing, "DFA_BOUND_TOP", LineWidth, True)
            Else
                BuildDraScriptFileRectangleDispatch(xVertexes, aOutputConfig, Nothing, "DFA_BOUND_BOTTOM", LineWidth, True)
            End If

            BuildDraScriptFileRectangleDispatch(xVertexes, aOutputConfig, Nothing, subclass, LineWidth, True)

        ElseIf tClass = "ROUTE KEEPOUT" Then
            'Need to output to two layers 
            'Output to ROUTE_KEEPIN and VIA_KEEPIN
            BuildDraScriptFileRectangleDispatch(xVertexes, aOutputConfig, tClass, subclass, LineWidth, Filled)
            BuildDraScriptFileRectangleDispatch(xVertexes, aOutputConfig, "VIA KEEPOUT", subclass, LineWidth, Filled)
        Else
            BuildDraScriptFileRectangleDispatch(xVertexes, aOutputConfig, tClass, subclass, LineWidth, Filled)
        End If
    End Sub

#End Region

#Region "Build Poly"

    ''' <summary>
    ''' Draws one outline from vertexes in StartPoint_Center_Angle_EndPoint order. A vertex with a
    ''' nonzero RotationAngle ends an arc whose center is the vertex before it and whose start is
    ''' the one before that. Filled outlines become one shape traced by picks; unfilled ones become
    ''' chained line and arc commands. DrawLineTo is the index of the current start vertex and moves
    ''' on by one per straight edge and by two per arc.
    ''' </summary>
    Private Sub BuildDraScriptFilePoly(ByVal xVertexes As List(Of XCAMDLL.XCAMVertex), _
                                       ByVal tClass As String, _
                                       ByVal subclass As String, _
                                       ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig, _
                                       ByVal LineWidth As Double, _
                                       ByVal Filled As Boolean)

        Dim Done As Boolean = False
        Dim CurrentArc As Boolean = False
        Dim DrawLineTo As Integer = 0

        ' Filled: the class keeps keepout names and otherwise comes from the subclass. The width
        ' is forced to zero, and the options form is set once, before any pick, to static solid
        ' fill, no grid and line lock mode.
        If Filled Then
            Dim tClass2 As String

            If tClass = "ROUTE KEEPOUT" Or tClass = "VIA KEEPOUT" Then
                tClass2 = tClass
            Else
                tClass2 = DetermineClass(subclass)
            End If

            LineWidth = 0

            AddCommandShapeAdd()

            AddCommandSetWindow(AllegroFunctions.AllegroWindowType.FormMini)
            AddCommandMiniSetClass(tClass2)
            AddCommandMiniSetSubclass(MapSubclassToAllegroLayer(subclass, aOutputConfig))
            AddCommandDynsFillType(AllegroFunctions.AllegroFillType.StaticSolid)
            AddCommandDynsGrid(AllegroFunctions.AllegroGridType.None)
            AddCommandDynsLockMode(AllegroFunctions.AllegroLockMode.Line)
            AddCommandSetWindow(AllegroFunctions.AllegroWindowType.PCB)
            ' Runs until the index reaches the vertex count, so an empty list writes no picks.
            While Not Done And DrawLineTo <> xVertexes.Count - 0
                ' When only one vertex is left it is picked only if it follows an arc. When two
                ' are left, both are picked and the outline ends.
                If (DrawLineTo) + 1 = xVertexes.Count Then
                    If CurrentArc Then
                        AddCommandPick(Math.Round(xVertexes.Item(DrawLineTo).X, 4), Math.Round(xVertexes.Item(DrawLineTo).Y, 4))
                    End If
                    Done = True
                ElseIf (DrawLineTo) + 2 = xVertexes.Count Then
                    Dim xVertex1 = xVertexes.Item(DrawLineTo)
                    Dim xVertex2 = xVertexes.Item(DrawLineTo + 1)

                    AddCommandPick(Math.Round(xVertex1.X, 4), Math.Round(xVertex1.Y, 4))
                    AddCommandPick(Math.Round(xVertex2.X, 4), Math.Round(xVertex2.Y, 4))
                    Done = True
                Else
                    ' After an arc the index moved on by three; stepping back one makes the arc's
                    ' end vertex the start of this segment. That point was already picked, and
                    ' CurrentArc keeps it from being picked again.
                    If CurrentArc Then
                        DrawLineTo -= 1
                    End If

                    Dim xVertex1 = xVertexes.Item(DrawLineTo)
                    Dim xVertex2 = xVertexes.Item(DrawLineTo + 1)
                    Dim xVertex3 = xVertexes.Item(DrawLineTo + 2)

                    ' Arc: pick the start unless this continues from an arc, switch the lock mode
                    ' to Arc, pick the end, then pick a point at the middle of the arc.
                    If xVertex3.RotationAngle <> 0.0 Then
                        If CurrentArc = False Then
                            AddCommandPick(Math.Round(xVertex1.X, 4), Math.Round(xVertex1.Y, 4))
                        End If

                        AddCommandSetWindow(AllegroFunctions.AllegroWindowType.FormMini)
                        AddCommandDynsLockMode(AllegroFunctions.AllegroLockMode.Arc)
                        AddCommandSetWindow(AllegroFunctions.AllegroWindowType.PCB)

                        AddCommandPick(Math.Round(xVertex3.X, 4), Math.Round(xVertex3.Y, 4))

                        ' Middle point: center plus radius times the cosine and sine of
                        ' AbsoluteAngle minus half of RotationAngle, in degrees. Example: center
                        ' (0, 0), Diameter 2, AbsoluteAngle 90 and RotationAngle 90 give 45
                        ' degrees and the point (0.7071, 0.7071).
                        Dim xPointArc As New XCAMDLL.XCAMPoint(xVertex2.X + xVertex3.Diameter / 2 * Math.Cos((xVertex3.AbsoluteAngle - xVertex3.RotationAngle / 2) * Math.PI / 180), xVertex2.Y + xVertex3.Diameter / 2 * Math.Sin((xVertex3.AbsoluteAngle - xVertex3.RotationAngle / 2) * Math.PI / 180))

                        AddCommandPick(Math.Round(xPointArc.X, 4), Math.Round(xPointArc.Y, 4))

                        CurrentArc = True

                        DrawLineTo += 3
                    Else
                        ' Straight edge: only the start is picked. The end is picked as the start
                        ' of the next segment or by the two-vertex end case.
                        If CurrentArc = False Then
                            AddCommandPick(Math.Round(xVertex1.X, 4), Math.Round(xVertex1.Y, 4))
                        End If

                        CurrentArc = False
                        DrawLineTo = DrawLineTo + 1
                    End If
                End If
            End While
        Else
            ' Unfilled: SomethingChanged stays True until the first options block is written, so
            ' class, subclass and width are set once per outline. PreviousArc makes the next
            ' straight edge open a new add line command. FirstArc is set once a straight edge has
            ' been picked, so a following arc first closes it with a pick and a blank line.
            Dim SomethingChanged As Boolean = True
            Dim FirstArc As Boolean = False
            Dim PreviousArc As Boolean = False

            While Not Done
                ' With one vertex left nothing more is picked, so a one-vertex list writes only
                ' done. An empty list matches neither end case and reaches the three-vertex
                ' branch, where Item throws.
                If (DrawLineTo) + 1 = xVertexes.Count Then
                    Done = True
                ElseIf (DrawLineTo) + 2 = xVertexes.Count Then
                    ' Last edge: opens a line if needed, then picks both remaining vertexes.
                    BuildDraScriptFileLine(subclass, aOutputConfig, LineWidth, PreviousArc, SomethingChanged)
                    AddCommandPick(Math.Round(xVertexes.Item(DrawLineTo).X, 4), Math.Round(xVertexes.Item(DrawLineTo).Y, 4))
                    AddCommandPick(Math.Round(xVertexes.Item(DrawLineTo + 1).X, 4), Math.Round(xVertexes.Item(DrawLineTo + 1).Y, 4))
                    Done = True
                Else
                    Dim xVertex1 = xVertexes.Item(DrawLineTo)
                    Dim xVertex2 = xVertexes.Item(DrawLineTo + 1)
                    Dim xVertex3 = xVertexes.Item(DrawLineTo + 2)

                    ' Arc: add rarc, then the options block if still pending, then picks of the
                    ' center and the start, then the angle.
                    If xVertex3.RotationAngle <> 0 Then
                        'Draw an Arc
                        If FirstArc Then
                            AddCommandPick(Math.Round(xVertex1.X, 4), Math.Round(xVertex1.Y, 4))
                            AddCommandBlankLine()
                        End If

                        AddCommandAddArc()

                        If SomethingChanged Then
                            AddCommandSetWindow(AllegroFunctions.AllegroWindowType.FormMini)
                            AddCommandMiniSetClass("PACKAGE GEOMETRY")
                            AddCommandMiniSetSubclass(MapSubclassToAllegroLayer(subclass, aOutputConfig))
                            AddCommandMiniSetLineWidth(LineWidth)
                            AddCommandSetWindow(AllegroFunctions.AllegroWindowType.PCB)
                            SomethingChanged = False
                        End If

                        AddCommandPick(Math.Round(xVertex2.X, 4), Math.Round(xVertex2.Y, 4))
                        AddCommandPick(Math.Round(xVertex1.X, 4), Math.Round(xVertex1.Y, 4))

                        ' A zero angle is written as 0.01, and a negative rotation lowers the
                        ' angle by 360, so AbsoluteAngle 90 with RotationAngle -90 writes -270.
                        If xVertex3.AbsoluteAngle = 0 Then xVertex3.AbsoluteAngle = 0.01

                        If xVertex3.RotationAngle < 0 Then
                            xVertex3.AbsoluteAngle -= 360
                        End If

                        AddCommandAngle(Math.Round(xVertex3.AbsoluteAngle, 4))

                        ' Advancing by two makes the arc's end vertex the start of the next
                        ' segment.
                        DrawLineTo += 2

                        PreviousArc = True
                    Else
                        'Draw a line
                        If DrawLineTo = 0 Then  'if first entity is a line
                            PreviousArc = True
                        End If

                        BuildDraScriptFileLine(subclass, aOutputConfig, LineWidth, PreviousArc, SomethingChanged)
                        AddCommandPick(Math.Round(xVertex1.X, 4), Math.Round(xVertex1.Y, 4))
                        PreviousArc = False
                        FirstArc = True
                        DrawLineTo += 1
                    End If
                End If
            End While
        End If

        AddCommandDone(AllegroFunctions.AllegroEditorType.None)
        AddCommandBlankLine()
    End Sub

    ''' <summary>
    ''' Overload that takes the configuration before the class. A place-bound outline gets a filled
    ''' DFA_BOUND copy only when VersionIs16 is True, then the filled original, with class Nothing
    ''' in both. ROUTE KEEPOUT is drawn again as VIA KEEPOUT, and anything else is drawn once as
    ''' given.
    ''' </summary>
    Private Sub BuildDraScriptFilePoly(ByVal xVertexes As List(Of XCAMDLL.XCAMVertex), _
                                           ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig, _
                                           ByVal tClass As String, _
                                           ByVal subclass As String, _
                                           ByVal LineWidth As Double, _
                                           ByVal Filled As Boolean)
        If subclass = "PLACE_BOUND_TOP" Or subclass = "PLACE_BOUND_BOTTOM" Then
            'Need to output to two layers 
            'Output for databaseboard
            'Second output for dfa_room_top/bottom

            If VersionIs16(aOutputConfig.Version) Then
                If subclass = "PLACE_BOUND_TOP" Then
                    BuildDraScriptFilePoly(xVertexes, Nothing, "DFA_BOUND_TOP", aOutputConfig, LineWidth, True)
                Else
                    BuildDraScriptFilePoly(xVertexes, Nothing, "DFA_BOUND_BOTTOM", aOutputConfig, LineWidth, True)
                End If
            End If

            BuildDraScriptFilePoly(xVertexes, Nothing, subclass, aOutputConfig, LineWidth, True)

        ElseIf tClass = "ROUTE KEEPOUT" Then
            'Need to output to two layers 
            'Output to ROUTE_KEEPIN and VIA_KEEPIN
            BuildDraScriptFilePoly(xVertexes, tClass, subclass, aOutputConfig, LineWidth, Filled)
            BuildDraScriptFilePoly(xVertexes, "VIA KEEPOUT", subclass, aOutputConfig, LineWidth, Filled)
        Else
            BuildDraScriptFilePoly(xVertexes, tClass, subclass, aOutputConfig, LineWidth, Filled)
        End If
    End Sub

    ''' <summary>
    ''' Complete standalone line: add line, one options block with the given class, picks of both
    ''' ends rounded to four places, then done and a blank line.
    ''' </summary>
    Private Sub BuildDraScriptFileLine(ByVal FirstVertex As XCAMDLL.XCAMVertex, _
                                       ByVal SecondVertex As XCAMDLL.XCAMVertex, _
                                       ByVal tClass As String, _
                                       ByVal subclass As String, _
                                       ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig, _
                                       ByVal LineWidth As Double)

        AddCommandAddLine()
        AddCommandSetWindow(AllegroFunctions.AllegroWindowType.FormMini)
        AddCommandMiniSetClass(tClass)
        AddCommandMiniSetSubclass(MapSubclassToAllegroLayer(subclass, aOutputConfig))
        AddCommandMiniSetLineWidth(LineWidth)
        AddCommandSetWindow(AllegroFunctions.AllegroWindowType.PCB)
        AddCommandPick(Math.Round(FirstVertex.X, 4), Math.Round(FirstVertex.Y, 4))
        AddCommandPick(Math.Round(SecondVertex.X, 4), Math.Round(SecondVertex.Y, 4))
        AddCommandDone(AllegroEditorType.None)
        AddCommandBlankLine()
    End Sub

    ''' <summary>
    ''' Picks nothing. It opens add line only after an arc and writes the options block while
    ''' SomethingChanged is True. SomethingChanged is ByRef, so clearing it here keeps the caller
    ''' from repeating the block.
    ''' </summary>
    Private Sub BuildDraScriptFileLine(ByVal subclass As String, _
                                       ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig, _
                                       ByVal LineWidth As Double, _
                                       ByVal PreviousArc As Boolean, _
                                       ByRef SomethingChanged As Boolean)

        If PreviousArc Then
            'End Arc if previous entity was an arc
            AddCommandAddLine()
        End If

        If SomethingChanged Then
            AddCommandSetWindow(AllegroFunctions.AllegroWindowType.FormMini)
            AddCommandMiniSetClass("PACKAGE GEOMETRY")
            AddCommandMiniSetSubclass(MapSubclassToAllegroLayer(subclass, aOutputConfig))
            AddCommandMiniSetLineWidth(LineWidth)
            AddCommandSetWindow(AllegroFunctions.AllegroWindowType.PCB)
            SomethingChanged = False
        End If
    End Sub
#End Region

#Region "Build Circle"
    ''' <summary>
    ''' Filled circles use shape add circle and plain ones use add circle. Keepout classes set the
    ''' fill type to unfilled in place of a line width. Every generated vertex is picked without
    ''' rounding, so the number of picks follows what GenerateVertexes_Circle returned.
    ''' </summary>
    Private Sub BuildDraScriptFileCircle(ByVal xVertexes As List(Of XCAMDLL.XCAMVertex), _
                                         ByVal tClass As String, _
                                         ByVal subclass As String, _
                                         ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig, _
                                         ByVal LineWidth As Double, _
                                         ByVal Filled As Boolean)

        If Filled Then
            'Draw filled circle

            AddCommandShapeAddCircle()
        Else
            'Draw circle

            AddCommandAddCircle()
        End If

        AddCommandSetWindow(AllegroFunctions.AllegroWindowType.FormMini)

        AddCommandMiniSetClass(tClass)

        AddCommandMiniSetSubclass(MapSubclassToAllegroLayer(subclass, aOutputConfig))

        If tClass = "ROUTE KEEPOUT" Or tClass = "VIA KEEPOUT" Then
            AddCommandMiniDynsFillType(False)
        Else
            AddCommandMiniSetLineWidth(LineWidth)
        End If

        AddCommandSetWindow(AllegroFunctions.AllegroWindowType.PCB)

        For Each xVertex In xVertexes
            AddCommandPick(xVertex.X, xVertex.Y)
        Next

        AddCommandDone(AllegroFunctions.AllegroEditorType.None)
        AddCommandBlankLine()
    End Sub

    ''' <summary>
    ''' Chooses class and copies; tClass here is the source layer name. Place-bound circles on a
    ''' version where VersionIs16 is True get a DFA_BOUND copy first unless Centroid is set, then
    ''' the original; other versions get only the original. Circles on the KEEPOUT TOP SIDE and
    ''' KEEPOUT OPP SIDE layers become filled ROUTE KEEPOUT and VIA KEEPOUT circles on the mapped
    ''' subclass, and KEEPOUT ALL LAYERS does the same on subclass ALL. Everything else is drawn as
    ''' PACKAGE GEOMETRY.
    ''' </summary>
    Private Sub BuildDraScriptFileCircle(ByVal xVertexes As List(Of XCAMDLL.XCAMVertex), _
                                         ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig, _
                                         ByVal tClass As String, ByVal subclass As String, _
                                         ByVal LineWidth As Double, _
                                         ByVal Filled As Boolean, _
                                         ByVal Centroid As Boolean)

        If subclass = "PLACE_BOUND_TOP" Or subclass = "PLACE_BOUND_BOTTOM" Then
            'Need to output to two layers 
            'Output for databaseboard
            'Second output for dfa_room_top/bottom

            If VersionIs16(aOutputConfig.Version) Then
                If Centroid = False Then
                    If subclass = "PLACE_BOUND_TOP" Then
                        BuildDraScriptFileCircle(xVertexes, "PACKAGE GEOMETRY", "DFA_BOUND_TOP", aOutputConfig, LineWidth, Filled)
                    Else
                        BuildDraScriptFileCircle(xVertexes, "PACKAGE GEOMETRY", "DFA_BOUND_BOTTOM", aOutputConfig, LineWidth, Filled)
                    End If
                End If

                BuildDraScriptFileCircle(xVertexes, "PACKAGE GEOMETRY", subclass, aOutputConfig, LineWidth, Filled)
            Else
                BuildDraScriptFileCircle(xVertexes, "PACKAGE GEOMETRY", subclass, aOutputConfig, LineWidth, Filled)
            End If
        ElseIf tClass = "KEEPOUT TOP SIDE" Or tClass = "KEEPOUT OPP SIDE" Then
            BuildDraScriptFileCircle(xVertexes, "ROUTE KEEPOUT", subclass, aOutputConfig, LineWidth, True)
            BuildDraScriptFileCircle(xVertexes, "VIA KEEPOUT", subclass, aOutputConfig, LineWidth, True)
        ElseIf tClass = "KEEPOUT ALL LAYERS" Then
            BuildDraScriptFileCircle(xVertexes, "ROUTE KEEPOUT", "ALL", aOutputConfig, LineWidth, True)
            BuildDraScriptFileCircle(xVertexes, "VIA KEEPOUT", "ALL", aOutputConfig, LineWidth, True)
        Else
            BuildDraScriptFileCircle(xVertexes, "PACKAGE GEOMETRY", subclass, aOutputConfig, LineWidth, Filled)
        End If
    End Sub
#End Region

#Region "Build Arc"
    ''' <summary>
    ''' Draws a partial circle from its center. The radius is half the diameter, and the start point
    ''' lies on the circle at StartAngle. The written angle is StartAngle plus SweepAngle minus 360.
    ''' Example: StartAngle 30 and SweepAngle 90 give -240, and StartAngle 0 with SweepAngle 180
    ''' gives -180. Picks and the angle are not rounded.
    ''' </summary>
    Private Sub BuildDraScriptFileArc(ByVal dCenterPointX As Double, _
                                      ByVal dCenterPointY As Double, _
                                      ByVal arc As XCAMDLL.XCAMCircle, _
                                      ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig, _
                                      ByVal tClass As String, _
                                      ByVal subclass As String, _
                                      ByVal LineWidth As Double)

        Dim xDiameter As Double = arc.Diameter / 2
        Dim radAngle As Double = arc.StartAngle * Math.PI / 180
        Dim sweepAngle As Double = arc.StartAngle + (arc.SweepAngle) - 360

        ' Only a value beyond plus or minus 360 is shifted, and only upward, so -400 becomes -40.
        If Math.Abs(sweepAngle) > 360 Then sweepAngle += 360
        Dim dFirstPointX = dCenterPointX + xDiameter * Math.Cos(radAngle)
        Dim dFirstPointY = dCenterPointY + xDiameter * Math.Sin(radAngle)

        AddCommandAddArc()
        AddCommandSetWindow(AllegroFunctions.AllegroWindowType.FormMini)
        AddCommandMiniSetClass(tClass)

        AddCommandMiniSetSubclass(MapSubclassToAllegroLayer(subclass, aOutputConfig))
        AddCommandMiniSetLineWidth(LineWidth)
        AddCommandSetWindow(AllegroFunctions.AllegroWindowType.PCB)
        AddCommandPick(dCenterPointX, dCenterPointY)
        AddCommandPick(dFirstPointX, dFirstPointY)
        AddCommandAngle(sweepAngle)

        AddCommandDone(AllegroFunctions.AllegroEditorType.None)
        AddCommandBlankLine()
    End Sub

    ''' <summary>
    ''' Every arc is drawn in class PACKAGE GEOMETRY, whatever tClass holds. Place-bound arcs always
    ''' get a DFA_BOUND copy first, with no version check, and then the original.
    ''' </summary>
    Private Sub BuildDraScriptFileArcDispatch(ByVal dCenterX As Double, _
                                            ByVal dCenterY As Double, _
                                            ByVal arc As XCAMDLL.XCAMCircle, _
                                            ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig, _
                                            ByVal tClass As String, _
                                            ByVal subclass As String, _
                                            ByVal LineWidth As Double)

        If subclass = "PLACE_BOUND_TOP" Or subclass = "PLACE_BOUND_BOTTOM" Then
            'Need to output to two layers 
            'Output for databaseboard
            'Second output for dfa_room_top/bottom

            If subclass = "PLACE_BOUND_TOP" Then
                BuildDraScriptFileArc(dCenterX, dCenterY, arc, aOutputConfig, "PACKAGE GEOMETRY", "DFA_BOUND_TOP", LineWidth)
            Else
                BuildDraScriptFileArc(dCenterX, dCenterY, arc, aOutputConfig, "PACKAGE GEOMETRY", "DFA_BOUND_BOTTOM", LineWidth)
            End If

            BuildDraScriptFileArc(dCenterX, dCenterY, arc, aOutputConfig, "PACKAGE GEOMETRY", subclass, LineWidth)
        Else
            BuildDraScriptFileArc(dCenterX, dCenterY, arc, aOutputConfig, "PACKAGE GEOMETRY", subclass, LineWidth)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Entry point for one artwork item; a Nothing artwork or primitive writes nothing. The item
    ''' center is its X and Y, shifted by PinOrigin when one is given. Each type maps the layer to a
    ''' subclass, generates vertexes and hands them to a builder. The layer name is passed as the
    ''' class, so keepout layers reach the keepout branches. A type with no Case writes nothing.
    ''' </summary>
    Protected Sub BuildDraScriptFileGraphic(ByVal xArtwork As XCAMDLL.XCAMArtwork, _
                                            ByVal Layer As String, _
                                            ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig, _
                                            ByVal PinOrigin As XCAMDLL.XCAMPoint)

        If xArtwork Is Nothing Then
            Exit Sub
        End If
        If xArtwork.Primitive Is Nothing Then
            Exit Sub
        End If

        ' A new point is used, so adding the pin origin does not change the artwork's own X and Y.
        Dim xGraphicCenter As New XCAMDLL.XCAMPoint(xArtwork.X, xArtwork.Y)

        If Not PinOrigin Is Nothing Then    'if this is a measurement from the pin origin
            xGraphicCenter.X += PinOrigin.X
            xGraphicCenter.Y += PinOrigin.Y
        End If

        Select Case xArtwork.Type
            Case XCAMDLL.XCAMArtworkType.Rectangle
                Dim xRectangleArtwork As XCAMDLL.XCAMRectangleArtwork = CType(xArtwork, XCAMDLL.XCAMRectangleArtwork)
                Dim xRectangle As XCAMDLL.XCAMRectangle = CType(xRectangleArtwork.Primitive, XCAMDLL.XCAMRectangle)
                Dim xSubclass As String = DetermineSubclass(Layer)

                If Not xSubclass Is Nothing Then
                    Dim xVertexGenerator = New XCAMDLL.XCAMVertexGenerator
                    xVertexGenerator.Type = XCAMDLL.XCAMVertexType.StartPoint_Center_Angle_EndPoint
                    ' Length and Width are the two side lengths, with straight corners, rotated by
                    ' the artwork rotation about the center.
                    Dim xVertexes As List(Of XCAMDLL.XCAMVertex) = _
                    xVertexGenerator.GenerateVertexes_4SidedShape(New XCAMDLL.XCAMPoint(xGraphicCenter.X, xGraphicCenter.Y), xRectangleArtwork.Rotation, xRectangle.Length, xRectangle.Width, XCAMDLL.XCAMCornerStyle.Straight, -1, Nothing)

                    BuildDraScriptFileRectangle(xVertexes, aOutputConfig, Layer, xSubclass, xRectangleArtwork.LineWidth, xRectangleArtwork.Filled)
                End If

            Case XCAMDLL.XCAMArtworkType.Circle
                Dim xCircleArtwork As XCAMDLL.XCAMCircleArtwork = CType(xArtwork, XCAMDLL.XCAMCircleArtwork)
                Dim xCircle As XCAMDLL.XCAMCircle = CType(xCircleArtwork.Primitive, XCAMDLL.XCAMCircle)
                Dim xSubclass As String = DetermineSubclass(Layer)

                If Not xSubclass Is Nothing Then
                    Dim xVertexGenerator = New XCAMDLL.XCAMVertexGenerator

                    xVertexGenerator.Type = XCAMDLL.XCAMVertexType.StartPoint_Center_Angle_EndPoint

                    ' Only an exact 360 sweep counts as a full circle; any other sweep, 720
                    ' included, goes to the arc builder.
                    If xCircle.SweepAngle = 360 Then
                        'full circle
                        Dim xVertexes As List(Of XCAMDLL.XCAMVertex) = _
                            xVertexGenerator.GenerateVertexes_Circle(New XCAMDLL.XCAMPoint(xGraphicCenter.X, xGraphicCenter.Y), _
                                                                     xCircleArtwork.Rotation, _
                                                                     xCircle.Diameter, _
                                                                     xCircleArtwork.LineWidth, _
                                                                     xCircleArtwork.Filled)

                        BuildDraScriptFileCircle(xVertexes, aOutputConfig, Layer, xSubclass, xCircleArtwork.LineWidth, xCircleArtwork.Filled, xCircleArtwork.Centroid)
                    Else
                        'partial circle
                        BuildDraScriptFileArcDispatch(xGraphicCenter.X, xGraphicCenter.Y, xCircle, aOutputConfig, Layer, xSubclass, xCircleArtwork.LineWidth)
                    End If
                End If

            Case XCAMDLL.XCAMArtworkType.Line
                Dim xLineArtwork As XCAMDLL.XCAMLineArtwork = CType(xArtwork, XCAMDLL.XCAMLineArtwork)
                Dim xLine As XCAMDLL.XCAMLine = CType(xLineArtwork.Primitive, XCAMDLL.XCAMLine)
                Dim xSubclass As String = DetermineSubclass(Layer)

                If Not xSubclass Is Nothing Then
                    Dim xVertexGenerator = New XCAMDLL.XCAMVertexGenerator

                    xVertexGenerator.Type = XCAMDLL.XCAMVertexType.StartPoint_Center_Angle_EndPoint

                    Dim xVertexes As List(Of XCAMDLL.XCAMVertex) = _
                        xVertexGenerator.GenerateVertexes_Line(New XCAMDLL.XCAMPoint(xGraphicCenter.X, xGraphicCenter.Y), New XCAMDLL.XCAMPoint(xLine.EndPointX, xLine.EndPointY), xLineArtwork.Rotation)

                    ' Only the first two generated vertexes are used, always in class PACKAGE
                    ' GEOMETRY.
                    BuildDraScriptFileLine(xVertexes(0), xVertexes(1), "PACKAGE GEOMETRY", xSubclass, aOutputConfig, xLineArtwork.LineWidth)
                End If

            Case XCAMDLL.XCAMArtworkType.Poly
                Dim xPolyArtwork As XCAMDLL.XCAMPolyArtwork = CType(xArtwork, XCAMDLL.XCAMPolyArtwork)
                Dim xPoly As XCAMDLL.XCAMPoly = CType(xPolyArtwork.Primitive, XCAMDLL.XCAMPoly)
                Dim xSubclass As String = DetermineSubclass(Layer)

                If Not xSubclass Is Nothing Then
                    Dim xVertexGenerator = New XCAMDLL.XCAMVertexGenerator()
                    xVertexGenerator.Type = XCAMDLL.XCAMVertexType.StartPoint_Center_Angle_EndPoint
                    Dim xVertexes As List(Of XCAMDLL.XCAMVertex) = xVertexGenerator.GenerateVertexes_Poly(New XCAMDLL.XCAMPoint(xGraphicCenter.X, xGraphicCenter.Y), xPolyArtwork.Rotation, xPoly, xPolyArtwork.LineWidth, xPolyArtwork.Filled)

                    BuildDraScriptFilePoly(xVertexes, aOutputConfig, Layer, xSubclass, xPolyArtwork.LineWidth, xPolyArtwork.Filled)
                End If

            Case XCAMDLL.XCAMArtworkType.Square
                Dim xSquareArtwork As XCAMDLL.XCAMSquareArtwork = CType(xArtwork, XCAMDLL.XCAMSquareArtwork)
                Dim xSquare As XCAMDLL.XCAMSquare = CType(xSquareArtwork.Primitive, XCAMDLL.XCAMSquare)
                Dim xSubclass As String = DetermineSubclass(Layer)

                If Not xSubclass Is Nothing Then
                    Dim xVertexGenerator = New XCAMDLL.XCAMVertexGenerator()
                    xVertexGenerator.Type = XCAMDLL.XCAMVertexType.StartPoint_Center_Angle_EndPoint
                    ' A square is a four-sided shape with Size for both length and width, drawn
                    ' through the rectangle builder.
                    Dim xVertexes As List(Of XCAMDLL.XCAMVertex) = xVertexGenerator.GenerateVertexes_4SidedShape(New XCAMDLL.XCAMPoint(xGraphicCenter.X, xGraphicCenter.Y), xSquareArtwork.Rotation, xSquare.Size, xSquare.Size, XCAMDLL.XCAMCornerStyle.Straight, -1, Nothing)

                    BuildDraScriptFileRectangle(xVertexes, aOutputConfig, Layer, xSubclass, xSquareArtwork.LineWidth, xSquareArtwork.Filled)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Every header line starts with #. The generated-by line is written only for a non-empty
    ''' version string. The start time uses day and month names from the current culture and h:m:s
    ''' without zero padding, so 9:05:07 prints as 9:5:7. The version line comes from aVersion
    ''' through PCBFunctions.ConvertAllegroVersionToString.
    ''' </summary>
    Private Sub WriteHeader(ByVal StreamWrite As StreamWriter, ByVal LPWizardVersion As String)
        StreamWrite.WriteLine(("# Allegro script"))
        If Not String.IsNullOrEmpty(LPWizardVersion) Then
            StreamWrite.WriteLine(("# ") & My.Resources.GENERATED_BY_INFO & " " & LPWizardVersion)
        End If
        StreamWrite.WriteLine(("#   file: ") & Filename)
        StreamWrite.WriteLine(("#   start time: ") & Today.ToString("ddd, MMM d") & " " & TimeOfDay.ToString("h:m:s") & " " & Today.ToString("yyyy"))
        StreamWrite.WriteLine(("version ") & PCBFunctions.ConvertAllegroVersionToString(aVersion))
        StreamWrite.WriteLine()
    End Sub

    ''' <summary>
    ''' Ends the script with the stop time, in the same format as the start time, and a blank line.
    ''' </summary>
    Private Sub WriteFooter(ByVal StreamWrite As StreamWriter)
        StreamWrite.WriteLine(("#   stop time: ") & Today.ToString("ddd, MMM d") & " " & TimeOfDay.ToString("h:m:s") & " " & Today.ToString("yyyy"))
        StreamWrite.WriteLine()
    End Sub

    ''' <summary>
    ''' Passes an empty version string, so the header has no generated-by line.
    ''' </summary>
    Public Sub Write()
        Write("")
    End Sub

    ''' <summary>
    ''' StreamWriter(path) creates the file or overwrites an existing one, with UTF-8 encoding. It
    ''' writes the header, then every stored command in order, then the footer, then closes.
    ''' Commands stay in memory, so a second Write writes the same body again.
    ''' </summary>
    Public Sub Write(ByVal LPWizardVersion As String)
        Dim DraStreamWrite As New StreamWriter(Filename)

        WriteHeader(DraStreamWrite, LPWizardVersion)

        If Not Commands Is Nothing Then
            For Each xCommand As String In Commands
                DraStreamWrite.WriteLine(xCommand)
            Next
        End If

        WriteFooter(DraStreamWrite)

        DraStreamWrite.Close()
    End Sub

    ''' <summary>
    ''' Appends the extension for the script type, then upper- or lower-cases the whole file name,
    ''' extension included, before joining it to the directory, which keeps its case. Example: name
    ''' Res0603, Padstack and UpperCase True give RES0603.PSR. The version stored here is used only
    ''' by the header.
    ''' </summary>
    Public Sub New(ByVal LibraryDirectory As String, ByVal tName As String, ByVal ScriptFileType As AllegroFunctions.AllegroScriptFileType, ByVal aConfig As ConfigDLL.AllegroOutputConfig)
        Name = tName
        Dim tFilename = Name

        Select Case ScriptFileType
            Case AllegroFunctions.AllegroScriptFileType.Dra
                tFilename += ".scr"
            Case AllegroFunctions.AllegroScriptFileType.Padstack
                tFilename += ".psr"
            Case AllegroFunctions.AllegroScriptFileType.Board
                tFilename += ".scr"
            Case AllegroFunctions.AllegroScriptFileType.ComplexPadstack
                tFilename += ".psx"
        End Select

        If aConfig.UpperCase Then
            tFilename = tFilename.ToUpper
        Else
            tFilename = tFilename.ToLower
        End If

        Filename = Path.Combine(LibraryDirectory, tFilename)
        aVersion = aConfig.Version
    End Sub

#End Region

#End Region

End Class
