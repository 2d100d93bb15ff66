Imports Geometry

''' <summary>
''' This holds a whole library. Copying the structure copies the array references, so both
''' copies share the same elements.
''' </summary>
Public Structure doc
    ''' <summary>
    ''' The padform and complexPad padIndex values point into this array, so reordering or
    ''' removing entries breaks them.
    ''' </summary>
    Dim padList() As pad
    Dim complexPads() As complexPad
    Dim geometry() As footprint
    Dim padstacks() As padstack
    Dim deviceTypes() As partType
    Dim docUnits As PrilaRo.Units
    Dim LibraryName As String
End Structure

Public Structure pad
    Dim padName As String  'name to identify pad. ie. "rnd100.00i"
    Dim shape As String    'type of pad. ie. "rnd", "oct", "drill"
    Dim dimA As Double 'dimA is diameter or height.
    Dim dimB As Double 'dimB is width.
    Dim dimC As Double
    Dim dimD As Double
    Dim area As Double 'to be multiplied by the unit used.
    Dim CornerRadius As Double
End Structure

Public Structure drillHole
    Dim drillSize As Double
    Dim Plated As Boolean
    Dim slotLength As Double
    Dim offset As Double
    Dim angle As Double
End Structure

Public Structure padform
    Dim layer As String   'Note that this value is not necessarily the same as the
    'layer number in the geometry section.
    Dim rotation As Double
    ''' <summary>
    ''' If pads are taken out of padList, every stored padIndex must be renumbered.
    ''' </summary>
    Dim padIndex As Integer ' index into the pad list for the pad name.
End Structure

Public Structure padstack
    Dim padstackName As String 'Name of this pad. Like "rnd080.00ip"
    Dim stackType As String
    Dim drill As drillHole
    ''' <summary>
    ''' An SMT pad has no padforms, so check for Nothing or zero length before indexing.
    ''' </summary>
    Dim padforms() As padform         'array of padforms.  Empty for SMT pads.
End Structure

Public Structure pinLoc
    Dim padstackName As String
    Dim pinNum As Integer   'position of this pin in the part type.
    Dim pinName As String
    Dim pinType As String  'Note that this is most likely different from the pinType
    'in the part struct.  This could be "smt" for surface mount.
    Dim pinLabel As x_y_loc   'the location of the reference designator for the pin
    Dim insertPoint As x_y_loc
    Dim PinOption As PinOptionType
End Structure


''' <summary>
''' padIndex points into doc.padList in the same way as padform.padIndex does.
''' </summary>
Public Structure complexPad
    Dim geomName As String
    Dim pinNum As Integer
    Dim layer As Integer
    Dim padIndex As Integer
    Dim shapeName As String
    Dim shape() As polygon
End Structure

''' <summary>
''' The geomName and pinName arrays stay Nothing until they are sized.
''' </summary>
Public Structure partType
    Dim parTypeName As String
    Dim geomName() As String
    Dim pinName() As String
    Dim attrs() As attrib
End Structure

Public Structure attrib
    Dim keyword As String
    Dim value As String
    Dim visible As Boolean
    Dim justification As Integer
    Dim mirrored As Boolean
    Dim textHeight As Double
    Dim lineWidth As Double
    Dim layer As Integer
    Dim rightReading As Boolean
    Dim orthogonal As Boolean
    Dim attribLoc As x_y_loc
End Structure

Public Structure circlePart
    Dim sa As Double
    Dim dA As Double
    Dim cX As Double
    Dim cY As Double
    Dim r As Double
    Dim x As Double
    Dim y As Double
End Structure

''' <summary>
''' closed and filled are separate flags. type defaults to PadsPieceType.None, which is 0.
''' </summary>
Public Structure polygon
    Dim layer As Integer
    Dim [type] As PadsPieceType
    Dim closed As Boolean
    Dim filled As Boolean
    Dim lineWidth As Double
    ''' <summary>
    ''' Every vertex carries an arc part, and it stays zero-filled for straight segments.
    ''' </summary>
    Dim vertex() As x_y_arc
    Dim simple As Boolean
End Structure

''' <summary>
''' This has the same text fields as attrib but holds no keyword or visibility.
''' </summary>
Public Structure textLoc
    Dim textString As String
    Dim layer As Integer
    Dim justification As Integer
    Dim mirrored As Boolean
    Dim textHeight As Double
    Dim lineWidth As Double
    Dim insertPoint As x_y_loc
End Structure

''' <summary>
''' This is a point plus optional arc data, used as a polygon vertex.
''' </summary>
Public Structure x_y_arc
    Dim x_loc As Double
    Dim y_loc As Double
    Dim arc As circlePart
End Structure

''' <summary>
''' This is a point with an angle, used for insertion points and label positions.
''' </summary>
Public Structure x_y_loc
    Dim x_loc As Double
    Dim y_loc As Double
    Dim angle As Double
End Structure
