''' <summary>
''' The count fields are stored apart from the arrays, and nothing here keeps them equal to the
''' array lengths, so update both together.
''' </summary>
Public Structure footprint
    Dim geomName As String 'name of footprint to be embedded in design
    Dim parTypeName As String   'unique name of part.  This could be "uA7400". Can also be 'name+"_"+attr:VALUE'.
    Dim unit As String    'can be "1" for mm or "1000" for mil
    Dim xOffset As Double
    Dim yOffset As Double
    Dim numAttrs As Integer
    Dim numLabels As Integer
    Dim numPieces As Integer
    Dim numText As Integer
    Dim numPins As Integer
    Dim numPadstacks As Integer
    Dim maxLayers As Integer
    Dim pieces() As polygon
    Dim geomText() As textLoc
    Dim attribs() As attrib
    Dim pins() As pinLoc
End Structure
