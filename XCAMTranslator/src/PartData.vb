' Turns two text library files, one of part types and one of decals, into data for one decal per
' call to Read, held in public array properties. On its first call Read counts the decals that all
' parts name, then opens both files and keeps a reader and a current line for each across calls.
' Each call reads a part header when needed, takes the next name from that part's colon-separated
' decal list, and finds the decal with a circular search of the decal file. A found decal is
' parsed section by section in file order into parallel arrays, and for a part's first decal the
' part's attributes, gates and alphanumeric pin names are read next. The readers pass the current
' line ByRef, so each step must leave it where the next step expects; Read returns 10 after each
' step, 99 at the end and -1 after an error, with status text collected in txtMessage.
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Each Read overwrites the properties with the next decal, so a caller must take what it needs
''' before calling Read again; the class keeps no earlier decals.
''' </summary>
Public Class PartData
    '''Properties
    'One of the PCBMatrix Units values
    Private _Units As PrilaRo.Units

    'Source File to read translate
    Private _SourcePartFile As String
    ''' <summary>
    ''' The two source paths are opened by Read on its first call. The four stream fields below stay
    ''' Nothing until then, and are then kept open across calls until Dispose.
    ''' </summary>
    Private _SourceDecalFile As String
    ''' <summary>
    ''' Each reader wraps the stream next to it. Find_PartDecal rewinds the decal stream through
    ''' _DecalStreamRead.BaseStream, so that stream must be seekable.
    ''' </summary>
    Private _PartFS As IO.FileStream
    Private _PartStreamRead As IO.StreamReader
    Private _DecalFS As IO.FileStream
    Private _DecalStreamRead As IO.StreamReader

    'LibDirectory
    Private _LibDirectory As String

    'messagebox memory
    Private _txtMessage As String

    ''' <summary>
    ''' Total of decal names across all part headers. Calculate_NumberOfParts fills it when Read
    ''' finds it at zero, and Read can stop only once _PartCount reaches it.
    ''' </summary>
    Private _NumberOfParts As Long

    ''' <summary>
    ''' Optional; UpdateProgress writes a percentage to it only when it is set.
    ''' </summary>
    Private _ProgressBar As System.Windows.Forms.ProgressBar

    'Error Handle
    Private _ExitCode As Single

    'count slots
    Private _SlotFound As Boolean
    'Part Counter
    Private _PartCounter As Long

    ''' <summary>
    ''' Decals attempted so far, including ones not found in the decal file. It is compared with
    ''' _NumberOfParts to detect the end and is passed to UpdateProgress.
    ''' </summary>
    Private _PartCount As Long

    ''' <summary>
    ''' Current line of the part file, kept between calls. The part readers take it ByRef and leave
    ''' it on the last line they consumed.
    ''' </summary>
    Private _Partline As String
    ''' <summary>
    ''' Current line of the decal file, kept between calls in the same way. Find_PartDecal expects
    ''' it to be on a blank line, a header or Nothing.
    ''' </summary>
    Private _Decalline As String

    ' Part Type name
    Private _PartName As String

    Private _int_slotted As Boolean
    ''' <summary>
    ''' Name of the decal being read. Read sets it from the part's decal list, and ReadDecalHeader
    ''' then overwrites it with the first field of the matched header.
    ''' </summary>
    Private _int_decalname As String
    Private _int_units As String
    ''' <summary>
    ''' Parsed with the invariant culture, so a period is the decimal separator whatever the system
    ''' locale.
    ''' </summary>
    Private _int_symbol_originx As Single
    Private _int_symbol_originy As Single
    ''' <summary>
    ''' These counts come from the decal header and bound the loops of the matching Read* methods; a
    ''' zero count reads no lines for that section.
    ''' </summary>
    Private _int_attribute_count As Single
    Private _int_Label_count As Single
    Private _int_drawing_count As Single
    Private _int_text_count As Single
    Private _int_pin_count As Single
    Private _int_pad_count As Single
    Private _int_extendedlayers As Single
    ''' <summary>
    ''' The _int_draw_ arrays are parallel and share one index. Each drawing piece has a header row,
    ''' then one row per point, then one unwritten slot, as ReadDecalLines lays out.
    ''' </summary>
    Private _int_draw_type As String()
    Private _int_draw_count As Single()
    Private _int_draw_width As Single()
    Private _int_draw_layer_integer As Integer()
    Private _int_draw_layer As String()
    Private _int_draw_linestyle As String()
    Private _int_draw_linetype As String()
    Private _int_draw_Linemap As String()
    Private _int_draw_Linemap_counter As Single
    Private _int_draw_Linemap_temp_counter As Single
    Private _int_draw_Linemap_inorder As String()
    Private _int_draw_x As Single()
    Private _int_draw_y As Single()
    Private _int_draw_AB As Single()
    Private _int_draw_AA As Single()
    Private _int_draw_AX1 As Single()
    Private _int_draw_AY1 As Single()
    Private _int_draw_AX2 As Single()
    Private _int_draw_AY2 As Single()
    ''' <summary>
    ''' The _int_AC_ arrays use the same row layout for COPCLS, COPOPN and COPCIR pieces; their
    ''' header rows also carry a pin number.
    ''' </summary>
    Private _int_AC_draw_type As String()
    Private _int_AC_draw_count As Single()
    Private _int_AC_draw_width As Single()
    Private _int_AC_draw_layer_integer As Integer()
    Private _int_AC_draw_layer As String()
    Private _int_AC_draw_linestyle As String()
    Private _int_AC_draw_pin As String()
    Private _int_AC_counter As Single
    Private _int_pad_poly As String()
    Private _int_pad_polypin As Single()
    ''' <summary>
    ''' ReadDecalLines sets this True when any piece goes to the _int_AC_ arrays; Read resets it to
    ''' False before each decal.
    ''' </summary>
    Private _int_ac_used As Boolean
    Private _int_AC_draw_x As Single()
    Private _int_AC_draw_y As Single()
    Private _int_AC_draw_AB As Single()
    Private _int_AC_draw_AA As Single()
    Private _int_AC_draw_AX1 As Single()
    Private _int_AC_draw_AY1 As Single()
    Private _int_AC_draw_AX2 As Single()
    Private _int_AC_draw_AY2 As Single()
    ''' <summary>
    ''' Pin positions, one per pin line, in arrays of int_pin_count plus one elements.
    ''' </summary>
    Private _int_pin_x As Single()
    Private _int_pin_y As Single()
    ''' <summary>
    ''' Filled from the same two fields as _int_pin_x and _int_pin_y, so both pairs start out equal.
    ''' </summary>
    Private _int_pintxt_x As Single()
    Private _int_pintxt_y As Single()
    Private _UserNames As String()
    ''' <summary>
    ''' The _int_pad_ arrays are parallel. They are indexed by padstack header rows, their entry
    ''' rows and a gap slot after each padstack, as ReadDecalPadstacks lays out.
    ''' </summary>
    Private _int_pad_number_count As Single()
    Private _int_pad_drill As Single()
    Private _int_pad_Layer_integer As Integer()
    Private _int_pad_Layer As String()
    Private _int_pad_width As Single()
    Private _int_pad_shape As String()
    Private _int_pad_rot As Single()
    Private _int_pad_offset As Single()
    Private _int_pad_length As Single()
    Private _int_pad_layer_count As Single()
    Private _int_pad_plated As String()
    Private _int_pad_thermalspokeangle As Single()
    Private _int_pad_thermalinnerdiameter As Single()
    Private _int_pad_thermalouterdiameter As Single()
    Private _int_pad_thermalspokewidth As Single()
    Private _int_pad_thermalspokes As Single()
    ''' <summary>
    ''' Alphanumeric pin names. They come from pin lines with five fields, or else from the part
    ''' file's alphanumeric block; ClearLineArrays resets them for each decal.
    ''' </summary>
    Private _alpha_array As String()
    Private _int_part_alphapin_count As Single
    ''' <summary>
    ''' The text arrays are re-created with ReDim for each decal that has text, each with one
    ''' element more than the count.
    ''' </summary>
    Private _int_text_x As Single()
    Private _int_text_y As Single()
    Private _int_text_rotation As Single()
    Private _int_text_mirror As Single()
    Private _int_text_height As Single()
    Private _int_text_width As Single()
    Private _int_text_layer_integer As Integer()
    Private _int_text_layer As String()
    Private _int_text_justification As Single()
    Private _int_text_fontface As String()
    Private _int_text_string As String()
    ''' <summary>
    ''' The label arrays are re-created the same way for each decal that has labels, each with one
    ''' extra element.
    ''' </summary>
    Private _int_label_x As Single()
    Private _int_label_y As Single()
    Private _int_label_rotation As Single()
    Private _int_label_mirror As Single()
    Private _int_label_height As Single()
    Private _int_label_width As Single()
    Private _int_label_layer_integer As Integer()
    Private _int_label_layer As String()
    Private _int_label_unknown1 As Single()
    Private _int_label_unknown2 As Single()
    Private _int_label_fontface As String()
    Private _labeltextstring As String()
    ''' <summary>
    ''' Slot data, written at padstack header rows that have more than five fields and zeroed at
    ''' entry rows.
    ''' </summary>
    Private _slot_rotation As Single()
    Private _slot_length As Single()
    Private _slot_offset As Single()
    ''' <summary>
    ''' Fields of the part type header. ReadPartTypeHeader sets them when Read starts a new part,
    ''' and they are kept for all of that part's decals.
    ''' </summary>
    Private _int_part_name As String
    Private _int_part_decal_name As String
    Private _int_part_units As String
    Private _int_part_type As String
    Private _int_part_attributes_count As Single
    Private _int_part_gates_count As Single
    Private _int_part_signals_count As Single
    ''' <summary>
    ''' Attribute names keep their surrounding quotes. ReadDecalAttributes and
    ''' ReadPartTypeAttributes both write into these two arrays.
    ''' </summary>
    Private _int_part_attributes_name As String()
    Private _int_part_attributes_value As String()
    ''' <summary>
    ''' Height text with "mm", "mil" and spaces removed. It is reset to "0" whenever an attribute
    ''' block with at least one attribute is read.
    ''' </summary>
    Private _int_part_geometryheight As String
    ''' <summary>
    ''' True when the most recently read attribute block held a quoted Geometry.Height attribute.
    ''' </summary>
    Private _int_part_geometryheight_att As Boolean
    Private _int_part_flag_count As Single
    Private _int_part_cpin_count As Single

    'decals of the current part
    Private DecalNames As String()
    ''' <summary>
    ''' Index into DecalNames of the decal the next Read handles. DecalNames is Nothing between
    ''' parts, which makes Read load the next part header.
    ''' </summary>
    Private CurrentDecal As Integer

    Public Property Units() As PrilaRo.Units
        Get
            Return _Units
        End Get
        Set(ByVal value As PrilaRo.Units)
            _Units = value
        End Set
    End Property

    Public Property SourcePartFile() As String
        Get
            Return _SourcePartFile
        End Get
        Set(ByVal value As String)
            _SourcePartFile = value
        End Set
    End Property

    Public Property SourceDecalFile() As String
        Get
            Return _SourceDecalFile
        End Get
        Set(ByVal value As String)
            _SourceDecalFile = value
        End Set
    End Property

    Public Property LibDirectory() As String
        Get
            Return _LibDirectory
        End Get
        Set(ByVal value As String)
            _LibDirectory = value
        End Set
    End Property

    ''' <summary>
    ''' Read appends to this across calls instead of replacing it; only exit code 41 replaces the
    ''' whole text.
    ''' </summary>
    Public Property txtMessage() As String
        Get
            Return _txtMessage
        End Get
        Set(ByVal value As String)
            _txtMessage = value
        End Set
    End Property

    ''' <summary>
    ''' Leaving this at zero makes the first Read count the decals. A non-zero value set beforehand
    ''' is used as given for the end test.
    ''' </summary>
    Public Property NumberOfParts() As Long
        Get
            Return _NumberOfParts
        End Get
        Set(ByVal value As Long)
            _NumberOfParts = value
        End Set
    End Property

    Public Property ProgressBar() As System.Windows.Forms.ProgressBar
        Get
            Return _ProgressBar
        End Get
        Set(ByVal value As System.Windows.Forms.ProgressBar)
            _ProgressBar = value
        End Set
    End Property

    ''' <summary>
    ''' Stage marker that Read updates before each step and returns; Read's catch block turns it
    ''' into an error message.
    ''' </summary>
    Public Property ExitCode() As Single
        Get
            Return _ExitCode
        End Get
        Set(ByVal value As Single)
            _ExitCode = value
        End Set
    End Property

    ''' <summary>
    ''' ReadDecalPadstacks resets this for each decal and sets it True when a padstack header has
    ''' slot fields.
    ''' </summary>
    Public Property SlotFound() As Boolean
        Get
            Return _SlotFound
        End Get
        Set(ByVal value As Boolean)
            _SlotFound = value
        End Set
    End Property

    ''' <summary>
    ''' Counts decals that were found and parsed. Read resets it when it computes NumberOfParts and
    ''' reports it in the final message.
    ''' </summary>
    Public Property PartCounter() As Long
        Get
            Return _PartCounter
        End Get
        Set(ByVal value As Long)
            _PartCounter = value
        End Set
    End Property

    ''' <summary>
    ''' Find_PartDecal sets this to the decal name it searches for, whether or not the search
    ''' succeeds.
    ''' </summary>
    Public Property PartName() As String
        Get
            Return _PartName
        End Get
        Set(ByVal value As String)
            _PartName = value
        End Set
    End Property

    Public Property Slotted() As Boolean
        Get
            Return _int_slotted
        End Get
        Set(ByVal value As Boolean)
            _int_slotted = value
        End Set
    End Property

    Public Property int_decalname() As String
        Get
            Return _int_decalname
        End Get
        Set(ByVal value As String)
            _int_decalname = value
        End Set
    End Property

    Public Property int_units() As String
        Get
            Return _int_units
        End Get
        Set(ByVal value As String)
            _int_units = value
        End Set
    End Property

    Public Property int_symbol_originx() As Single
        Get
            Return _int_symbol_originx
        End Get
        Set(ByVal value As Single)
            _int_symbol_originx = value
        End Set
    End Property

    Public Property int_symbol_originy() As Single
        Get
            Return _int_symbol_originy
        End Get
        Set(ByVal value As Single)
            _int_symbol_originy = value
        End Set
    End Property

    Public Property int_attribute_count() As Single
        Get
            Return _int_attribute_count
        End Get
        Set(ByVal value As Single)
            _int_attribute_count = value
        End Set
    End Property

    Public Property int_Label_count() As Single
        Get
            Return _int_Label_count
        End Get
        Set(ByVal value As Single)
            _int_Label_count = value
        End Set
    End Property

    ''' <summary>
    ''' Counts pieces, not lines; ReadDecalLines reads one header line plus the point lines for each
    ''' piece.
    ''' </summary>
    Public Property int_drawing_count() As Single
        Get
            Return _int_drawing_count
        End Get
        Set(ByVal value As Single)
            _int_drawing_count = value
        End Set
    End Property

    Public Property int_text_count() As Single
        Get
            Return _int_text_count
        End Get
        Set(ByVal value As Single)
            _int_text_count = value
        End Set
    End Property

    ''' <summary>
    ''' Bounds ReadDecalPins, and also becomes int_part_alphapin_count when a pin line carries a
    ''' name.
    ''' </summary>
    Public Property int_pin_count() As Single
        Get
            Return _int_pin_count
        End Get
        Set(ByVal value As Single)
            _int_pin_count = value
        End Set
    End Property

    ''' <summary>
    ''' Number of padstack header lines ReadDecalPadstacks reads; the pad arrays hold more rows than
    ''' this.
    ''' </summary>
    Public Property int_pad_count() As Single
        Get
            Return _int_pad_count
        End Get
        Set(ByVal value As Single)
            _int_pad_count = value
        End Set
    End Property

    Public Property int_extendedlayers() As Single
        Get
            Return _int_extendedlayers
        End Get
        Set(ByVal value As Single)
            _int_extendedlayers = value
        End Set
    End Property

    ''' <summary>
    ''' Only header rows hold a type; point rows and gap slots hold Nothing.
    ''' </summary>
    Public Property int_draw_type() As String()
        Get
            Return _int_draw_type
        End Get
        Set(ByVal value As String())
            _int_draw_type = value
        End Set
    End Property

    Public Property int_draw_count() As Single()
        Get
            Return _int_draw_count
        End Get
        Set(ByVal value As Single())
            _int_draw_count = value
        End Set
    End Property

    Public Property int_draw_width() As Single()
        Get
            Return _int_draw_width
        End Get
        Set(ByVal value As Single())
            _int_draw_width = value
        End Set
    End Property

    Public Property int_draw_layer_integer() As Integer()
        Get
            Return _int_draw_layer_integer
        End Get
        Set(ByVal value As Integer())
            _int_draw_layer_integer = value
        End Set
    End Property

    Public Property int_draw_layer() As String()
        Get
            Return _int_draw_layer
        End Get
        Set(ByVal value As String())
            _int_draw_layer = value
        End Set
    End Property

    Public Property int_draw_linestyle() As String()
        Get
            Return _int_draw_linestyle
        End Get
        Set(ByVal value As String())
            _int_draw_linestyle = value
        End Set
    End Property

    Public Property int_draw_linetype() As String()
        Get
            Return _int_draw_linetype
        End Get
        Set(ByVal value As String())
            _int_draw_linetype = value
        End Set
    End Property

    Public Property int_draw_Linemap() As String()
        Get
            Return _int_draw_Linemap
        End Get
        Set(ByVal value As String())
            _int_draw_Linemap = value
        End Set
    End Property

    Public Property int_draw_Linemap_counter() As Single
        Get
            Return _int_draw_Linemap_counter
        End Get
        Set(ByVal value As Single)
            _int_draw_Linemap_counter = value
        End Set
    End Property

    Public Property int_draw_Linemap_temp_counter() As Single
        Get
            Return _int_draw_Linemap_temp_counter
        End Get
        Set(ByVal value As Single)
            _int_draw_Linemap_temp_counter = value
        End Set
    End Property

    Public Property int_draw_Linemap_inorder() As String()
        Get
            Return _int_draw_Linemap_inorder
        End Get
        Set(ByVal value As String())
            _int_draw_Linemap_inorder = value
        End Set
    End Property

    ''' <summary>
    ''' Point coordinates at point rows; header rows and gap slots hold 0.
    ''' </summary>
    Public Property int_draw_x() As Single()
        Get
            Return _int_draw_x
        End Get
        Set(ByVal value As Single())
            _int_draw_x = value
        End Set
    End Property

    Public Property int_draw_y() As Single()
        Get
            Return _int_draw_y
        End Get
        Set(ByVal value As Single())
            _int_draw_y = value
        End Set
    End Property

    ''' <summary>
    ''' This and the five arrays after it stay 0 unless the point line had more than three fields.
    ''' </summary>
    Public Property int_draw_AB() As Single()
        Get
            Return _int_draw_AB
        End Get
        Set(ByVal value As Single())
            _int_draw_AB = value
        End Set
    End Property

    Public Property int_draw_AA() As Single()
        Get
            Return _int_draw_AA
        End Get
        Set(ByVal value As Single())
            _int_draw_AA = value
        End Set
    End Property

    Public Property int_draw_AX1() As Single()
        Get
            Return _int_draw_AX1
        End Get
        Set(ByVal value As Single())
            _int_draw_AX1 = value
        End Set
    End Property

    Public Property int_draw_AY1() As Single()
        Get
            Return _int_draw_AY1
        End Get
        Set(ByVal value As Single())
            _int_draw_AY1 = value
        End Set
    End Property

    Public Property int_draw_AX2() As Single()
        Get
            Return _int_draw_AX2
        End Get
        Set(ByVal value As Single())
            _int_draw_AX2 = value
        End Set
    End Property

    Public Property int_draw_AY2() As Single()
        Get
            Return _int_draw_AY2
        End Get
        Set(ByVal value As Single())
            _int_draw_AY2 = value
        End Set
    End Property

    Public Property int_AC_draw_type() As String()
        Get
            Return _int_AC_draw_type
        End Get
        Set(ByVal value As String())
            _int_AC_draw_type = value
        End Set
    End Property

    Public Property int_AC_draw_count() As Single()
        Get
            Return _int_AC_draw_count
        End Get
        Set(ByVal value As Single())
            _int_AC_draw_count = value
        End Set
    End Property

    Public Property int_AC_draw_width() As Single()
        Get
            Return _int_AC_draw_width
        End Get
        Set(ByVal value As Single())
            _int_AC_draw_width = value
        End Set
    End Property

    Public Property int_AC_draw_layer_integer() As Integer()
        Get
            Return _int_AC_draw_layer_integer
        End Get
        Set(ByVal value As Integer())
            _int_AC_draw_layer_integer = value
        End Set
    End Property

    Public Property int_AC_draw_layer() As String()
        Get
            Return _int_AC_draw_layer
        End Get
        Set(ByVal value As String())
            _int_AC_draw_layer = value
        End Set
    End Property

    Public Property int_AC_draw_linestyle() As String()
        Get
            Return _int_AC_draw_linestyle
        End Get
        Set(ByVal value As String())
            _int_AC_draw_linestyle = value
        End Set
    End Property

    ''' <summary>
    ''' Header rows hold the piece's pin field plus one, as text; point rows hold Nothing.
    ''' </summary>
    Public Property int_AC_draw_pin() As String()
        Get
            Return _int_AC_draw_pin
        End Get
        Set(ByVal value As String())
            _int_AC_draw_pin = value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the Single backing field as text. The getter formats with CStr and the setter
    ''' converts with CSng, so text that is not a number throws InvalidCastException.
    ''' </summary>
    Public Property int_AC_counter() As String
        Get
            Return CStr(_int_AC_counter)
        End Get
        Set(ByVal value As String)
            _int_AC_counter = CSng(value)
        End Set
    End Property

    Public Property int_pad_poly() As String()
        Get
            Return _int_pad_poly
        End Get
        Set(ByVal value As String())
            _int_pad_poly = value
        End Set
    End Property

    Public Property int_pad_polypin() As Single()
        Get
            Return _int_pad_polypin
        End Get
        Set(ByVal value As Single())
            _int_pad_polypin = value
        End Set
    End Property

    Public Property int_ac_used() As Boolean
        Get
            Return _int_ac_used
        End Get
        Set(ByVal value As Boolean)
            _int_ac_used = value
        End Set
    End Property

    Public Property int_AC_draw_x() As Single()
        Get
            Return _int_AC_draw_x
        End Get
        Set(ByVal value As Single())
            _int_AC_draw_x = value
        End Set
    End Property

    Public Property int_AC_draw_y() As Single()
        Get
            Return _int_AC_draw_y
        End Get
        Set(ByVal value As Single())
            _int_AC_draw_y = value
        End Set
    End Property

    Public Property int_AC_draw_AB() As Single()
        Get
            Return _int_AC_draw_AB
        End Get
        Set(ByVal value As Single())
            _int_AC_draw_AB = value
        End Set
    End Property

    Public Property int_AC_draw_AA() As Single()
        Get
            Return _int_AC_draw_AA
        End Get
        Set(ByVal value As Single())
            _int_AC_draw_AA = value
        End Set
    End Property

    Public Property int_AC_draw_AX1() As Single()
        Get
            Return _int_AC_draw_AX1
        End Get
        Set(ByVal value As Single())
            _int_AC_draw_AX1 = value
        End Set
    End Property

    Public Property int_AC_draw_AY1() As Single()
        Get
            Return _int_AC_draw_AY1
        End Get
        Set(ByVal value As Single())
            _int_AC_draw_AY1 = value
        End Set
    End Property

    Public Property int_AC_draw_AX2() As Single()
        Get
            Return _int_AC_draw_AX2
        End Get
        Set(ByVal value As Single())
            _int_AC_draw_AX2 = value
        End Set
    End Property

    Public Property int_AC_draw_AY2() As Single()
        Get
            Return _int_AC_draw_AY2
        End Get
        Set(ByVal value As Single())
            _int_AC_draw_AY2 = value
        End Set
    End Property

    Public Property int_pin_x() As Single()
        Get
            Return _int_pin_x
        End Get
        Set(ByVal value As Single())
            _int_pin_x = value
        End Set
    End Property

    Public Property int_pin_y() As Single()
        Get
            Return _int_pin_y
        End Get
        Set(ByVal value As Single())
            _int_pin_y = value
        End Set
    End Property

    Public Property UserNames() As String()
        Get
            Return _UserNames
        End Get
        Set(ByVal value As String())
            _UserNames = value
        End Set
    End Property

    Public Property int_pintxt_x() As Single()
        Get
            Return _int_pintxt_x
        End Get
        Set(ByVal value As Single())
            _int_pintxt_x = value
        End Set
    End Property

    Public Property int_pintxt_y() As Single()
        Get
            Return _int_pintxt_y
        End Get
        Set(ByVal value As Single())
            _int_pintxt_y = value
        End Set
    End Property

    ''' <summary>
    ''' Holds field 1 of each padstack header at header rows; entry rows hold 0.
    ''' </summary>
    Public Property int_pad_number_count() As Single()
        Get
            Return _int_pad_number_count
        End Get
        Set(ByVal value As Single())
            _int_pad_number_count = value
        End Set
    End Property

    Public Property int_pad_drill() As Single()
        Get
            Return _int_pad_drill
        End Get
        Set(ByVal value As Single())
            _int_pad_drill = value
        End Set
    End Property

    Public Property int_pad_Layer_integer() As Integer()
        Get
            Return _int_pad_Layer_integer
        End Get
        Set(ByVal value As Integer())
            _int_pad_Layer_integer = value
        End Set
    End Property

    Public Property int_pad_Layer() As String()
        Get
            Return _int_pad_Layer
        End Get
        Set(ByVal value As String())
            _int_pad_Layer = value
        End Set
    End Property

    Public Property int_pad_width() As Single()
        Get
            Return _int_pad_width
        End Get
        Set(ByVal value As Single())
            _int_pad_width = value
        End Set
    End Property

    Public Property int_pad_shape() As String()
        Get
            Return _int_pad_shape
        End Get
        Set(ByVal value As String())
            _int_pad_shape = value
        End Set
    End Property

    Public Property int_pad_rot() As Single()
        Get
            Return _int_pad_rot
        End Get
        Set(ByVal value As Single())
            _int_pad_rot = value
        End Set
    End Property

    Public Property int_pad_offset() As Single()
        Get
            Return _int_pad_offset
        End Get
        Set(ByVal value As Single())
            _int_pad_offset = value
        End Set
    End Property

    Public Property int_pad_length() As Single()
        Get
            Return _int_pad_length
        End Get
        Set(ByVal value As Single())
            _int_pad_length = value
        End Set
    End Property

    ''' <summary>
    ''' At header rows, the number of entry rows that follow.
    ''' </summary>
    Public Property int_pad_layer_count() As Single()
        Get
            Return _int_pad_layer_count
        End Get
        Set(ByVal value As Single())
            _int_pad_layer_count = value
        End Set
    End Property

    Public Property int_pad_plated() As String()
        Get
            Return _int_pad_plated
        End Get
        Set(ByVal value As String())
            _int_pad_plated = value
        End Set
    End Property

    Public Property int_pad_thermalspokeangle() As Single()
        Get
            Return _int_pad_thermalspokeangle
        End Get
        Set(ByVal value As Single())
            _int_pad_thermalspokeangle = value
        End Set
    End Property

    Public Property int_pad_thermalinnerdiameter() As Single()
        Get
            Return _int_pad_thermalinnerdiameter
        End Get
        Set(ByVal value As Single())
            _int_pad_thermalinnerdiameter = value
        End Set
    End Property

    Public Property int_pad_thermalouterdiameter() As Single()
        Get
            Return _int_pad_thermalouterdiameter
        End Get
        Set(ByVal value As Single())
            _int_pad_thermalouterdiameter = value
        End Set
    End Property

    Public Property int_pad_thermalspokewidth() As Single()
        Get
            Return _int_pad_thermalspokewidth
        End Get
        Set(ByVal value As Single())
            _int_pad_thermalspokewidth = value
        End Set
    End Property

    Public Property int_pad_thermalspokes() As Single()
        Get
            Return _int_pad_thermalspokes
        End Get
        Set(ByVal value As Single())
            _int_pad_thermalspokes = value
        End Set
    End Property

    Public Property alpha_array() As String()
        Get
            Return _alpha_array
        End Get
        Set(ByVal value As String())
            _alpha_array = value
        End Set
    End Property

    ''' <summary>
    ''' Comes from the part header, or from the decal's pin count once a pin line carries a name.
    ''' </summary>
    Public Property int_part_alphapin_count() As Single
        Get
            Return _int_part_alphapin_count
        End Get
        Set(ByVal value As Single)
            _int_part_alphapin_count = value
        End Set
    End Property

    Public Property int_text_x() As Single()
        Get
            Return _int_text_x
        End Get
        Set(ByVal value As Single())
            _int_text_x = value
        End Set
    End Property

    Public Property int_text_y() As Single()
        Get
            Return _int_text_y
        End Get
        Set(ByVal value As Single())
            _int_text_y = value
        End Set
    End Property

    Public Property int_text_Rotation() As Single()
        Get
            Return _int_text_rotation
        End Get
        Set(ByVal value As Single())
            _int_text_rotation = value
        End Set
    End Property

    Public Property int_text_mirror() As Single()
        Get
            Return _int_text_mirror
        End Get
        Set(ByVal value As Single())
            _int_text_mirror = value
        End Set
    End Property

    Public Property int_text_height() As Single()
        Get
            Return _int_text_height
        End Get
        Set(ByVal value As Single())
            _int_text_height = value
        End Set
    End Property

    Public Property int_text_width() As Single()
        Get
            Return _int_text_width
        End Get
        Set(ByVal value As Single())
            _int_text_width = value
        End Set
    End Property

    Public Property int_text_layer_integer() As Integer()
        Get
            Return _int_text_layer_integer
        End Get
        Set(ByVal value As Integer())
            _int_text_layer_integer = value
        End Set
    End Property

    Public Property int_text_layer() As String()
        Get
            Return _int_text_layer
        End Get
        Set(ByVal value As String())
            _int_text_layer = value
        End Set
    End Property

    Public Property int_text_justification() As Single()
        Get
            Return _int_text_justification
        End Get
        Set(ByVal value As Single())
            _int_text_justification = value
        End Set
    End Property

    Public Property int_text_fontface() As String()
        Get
            Return _int_text_fontface
        End Get
        Set(ByVal value As String())
            _int_text_fontface = value
        End Set
    End Property

    Public Property int_text_string() As String()
        Get
            Return _int_text_string
        End Get
        Set(ByVal value As String())
            _int_text_string = value
        End Set
    End Property

    Public Property int_label_x() As Single()
        Get
            Return _int_label_x
        End Get
        Set(ByVal value As Single())
            _int_label_x = value
        End Set
    End Property

    Public Property int_label_y() As Single()
        Get
            Return _int_label_y
        End Get
        Set(ByVal value As Single())
            _int_label_y = value
        End Set
    End Property

    Public Property int_label_Rotation() As Single()
        Get
            Return _int_label_rotation
        End Get
        Set(ByVal value As Single())
            _int_label_rotation = value
        End Set
    End Property

    Public Property int_label_mirror() As Single()
        Get
            Return _int_label_mirror
        End Get
        Set(ByVal value As Single())
            _int_label_mirror = value
        End Set
    End Property

    Public Property int_label_height() As Single()
        Get
            Return _int_label_height
        End Get
        Set(ByVal value As Single())
            _int_label_height = value
        End Set
    End Property

    Public Property int_label_width() As Single()
        Get
            Return _int_label_width
        End Get
        Set(ByVal value As Single())
            _int_label_width = value
        End Set
    End Property

    Public Property int_label_layer_integer() As Integer()
        Get
            Return _int_label_layer_integer
        End Get
        Set(ByVal value As Integer())
            _int_label_layer_integer = value
        End Set
    End Property

    Public Property int_label_layer() As String()
        Get
            Return _int_label_layer
        End Get
        Set(ByVal value As String())
            _int_label_layer = value
        End Set
    End Property

    Public Property int_label_unknown1() As Single()
        Get
            Return _int_label_unknown1
        End Get
        Set(ByVal value As Single())
            _int_label_unknown1 = value
        End Set
    End Property

    Public Property int_label_unknown2() As Single()
        Get
            Return _int_label_unknown2
        End Get
        Set(ByVal value As Single())
            _int_label_unknown2 = value
        End Set
    End Property

    Public Property int_label_fontface() As String()
        Get
            Return _int_label_fontface
        End Get
        Set(ByVal value As String())
            _int_label_fontface = value
        End Set
    End Property

    Public Property labeltextstring() As String()
        Get
            Return _labeltextstring
        End Get
        Set(ByVal value As String())
            _labeltextstring = value
        End Set
    End Property

    Public Property slot_rotation() As Single()
        Get
            Return _slot_rotation
        End Get
        Set(ByVal value As Single())
            _slot_rotation = value
        End Set
    End Property

    Public Property slot_length() As Single()
        Get
            Return _slot_length
        End Get
        Set(ByVal value As Single())
            _slot_length = value
        End Set
    End Property

    Public Property slot_offset() As Single()
        Get
            Return _slot_offset
        End Get
        Set(ByVal value As Single())
            _slot_offset = value
        End Set
    End Property

    Public Property int_part_name() As String
        Get
            Return _int_part_name
        End Get
        Set(ByVal value As String)
            _int_part_name = value
        End Set
    End Property

    Public Property int_part_decal_name() As String
        Get
            Return _int_part_decal_name
        End Get
        Set(ByVal value As String)
            _int_part_decal_name = value
        End Set
    End Property

    Public Property int_part_units() As String
        Get
            Return _int_part_units
        End Get
        Set(ByVal value As String)
            _int_part_units = value
        End Set
    End Property

    Public Property int_part_type() As String
        Get
            Return _int_part_type
        End Get
        Set(ByVal value As String)
            _int_part_type = value
        End Set
    End Property

    Public Property int_part_attributes_count() As Single
        Get
            Return _int_part_attributes_count
        End Get
        Set(ByVal value As Single)
            _int_part_attributes_count = value
        End Set
    End Property

    Public Property int_part_gates_count() As Single
        Get
            Return _int_part_gates_count
        End Get
        Set(ByVal value As Single)
            _int_part_gates_count = value
        End Set
    End Property

    Public Property int_part_signals_count() As Single
        Get
            Return _int_part_signals_count
        End Get
        Set(ByVal value As Single)
            _int_part_signals_count = value
        End Set
    End Property

    Public Property int_part_attributes_name() As String()
        Get
            Return _int_part_attributes_name
        End Get
        Set(ByVal value As String())
            _int_part_attributes_name = value
        End Set
    End Property

    Public Property int_part_attributes_value() As String()
        Get
            Return _int_part_attributes_value
        End Get
        Set(ByVal value As String())
            _int_part_attributes_value = value
        End Set
    End Property

    Public Property int_part_geometryheight() As String
        Get
            Return _int_part_geometryheight
        End Get
        Set(ByVal value As String)
            _int_part_geometryheight = value
        End Set
    End Property

    Public Property int_part_geometryheight_att() As Boolean
        Get
            Return _int_part_geometryheight_att
        End Get
        Set(ByVal value As Boolean)
            _int_part_geometryheight_att = value
        End Set
    End Property

    Public Property int_part_flag_count() As Single
        Get
            Return _int_part_flag_count
        End Get
        Set(ByVal value As Single)
            _int_part_flag_count = value
        End Set
    End Property

    ''' <summary>
    ''' 0 when the part header has only nine fields.
    ''' </summary>
    Public Property int_part_cpin_count() As Single
        Get
            Return _int_part_cpin_count
        End Get
        Set(ByVal value As Single)
            _int_part_cpin_count = value
        End Set
    End Property

    ''' <summary>
    ''' Scales Count against Total to the range 0 to 100. For example, Total 8 and Count 3 give
    ''' 37.5, which CInt rounds to 38. A zero Total gives infinity or NaN, so CInt throws, and a
    ''' value outside the bar's range makes the bar throw. Both cases are caught and passed to
    ''' Utilities.ReportExceptionCatched, and the bar is left unchanged.
    ''' </summary>
    Public Sub UpdateProgress(Total As Integer, Count As Integer)
        Try
            If Not ProgressBar Is Nothing Then
                ProgressBar.Value = CInt(100 * (Count / Total))
            End If
        Catch ex As Exception
            Utilities.ReportExceptionCatched(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Splits on single spaces and keeps only non-empty pieces, so runs of spaces act as one
    ''' separator: "A  B C" gives A, B and C. Tabs are not separators. An empty line gives an empty
    ''' list, which makes any later index into it throw.
    ''' </summary>
    Public Function CreateLineArray(ByVal txtLine As String) As ArrayList
        Dim VS As String()
        Dim value As Object
        Dim txtLineArray As New ArrayList

        VS = txtLine.Split(New Char() {" "c})

        For Each value In VS
            If value <> "" Then
                txtLineArray.Add(value)
            End If
        Next

        CreateLineArray = txtLineArray

    End Function

    ''' <summary>
    ''' Translates a source layer number to target layer text with a fixed table. 1 gives "0", 2
    ''' gives "1" and -2 gives "TOP". 20, 21, 22, 23, 25, 26, 27 and 28 give 92, 72, 73, 70, 68, 66,
    ''' 76 and 71.
    ''' </summary>
    Private Function map_layers(ByVal layer_number As Single) As String
        Dim SourceLayer26 As Integer = 26
        Dim SourceLayer20 As Integer = 20
        Dim SourceLayer25 As Integer = 25
        Dim SourceLayer27 As Integer = 27
        Dim SourceLayer23 As Integer = 23
        Dim SourceLayer21 As Integer = 21
        Dim SourceLayer28 As Integer = 28
        Dim SourceLayer22 As Integer = 22
        Dim MappedLayer As String
        Dim TargetLayer66 As String = "66"
        Dim TargetLayer92 As String = "92"
        Dim TargetLayer68 As String = "68"
        Dim TargetLayer76 As String = "76"
        Dim TargetLayer70 As String = "70"
        Dim TargetLayer72 As String = "72"
        Dim TargetLayer71 As String = "71"
        Dim TargetLayer73 As String = "73"

        If layer_number = -2 Then
            MappedLayer = "TOP"
        ElseIf layer_number = -1 Then
            MappedLayer = "X"
        ElseIf layer_number = 0 Then
            MappedLayer = "X"
        ElseIf layer_number = SourceLayer26 Then
            MappedLayer = TargetLayer66
        ElseIf layer_number = SourceLayer27 Then
            MappedLayer = TargetLayer76
        ElseIf layer_number = SourceLayer20 Then
            MappedLayer = TargetLayer92
        ElseIf layer_number = 1 Then
            MappedLayer = "0"
        ElseIf layer_number = 2 Then
            MappedLayer = "1"
        ElseIf layer_number = SourceLayer21 Then
            MappedLayer = TargetLayer72
        ElseIf layer_number = SourceLayer23 Then
            MappedLayer = TargetLayer70
        ElseIf layer_number = SourceLayer22 Then
            MappedLayer = TargetLayer73
        ElseIf layer_number = SourceLayer28 Then
            MappedLayer = TargetLayer71
        ElseIf layer_number = SourceLayer25 Then
            MappedLayer = TargetLayer68
        Else
            ' Every number not listed, such as 3, 24 or a fraction like 1.5, gives "X", as -1 and
            ' 0 do.
            MappedLayer = "X"
        End If

        map_layers = MappedLayer
    End Function

    ''' <summary>
    ''' Sets the drawing, connected-piece, padstack, slot and alpha arrays to Nothing, so ReDim
    ''' Preserve growth in the decal readers starts from empty for each decal. Without this, arrays
    ''' that a decal does not grow would still hold the previous decal's rows. Label, text and pin
    ''' arrays are left alone because their readers re-create them with ReDim.
    ''' </summary>
    Private Sub ClearLineArrays()
        int_draw_type = Nothing
        int_draw_count = Nothing
        int_draw_width = Nothing
        int_draw_layer_integer = Nothing
        int_draw_layer = Nothing
        int_draw_linetype = Nothing
        int_draw_linestyle = Nothing
        int_draw_x = Nothing
        int_draw_y = Nothing
        int_draw_AB = Nothing
        int_draw_AA = Nothing
        int_draw_AX1 = Nothing
        int_draw_AY1 = Nothing
        int_draw_AX2 = Nothing
        int_draw_AY2 = Nothing

        int_AC_draw_type = Nothing
        int_AC_draw_count = Nothing
        int_AC_draw_width = Nothing
        int_AC_draw_layer_integer = Nothing
        int_AC_draw_layer = Nothing
        int_AC_draw_pin = Nothing
        int_AC_draw_count = Nothing
        int_AC_draw_x = Nothing
        int_AC_draw_y = Nothing
        int_AC_draw_AB = Nothing
        int_AC_draw_AA = Nothing
        int_AC_draw_AX1 = Nothing
        int_AC_draw_AY1 = Nothing
        int_AC_draw_AY1 = Nothing
        int_AC_draw_AX2 = Nothing
        int_AC_draw_AY2 = Nothing

        int_pad_number_count = Nothing
        int_pad_layer_count = Nothing
        int_pad_plated = Nothing
        int_pad_drill = Nothing
        int_pad_Layer_integer = Nothing
        int_pad_Layer = Nothing
        int_pad_width = Nothing
        int_pad_shape = Nothing
        int_pad_rot = Nothing
        int_pad_offset = Nothing
        int_pad_length = Nothing
        int_pad_thermalspokeangle = Nothing
        int_pad_thermalinnerdiameter = Nothing
        int_pad_thermalouterdiameter = Nothing
        int_pad_thermalspokewidth = Nothing
        int_pad_thermalspokes = Nothing

        slot_rotation = Nothing
        slot_length = Nothing
        slot_offset = Nothing
        alpha_array = Nothing
    End Sub

    ''' <summary>
    ''' Makes its own pass over the part file, separate from the reader Read keeps, and totals the
    ''' decal names in every part header. A header whose second field is A:B:C adds 3, and a header
    ''' with two or fewer fields adds 1. A part section runs from its header to the next blank line.
    ''' </summary>
    Private Function Calculate_NumberOfParts() As Long
        Dim CalculatedNumberOfParts As Long = 0
        Dim PartFS As IO.FileStream
        Dim PartStreamRead As IO.StreamReader
        Dim PartLine As String

        ExitCode = 20
        PartFS = New IO.FileStream(SourcePartFile, IO.FileMode.Open, IO.FileAccess.Read)
        PartStreamRead = New IO.StreamReader(PartFS)

        ExitCode = 21
        ' The first line is discarded and the second becomes the first candidate header, matching
        ' the two reads Read does when it opens the same file.
        PartLine = PartStreamRead.ReadLine()
        PartLine = PartStreamRead.ReadLine()

        ' Each pass handles one part: skip blank lines, count the header, then skip the body up to
        ' the next blank line.
        Do Until PartLine Is Nothing
            ExitCode = 22

            Do Until PartLine Is Nothing Or PartLine <> ""
                PartLine = PartStreamRead.ReadLine()
            Loop

            ' The *END* marker stops counting even if more lines follow it.
            If PartLine Is Nothing OrElse PartLine.StartsWith("*END*") Then Exit Do

            ' This split keeps empty fields, unlike the CreateLineArray split used by
            ' ReadPartTypeHeader. With a double space after the part name, index 1 is empty and
            ' counts as one decal.
            Dim LineArray() As String = PartLine.Split(New Char() {" "c})
            If LineArray.Length > 2 Then
                Dim DecalNames As String = LineArray(1)
                Dim DecalNameArray() As String = DecalNames.Split(New Char() {":"c})
                CalculatedNumberOfParts += DecalNameArray.Length
            Else
                CalculatedNumberOfParts += 1
            End If

            ExitCode = 23
            ' The body skip stops at the first blank line, so the line after any blank line inside
            ' a part section is counted as a header.
            Do Until PartLine Is Nothing Or PartLine = ""
                PartLine = PartStreamRead.ReadLine()
            Loop

        Loop

        PartFS.Close()
        PartStreamRead.Close()

        Calculate_NumberOfParts = CalculatedNumberOfParts

    End Function

    ''' <summary>
    ''' Joins items LineItemStart through LineItemEnd, both included, with single spaces. With
    ''' StripQuotes set, it also removes one pair of quotes that wraps the whole result. For
    ''' example, an item made of a quote and Regular, followed by an item made of Arial and a quote,
    ''' comes back as Regular Arial.
    ''' </summary>
    Private Function MergeLineItems(ByVal LineItems As ArrayList, ByVal LineItemStart As Integer, ByVal LineItemEnd _
        As Integer, ByVal StripQuotes As Boolean) As String
        Dim i As Integer
        Dim Result As String = Nothing

        For i = LineItemStart To LineItemEnd
            ' In VB, comparing with Nothing is also True for an empty string, so the first item is
            ' added without a leading space.
            If Result = Nothing Then
                Result = LineItems.Item(i).ToString
            Else
                Result = Result & " " & LineItems.Item(i).ToString
            End If
        Next

        ' When LineItemStart is greater than LineItemEnd, as with an empty text line, Result stays
        ' Nothing. Regex.Match then throws ArgumentNullException, which Read reports as a general
        ' error.
        If StripQuotes Then
            'if quoted, strip quotes
            Dim QuoteRegex As New Regex("^""(.*?)""$")
            ' The anchors force the lazy group to reach the final quote, so only the outermost
            ' pair is removed and any quotes inside remain.
            Dim QuoteMatch As Match = QuoteRegex.Match(Result)
            If QuoteMatch.Success Then
                Dim QuoteGroup As Group = QuoteMatch.Groups(1)
                Dim QuoteCaptures As CaptureCollection = QuoteGroup.Captures
                Dim QuoteCapture As Capture = QuoteCaptures(0)
                Result = QuoteCapture.ToString
            End If
        End If

        MergeLineItems = Result

    End Function

    ''' <summary>
    ''' Moves the part reader past blank lines onto the next header and reports whether one exists.
    ''' It returns False at the end of the file or on a line starting with *END*, leaving _Partline
    ''' there. A non-blank _Partline is left as it is, so calling this on a header has no effect.
    ''' </summary>
    Private Function ReadToNext_PartType(ByRef PartLine As String) As Boolean
        Dim moremoreparts As Boolean = True

        'skip blank lines until you find a part type declaration
        Do Until PartLine Is Nothing Or PartLine <> ""
            PartLine = _PartStreamRead.ReadLine()
        Loop
        ' *END* is the absolute end of a library file
        If PartLine Is Nothing OrElse PartLine.StartsWith("*END*") Then
            moremoreparts = False
        End If

        ReadToNext_PartType = moremoreparts
    End Function

    'finds a decal that matches a part's decal name
    Private Function Find_PartDecal(ByRef DecalLine As String, ByVal DecalName As String) As Boolean
        Dim DefinitionFound As Boolean = False

        'skip blank lines until you find a decal declaration
        Do Until DecalLine Is Nothing Or DecalLine <> ""
            ' When DecalLine is already a header, this loop reads nothing.
            DecalLine = _DecalStreamRead.ReadLine()
        Loop
        Dim EndSearch As Boolean

        EndSearch = False
        ' The search is circular. It runs from the current decal to the end of the file, then from
        ' the start of the file, because parts need not come in the same order as their decals.
        ' Decals are matched by the whole first field of the header line. When DecalLine is
        ' Nothing, the previous search ended at the end of the file and this one wraps at once.
        If DecalLine IsNot Nothing AndAlso (DecalLine & " ").StartsWith(DecalName & " ") Then
            ' Appending a space to both sides makes this a whole-field match. The name SO8 matches
            ' a header that starts with "SO8 " or is exactly SO8, but not one that starts with
            ' SO8W.
            DefinitionFound = True
        End If
        ' PartName is set before the search, so it names the requested decal even when none is
        ' found.
        PartName = DecalName
        ' First pass, from the current position forward. If DecalLine is on a header that does not
        ' match, that whole section is skipped before the next header is compared.
        Do While Not DefinitionFound And Not DecalLine Is Nothing
            'skip the rest of the current section
            Do Until DecalLine Is Nothing Or DecalLine = ""
                DecalLine = _DecalStreamRead.ReadLine()
            Loop
            'skip blank lines
            Do Until DecalLine Is Nothing Or DecalLine <> ""
                DecalLine = _DecalStreamRead.ReadLine()
            Loop
            'if a section line is found or the end of file is reached, stop
            If DecalLine IsNot Nothing Then
                If (DecalLine & " ").StartsWith(DecalName & " ") Then
                    DefinitionFound = True
                    Exit Do
                End If
                ' Stopping at *END* keeps the first pass from reading past the library's end
                ' marker.
                If DecalLine.StartsWith("*END*") Then Exit Do
            End If
        Loop

        'If we reach the end of the file we need to seek
        If (DecalLine Is Nothing) Or (DefinitionFound <> True) Then
            ' The rewind runs whenever the first pass found no match. DiscardBufferedData is
            ' needed after seeking the base stream; otherwise the StreamReader would keep
            ' returning characters buffered from the old position.
            _DecalStreamRead.BaseStream.Seek(0, IO.SeekOrigin.Begin)
            _DecalStreamRead.DiscardBufferedData()
            'skip the first line again
            DecalLine = _DecalStreamRead.ReadLine()
            ' As in Read, the first line is skipped and the second becomes the first candidate.
            DecalLine = _DecalStreamRead.ReadLine()
        End If

        ' Second pass, from the start of the file up to *END* or the end of the file. A False
        ' result leaves the reader there, and Read then skips the decal without counting it.
        Do While Not DefinitionFound And DecalLine IsNot Nothing

            Do While DecalLine IsNot Nothing AndAlso DecalLine = ""
                DecalLine = _DecalStreamRead.ReadLine()
            Loop

            If DecalLine Is Nothing OrElse DecalLine.StartsWith("*END*") Then Exit Do

            'if a section line is found stop
            If (DecalLine & " ").StartsWith(DecalName & " ") Then
                DefinitionFound = True
                Exit Do
            End If

            ' Skips the body of a decal that does not match, up to its closing blank line.
            Do While DecalLine IsNot Nothing AndAlso DecalLine <> ""
                DecalLine = _DecalStreamRead.ReadLine()
            Loop
        Loop

        Find_PartDecal = DefinitionFound

    End Function

    ''' <summary>
    ''' Splits the header with CreateLineArray and takes the fields in a fixed order. These are the
    ''' name, the colon-separated decal names, the units, the type, and the attribute, gate, signal,
    ''' alphanumeric pin and flag counts. A tenth field, when present, is the cpin count; with fewer
    ''' than nine fields, the ArrayList indexer throws and Read reports a general error.
    ''' </summary>
    Private Sub ReadPartTypeHeader(ByRef Partline As String)
        Dim txtLineArray As ArrayList

        txtLineArray = CreateLineArray(Partline)

        int_part_name = txtLineArray(0).ToString
        int_part_decal_name = txtLineArray(1).ToString
        int_part_units = txtLineArray(2).ToString
        int_part_type = txtLineArray(3).ToString
        int_part_attributes_count = CSng(txtLineArray(4))
        int_part_gates_count = CSng(txtLineArray(5))
        int_part_signals_count = CSng(txtLineArray(6))
        int_part_alphapin_count = CSng(txtLineArray(7))
        int_part_flag_count = CSng(txtLineArray(8))
        int_part_cpin_count = 0
        If txtLineArray.Count > 9 Then int_part_cpin_count = CSng(txtLineArray(9))
    End Sub

    ''' <summary>
    ''' Reads exactly int_part_attributes_count attribute lines from the part reader, skipping
    ''' TIMESTAMP lines. Each is stored as a quoted name and the text after the following space. A
    ''' quoted Geometry.Height followed by 120mil stores the name with its quotes and the value
    ''' 120mil, and sets the height text to 120. A line that does not start with a quoted name
    ''' throws, which Read reports as a general error.
    ''' </summary>
    Private Sub ReadPartTypeAttributes(ByRef Partline As String)
        Dim I As Integer = 0
        Dim Regex As New Regex("^("".*?"") (.*?)$")

        ' Because this runs after ReadDecalAttributes for a part's first decal, resetting here
        ' replaces whatever the decal's attributes set. The height for that decal therefore always
        ' comes from the part file, or is "0".
        int_part_geometryheight = "0"
        int_part_geometryheight_att = 0

        Do Until I = int_part_attributes_count
            ExitCode = 37

            'skip lines that are not attribute definitions, like TIMESTAMP
            Dim IsAttribute As Boolean = 0
            Do While Not IsAttribute
                ' At the end of the file ReadLine returns Nothing and StartsWith throws, which
                ' ends the call with a general error.
                Partline = _PartStreamRead.ReadLine()

                'Ignore TIMESTAMPs within file
                If Not Partline.StartsWith("TIMESTAMP") Then IsAttribute = -1
            Loop
            ' The lazy name group stops at the first quote followed by a space, so the value keeps
            ' everything after that, including further quotes and spaces.
            Dim RegexMatch As Match = Regex.Match(Partline)
            If RegexMatch.Success Then
                Dim Name As Group = RegexMatch.Groups(1)
                Dim NameCaptures As CaptureCollection = Name.Captures
                Dim NameCapture As Capture = NameCaptures(0)
                ReDim Preserve int_part_attributes_name(I)
                int_part_attributes_name(I) = NameCapture.ToString

                Dim Value As Group = RegexMatch.Groups(2)
                Dim ValueCaptures As CaptureCollection = Value.Captures
                Dim ValueCapture As Capture = ValueCaptures(0)
                ReDim Preserve int_part_attributes_value(I)
                int_part_attributes_value(I) = ValueCapture.ToString

                ''' Retrieves specific attributes values for the ComponentRecord

                If int_part_attributes_name(I) = """Geometry.Height""" Then
                    int_part_geometryheight_att = -1
                    int_part_geometryheight = int_part_attributes_value(I)
                    ' The unit text is removed without converting, as in the decal reading.
                    int_part_geometryheight = Replace(int_part_geometryheight, "mm", "")
                    int_part_geometryheight = Replace(int_part_geometryheight, "mil", "")
                    int_part_geometryheight = Replace(int_part_geometryheight, " ", "")
                End If

                ' Quote characters in the value become the text " inch", so 0.5 followed by a
                ' quote becomes 0.5 inch. This runs after the height was copied, so the height
                ' text keeps any quote.
                int_part_attributes_value(I) = int_part_attributes_value(I).Replace("""", " inch")

            Else
                Throw New Exception()
            End If
            I = I + 1
        Loop

    End Sub

    ''' <summary>
    ''' Counts non-empty strings and returns 0 for Nothing. A plain Split on spaces yields empty
    ''' strings where spaces repeat: "1  2" gives three elements but a count of 2.
    ''' </summary>
    Private Function CountItems(ByVal Items() As String) As Integer
        Dim WordArray As String
        Dim ItemCount As Integer = 0

        If Items IsNot Nothing Then
            For Each WordArray In Items

                If WordArray = "" Then
                Else
                    ItemCount = ItemCount + 1

                End If
            Next
        End If

        CountItems = ItemCount

    End Function

    ''' <summary>
    ''' Moves the part reader past the gate blocks without keeping anything. For each gate it skips
    ''' TIMESTAMP lines and takes a number from the gate line's third field. It then reads lines
    ''' until their non-empty fields add up to at least that number: for 6, with lines of 4 fields,
    ''' it reads two lines, totalling 4 and then 8.
    ''' </summary>
    Private Sub ReadPartTypeGates(ByRef Partline As String)
        'pass the gates
        If int_part_gates_count Then
            Dim G As Integer
            ' The Single count is converted to an Integer bound for the For loop.
            For G = 1 To int_part_gates_count
                Dim s As String()
                Dim I As Integer
                Dim L As Integer

                'skip lines that are not gate definitions, like TIMESTAMP
                Dim IsGate As Boolean = False
                Do While Not IsGate
                    Partline = _PartStreamRead.ReadLine()

                    'Ignore TIMESTAMPs within file
                    If Not Partline.StartsWith("TIMESTAMP") Then IsGate = True
                Loop
                ' This split keeps empty fields, so s(2) is the third field only when the first
                ' two gaps are single spaces.
                s = Partline.Split(New Char() {" "c})
                'the number of pins in the gate
                L = CInt(s(2))
                I = 0
                Do While I < L
                    ' These lines are not checked for TIMESTAMP, so such a line inside a gate adds
                    ' its own fields to the total.
                    Partline = _PartStreamRead.ReadLine
                    s = Partline.Split(New Char() {" "c})
                    Dim Count As Integer = CountItems(s)
                    I = I + Count
                Loop
                'G increments to a new gate.
            Next
        End If

    End Sub

    ''' <summary>
    ''' Runs only when the part header reports alphanumeric pins and ReadDecalPins has not already
    ''' filled alpha_array from pin lines. Every following line up to a blank one is joined into one
    ''' string and split into alpha_array. Lines A1 A2 and B1 followed by a blank line give "A1 A2
    ''' B1" with two trailing spaces. One pass of replacing double spaces leaves a single trailing
    ''' space, so the split yields A1, A2, B1 and an empty last entry.
    ''' </summary>
    Private Sub ReadPartTypeAlphanumerics(ByRef Partline As String)
        Dim alpha_count As Integer = 0
        If int_part_alphapin_count <> 0 Then
            If alpha_array Is Nothing Then
                ExitCode = 39

                Dim AlphaStr As String
                Dim AlphaStrBuilder As New StringBuilder

                ' line by line until the next blank line, and wack it all into a variable
                Do Until Partline = ""
                    Partline = _PartStreamRead.ReadLine()
                    'add a space
                    AlphaStrBuilder.Append(Partline)
                    AlphaStrBuilder.Append(" ")

                Loop
                'convert to a string
                AlphaStr = AlphaStrBuilder.ToString()
                'split at doublespaces
                AlphaStr = Replace(AlphaStr, "  ", " ")
                alpha_array = Split(AlphaStr, " ")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Takes the decal name, units, origin, and the attribute, label, drawing, text, pin and pad
    ''' counts from fixed positions in the header line. These counts bound every later Read* step,
    ''' so the sections must appear in this order in the file. Only a line of exactly eleven fields
    ''' sets int_extendedlayers; otherwise it stays 0.
    ''' </summary>
    Private Sub ReadDecalHeader(ByRef DecalLine As String)
        Dim txtLineArray As ArrayList

        txtLineArray = CreateLineArray(DecalLine)

        ' The name read here is the one Find_PartDecal matched, because this is the matched header
        ' line.
        int_decalname = txtLineArray(0).ToString
        int_units = txtLineArray(1).ToString

        ' Asserting that the decimal separator is a .. 
        int_symbol_originx = Single.Parse(txtLineArray(2).ToString, Globalization.CultureInfo.InvariantCulture)
        int_symbol_originy = Single.Parse(txtLineArray(3).ToString, Globalization.CultureInfo.InvariantCulture)

        int_attribute_count = Single.Parse(txtLineArray(4).ToString, Globalization.CultureInfo.InvariantCulture)
        int_Label_count = Single.Parse(txtLineArray(5).ToString, Globalization.CultureInfo.InvariantCulture)
        int_drawing_count = Single.Parse(txtLineArray(6).ToString, Globalization.CultureInfo.InvariantCulture)
        int_text_count = Single.Parse(txtLineArray(7).ToString, Globalization.CultureInfo.InvariantCulture)
        int_pin_count = Single.Parse(txtLineArray(8).ToString, Globalization.CultureInfo.InvariantCulture)
        int_pad_count = Single.Parse(txtLineArray(9).ToString, Globalization.CultureInfo.InvariantCulture)
        int_extendedlayers = 0
        If txtLineArray.Count = 11 Then int_extendedlayers = Single.Parse(txtLineArray(10).ToString, Globalization.CultureInfo.InvariantCulture)
    End Sub

    ''' <summary>
    ''' Reads int_attribute_count attribute lines from the decal reader, in the same format as
    ''' ReadPartTypeAttributes and into the same name, value and height fields.
    ''' </summary>
    Private Sub ReadDecalAttributes(ByRef DecalLine As String)
        Dim I As Integer = 0
        Dim Regex As New Regex("^("".*?"") (.*?)$")
        ' Comparing the Single count with Nothing tests for zero. In that case no line is read,
        ' and the previous height values are left as they are.
        If int_attribute_count = Nothing Then GoTo ReadDecalAttributes1
        int_part_geometryheight = "0"
        int_part_geometryheight_att = 0

        Do Until I = int_attribute_count
            ExitCode = 37

            'skip lines that are not attribute definitions, like TIMESTAMP
            Dim IsAttribute As Boolean = 0
            Do While Not IsAttribute
                DecalLine = _DecalStreamRead.ReadLine()

                'Ignore TIMESTAMPs within file
                If Not DecalLine.StartsWith("TIMESTAMP") Then IsAttribute = 1
            Loop
            Dim RegexMatch As Match = Regex.Match(DecalLine)
            If RegexMatch.Success Then
                Dim Name As Group = RegexMatch.Groups(1)
                Dim NameCaptures As CaptureCollection = Name.Captures
                Dim NameCapture As Capture = NameCaptures(0)
                ReDim Preserve int_part_attributes_name(I)
                int_part_attributes_name(I) = NameCapture.ToString

                Dim Value As Group = RegexMatch.Groups(2)
                Dim ValueCaptures As CaptureCollection = Value.Captures
                Dim ValueCapture As Capture = ValueCaptures(0)
                ReDim Preserve int_part_attributes_value(I)
                int_part_attributes_value(I) = ValueCapture.ToString


                If int_part_attributes_name(I) = """Geometry.Height""" Then
                    int_part_geometryheight_att = 1
                    int_part_geometryheight = int_part_attributes_value(I)
                    int_part_geometryheight = Replace(int_part_geometryheight, "mm", "")
                    int_part_geometryheight = Replace(int_part_geometryheight, "mil", "")
                    int_part_geometryheight = Replace(int_part_geometryheight, " ", "")
                End If

                int_part_attributes_value(I) = int_part_attributes_value(I).Replace("""", " inch")

            Else
                Throw New Exception()
            End If
            I = I + 1
        Loop

ReadDecalAttributes1:
    End Sub

    ''' <summary>
    ''' Each label takes two lines: a line of numbers, with TIMESTAMP lines skipped before it, then
    ''' the label text on the next line. The numeric line gives x, y, rotation, mirror, height,
    ''' width, a layer number, two more numbers and, from field nine on, an optional font.
    ''' </summary>
    Private Sub ReadDecalLabels(ByRef DecalLine As String)
        Dim I As Integer = 0
        ' ReDim takes an upper bound, so each array gets the count plus one elements and the last
        ' is never filled. A zero count skips the ReDim, so the arrays keep whatever they held
        ' before.
        Dim int_label_arraysize As Integer = CType(int_Label_count, Integer)

        If int_Label_count = Nothing Then GoTo ReadDecalLabels1
        ReDim int_label_x(int_label_arraysize)
        ReDim int_label_y(int_label_arraysize)
        ReDim int_label_Rotation(int_label_arraysize)
        ReDim int_label_mirror(int_label_arraysize)
        ReDim int_label_height(int_label_arraysize)
        ReDim int_label_width(int_label_arraysize)
        ReDim int_label_layer_integer(int_label_arraysize)
        ReDim int_label_layer(int_label_arraysize)
        ReDim int_label_unknown1(int_label_arraysize)
        ReDim int_label_unknown2(int_label_arraysize)
        ReDim int_label_fontface(int_label_arraysize)
        ReDim labeltextstring(int_label_arraysize)

        Do Until I = int_Label_count
            Dim txtLineArray As ArrayList
            ExitCode = 29
            'skip lines that are not label definitions, like TIMESTAMP
            Dim IsLabel As Boolean = 0
            Do While Not IsLabel
                DecalLine = _DecalStreamRead.ReadLine()

                'Ignore TIMESTAMPs within file
                If Not DecalLine.StartsWith("TIMESTAMP") Then IsLabel = 1
            Loop
            txtLineArray = CreateLineArray(DecalLine)

            ' These fields are parsed with the invariant culture. The layer and the two later
            ' numbers go through CInt and CSng, which follow the current culture.
            int_label_x(I) = Single.Parse(txtLineArray(0).ToString, Globalization.CultureInfo.InvariantCulture)
            int_label_y(I) = Single.Parse(txtLineArray(1).ToString, Globalization.CultureInfo.InvariantCulture)
            int_label_Rotation(I) = Single.Parse(txtLineArray(2).ToString, Globalization.CultureInfo.InvariantCulture)
            int_label_mirror(I) = Single.Parse(txtLineArray(3).ToString, Globalization.CultureInfo.InvariantCulture)
            int_label_height(I) = Single.Parse(txtLineArray(4).ToString, Globalization.CultureInfo.InvariantCulture)
            int_label_width(I) = Single.Parse(txtLineArray(5).ToString, Globalization.CultureInfo.InvariantCulture)
            ' The layer is stored twice, as the raw number and as its map_layers translation, for
            ' example 1 and "0".
            int_label_layer_integer(I) = CInt(txtLineArray(6).ToString)
            int_label_layer(I) = map_layers(CInt(txtLineArray(6).ToString))
            int_label_unknown1(I) = CSng(txtLineArray(7).ToString)
            int_label_unknown2(I) = CSng(txtLineArray(8).ToString)
            ' If a label line has fields past index 8, for example a quoted Regular Arial split
            ' over two fields, its font becomes Regular Arial. Without them, the entry stays
            ' Nothing.
            If txtLineArray.Count > 9 Then int_label_fontface(I) = MergeLineItems(txtLineArray, 9, txtLineArray.Count - 1, True)
            ' The label text line is kept exactly as read, with its spaces and quotes, unlike text
            ' items, whose strings go through MergeLineItems.
            labeltextstring(I) = _DecalStreamRead.ReadLine

            I = I + 1
        Loop

ReadDecalLabels1:
    End Sub


    ''' <summary>
    ''' Reads int_drawing_count pieces; each is a header line of type, point count, width and layer,
    ''' followed by that many point lines. COPCLS, COPOPN and COPCIR pieces go to the _int_AC_
    ''' arrays with a pin number from field 4, and all other pieces go to the _int_draw_ arrays. In
    ''' both, a header row is followed by its point rows and then one index left unwritten. Pieces
    ''' of 2 and 3 points put their headers at 0 and 4 and their points at 1 to 2 and 5 to 7,
    ''' leaving index 3 at its default.
    ''' </summary>
    Private Sub ReadDecalLines(ByRef DecalLine As String)
        Dim draw_count As Integer

        '' drawing
        Dim AC_draw_count As Integer
        Dim J As Integer

        Dim I As Integer = 0
        Dim AC_I As Integer = 0

        draw_count = 0
        AC_draw_count = 0
        J = 0

        Dim txtLineArray As ArrayList

        Dim linetype As String = Nothing

        ' This is set before the zero-count check, so every decal leaves it at 5.
        int_draw_Linemap_temp_counter = 5
        If int_drawing_count = Nothing Then GoTo ReadDecalLines3

        ' Only header lines advance draw_count; point lines are read inside the inner loops.
        Do Until draw_count = int_drawing_count

            ExitCode = 30
            DecalLine = _DecalStreamRead.ReadLine()
            txtLineArray = CreateLineArray(DecalLine)

            If txtLineArray(0).ToString = "COPCLS" Then
                ' Handle connected objects
                int_ac_used = 1

                ReDim Preserve int_AC_draw_type(AC_I)
                int_AC_draw_type(AC_I) = (txtLineArray(0).ToString)
                ReDim Preserve int_AC_draw_count(AC_I)
                int_AC_draw_count(AC_I) = Single.Parse(txtLineArray(1).ToString, Globalization.CultureInfo.InvariantCulture)
                ReDim Preserve int_AC_draw_width(AC_I)
                int_AC_draw_width(AC_I) = Single.Parse(txtLineArray(2).ToString, Globalization.CultureInfo.InvariantCulture)
                ReDim Preserve int_AC_draw_layer_integer(AC_I)
                int_AC_draw_layer_integer(AC_I) = CInt(txtLineArray(3).ToString)
                ReDim Preserve int_AC_draw_layer(AC_I)
                int_AC_draw_layer(AC_I) = map_layers(CSng(txtLineArray(3).ToString))

                ReDim Preserve int_AC_draw_pin(AC_I)
                ' The pin field is stored one higher, as text: a field value of 0 becomes "1".
                int_AC_draw_pin(AC_I) = CStr(CInt(txtLineArray(4).ToString) + 1)

                ' The point count is read from the header row before AC_I moves on to the first
                ' point row.
                Dim AC_draw_count_int As Integer = CInt(int_AC_draw_count(AC_I))
                AC_I = AC_I + 1

                ' J counts the point lines of this piece and is reset to 0 after each piece.
                Do Until J = AC_draw_count_int
                    ExitCode = 31

                    DecalLine = _DecalStreamRead.ReadLine()
                    txtLineArray = CreateLineArray(DecalLine)

                    ' Point rows set the header-only fields to Nothing or 0, so only header rows
                    ' hold a type.
                    ReDim Preserve int_AC_draw_type(AC_I)
                    int_AC_draw_type(AC_I) = Nothing
                    ReDim Preserve int_AC_draw_count(AC_I)
                    int_AC_draw_count(AC_I) = Nothing
                    ReDim Preserve int_AC_draw_width(AC_I)
                    int_AC_draw_width(AC_I) = Nothing
                    ReDim Preserve int_AC_draw_layer_integer(AC_I)
                    int_AC_draw_layer_integer(AC_I) = Nothing
                    ReDim Preserve int_AC_draw_layer(AC_I)
                    int_AC_draw_layer(AC_I) = Nothing
                    ReDim Preserve int_AC_draw_pin(AC_I)
                    int_AC_draw_pin(AC_I) = Nothing
                    ReDim Preserve int_AC_draw_x(AC_I)
                    int_AC_draw_x(AC_I) = Single.Parse(txtLineArray(0).ToString, Globalization.CultureInfo.InvariantCulture)
                    ReDim Preserve int_AC_draw_y(AC_I)
                    int_AC_draw_y(AC_I) = Single.Parse(txtLineArray(1).ToString, Globalization.CultureInfo.InvariantCulture)
                    ReDim Preserve int_AC_draw_AB(AC_I)
                    int_AC_draw_AB(AC_I) = 0
                    ReDim Preserve int_AC_draw_AA(AC_I)
                    int_AC_draw_AA(AC_I) = 0
                    ReDim Preserve int_AC_draw_AX1(AC_I)
                    int_AC_draw_AX1(AC_I) = 0
                    ReDim Preserve int_AC_draw_AY1(AC_I)
                    int_AC_draw_AY1(AC_I) = 0
                    ReDim Preserve int_AC_draw_AX2(AC_I)
                    int_AC_draw_AX2(AC_I) = 0
                    ReDim Preserve int_AC_draw_AY2(AC_I)
                    int_AC_draw_AY2(AC_I) = 0


                    ' Point lines with more than three fields carry six more numbers, in fields 2
                    ' to 7. Lines with two or three fields leave those numbers at 0, and a line
                    ' with four to seven fields throws on the missing index.
                    If txtLineArray.Count > 3 Then
                        int_AC_draw_AB(AC_I) = Single.Parse(txtLineArray(2).ToString, Globalization.CultureInfo.InvariantCulture)
                        int_AC_draw_AA(AC_I) = Single.Parse(txtLineArray(3).ToString, Globalization.CultureInfo.InvariantCulture)
                        int_AC_draw_AX1(AC_I) = Single.Parse(txtLineArray(4).ToString, Globalization.CultureInfo.InvariantCulture)
                        int_AC_draw_AY1(AC_I) = Single.Parse(txtLineArray(5).ToString, Globalization.CultureInfo.InvariantCulture)
                        int_AC_draw_AX2(AC_I) = Single.Parse(txtLineArray(6).ToString, Globalization.CultureInfo.InvariantCulture)
                        int_AC_draw_AY2(AC_I) = Single.Parse(txtLineArray(7).ToString, Globalization.CultureInfo.InvariantCulture)


                    End If

                    J = J + 1
                    AC_I = AC_I + 1
                Loop
                J = 0
                ' This extra step leaves one index between pieces. The slot is allocated only when
                ' a later row is written, so the arrays written at point rows end at the last
                ' piece's final point.
                AC_I = AC_I + 1
                draw_count = draw_count + 1

            ElseIf txtLineArray.Item(0).ToString = "COPOPN" Or txtLineArray.Item(0).ToString = "COPCIR" Then

                ' Handle connected objects
                int_ac_used = 1

                ' Same layout as the COPCLS branch; the header row's type text records which of
                ' the two codes was read.
                ReDim Preserve int_AC_draw_type(AC_I)
                int_AC_draw_type(AC_I) = (txtLineArray(0).ToString)
                ReDim Preserve int_AC_draw_count(AC_I)
                int_AC_draw_count(AC_I) = Single.Parse(txtLineArray(1).ToString, Globalization.CultureInfo.InvariantCulture)
                ReDim Preserve int_AC_draw_width(AC_I)
                int_AC_draw_width(AC_I) = Single.Parse(txtLineArray(2).ToString, Globalization.CultureInfo.InvariantCulture)
                ReDim Preserve int_AC_draw_layer_integer(AC_I)
                int_AC_draw_layer_integer(AC_I) = CInt(txtLineArray(3).ToString)
                ReDim Preserve int_AC_draw_layer(AC_I)
                int_AC_draw_layer(AC_I) = map_layers(CSng(txtLineArray(3).ToString))

                ReDim Preserve int_AC_draw_pin(AC_I)
                int_AC_draw_pin(AC_I) = CStr(CInt(txtLineArray(4).ToString) + 1)

                Dim AC_draw_count_int As Integer = CInt(int_AC_draw_count(AC_I))
                AC_I = AC_I + 1

                Do Until J = AC_draw_count_int
                    ExitCode = 31

                    DecalLine = _DecalStreamRead.ReadLine()
                    txtLineArray = CreateLineArray(DecalLine)

                    ReDim Preserve int_AC_draw_type(AC_I)
                    int_AC_draw_type(AC_I) = Nothing
                    ReDim Preserve int_AC_draw_count(AC_I)
                    int_AC_draw_count(AC_I) = Nothing
                    ReDim Preserve int_AC_draw_width(AC_I)
                    int_AC_draw_width(AC_I) = Nothing
                    ReDim Preserve int_AC_draw_layer_integer(AC_I)
                    int_AC_draw_layer_integer(AC_I) = Nothing
                    ReDim Preserve int_AC_draw_layer(AC_I)
                    int_AC_draw_layer(AC_I) = Nothing
                    ReDim Preserve int_AC_draw_pin(AC_I)
                    int_AC_draw_pin(AC_I) = Nothing
                    ReDim Preserve int_AC_draw_x(AC_I)
                    int_AC_draw_x(AC_I) = Single.Parse(txtLineArray(0).ToString, Globalization.CultureInfo.InvariantCulture)
                    ReDim Preserve int_AC_draw_y(AC_I)
                    int_AC_draw_y(AC_I) = Single.Parse(txtLineArray(1).ToString, Globalization.CultureInfo.InvariantCulture)
                    ReDim Preserve int_AC_draw_AB(AC_I)
                    int_AC_draw_AB(AC_I) = 0
                    ReDim Preserve int_AC_draw_AA(AC_I)
                    int_AC_draw_AA(AC_I) = 0
                    ReDim Preserve int_AC_draw_AX1(AC_I)
                    int_AC_draw_AX1(AC_I) = 0
                    ReDim Preserve int_AC_draw_AY1(AC_I)
                    int_AC_draw_AY1(AC_I) = 0
                    ReDim Preserve int_AC_draw_AX2(AC_I)
                    int_AC_draw_AX2(AC_I) = 0
                    ReDim Preserve int_AC_draw_AY2(AC_I)
                    int_AC_draw_AY2(AC_I) = 0

                    If txtLineArray.Count > 3 Then
                        int_AC_draw_AB(AC_I) = Single.Parse(txtLineArray(2).ToString, Globalization.CultureInfo.InvariantCulture)
                        int_AC_draw_AA(AC_I) = Single.Parse(txtLineArray(3).ToString, Globalization.CultureInfo.InvariantCulture)
                        int_AC_draw_AX1(AC_I) = Single.Parse(txtLineArray(4).ToString, Globalization.CultureInfo.InvariantCulture)
                        int_AC_draw_AY1(AC_I) = Single.Parse(txtLineArray(5).ToString, Globalization.CultureInfo.InvariantCulture)
                        int_AC_draw_AX2(AC_I) = Single.Parse(txtLineArray(6).ToString, Globalization.CultureInfo.InvariantCulture)
                        int_AC_draw_AY2(AC_I) = Single.Parse(txtLineArray(7).ToString, Globalization.CultureInfo.InvariantCulture)
                    End If

                    J = J + 1
                    AC_I = AC_I + 1
                Loop
                J = 0
                AC_I = AC_I + 1
                draw_count = draw_count + 1
            Else
                ' Every other piece type goes to the _int_draw_ arrays, with the same row layout.
                ExitCode = 32

                ReDim Preserve int_draw_type(I)
                int_draw_type(I) = (txtLineArray(0).ToString)
                ReDim Preserve int_draw_count(I)
                int_draw_count(I) = Single.Parse(txtLineArray(1).ToString, Globalization.CultureInfo.InvariantCulture)
                ReDim Preserve int_draw_width(I)
                int_draw_width(I) = Single.Parse(txtLineArray(2).ToString, Globalization.CultureInfo.InvariantCulture)
                ReDim Preserve int_draw_layer_integer(I)
                ' The layer is parsed as a Single and stored in an Integer array, which rounds it.
                int_draw_layer_integer(I) = Single.Parse(txtLineArray(3).ToString, Globalization.CultureInfo.InvariantCulture)
                ReDim Preserve int_draw_layer(I)
                int_draw_layer(I) = map_layers(Single.Parse(txtLineArray(3).ToString, Globalization.CultureInfo.InvariantCulture))

                ReDim Preserve int_draw_linetype(I)
                int_draw_linetype(I) = linetype

                Dim draw_count_int As Integer = CInt(int_draw_count(I))
                I = I + 1

                Do Until J = draw_count_int
                    ExitCode = 33

                    DecalLine = _DecalStreamRead.ReadLine()
                    txtLineArray = CreateLineArray(DecalLine)


                    ReDim Preserve int_draw_type(I)
                    int_draw_type(I) = Nothing
                    ReDim Preserve int_draw_count(I)
                    int_draw_count(I) = Nothing
                    ReDim Preserve int_draw_width(I)
                    int_draw_width(I) = Nothing

                    ReDim Preserve int_draw_layer_integer(I)
                    int_draw_layer_integer(I) = Nothing

                    ReDim Preserve int_draw_layer(I)
                    int_draw_layer(I) = Nothing

                    ' int_draw_linestyle is extended only at point rows, and int_draw_linetype
                    ' only at header rows. These two arrays can therefore be shorter than the
                    ' others and need bounds checks.
                    ReDim Preserve int_draw_linestyle(I)
                    int_draw_linestyle(I) = Nothing
                    ReDim Preserve int_draw_x(I)
                    int_draw_x(I) = Single.Parse(txtLineArray(0).ToString, Globalization.CultureInfo.InvariantCulture)
                    ReDim Preserve int_draw_y(I)
                    int_draw_y(I) = Single.Parse(txtLineArray(1).ToString, Globalization.CultureInfo.InvariantCulture)
                    ReDim Preserve int_draw_AB(I)
                    int_draw_AB(I) = 0
                    ReDim Preserve int_draw_AA(I)
                    int_draw_AA(I) = 0
                    ReDim Preserve int_draw_AX1(I)
                    int_draw_AX1(I) = 0
                    ReDim Preserve int_draw_AY1(I)
                    int_draw_AY1(I) = 0
                    ReDim Preserve int_draw_AX2(I)
                    int_draw_AX2(I) = 0
                    ReDim Preserve int_draw_AY2(I)
                    int_draw_AY2(I) = 0

                    If txtLineArray.Count > 3 Then
                        int_draw_AB(I) = Single.Parse(txtLineArray(2).ToString, Globalization.CultureInfo.InvariantCulture)
                        int_draw_AA(I) = Single.Parse(txtLineArray(3).ToString, Globalization.CultureInfo.InvariantCulture)
                        int_draw_AX1(I) = Single.Parse(txtLineArray(4).ToString, Globalization.CultureInfo.InvariantCulture)
                        int_draw_AY1(I) = Single.Parse(txtLineArray(5).ToString, Globalization.CultureInfo.InvariantCulture)
                        int_draw_AX2(I) = Single.Parse(txtLineArray(6).ToString, Globalization.CultureInfo.InvariantCulture)
                        int_draw_AY2(I) = Single.Parse(txtLineArray(7).ToString, Globalization.CultureInfo.InvariantCulture)
                    End If

                    J = J + 1
                    I = I + 1
                Loop

                J = 0
                I = I + 1
                draw_count = draw_count + 1


            End If
        Loop
ReadDecalLines3:

    End Sub

    ''' <summary>
    ''' Each text item takes two lines: numbers for x, y, rotation, layer, height, width, mirror and
    ''' justification, then the string line. The string's fields are re-joined with single spaces
    ''' and unquoted by MergeLineItems, so runs of spaces inside the text collapse to one. The
    ''' arrays get the count plus one elements, and a zero count skips the section.
    ''' </summary>
    Private Sub ReadDecalText(ByRef DecalLine As String)
        Dim I As Integer = 0
        Dim txtLineArray As ArrayList
        Dim int_text_arraysize As Integer = CType(int_text_count, Integer)
        If int_text_count = Nothing Then GoTo ReadDecalText1
        ReDim int_text_x(int_text_arraysize)
        ReDim int_text_y(int_text_arraysize)
        ReDim int_text_Rotation(int_text_arraysize)
        ReDim int_text_layer_integer(int_text_arraysize)
        ReDim int_text_layer(int_text_arraysize)
        ReDim int_text_height(int_text_arraysize)
        ReDim int_text_width(int_text_arraysize)
        ReDim int_text_mirror(int_text_arraysize)
        ReDim int_text_justification(int_text_arraysize)
        ReDim int_text_fontface(int_text_arraysize)
        ReDim int_text_string(int_text_arraysize)


        Do Until I = int_text_count

            DecalLine = _DecalStreamRead.ReadLine()

            txtLineArray = CreateLineArray(DecalLine)


            int_text_x(I) = Single.Parse(txtLineArray(0).ToString, Globalization.CultureInfo.InvariantCulture)
            int_text_y(I) = Single.Parse(txtLineArray(1).ToString, Globalization.CultureInfo.InvariantCulture)
            int_text_Rotation(I) = Single.Parse(txtLineArray(2).ToString, Globalization.CultureInfo.InvariantCulture)
            ' The layer is stored both raw and as its map_layers translation.
            int_text_layer_integer(I) = CInt(txtLineArray(3).ToString)
            int_text_layer(I) = map_layers(CInt(txtLineArray(3).ToString))
            int_text_height(I) = Single.Parse(txtLineArray(4).ToString, Globalization.CultureInfo.InvariantCulture)
            int_text_width(I) = Single.Parse(txtLineArray(5).ToString, Globalization.CultureInfo.InvariantCulture)
            int_text_mirror(I) = Single.Parse(txtLineArray(6).ToString, Globalization.CultureInfo.InvariantCulture)
            int_text_justification(I) = Single.Parse(txtLineArray(7).ToString, Globalization.CultureInfo.InvariantCulture)

            DecalLine = _DecalStreamRead.ReadLine()
            txtLineArray = CreateLineArray(DecalLine)
            int_text_string(I) = MergeLineItems(txtLineArray, 0, txtLineArray.Count - 1, True)


            I = I + 1
        Loop
ReadDecalText1:
    End Sub

    ''' <summary>
    ''' Reads one line per pin, drops its first character, and copies x and y from the next two
    ''' fields into both the pin and pin-text arrays. A line with exactly five fields also appends
    ''' its fifth field to alpha_array and sets int_part_alphapin_count to the pin count. Because
    ''' alpha_array is then no longer Nothing, ReadPartTypeAlphanumerics skips the part file's
    ''' block.
    ''' </summary>
    Private Sub ReadDecalPins(ByRef DecalLine As String)
        Dim I As Integer = 0
        Dim int_pin_arraysize As Integer = CType(int_pin_count, Integer)
        If int_pin_count = Nothing Then GoTo ReadDecalPins1
        ReDim int_pin_x(int_pin_arraysize)
        ReDim int_pin_y(int_pin_arraysize)
        ReDim int_pintxt_x(int_pin_arraysize)
        ReDim int_pintxt_y(int_pin_arraysize)
        Do Until I = int_pin_count
            ExitCode = 34
            Dim txtLineArray As ArrayList
            DecalLine = _DecalStreamRead.ReadLine()
            'drop the first character
            DecalLine = DecalLine.Remove(0, 1)
            txtLineArray = CreateLineArray(DecalLine)
            int_pin_x(I) = Single.Parse(txtLineArray(0).ToString, Globalization.CultureInfo.InvariantCulture)
            int_pin_y(I) = Single.Parse(txtLineArray(1).ToString, Globalization.CultureInfo.InvariantCulture)
            int_pintxt_x(I) = Single.Parse(txtLineArray(0).ToString, Globalization.CultureInfo.InvariantCulture)
            int_pintxt_y(I) = Single.Parse(txtLineArray(1).ToString, Globalization.CultureInfo.InvariantCulture)

            If txtLineArray.Count = 5 Then
                If alpha_array Is Nothing = False Then
                    ' ReDim Preserve to the old length adds exactly one element: a length of 2
                    ' becomes 3, and the name lands at index 2.
                    ReDim Preserve alpha_array(alpha_array.Length())
                Else
                    ReDim alpha_array(0)
                End If
                alpha_array(alpha_array.Length - 1) = CType(txtLineArray(4), String)
                int_part_alphapin_count = int_pin_count
            End If
            I = I + 1
        Loop
ReadDecalPins1:

    End Sub

    ''' <summary>
    ''' Reads int_pad_count padstacks. Each header line gives a number, the count of entry lines
    ''' that follow, a plated value and a drill size in fields 1 to 4, plus three slot values when
    ''' it has more than five fields. Each entry line gives a layer, a width and a shape code with
    ''' its parameters. A padstack with 3 entries puts its header at 0 and its entries at 1 to 3,
    ''' leaves 4 unwritten, and the next header goes to 5.
    ''' </summary>
    Private Sub ReadDecalPadstacks(ByRef DecalLine As String)
        Dim I As Integer = 0
        Dim J As Integer = 0
        Dim TotalPadstackEntries As Integer

        ' Reset for each decal, so it reports slots for the current decal only.
        SlotFound = False
        Do Until I = int_pad_count
            ExitCode = 35

            'get the name of the padstack
            Dim txtLineArray As ArrayList
            DecalLine = _DecalStreamRead.ReadLine()
            txtLineArray = CreateLineArray(DecalLine)
            ReDim Preserve int_pad_number_count(J)
            int_pad_number_count(J) = Single.Parse(txtLineArray(1).ToString, Globalization.CultureInfo.InvariantCulture)
            ReDim Preserve int_pad_layer_count(J)
            int_pad_layer_count(J) = Single.Parse(txtLineArray(2).ToString, Globalization.CultureInfo.InvariantCulture)
            ReDim Preserve int_pad_plated(J)
            int_pad_plated(J) = txtLineArray(3).ToString
            ReDim Preserve int_pad_drill(J)
            int_pad_drill(J) = Single.Parse(txtLineArray(4).ToString, Globalization.CultureInfo.InvariantCulture)


            ' Here only header rows with slot fields extend the slot arrays; entry rows extend
            ' them below.
            If txtLineArray.Count > 5 Then
                SlotFound = True
                ReDim Preserve slot_rotation(J)
                slot_rotation(J) = Single.Parse(txtLineArray(5).ToString, Globalization.CultureInfo.InvariantCulture)
                ReDim Preserve slot_length(J)
                slot_length(J) = Single.Parse(txtLineArray(6).ToString, Globalization.CultureInfo.InvariantCulture)
                ReDim Preserve slot_offset(J)
                slot_offset(J) = Single.Parse(txtLineArray(7).ToString, Globalization.CultureInfo.InvariantCulture)
            End If

            ' The entry count is taken from the header row before J moves past it.
            TotalPadstackEntries = CInt(Me.int_pad_layer_count(J)) 'defined padstack entries

            J = J + 1

            If TotalPadstackEntries <> 0 Then
                Dim K As Integer = 0
                ' while K < total padstack entries
                Do Until K = TotalPadstackEntries
                    ExitCode = 36
                    DecalLine = _DecalStreamRead.ReadLine()
                    txtLineArray = CreateLineArray(DecalLine)
                    ' Entry rows zero the header-only fields, slot data included, and header rows
                    ' leave the entry fields unwritten.
                    ReDim Preserve int_pad_number_count(J)
                    int_pad_number_count(J) = Nothing
                    ReDim Preserve int_pad_layer_count(J)
                    int_pad_layer_count(J) = Nothing
                    ReDim Preserve int_pad_plated(J)
                    int_pad_plated(J) = Nothing
                    ReDim Preserve int_pad_drill(J)
                    int_pad_drill(J) = Nothing
                    ReDim Preserve slot_rotation(J)
                    slot_rotation(J) = Nothing
                    ReDim Preserve slot_length(J)
                    slot_length(J) = Nothing
                    ReDim Preserve slot_offset(J)
                    slot_offset(J) = Nothing

                    ReDim Preserve int_pad_Layer_integer(J)
                    int_pad_Layer_integer(J) = CType(Single.Parse(txtLineArray(0).ToString), Integer)

                    ReDim Preserve int_pad_Layer(J)
                    int_pad_Layer(J) = map_layers(Single.Parse(txtLineArray(0).ToString, Globalization.CultureInfo.InvariantCulture))
                    ReDim Preserve int_pad_width(J)
                    int_pad_width(J) = Single.Parse(txtLineArray(1).ToString, Globalization.CultureInfo.InvariantCulture)

                    ReDim Preserve int_pad_shape(J)
                    int_pad_shape(J) = Nothing
                    ReDim Preserve int_pad_rot(J)
                    int_pad_rot(J) = Nothing
                    ReDim Preserve int_pad_length(J)
                    int_pad_length(J) = Nothing
                    ReDim Preserve int_pad_offset(J)
                    int_pad_offset(J) = Nothing
                    ReDim Preserve int_pad_thermalspokeangle(J)
                    int_pad_thermalspokeangle(J) = Nothing
                    ReDim Preserve int_pad_thermalinnerdiameter(J)
                    int_pad_thermalinnerdiameter(J) = Nothing
                    ReDim Preserve int_pad_thermalouterdiameter(J)
                    int_pad_thermalouterdiameter(J) = Nothing
                    ReDim Preserve int_pad_thermalspokewidth(J)
                    int_pad_thermalspokewidth(J) = Nothing
                    ReDim Preserve int_pad_thermalspokes(J)
                    int_pad_thermalspokes(J) = Nothing

                    ' Each shape reads only its own parameters; every other field stays at the 0
                    ' or Nothing set just above.
                    Select Case CType(txtLineArray(2), String)
                        Case "OF"               'Flat Oblong Filled Pad {OF #pad-rotation# #width# #length# #length-offset#}
                            int_pad_shape(J) = "OF"
                            int_pad_rot(J) = Single.Parse(txtLineArray(3).ToString, Globalization.CultureInfo.InvariantCulture)
                            int_pad_length(J) = Single.Parse(txtLineArray(4).ToString, Globalization.CultureInfo.InvariantCulture)
                            int_pad_offset(J) = Single.Parse(txtLineArray(5).ToString, Globalization.CultureInfo.InvariantCulture)
                        Case "RF"       'rectangle
                            int_pad_shape(J) = "RF"
                            int_pad_rot(J) = Single.Parse(txtLineArray(3).ToString, Globalization.CultureInfo.InvariantCulture)
                            int_pad_length(J) = Single.Parse(txtLineArray(4).ToString, Globalization.CultureInfo.InvariantCulture)
                            int_pad_offset(J) = Single.Parse(txtLineArray(5).ToString, Globalization.CultureInfo.InvariantCulture)
                        Case "R"        ' round
                            int_pad_shape(J) = "R"
                        Case "S"       'Square Pad.  #side-length# 
                            int_pad_shape(J) = "S"
                        Case "RT"      'Round - Thermal Pad #inner-diameter# #rotation# #num-spokes# #rotation# #outer-diameter# #spoke-width#
                            ' For RT and ST, the inner diameter comes from field 1, the same field
                            ' stored as the width. Field 4 fills both the length and the outer
                            ' diameter, the angle is field 3, the spoke width field 5 and the
                            ' spoke count field 6.
                            int_pad_shape(J) = "RT"
                            int_pad_length(J) = Single.Parse(txtLineArray(4).ToString, Globalization.CultureInfo.InvariantCulture)
                            int_pad_thermalspokeangle(J) = Single.Parse(txtLineArray(3).ToString, Globalization.CultureInfo.InvariantCulture)
                            int_pad_thermalinnerdiameter(J) = Single.Parse(txtLineArray(1).ToString, Globalization.CultureInfo.InvariantCulture)
                            int_pad_thermalouterdiameter(J) = Single.Parse(txtLineArray(4).ToString, Globalization.CultureInfo.InvariantCulture)
                            int_pad_thermalspokewidth(J) = Single.Parse(txtLineArray(5).ToString, Globalization.CultureInfo.InvariantCulture)
                            int_pad_thermalspokes(J) = Single.Parse(txtLineArray(6).ToString, Globalization.CultureInfo.InvariantCulture)
                        Case "RA"   'Round Anulus Pad    {RA #inner-diameter# #rotation# #num-spokes# #rotation# #outer-diameter# #spoke-width#}
                            ' RA and SA are stored as circle and square rather than as their
                            ' codes.
                            int_pad_shape(J) = "circle"
                        Case "ST"   'Square - Thermal Pad    {ST #inner-diameter# #rotation# #num-spokes# #rotation# #outer-diameter# #spoke-width#}
                            int_pad_shape(J) = "ST"
                            int_pad_length(J) = Single.Parse(txtLineArray(4).ToString, Globalization.CultureInfo.InvariantCulture)
                            int_pad_thermalspokeangle(J) = Single.Parse(txtLineArray(3).ToString, Globalization.CultureInfo.InvariantCulture)
                            int_pad_thermalinnerdiameter(J) = Single.Parse(txtLineArray(1).ToString, Globalization.CultureInfo.InvariantCulture)
                            int_pad_thermalouterdiameter(J) = Single.Parse(txtLineArray(4).ToString, Globalization.CultureInfo.InvariantCulture)
                            int_pad_thermalspokewidth(J) = Single.Parse(txtLineArray(5).ToString, Globalization.CultureInfo.InvariantCulture)
                            int_pad_thermalspokes(J) = Single.Parse(txtLineArray(6).ToString, Globalization.CultureInfo.InvariantCulture)
                        Case "SA" ' Square Annular (Finger)
                            int_pad_shape(J) = "square" 'SA
                        Case Else
                            'Flat Rectangle Filled Pad {RF #pad-rotation# #width# #length#}
                            int_pad_shape(J) = "RF"
                            int_pad_rot(J) = Single.Parse(txtLineArray(3).ToString, Globalization.CultureInfo.InvariantCulture)
                            int_pad_length(J) = Single.Parse(txtLineArray(4).ToString, Globalization.CultureInfo.InvariantCulture)
                    End Select

                    K = K + 1
                    J = J + 1
                Loop
            End If
            ' Skips one index after each padstack, which leaves the unwritten row between
            ' padstacks.
            J = J + 1
            I = I + 1
        Loop

    End Sub

    ''' <summary>
    ''' Does one step per call and returns ExitCode: 10 after handling one decal, whether or not it
    ''' was found, and 99 once every decal is counted and no part type remains. It returns -1 after
    ''' an exception. A caller repeats the call until it gets 99 or -1, reading the properties after
    ''' each 10.
    ''' </summary>
    Public Function Read() As Single

        Try
            ' A Long compared with Nothing tests for zero, so counting runs once unless the caller
            ' preset NumberOfParts; PartCounter is reset only here.
            If NumberOfParts = Nothing Then
                NumberOfParts = Calculate_NumberOfParts()
                PartCounter = 0
            End If

            ' The files are opened on the first call only; later calls resume from _Partline and
            ' _Decalline.
            If _PartFS Is Nothing Then
                ExitCode = 20
                'Open the source part file
                _PartFS = New IO.FileStream(SourcePartFile, IO.FileMode.Open, IO.FileAccess.Read)
                _PartStreamRead = New IO.StreamReader(_PartFS)

                'skip the first line
                ExitCode = 24
                ' The two reads leave the second line current, as Calculate_NumberOfParts and
                ' Find_PartDecal also do.
                _Partline = _PartStreamRead.ReadLine()
                _Partline = _PartStreamRead.ReadLine()
            End If

            If _DecalFS Is Nothing Then
                ExitCode = 25

                'Open the source decal file
                _DecalFS = New IO.FileStream(SourceDecalFile, IO.FileMode.Open, IO.FileAccess.Read)
                _DecalStreamRead = New IO.StreamReader(_DecalFS)

                'skip the first line
                ExitCode = 26
                _Decalline = _DecalStreamRead.ReadLine()
                _Decalline = _DecalStreamRead.ReadLine()
            End If

            'moreparts
            ExitCode = 27
            ' AndAlso short-circuits, so ReadToNext_PartType runs here only once the decal count
            ' has reached the total. Before a new part's header is parsed, _Partline is moved past
            ' blank lines onto that header below. The run ends only when the decal count has reached
            ' the precomputed total and the part file has no further part type before *END* or the
            ' end of the file.
            If ((_PartCount = NumberOfParts) AndAlso (ReadToNext_PartType(_Partline) = False)) Then
                ExitCode = 99
                ' The final message counts decals found, from PartCounter, not decals attempted.
                txtMessage = txtMessage & PartCounter.ToString("0") & " part(s) saved to directory:" & vbCrLf & LibDirectory
            Else
                ' This decal is counted before it is searched for, so progress advances even for
                ' decals not found: 10 of 40 shows 25.
                _PartCount = _PartCount + 1

                UpdateProgress(CInt(NumberOfParts), CInt(_PartCount))

                ' A Nothing list means the previous part's decals are done, so the part reader
                ' moves to the next header and parses it.
                If DecalNames Is Nothing Then
                    ReadToNext_PartType(_Partline)
                    ReadPartTypeHeader(_Partline)
                    ' A decal field such as DIP8:SO8 gives two names, handled by this call and the
                    ' next.
                    DecalNames = int_part_decal_name.Split(New Char() {":"c})
                    CurrentDecal = 0
                End If
                int_decalname = DecalNames(CurrentDecal)

                'Gets the specific part definition 
                ExitCode = 28
                ' The section readers below consume the decal in its file order, each leaving
                ' _Decalline on the last line it read. Reordering them would make each one parse
                ' the wrong lines.
                If (Find_PartDecal(_Decalline, int_decalname)) Then
                    ' Arrays grown with ReDim Preserve are reset first, so this decal does not
                    ' inherit rows from the previous one.
                    ClearLineArrays()
                    int_ac_used = False

                    'header
                    ReadDecalHeader(_Decalline)

                    'attributes
                    ReadDecalAttributes(_Decalline)

                    'labels
                    ReadDecalLabels(_Decalline)

                    'lines,arcs, and  circles
                    ReadDecalLines(_Decalline)

                    'Text
                    ReadDecalText(_Decalline)

                    'Pins
                    ReadDecalPins(_Decalline)

                    'Padstacks
                    ReadDecalPadstacks(_Decalline)

                    ' The part section follows its header in the part file and is read only once,
                    ' with the first decal; later decals of the part reuse it. If the first decal
                    ' is not found, this part's attributes, gates and alphanumerics are never
                    ' parsed, and the skip below passes over them.
                    If CurrentDecal = 0 Then
                        ReadPartTypeAttributes(_Partline)
                        ReadPartTypeGates(_Partline)
                        ReadPartTypeAlphanumerics(_Partline)
                    End If

                    PartCounter = PartCounter + 1
                End If

                'move to the next decal of this part, or to the next part
                If CurrentDecal + 1 = DecalNames.Length Then
                    DecalNames = Nothing
                    CurrentDecal = 0
                Else
                    CurrentDecal = CurrentDecal + 1
                End If

                If DecalNames Is Nothing Then
                    'all decals of this part are done, find the next part
                    Do Until _Partline Is Nothing Or _Partline = ""
                        _Partline = _PartStreamRead.ReadLine()
                    Loop
                End If

                ExitCode = 46

                ' Leaves the decal reader on the blank line after this decal, or on Nothing, which
                ' is where Find_PartDecal expects to start. After a failed search it moves past
                ' the *END* line.
                Do Until _Decalline Is Nothing Or _Decalline = ""
                    _Decalline = _DecalStreamRead.ReadLine()
                Loop

                ExitCode = 10
            End If

        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown rather than turned into an error message.
            Throw ex

        Catch ex As Exception
            ' The message names the stage held in ExitCode when the exception occurred. A missing
            ' decal file fails while ExitCode is 25, which gives Xlate Error 25 followed by the
            ' text about being unable to open the decal file.
            txtMessage = txtMessage & "Xlate Error " & ExitCode.ToString & vbNewLine

            If ExitCode = 20 Then
                txtMessage = txtMessage & "Unable to open source part file:" & vbCrLf & SourcePartFile
            ElseIf ExitCode = 21 Then
                txtMessage = txtMessage & "Unable to read source part file:" & vbCrLf & SourcePartFile
            ElseIf ExitCode = 25 Then
                txtMessage = txtMessage & "Unable to open source decal file:" & vbCrLf & SourceDecalFile
            ElseIf ExitCode = 26 Then
                txtMessage = txtMessage & "Unable to read source decal file:" & vbCrLf & SourceDecalFile
            ElseIf ExitCode = 41 Then
                ' Code 41 replaces the accumulated message instead of appending to it.
                txtMessage = "Operation Cancelled"
            ElseIf ExitCode = 43 Then
                txtMessage = txtMessage & "Error mapping pad stacks."
            ElseIf ExitCode = 44 Then
                txtMessage = txtMessage & "Error writing pad stacks."
            ElseIf ExitCode = 47 Then
                txtMessage = txtMessage & "Error closing source part file."
            ElseIf ExitCode = 48 Then
                txtMessage = txtMessage & "Error closing source decal file."
            Else
                txtMessage = txtMessage & "General error extracting part or decal data."
            End If

            ' -1 is returned, and the readers stay open at whatever line they reached.
            ExitCode = -1
        End Try
        Read = ExitCode

    End Function


    ''' <summary>
    ''' The decal file comes first and the part file second; nothing is opened until Read.
    ''' </summary>
    Public Sub New(ByVal DecalFile As String, ByVal PartFile As String, ByVal LibDir As String)

        MyBase.New()
        SourcePartFile = PartFile
        SourceDecalFile = DecalFile
        LibDirectory = LibDir

    End Sub

    ''' <summary>
    ''' SourcePartFile and SourceDecalFile must be set before the first Read. If they are Nothing,
    ''' FileStream throws and Read reports exit code 20.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Closes both streams and both readers. The class does not implement IDisposable, so a Using
    ''' block cannot call this and callers must call it themselves.
    ''' </summary>
    Public Sub Dispose()
        If Not _PartFS Is Nothing Then
            _PartFS.Close()
        End If
        If Not _PartStreamRead Is Nothing Then
            _PartStreamRead.Close()
        End If
        If Not _DecalFS Is Nothing Then
            _DecalFS.Close()
        End If
        If Not _DecalStreamRead Is Nothing Then
            _DecalStreamRead.Close()
        End If
    End Sub

End Class
