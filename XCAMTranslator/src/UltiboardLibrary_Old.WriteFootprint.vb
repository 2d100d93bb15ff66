' Writes one footprint from pData as an Ultiboard XML component file. The file holds a container
' header, then a component element with reference, value and shape attributes, a 3D height, the
' outline drawing, the copper drawing, the padstack text and one SMT or through-board pin per pin
' coordinate, then a container footer. Pin-to-padstack tables are built first from
' padstack_pin_numbers, padstackname and padstack_pin_rot, and the pin loop then finds each pin's
' pad data through Link_Ulti_Pad_name and Link_Ulti_Pad_data. One cursor, int_counter_3, is reset
' and reused by every section, and coordinates are multiplied by ULTI_multiply and rounded. Shared
' text fields filled during the call are set to Nothing at the end.
Partial Public Class UltiboardLibrary_Old
    Inherits LineArrayLibrary
    ''' <summary>
    ''' LibDirectory and Extension only shape the output path; everything written inside the file
    ''' comes from pData and the class's shared fields. CreateTextFile is called with overwrite set,
    ''' so an existing file with the same decal name in that directory is replaced. The stream stays
    ''' open until the footer has been written at the very end.
    ''' </summary>
    Public Overrides Sub Write(ByVal LibDirectory As String, ByVal Extension As String)
        ' Holds the rotation of the first pin in the first padstack group. It becomes the fallback
        ' rotation for every pin slot that no padstack group names.
        Dim int_pin_x As Single
        ' Row cursor shared by every section: padstack group index, label index, drawing row,
        ' copper row and pin index in turn. Each section resets it before use, and several
        ' sections also write its current value out as an ObjectID, so changing when it is reset
        ' changes those IDs.
        Dim int_counter_3 As Integer
        ' Start angle and signed sweep of the arc row being expanded, and the line width of the
        ' current drawing group, scaled later when written.
        Dim int_draw_AA, int_draw_AB, draw_array_width As Single
        ' Position inside one padstack group's pin list, used to pick the matching entry from that
        ' group's rotation list.
        Dim int_pin_x1 As Integer
        ' Indexed by pin number, not by pin position. The upper bound is int_pin_count + 1, so pin
        ' numbers 1 to int_pin_count fit directly and slot 0 is never a real pin. The pin loop
        ' therefore reads it at its own index + 1.
        Dim padstack_pin_array(pData.int_pin_count + 1) As String
        ' Rotation per pin number, parallel to padstack_pin_array and filled from the same groups;
        ' values are kept as text until the pin loop multiplies them.
        Dim pin_padstack_rot_array(pData.int_pin_count + 1) As String
        ' Pin numbers of one padstack group, split from its comma list.
        Dim pad_pad_pin_array() As String
        ' Rotations of the same group, split from its comma list and expected in the same order as
        ' its pin numbers.
        Dim pad_padstack_pin_rot_array() As String
        ' Every section writes to this one stream in order, so the XML nesting depends entirely on
        ' the order of the WriteLine calls that follow.
        Dim draw_file As Scripting.TextStream
        Dim draw_type As String
        Dim line_draw_layer As String
        ' Point count N read from the current group's header row; the group loops run until
        ' draw_array_count equals it, so it must be a whole number.
        Dim draw_count_start As Single
        ' Points handled so far in the current group; it restarts at 0 for each group.
        Dim draw_array_count As Integer
        ' Upper bound of the count array being walked; the outline and copper walks both stop when
        ' the cursor equals this value plus 2.
        Dim draw_count_max As Single
        Dim int_draw_pin As String
        ' Circle geometry worked out from two diameter end points, first in source units and then
        ' replaced by scaled, rounded values.
        Dim circle_center_x, circle_center_y, circle_radius As Single
        Dim x_deviation, y_deviation As Double
        ' Holds the arc's start angle after it has been wrapped toward the range 0 to 360.
        Dim decimal_conversion_string As Double
        ' Counts the eleven passes of each arc expansion; the first pass writes no point.
        Dim angle_counter As Single
        Dim pad_bottom As Boolean

        'Open File for writing
        Dim fs As New Scripting.FileSystemObject
        ' The file name gets the same slash replacement as the names written inside the file below.
        draw_file = fs.CreateTextFile(LibDirectory & "\" & Replace(pData.int_decalname, "/", "_") & Extension, True)
        'Create a follow layer which maps to an associated polypart layer
        map_associated_to_poly()
        '---------------------------------------------------------------------------------------------------
        '------------------------------Parts associated to Padstack line ----------------------------
        '---------------------------------------------------------------------------------------------------
        'Pull from Parts for PadStacks
        'Map the Padstacks, ie pin numbers mapped to where the pads are pointing to
        Dim pincountstring As String
        ' map_padstacks runs before the grouping loop, which reads padstack_pin_numbers,
        ' padstackname and padstack_pin_rot. Its returned text is held in pincountstring and
        ' written only after the copper drawing, ahead of ULTI_padstack_join_write and the pins.
        pincountstring = map_padstacks()
        ' pData.int_decalname itself is changed here, so the slash replacement stays on the shared
        ' data after Write returns and is what the Name and SHAPE values below carry.
        pData.int_decalname = Replace(pData.int_decalname, "/", "_")
        ' Each entry of padstack_pin_numbers is a comma list of the pin numbers that use the
        ' padstackname at the same position, and padstack_pin_rot at that position holds their
        ' rotations in the same order. Example: entries "1,3" and "2" with names P1 and P2 and
        ' rotations "0,90" and "180" give pin 1 → P1 at 0, pin 3 → P1 at 90, and pin 2 → P2 at
        ' 180.
        For Each ST As String In padstack_pin_numbers
            int_pin_x1 = 0
            pad_pad_pin_array = Split(ST, ",")
            pad_padstack_pin_rot_array = Split(padstack_pin_rot(int_counter_3), ",")

            For Each ST1 As String In pad_pad_pin_array
                ' Empty pieces, as from a trailing comma, are skipped and do not advance
                ' int_pin_x1, so the nth non-empty pin number still takes the nth rotation.
                If (ST1 <> "") Then
                    ' The pin number text is converted to an integer index, so it must be numeric
                    ' and within 0 to int_pin_count + 1. A pin listed in two groups keeps the
                    ' padstack and rotation of the later group, since later assignments overwrite
                    ' earlier ones.
                    padstack_pin_array(ST1) = padstackname(int_counter_3)
                    pin_padstack_rot_array(ST1) = pad_padstack_pin_rot_array(int_pin_x1)
                    ' Only the first pin of the first group sets the fallback rotation; both
                    ' counters are 0 only at that point. In the example, that is pin 1's rotation,
                    ' 0.
                    If (int_counter_3 = 0 And int_pin_x1 = 0) Then
                        int_pin_x = pad_padstack_pin_rot_array(int_pin_x1)
                    End If
                    int_pin_x1 = int_pin_x1 + 1
                End If
            Next
            ' The group index moves once per entry, so padstackname and padstack_pin_rot are
            ' always read at the same position as the pin list being split.
            int_counter_3 = int_counter_3 + 1
        Next
        '*****************************************************************************************
        int_counter_3 = 0
        ' Pin slots that no group named, including slot 0 and the extra last slot, take the first
        ' padstack name. This ensures every pin looked up in the pin loop has a padstack name to
        ' search for.
        For Each st As String In padstack_pin_array
            If st = "" Then padstack_pin_array(int_counter_3) = padstackname(0)
            int_counter_3 = int_counter_3 + 1
        Next
        int_counter_3 = 0
        ' Unfilled rotations take the fallback rotation, converted back to text. In the example,
        ' any pin number other than 1, 2 and 3 ends up with P1 at rotation 0.
        For Each st As String In pin_padstack_rot_array
            If st = "" Then pin_padstack_rot_array(int_counter_3) = int_pin_x
            int_counter_3 = int_counter_3 + 1
        Next
        'End of Pulling From Parts For PadStacks
        '-----------------------------------------------------------------------------------------------------
        'Initalize the Container write for specifig updates from the Parts file data
        int_counter_3 = 0
        ' ULTI_container1 is written right after write_container_file_part1 runs, and
        ' ULTI_container2 right after write_container_file_part2 at the end. The component element
        ' therefore sits between those two texts, and neither call may be moved past its write.
        write_container_file_part1()
        draw_file.WriteLine(ULTI_container1)
        'Begin to write out the XML file for Ultiboard
        draw_file.WriteLine("")
        ' The counter was reset just above, so the component's ObjectID is always 0. The name
        ' carries the same &amp;ASC prefix as the other attribute values.
        draw_file.WriteLine("<UBComponent Class=""CLayoutComponent"" ObjectID=""" & int_counter_3 & """ Layer=""511"" LineColor=""2"" LineRGB=""0"" FillColor=""2"" FillRGB=""0"" ObjectInfo=""16842758"" LineThickness=""0"" CurveMode=""1"" Rotation=""0"" MultiObjects=""0"" Mirrored=""0"" Name=""&amp;ASC" & Me.pData.int_decalname & """ Bottom=""0"" PinGateSwapping=""17"" TopComponentSpacing=""0"" BottomComponentSpacing=""0"" DefaultPadNeckLengthMax=""0"" DefaultPadNeckLengthMin=""0"" DefaultPadTraceWidth=""1"" SequenceInComponentGroup=""0"">")
        ' The component element opened just before holds, in order: an attribute block with
        ' REFDES, VALUE and SHAPE; an Object with 3D info and corner points; and a Group that
        ' carries the drawing and pins. The matching closes come near the end of the method.
        draw_file.WriteLine("<ExtentableObject>")
        draw_file.WriteLine("<AttributeInterface Class=""CAttributeInterface"">")
        draw_file.WriteLine("<Containers>")
        draw_file.WriteLine("<AttributeContainer Class=""CStoreAttributeContainer"">")
        draw_file.WriteLine("<Store Class=""CDrawingStore"">")
        draw_file.WriteLine("<DataTreeContainer Class=""CTreeDataContainer"">")
        ' int_label_layer, labeltextstring, int_label_x and int_label_y are read at the same
        ' index, so they are parallel lists. Only labels whose text is REF-DES and whose layer
        ' equals Config.usrLayerNameSilk produce a REFDES attribute. With no labels the block is
        ' skipped and the cursor stays 0.
        If Not pData.int_label_layer Is Nothing Then
            int_counter_3 = 0
            For Each Stu As String In pData.int_label_layer

                If (pData.labeltextstring(int_counter_3) = "REF-DES") Then
                    If (Stu = Config.usrLayerNameSilk) Then
                        draw_file.WriteLine("<Attribute Class=""CDrawAttribute"" ObjectID=""" & int_counter_3 & """ Layer=""" & Stu & """ LineColor=""2"" LineRGB=""0"" FillColor=""2"" FillRGB=""0"" ObjectInfo=""16777252"" LineThickness=""203200"" Visibility=""0"" Tag=""&amp;ASCREFDES"" Value=""&amp;ASCU1"" TTFont=""4294967295"" Local=""1"">")
                        draw_file.WriteLine("<ExtentableObject/>")
                        draw_file.WriteLine("<Object>")
                        draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""1009000"" Y=""1900000""/>")
                        draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""2801000"" Y=""1900000""/>")
                        draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""2801000"" Y=""3300000""/>")
                        draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""1009000"" Y=""3300000""/>")
                        draw_file.WriteLine("</Object>")
                        ' Only the text reference point follows the label position; the four
                        ' outline points before it are fixed. Math.Round rounds halves to even, so
                        ' a scaled 2.5 becomes 2 and 3.5 becomes 4, here and for every rounded
                        ' coordinate below.
                        draw_file.WriteLine("<TXTFormat Alignment=""4"" RefPointX=""" & Math.Round(pData.int_label_x(int_counter_3) * ULTI_multiply) & """ RefPointY=""" & Math.Round(pData.int_label_y(int_counter_3) * ULTI_multiply) & """ Angle=""0"" Mirror=""0"" Italic=""0"" HorizontalSize=""896000"" VerticalSize=""1400000""/>")
                        draw_file.WriteLine("</Attribute>")
                    End If
                End If
                ' The index advances for every label, written or not, so it stays aligned with
                ' labeltextstring and the coordinate lists.
                int_counter_3 = int_counter_3 + 1
            Next
        End If
        ' The cursor now equals the number of labels, or 0 when there are none. The VALUE and
        ' SHAPE attributes both use it as their ObjectID, while their layer, points and text sizes
        ' are fixed.
        draw_file.WriteLine("<Attribute Class=""CDrawAttribute"" ObjectID=""" & int_counter_3 & """ Layer=""66"" LineColor=""2"" LineRGB=""0"" FillColor=""2"" FillRGB=""0"" ObjectInfo=""16777252"" LineThickness=""203200"" Visibility=""2"" Tag=""&amp;ASCVALUE"" Value=""&amp;ASC1"" TTFont=""4294967295"" Local=""1"">")
        draw_file.WriteLine("<ExtentableObject/>")
        draw_file.WriteLine("<Object>")
        draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""1905000"" Y=""2600000""/>")
        draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""1905000"" Y=""2600000""/>")
        draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""1905000"" Y=""2600000""/>")
        draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""1905000"" Y=""2600000""/>")
        draw_file.WriteLine("</Object>")
        draw_file.WriteLine("<TXTFormat Alignment=""4"" RefPointX=""1905000"" RefPointY=""2600000"" Angle=""0"" Mirror=""0"" Italic=""0"" HorizontalSize=""900000"" VerticalSize=""1400000""/>")
        draw_file.WriteLine("</Attribute>")
        ' The SHAPE value carries the decal name after the slash replacement made earlier, so it
        ' matches the file name.
        draw_file.WriteLine("<Attribute Class=""CDrawAttribute"" ObjectID=""" & int_counter_3 & """ Layer=""66"" LineColor=""2"" LineRGB=""0"" FillColor=""2"" FillRGB=""0"" ObjectInfo=""16777252"" LineThickness=""203200"" Visibility=""2"" Tag=""&amp;ASCSHAPE"" Value=""&amp;ASC" & pData.int_decalname & """ TTFont=""4294967295"" Local=""1"">")
        draw_file.WriteLine("<ExtentableObject/>")
        draw_file.WriteLine("<Object>")
        draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""1905000"" Y=""2600000""/>")
        draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""1905000"" Y=""2600000""/>")
        draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""1905000"" Y=""2600000""/>")
        draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""1905000"" Y=""2600000""/>")
        draw_file.WriteLine("</Object>")
        draw_file.WriteLine("<TXTFormat Alignment=""4"" RefPointX=""1905000"" RefPointY=""2600000"" Angle=""0"" Mirror=""0"" Italic=""0"" HorizontalSize=""900000"" VerticalSize=""1400000""/>")
        draw_file.WriteLine("</Attribute>")
        draw_file.WriteLine("</DataTreeContainer>")
        draw_file.WriteLine("</Store>")
        draw_file.WriteLine("</AttributeContainer>")
        draw_file.WriteLine("</Containers>")
        draw_file.WriteLine("</AttributeInterface>")
        draw_file.WriteLine("</ExtentableObject>")
        draw_file.WriteLine("<Object>")
        ' GetHeight turns the part's geometry height into a number. That number is scaled by
        ' ULTI_multiply and rounded for the Height attribute, while all the other 3D settings are
        ' fixed.
        Dim part_height As Double = PrilaRo.PCBFunctions.GetHeight(pData.int_part_geometryheight)
        draw_file.WriteLine("<ThreeDInfo Class=""CUB3DObjectInfo"" UsedInfo=""7"" UseTwoDData=""1"" Type=""0"" Height=""" & Math.Round(part_height * ULTI_multiply) & """ Offset=""0"" SphereRadius=""0"" AmbientR=""0.196078435"" AmbientG=""0.196078435"" AmbientB=""0.196078435"" AmbientA=""0.699999988"" DiffuseR=""0.196078435"" DiffuseG=""0.196078435"" DiffuseB=""0.196078435"" DiffuseA=""0.699999988"" EmissionR=""0."" EmissionG=""0."" EmissionB=""0."" EmissionA=""0.699999988"" SpecularR=""0.498039216"" SpecularG=""0.498039216"" SpecularB=""0.498039216"" SpecularA=""0.699999988"" Shineness=""64"" PinDirection=""0"" UsedUbInfo=""2"" />")
        ' The component's four corner points are fixed values and do not follow the outline or pin
        ' positions.
        draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""-1440774"" Y=""-1397001"" />")
        draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""5580000"" Y=""-1397001"" />")
        draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""5580000"" Y=""6477001"" />")
        draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""-1440774"" Y=""6477001"" />")
        draw_file.WriteLine("</Object>")
        ' Everything up to the matching Group close near the end goes inside this Group's data
        ' tree: outline elements, copper elements, padstack text and pins.
        draw_file.WriteLine("<Group>")
        draw_file.WriteLine("<Store Class=""CDrawingStore"">")
        draw_file.WriteLine("<DataTreeContainer Class=""CTreeDataContainer"">")

        '*************************************************************************************************
        'This section calculates the output polynomial in the original file and convert it to 
        'the canonical form in the output file (i.e. Ultiboard)
        '*************************************************************************************************
        draw_type = Nothing
        ' The drawing arrays are walked as groups. A header row with a nonzero int_draw_count
        ' gives the type, layer, width and point count N. Its points fill the next N rows, and the
        ' next header is expected N + 2 rows after the current one.
        line_draw_layer = Nothing
        int_counter_3 = 0
        draw_array_count = 0
        ' Without outline data the whole walk is skipped, and only copper, padstack text and pins
        ' follow.
        If Not pData.int_draw_count Is Nothing Then
            ' The walk stops only when the cursor equals this upper bound plus 2. That matches the
            ' group spacing when the last group's final point row is the last element of the
            ' array.
            draw_count_max = pData.int_draw_count.GetUpperBound(0)

            'walk through the drawing
            While int_counter_3 <> draw_count_max + 2

                '*********************************************************************************
                'grabbing the array element 
                ULTI_Line_Join = ""
                'first check weather there are lines to be draw for a symbol
                'the third line will always be the layer to draw on 
                If pData.int_draw_count(int_counter_3) = Nothing Then GoTo skip_draw
                ' A header row sets the group state and moves the cursor to its first point. On
                ' the next pass, that point row has a zero count and jumps to skip_draw, which
                ' sends control into draw_lines. ULTI_Line_Join was cleared at the top of the
                ' pass, and the jump into draw_lines goes around that clearing, so all points of
                ' one group collect in one string.
                draw_type = pData.int_draw_type(int_counter_3)
                draw_count_start = pData.int_draw_count(int_counter_3)
                line_draw_layer = pData.int_draw_layer(int_counter_3)
                draw_array_width = pData.int_draw_width(int_counter_3)
                int_counter_3 = int_counter_3 + 1
                Continue While

' Entered from skip_draw with the cursor on a group's first point row and draw_array_count at 0.
' Each branch below consumes the group's rows and leaves draw_array_count at N - 1 with the cursor
' on the last point row, the state in which skip_draw stops looping back.
draw_lines:
                '***********************************************************************************************
                'Ultiboard possible neglects lack to join lines thus they are voids (holes in the design)
                'OpenCam file  if you join 3 or more point the area becomes filled.
                'in the idf format according to std idf-V2.0 APPENDIX: VALID SYMBOLS OF DATA TITLES
                'classification - the line definitions may be open, closed or contain holes. 
                'in order to ensure that all traces and coppers types fill in Ultiboard we have to join the lines
                '*********************************************************************************************
                'NOTE if there are only 2 points then the line may already be closed and the first line point is the closing point: not applicable?
                'i.e. rectangle four points , 4th point is also first point for ULTIBOARD polylines.
                'NOTE Rectangle are a square with arc segments of less than 10 along the arc section.
                'NOTE Rectangles may be square points joined by a straight line
                'NOTE Line and Rectangle alwasy the same angle???
                '*********************************************************************************************
                If draw_type = "CIRCLE" Then
                    ' A circle is given by the two ends of a diameter in consecutive rows. Equal y
                    ' values mean a horizontal diameter: the radius is half the x gap and the
                    ' centre lies midway. Example: (0,0) and (4,0) give radius 2 and centre (2,0);
                    ' with the points swapped, the else branch gives the same result.
                    If pData.int_draw_y(int_counter_3 + 1) = pData.int_draw_y(int_counter_3) Then
                        ' On layer X nothing is written, but the counters below still advance past
                        ' both rows, so the walk stays aligned.
                        If line_draw_layer <> "X" Then
                            If pData.int_draw_x(int_counter_3 + 1) > pData.int_draw_x(int_counter_3) Then
                                circle_radius = (pData.int_draw_x(int_counter_3 + 1) - pData.int_draw_x(int_counter_3)) / 2
                                circle_center_x = pData.int_draw_x(int_counter_3) + circle_radius
                            Else
                                circle_radius = (pData.int_draw_x(int_counter_3) - pData.int_draw_x(int_counter_3 + 1)) / 2
                                circle_center_x = pData.int_draw_x(int_counter_3 + 1) + circle_radius
                            End If
                            circle_center_y = pData.int_draw_y(int_counter_3)
                            ' Radius and centre are scaled by ULTI_multiply and rounded before the
                            ' points are formed, so each written coordinate is a sum of already
                            ' rounded values.
                            circle_radius = Math.Round(circle_radius * ULTI_multiply)
                            circle_center_x = Math.Round(circle_center_x * ULTI_multiply)
                            circle_center_y = Math.Round(circle_center_y * ULTI_multiply)
                            draw_file.WriteLine("<Ellipse Class=""CDrawEllipse"" ObjectID=""" & int_counter_3 & """ Layer=""" & line_draw_layer & """ LineColor=""2"" LineRGB=""0"" FillColor=""2"" FillRGB=""0"" ObjectInfo=""39"" LineThickness=""" & Math.Round(draw_array_width * ULTI_multiply) & """ CurveMode=""1"" Radius=""-1"">")
                            draw_file.WriteLine("<ExtentableObject />")
                            draw_file.WriteLine("<Object>")
                            ' The ellipse is written as three points on a horizontal line through
                            ' the centre: the left end, then the right end twice. Its Radius
                            ' attribute is the fixed value -1, and the line width is the group
                            ' width scaled and rounded.
                            draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""" & Math.Round(circle_center_x - circle_radius) & """ Y=""" & Math.Round(circle_center_y) & """ />")
                            draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""" & Math.Round(circle_center_x + circle_radius) & """ Y=""" & Math.Round(circle_center_y) & """ />")
                            draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""" & Math.Round(circle_center_x + circle_radius) & """ Y=""" & Math.Round(circle_center_y) & """ />")
                            draw_file.WriteLine("</Object>")
                            draw_file.WriteLine("</Ellipse>")
                        End If
                        draw_array_count = draw_array_count + 1
                        ' After the circle, draw_array_count is 1 and the cursor is on the second
                        ' row, which equals N - 1 and the last point row for a two-point group.
                        int_counter_3 = int_counter_3 + 1
                    Else
                        ' When the y values differ, the diameter is taken as vertical and the
                        ' centre's x is the first point's x. Example: (1,0) and (1,6) give radius
                        ' 3 and centre (1,3). The points written still lie on a horizontal line,
                        ' at (-2,3) and (4,3) before scaling.
                        If line_draw_layer <> "X" Then
                            If pData.int_draw_y(int_counter_3 + 1) > pData.int_draw_y(int_counter_3) Then
                                circle_radius = (pData.int_draw_y(int_counter_3 + 1) - pData.int_draw_y(int_counter_3)) / 2
                                circle_center_y = pData.int_draw_y(int_counter_3) + circle_radius
                            Else
                                circle_radius = (pData.int_draw_y(int_counter_3) - pData.int_draw_y(int_counter_3 + 1)) / 2
                                circle_center_y = pData.int_draw_y(int_counter_3 + 1) + circle_radius
                            End If
                            circle_center_x = pData.int_draw_x(int_counter_3)
                            circle_radius = Math.Round(circle_radius * ULTI_multiply)
                            circle_center_x = Math.Round(circle_center_x * ULTI_multiply)
                            circle_center_y = Math.Round(circle_center_y * ULTI_multiply)
                            draw_file.WriteLine("<Ellipse Class=""CDrawEllipse"" ObjectID=""" & int_counter_3 & """ Layer=""" & line_draw_layer & """ LineColor=""2"" LineRGB=""0"" FillColor=""2"" FillRGB=""0"" ObjectInfo=""39"" LineThickness=""" & Math.Round(draw_array_width * ULTI_multiply) & """ CurveMode=""1"" Radius=""-1"">")
                            draw_file.WriteLine("<ExtentableObject />")
                            draw_file.WriteLine("<Object>")
                            draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""" & Math.Round(circle_center_x - circle_radius) & """ Y=""" & Math.Round(circle_center_y) & """ />")
                            draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""" & Math.Round(circle_center_x + circle_radius) & """ Y=""" & Math.Round(circle_center_y) & """ />")
                            draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""" & Math.Round(circle_center_x + circle_radius) & """ Y=""" & Math.Round(circle_center_y) & """ />")
                            draw_file.WriteLine("</Object>")
                            draw_file.WriteLine("</Ellipse>")
                        End If
                        draw_array_count = draw_array_count + 1
                        int_counter_3 = int_counter_3 + 1
                    End If
                    '*********************************************************************************************
                    'LINE JOIN
                    '**************************************************
                ElseIf draw_type = "CLOSED" Then
                    ' CLOSED groups on the courtyard layer and on other layers build identical
                    ' Polyline markup, and both are written at the end of the branch unless the
                    ' layer is X. The ObjectID is the row index of the group's first point.
                    If line_draw_layer <> Config.Layer_map_courtyard Then
                        ULTI_Line_Join = ULTI_Line_Join & "<Polyline Class=""CDrawPolyline"" ObjectID=""" & int_counter_3 & """ Layer=""" & line_draw_layer & """ LineColor=""2"" LineRGB=""0"" FillColor=""2"" FillRGB=""0"" ObjectInfo=""38"" LineThickness=""" & Math.Round(draw_array_width * ULTI_multiply) & """ CurveMode=""0"">" & vbNewLine
                        ULTI_Line_Join = ULTI_Line_Join & "<ExtentableObject />" & vbNewLine
                        ULTI_Line_Join = ULTI_Line_Join & "<Object>" & vbNewLine
                        ' Runs once per point row: draw_array_count goes from 0 to N, and the
                        ' cursor ends one row past the last point, which the two decrements after
                        ' the loop undo.
                        While draw_count_start <> draw_array_count
                            If line_draw_layer <> "X" Then
                                ' A nonzero int_draw_AA marks the row as an arc, which is expanded
                                ' into ten points. Otherwise the row's own x and y become a single
                                ' vertex.
                                If pData.int_draw_AA(int_counter_3) <> Nothing Then
                                    'Arc data
                                    Dim int_draw_x1 As Single
                                    Dim int_draw_y1 As Single
                                    Dim arc_center_x As Single
                                    Dim arc_center_y As Single
                                    Dim arc_distance As Single
                                    Dim arc_radius As Single
                                    Dim arc_degrees As Single
                                    Dim Arc_x1, Arc_x2, Arc_y1, Arc_y2 As Single
                                    Dim degrees_direction As String
                                    Dim temp_arc_length As Integer

                                    'CW = CLOCK WISE START OF ANGLE
                                    'ccw = counter clock wise start of angle
                                    'find the center points for the arc
                                    int_draw_x1 = pData.int_draw_x(int_counter_3)
                                    int_draw_y1 = pData.int_draw_y(int_counter_3)
                                    'initial starting degress of an arc from its center point
                                    int_draw_AB = pData.int_draw_AB(int_counter_3)
                                    'arc radius from the center point
                                    int_draw_AA = pData.int_draw_AA(int_counter_3)
                                    'findint the end points of the arc
                                    Arc_x1 = pData.int_draw_AX1(int_counter_3)
                                    Arc_y1 = pData.int_draw_AY1(int_counter_3)
                                    Arc_x2 = pData.int_draw_AX2(int_counter_3)
                                    Arc_y2 = pData.int_draw_AY2(int_counter_3)
                                    'Finding the center points of the ARCS
                                    arc_center_x = (Arc_x1 + Arc_x2) / 2
                                    ' The arc centre is the midpoint of the AX1,AY1 and AX2,AY2
                                    ' pair. The distance from that centre to the row's own x,y is
                                    ' used as the arc's radius. Example: ends (0,0) and (4,0) with
                                    ' the row at (0,0) give centre (2,0) and radius 2.
                                    arc_center_y = (Arc_y1 + Arc_y2) / 2
                                    'Grabbing the degree of the arc and the direction
                                    If int_draw_AA < 0 Then
                                        ' The sign of int_draw_AA gives the direction: negative
                                        ' means CW, and the value is then made positive so it can
                                        ' serve as the sweep size for both directions.
                                        degrees_direction = "CW"
                                        decimal_conversion_string = int_draw_AB
                                        int_draw_AA = -int_draw_AA
                                    Else
                                        degrees_direction = "CCW"
                                        decimal_conversion_string = int_draw_AB
                                    End If
                                    ' Two wrap passes bring the start angle into 0 to 360 for
                                    ' inputs that lie within 720 degrees of that range. Example:
                                    ' -400 becomes -40 and then 320; 800 becomes 440 and then 80.
                                    If decimal_conversion_string > 360 Then
                                        decimal_conversion_string = decimal_conversion_string - 360
                                    ElseIf decimal_conversion_string < 0 Then
                                        decimal_conversion_string = decimal_conversion_string + 360
                                    End If
                                    If decimal_conversion_string > 360 Then
                                        decimal_conversion_string = decimal_conversion_string - 360
                                    ElseIf decimal_conversion_string < 0 Then
                                        decimal_conversion_string = decimal_conversion_string + 360
                                    End If

                                    'find the distance from the center to it furtest point
                                    arc_distance = Math.Sqrt((arc_center_x - int_draw_x1) * (arc_center_x - int_draw_x1) + (arc_center_y - int_draw_y1) * (arc_center_y - int_draw_y1))
                                    ' Despite its name, this is used as the angle step: the sweep
                                    ' divided by 10. Example: a sweep of 90 gives 9-degree steps,
                                    ' and a sweep of 45 gives 4.5.
                                    arc_radius = int_draw_AA / 10
                                    angle_counter = 0
                                    arc_degrees = decimal_conversion_string

                                    ' Eleven passes; the first only advances the angle, so ten
                                    ' points are written at start ± step through start ± 10·step.
                                    ' With start 0 and a CCW sweep of 90, points fall at 9, 18, …,
                                    ' 90 degrees. The start angle itself gets no point from this
                                    ' loop.
                                    While angle_counter <> 11
                                        If angle_counter <> 0 Then
                                            'move trigonometrically the center points to a set distance which will be our arc rad described in the array
                                            If arc_degrees > 360 Then
                                                arc_degrees = arc_degrees - 360
                                            ElseIf arc_degrees < 0 Then
                                                arc_degrees = arc_degrees + 360
                                            End If
                                            ' Each point is the centre plus the radius along the
                                            ' current angle. The angle is wrapped once more just
                                            ' before, since stepping can pass 360 or drop below 0.
                                            ' Example: radius 2 at 90 degrees gives offsets close
                                            ' to (0, 2), since Cos of that angle is only near zero
                                            ' in floating point.
                                            x_deviation = Math.Cos(arc_degrees / 180 * Math.PI) * arc_distance
                                            y_deviation = Math.Sin(arc_degrees / 180 * Math.PI) * arc_distance
                                            'converting the degrees to the quadrant that the arc will be on 
                                            temp_arc_length = 0
                                            ' The quadrant number comes from the angle, and the
                                            ' last test that holds wins, so 180 counts as quadrant
                                            ' 2 for CW and 3 for CCW. For CCW, the offsets' signs
                                            ' are then set to match the quadrant, from 1 (+x +y)
                                            ' to 4 (+x −y). For CW, the number is set but the
                                            ' signs stay as Cos and Sin gave them.
                                            If degrees_direction = "CW" Then
                                                If (arc_degrees >= 0) Then temp_arc_length = 4
                                                If (arc_degrees >= 90) Then temp_arc_length = 3
                                                If (arc_degrees >= 180) Then temp_arc_length = 2
                                                If (arc_degrees >= 270) Then temp_arc_length = 1
                                            Else
                                                If (arc_degrees >= 0) Then temp_arc_length = 1
                                                If (arc_degrees >= 90) Then temp_arc_length = 2
                                                If (arc_degrees >= 180) Then temp_arc_length = 3
                                                If (arc_degrees >= 270) Then temp_arc_length = 4
                                                If temp_arc_length = 1 Then
                                                    'x is pos  Y is pos
                                                    If (x_deviation < 0) Then
                                                        x_deviation = -x_deviation
                                                    Else
                                                        x_deviation = x_deviation
                                                    End If
                                                    If (y_deviation < 0) Then
                                                        y_deviation = -y_deviation
                                                    Else
                                                        y_deviation = y_deviation
                                                    End If
                                                ElseIf temp_arc_length = 2 Then
                                                    'x is neg Y is pos
                                                    If (x_deviation < 0) Then
                                                        x_deviation = x_deviation
                                                    Else
                                                        x_deviation = -x_deviation
                                                    End If
                                                    If (y_deviation < 0) Then
                                                        y_deviation = -y_deviation
                                                    Else
                                                        y_deviation = y_deviation
                                                    End If
                                                ElseIf temp_arc_length = 3 Then
                                                    'x is neg Y is neg
                                                    If (x_deviation < 0) Then
                                                        x_deviation = x_deviation
                                                    Else
                                                        x_deviation = -x_deviation
                                                    End If
                                                    If (y_deviation < 0) Then
                                                        y_deviation = y_deviation
                                                    Else
                                                        y_deviation = -y_deviation
                                                    End If
                                                ElseIf temp_arc_length = 4 Then
                                                    'x is pos Y is neg
                                                    If (x_deviation < 0) Then
                                                        x_deviation = -x_deviation
                                                    Else
                                                        x_deviation = x_deviation
                                                    End If
                                                    If (y_deviation < 0) Then
                                                        y_deviation = y_deviation
                                                    Else
                                                        y_deviation = -y_deviation
                                                    End If
                                                End If
                                            End If
                                            ' The arc point is scaled and rounded like every other
                                            ' point and appended to the group's string; nothing
                                            ' reaches the file until the whole group is built.
                                            ULTI_Line_Join = ULTI_Line_Join & "<Point Class=""CDrawPoint"" X=""" & Math.Round((x_deviation + arc_center_x) * ULTI_multiply) & """ Y=""" & Math.Round((y_deviation + arc_center_y) * ULTI_multiply) & """ />" & vbNewLine
                                        End If
                                        ' The angle moves after every pass, including the first:
                                        ' minus the step for CW, plus it for CCW. Example: a CW
                                        ' sweep of -90 from 180 gives points at 171 down to 90.
                                        If degrees_direction = "CW" Then
                                            arc_degrees = arc_degrees - arc_radius
                                        Else
                                            arc_degrees = arc_degrees + arc_radius
                                        End If

                                        angle_counter = angle_counter + 1
                                    End While
                                Else
                                    ' A plain vertex: the row's own coordinates scaled by
                                    ' ULTI_multiply and rounded half to even, appended to the
                                    ' group's string.
                                    ULTI_Line_Join = ULTI_Line_Join & "<Point Class=""CDrawPoint"" X=""" & Math.Round(pData.int_draw_x(int_counter_3) * ULTI_multiply) & """ Y=""" & Math.Round(pData.int_draw_y(int_counter_3) * ULTI_multiply) & """ /> " & vbNewLine
                                End If
                            End If
                            draw_array_count = draw_array_count + 1
                            int_counter_3 = int_counter_3 + 1
                        End While
                        ' Both counters step back one, so the group ends with draw_array_count at
                        ' N - 1 and the cursor on the last point row, the state skip_draw checks
                        ' for.
                        draw_array_count = draw_array_count - 1
                        int_counter_3 = int_counter_3 - 1
                        ULTI_Line_Join = ULTI_Line_Join & "</Object>" & vbNewLine
                        ULTI_Line_Join = ULTI_Line_Join & "</Polyline>" & vbNewLine
                    Else
                        '******************************************************************************************
                        'CO_URT YARD LINE 
                        '******************************************************************************************
                        ULTI_Line_Join = ULTI_Line_Join & "<Polyline Class=""CDrawPolyline"" ObjectID=""" & int_counter_3 & """ Layer=""" & line_draw_layer & """ LineColor=""2"" LineRGB=""0"" FillColor=""2"" FillRGB=""0"" ObjectInfo=""38"" LineThickness=""" & Math.Round(draw_array_width * ULTI_multiply) & """ CurveMode=""0"">" & vbNewLine
                        ' Courtyard CLOSED groups repeat the opening markup, point loop and arc
                        ' expansion of the branch above with no change. Only the layer test that
                        ' chose this branch differs, so an edit to one copy must be made in the
                        ' other to keep the output the same.
                        ULTI_Line_Join = ULTI_Line_Join & "<ExtentableObject />" & vbNewLine
                        ULTI_Line_Join = ULTI_Line_Join & "<Object>" & vbNewLine
                        ' The same per-row loop as above: N passes, and each row yields either one
                        ' vertex or ten arc points.
                        While draw_count_start <> draw_array_count
                            If line_draw_layer <> "X" Then
                                If pData.int_draw_AA(int_counter_3) <> Nothing Then
                                    'Arc data
                                    Dim int_draw_x1 As Single
                                    Dim int_draw_y1 As Single
                                    Dim arc_center_x As Single
                                    Dim arc_center_y As Single
                                    Dim arc_distance As Single
                                    Dim arc_radius As Single
                                    Dim arc_degrees As Single
                                    Dim Arc_x1, Arc_x2, Arc_y1, Arc_y2 As Single
                                    Dim degrees_direction As String
                                    Dim temp_arc_length As Integer

                                    'CW = CLOCK WISE START OF ANGLE
                                    'ccw = counter clock wise start of angle
                                    'find the center points for the arc
                                    int_draw_x1 = pData.int_draw_x(int_counter_3)
                                    int_draw_y1 = pData.int_draw_y(int_counter_3)
                                    'initial starting degress of an arc from its center point
                                    int_draw_AB = pData.int_draw_AB(int_counter_3)
                                    'arc radius from the center point
                                    int_draw_AA = pData.int_draw_AA(int_counter_3)
                                    'findint the end points of the arc
                                    Arc_x1 = pData.int_draw_AX1(int_counter_3)
                                    Arc_y1 = pData.int_draw_AY1(int_counter_3)
                                    Arc_x2 = pData.int_draw_AX2(int_counter_3)
                                    Arc_y2 = pData.int_draw_AY2(int_counter_3)
                                    'Finding the center points of the ARCS
                                    arc_center_x = (Arc_x1 + Arc_x2) / 2
                                    arc_center_y = (Arc_y1 + Arc_y2) / 2
                                    'Grabbing the degree of the arc and the direction
                                    If int_draw_AA < 0 Then
                                        degrees_direction = "CW"
                                        decimal_conversion_string = int_draw_AB
                                        int_draw_AA = -int_draw_AA
                                    Else
                                        degrees_direction = "CCW"
                                        decimal_conversion_string = int_draw_AB
                                    End If
                                    If decimal_conversion_string > 360 Then
                                        decimal_conversion_string = decimal_conversion_string - 360
                                    ElseIf decimal_conversion_string < 0 Then
                                        decimal_conversion_string = decimal_conversion_string + 360
                                    End If
                                    If decimal_conversion_string > 360 Then
                                        decimal_conversion_string = decimal_conversion_string - 360
                                    ElseIf decimal_conversion_string < 0 Then
                                        decimal_conversion_string = decimal_conversion_string + 360
                                    End If

                                    'find the distance from the center to it furtest point
                                    arc_distance = Math.Sqrt((arc_center_x - int_draw_x1) * (arc_center_x - int_draw_x1) + (arc_center_y - int_draw_y1) * (arc_center_y - int_draw_y1))
                                    ' The step is again the sweep divided by 10; for example, a
                                    ' sweep of 180 gives 18-degree steps and points up to start ±
                                    ' 180.
                                    arc_radius = int_draw_AA / 10
                                    angle_counter = 0
                                    arc_degrees = decimal_conversion_string

                                    ' As above, eleven passes write ten points and leave out the
                                    ' start angle.
                                    While angle_counter <> 11
                                        If angle_counter <> 0 Then
                                            'move trigonometrically the center points to a set distance which will be our arc rad described in the array
                                            If arc_degrees > 360 Then
                                                arc_degrees = arc_degrees - 360
                                            ElseIf arc_degrees < 0 Then
                                                arc_degrees = arc_degrees + 360
                                            End If
                                            x_deviation = Math.Cos(arc_degrees / 180 * Math.PI) * arc_distance
                                            y_deviation = Math.Sin(arc_degrees / 180 * Math.PI) * arc_distance
                                            'converting the degrees to the quadrant that the arc will be on 
                                            temp_arc_length = 0
                                            If degrees_direction = "CW" Then
                                                If (arc_degrees >= 0) Then temp_arc_length = 4
                                                If (arc_degrees >= 90) Then temp_arc_length = 3
                                                If (arc_degrees >= 180) Then temp_arc_length = 2
                                                If (arc_degrees >= 270) Then temp_arc_length = 1
                                            Else
                                                If (arc_degrees >= 0) Then temp_arc_length = 1
                                                If (arc_degrees >= 90) Then temp_arc_length = 2
                                                If (arc_degrees >= 180) Then temp_arc_length = 3
                                                If (arc_degrees >= 270) Then temp_arc_length = 4
                                                If temp_arc_length = 1 Then
                                                    'x is pos  Y is pos
                                                    If (x_deviation < 0) Then
                                                        x_deviation = -x_deviation
                                                    Else
                                                        x_deviation = x_deviation
                                                    End If
                                                    If (y_deviation < 0) Then
                                                        y_deviation = -y_deviation
                                                    Else
                                                        y_deviation = y_deviation
                                                    End If
                                                ElseIf temp_arc_length = 2 Then
                                                    'x is neg Y is pos
                                                    If (x_deviation < 0) Then
                                                        x_deviation = x_deviation
                                                    Else
                                                        x_deviation = -x_deviation
                                                    End If
                                                    If (y_deviation < 0) Then
                                                        y_deviation = -y_deviation
                                                    Else
                                                        y_deviation = y_deviation
                                                    End If
                                                ElseIf temp_arc_length = 3 Then
                                                    'x is neg Y is neg
                                                    If (x_deviation < 0) Then
                                                        x_deviation = x_deviation
                                                    Else
                                                        x_deviation = -x_deviation
                                                    End If
                                                    If (y_deviation < 0) Then
                                                        y_deviation = y_deviation
                                                    Else
                                                        y_deviation = -y_deviation
                                                    End If
                                                ElseIf temp_arc_length = 4 Then
                                                    'x is pos Y is neg
                                                    If (x_deviation < 0) Then
                                                        x_deviation = -x_deviation
                                                    Else
                                                        x_deviation = x_deviation
                                                    End If
                                                    If (y_deviation < 0) Then
                                                        y_deviation = y_deviation
                                                    Else
                                                        y_deviation = -y_deviation
                                                    End If
                                                End If
                                            End If
                                            ' Arc points of courtyard outlines are appended to the
                                            ' same string as their straight vertices, in row
                                            ' order.
                                            ULTI_Line_Join = ULTI_Line_Join & "<Point Class=""CDrawPoint"" X=""" & Math.Round((x_deviation + arc_center_x) * ULTI_multiply) & """ Y=""" & Math.Round((y_deviation + arc_center_y) * ULTI_multiply) & """ />" & vbNewLine
                                        End If
                                        If degrees_direction = "CW" Then
                                            arc_degrees = arc_degrees - arc_radius
                                        Else
                                            arc_degrees = arc_degrees + arc_radius
                                        End If
                                        angle_counter = angle_counter + 1
                                    End While
                                Else
                                    ULTI_Line_Join = ULTI_Line_Join & "<Point Class=""CDrawPoint"" X=""" & Math.Round(pData.int_draw_x(int_counter_3) * ULTI_multiply) & """ Y=""" & Math.Round(pData.int_draw_y(int_counter_3) * ULTI_multiply) & """ /> " & vbNewLine
                                End If
                            End If
                            draw_array_count = draw_array_count + 1
                            int_counter_3 = int_counter_3 + 1
                        End While
                        ' The same step back leaves the state that skip_draw expects.
                        draw_array_count = draw_array_count - 1
                        int_counter_3 = int_counter_3 - 1
                        ULTI_Line_Join = ULTI_Line_Join & "</Object>" & vbNewLine
                        ULTI_Line_Join = ULTI_Line_Join & "</Polyline>" & vbNewLine
                    End If
                    ' Layer X groups were built without points and are dropped here. CLOSED groups
                    ' on every other layer, courtyard included, are written as one block.
                    If line_draw_layer <> "X" Then
                        draw_file.WriteLine(ULTI_Line_Join)
                    End If
                    '*********************************************************************************************
                    'LINE JOIN
                    '**************************************************
                ElseIf draw_type = "OPEN" Then
                    ' OPEN groups use the same Polyline markup, point loop and arc expansion as
                    ' CLOSED, including element class and ObjectInfo; only the layers that get
                    ' written differ.
                    ULTI_Line_Join = ULTI_Line_Join & "<Polyline Class=""CDrawPolyline"" ObjectID=""" & int_counter_3 & """ Layer=""" & line_draw_layer & """ LineColor=""2"" LineRGB=""0"" FillColor=""2"" FillRGB=""0"" ObjectInfo=""38"" LineThickness=""" & Math.Round(draw_array_width * ULTI_multiply) & """ CurveMode=""0"">" & vbNewLine
                    ULTI_Line_Join = ULTI_Line_Join & "<ExtentableObject />" & vbNewLine
                    ULTI_Line_Join = ULTI_Line_Join & "<Object>" & vbNewLine
                    While draw_count_start <> draw_array_count
                        If line_draw_layer <> "X" Then
                            ' Arc rows in open outlines are expanded into ten points exactly as in
                            ' closed ones, so an open arc also omits its start angle.
                            If pData.int_draw_AA(int_counter_3) <> Nothing Then
                                'Arc data
                                Dim int_draw_x1 As Single
                                Dim int_draw_y1 As Single
                                Dim arc_center_x As Single
                                Dim arc_center_y As Single
                                Dim arc_distance As Single
                                Dim arc_radius As Single
                                Dim arc_degrees As Single
                                Dim Arc_x1, Arc_x2, Arc_y1, Arc_y2 As Single
                                Dim degrees_direction As String
                                Dim temp_arc_length As Integer

                                'CW = CLOCK WISE START OF ANGLE
                                'ccw = counter clock wise start of angle
                                'find the center points for the arc
                                int_draw_x1 = pData.int_draw_x(int_counter_3)
                                int_draw_y1 = pData.int_draw_y(int_counter_3)
                                'initial starting degress of an arc from its center point
                                int_draw_AB = pData.int_draw_AB(int_counter_3)
                                'arc radius from the center point
                                int_draw_AA = pData.int_draw_AA(int_counter_3)
                                'findint the end points of the arc
                                Arc_x1 = pData.int_draw_AX1(int_counter_3)
                                Arc_y1 = pData.int_draw_AY1(int_counter_3)
                                Arc_x2 = pData.int_draw_AX2(int_counter_3)
                                Arc_y2 = pData.int_draw_AY2(int_counter_3)
                                'Finding the center points of the ARCS
                                arc_center_x = (Arc_x1 + Arc_x2) / 2
                                arc_center_y = (Arc_y1 + Arc_y2) / 2
                                'Grabbing the degree of the arc and the direction
                                If int_draw_AA < 0 Then
                                    degrees_direction = "CW"
                                    decimal_conversion_string = int_draw_AB
                                    int_draw_AA = -int_draw_AA
                                Else
                                    degrees_direction = "CCW"
                                    decimal_conversion_string = int_draw_AB
                                End If
                                If decimal_conversion_string > 360 Then
                                    decimal_conversion_string = decimal_conversion_string - 360
                                ElseIf decimal_conversion_string < 0 Then
                                    decimal_conversion_string = decimal_conversion_string + 360
                                End If
                                If decimal_conversion_string > 360 Then
                                    decimal_conversion_string = decimal_conversion_string - 360
                                ElseIf decimal_conversion_string < 0 Then
                                    decimal_conversion_string = decimal_conversion_string + 360
                                End If

                                'find the distance from the center to it furtest point
                                arc_distance = Math.Sqrt((arc_center_x - int_draw_x1) * (arc_center_x - int_draw_x1) + (arc_center_y - int_draw_y1) * (arc_center_y - int_draw_y1))
                                ' Example: a sweep of -60 marks a CW arc with a 6-degree step, so
                                ' from a start of 30 the points run from 24 down to -30, which
                                ' wraps to 330.
                                arc_radius = int_draw_AA / 10
                                angle_counter = 0
                                arc_degrees = decimal_conversion_string

                                ' Eleven passes and ten written points, as in the closed branches.
                                While angle_counter <> 11
                                    If angle_counter <> 0 Then
                                        'move trigonometrically the center points to a set distance which will be our arc rad described in the array
                                        If arc_degrees > 360 Then
                                            arc_degrees = arc_degrees - 360
                                        ElseIf arc_degrees < 0 Then
                                            arc_degrees = arc_degrees + 360
                                        End If
                                        x_deviation = Math.Cos(arc_degrees / 180 * Math.PI) * arc_distance
                                        y_deviation = Math.Sin(arc_degrees / 180 * Math.PI) * arc_distance
                                        'converting the degrees to the quadrant that the arc will be on 
                                        temp_arc_length = 0
                                        If degrees_direction = "CW" Then
                                            If (arc_degrees >= 0) Then temp_arc_length = 4
                                            If (arc_degrees >= 90) Then temp_arc_length = 3
                                            If (arc_degrees >= 180) Then temp_arc_length = 2
                                            If (arc_degrees >= 270) Then temp_arc_length = 1
                                        Else
                                            If (arc_degrees >= 0) Then temp_arc_length = 1
                                            If (arc_degrees >= 90) Then temp_arc_length = 2
                                            If (arc_degrees >= 180) Then temp_arc_length = 3
                                            If (arc_degrees >= 270) Then temp_arc_length = 4
                                            If temp_arc_length = 1 Then
                                                'x is pos  Y is pos
                                                If (x_deviation < 0) Then
                                                    x_deviation = -x_deviation
                                                Else
                                                    x_deviation = x_deviation
                                                End If
                                                If (y_deviation < 0) Then
                                                    y_deviation = -y_deviation
                                                Else
                                                    y_deviation = y_deviation
                                                End If
                                            ElseIf temp_arc_length = 2 Then
                                                'x is neg Y is pos
                                                If (x_deviation < 0) Then
                                                    x_deviation = x_deviation
                                                Else
                                                    x_deviation = -x_deviation
                                                End If
                                                If (y_deviation < 0) Then
                                                    y_deviation = -y_deviation
                                                Else
                                                    y_deviation = y_deviation
                                                End If
                                            ElseIf temp_arc_length = 3 Then
                                                'x is neg Y is neg
                                                If (x_deviation < 0) Then
                                                    x_deviation = x_deviation
                                                Else
                                                    x_deviation = -x_deviation
                                                End If
                                                If (y_deviation < 0) Then
                                                    y_deviation = y_deviation
                                                Else
                                                    y_deviation = -y_deviation
                                                End If
                                            ElseIf temp_arc_length = 4 Then
                                                'x is pos Y is neg
                                                If (x_deviation < 0) Then
                                                    x_deviation = -x_deviation
                                                Else
                                                    x_deviation = x_deviation
                                                End If
                                                If (y_deviation < 0) Then
                                                    y_deviation = y_deviation
                                                Else
                                                    y_deviation = -y_deviation
                                                End If
                                            End If
                                        End If
                                        ' Each arc point is the wrapped angle's offset added to
                                        ' the midpoint of the arc's end pair, then scaled and
                                        ' rounded.
                                        ULTI_Line_Join = ULTI_Line_Join & "<Point Class=""CDrawPoint"" X=""" & Math.Round((x_deviation + arc_center_x) * ULTI_multiply) & """ Y=""" & Math.Round((y_deviation + arc_center_y) * ULTI_multiply) & """ />" & vbNewLine
                                    End If
                                    If degrees_direction = "CW" Then
                                        arc_degrees = arc_degrees - arc_radius
                                    Else
                                        arc_degrees = arc_degrees + arc_radius
                                    End If
                                    angle_counter = angle_counter + 1
                                End While
                            Else
                                ' Straight vertices of open outlines are written as their own
                                ' scaled, rounded coordinates.
                                ULTI_Line_Join = ULTI_Line_Join & "<Point Class=""CDrawPoint"" X=""" & Math.Round(pData.int_draw_x(int_counter_3) * ULTI_multiply) & """ Y=""" & Math.Round(pData.int_draw_y(int_counter_3) * ULTI_multiply) & """ /> " & vbNewLine
                            End If
                        End If
                        draw_array_count = draw_array_count + 1
                        int_counter_3 = int_counter_3 + 1
                    End While
                    ' The same step back as in the closed branches leaves draw_array_count at N -
                    ' 1 for skip_draw.
                    draw_array_count = draw_array_count - 1
                    int_counter_3 = int_counter_3 - 1
                    ULTI_Line_Join = ULTI_Line_Join & "</Object>" & vbNewLine
                    ULTI_Line_Join = ULTI_Line_Join & "</Polyline>" & vbNewLine
                    ' OPEN groups are written only when their layer is neither X nor the courtyard
                    ' layer. An open courtyard outline is therefore built but never reaches the
                    ' file.
                    If line_draw_layer <> "X" Then
                        If (line_draw_layer <> Config.Layer_map_courtyard) Then
                            draw_file.WriteLine(ULTI_Line_Join)
                        End If
                    End If
                Else
                    ' Any other type draws nothing: each pass steps one row, and skip_draw loops
                    ' back until N - 1 steps are done, leaving the cursor on the last point row
                    ' like the branches above.
                    draw_array_count = draw_array_count + 1
                    int_counter_3 = int_counter_3 + 1
                End If
' Reached from a point row with a zero count, or after a branch has run. While draw_array_count
' differs from N - 1, control returns to draw_lines. A group with N = 1 matches at once and is
' never drawn, though its rows are still stepped over.
skip_draw:
                ' add extra line to shift to the next part of the drawing
                If (draw_count_start - 1 <> draw_array_count) Then
                    GoTo draw_lines
                End If
                ' From the last point row h + N, the next header sits at h + N + 2, so one row
                ' between groups is stepped over. draw_array_count restarts at 0 for that group.
                int_counter_3 = int_counter_3 + 2
                draw_array_count = 0
            End While
        End If

        int_counter_3 = 0
        draw_array_count = 0
        ULTI_Line_Join = ""

        ' The second walk covers the int_AC_draw arrays with the same header-then-points layout
        ' and the same N + 2 spacing, but handles each header in one pass without jumps. Its
        ' output builds up in ULTI_Line_Join across all groups and is written once after the walk.
        If Not pData.int_AC_draw_count Is Nothing Then

            ' As in the outline walk, the loop ends only when the cursor lands exactly on this
            ' upper bound plus 2.
            draw_count_max = pData.int_AC_draw_count.GetUpperBound(0)

            'walk through the drawing
            While int_counter_3 <> draw_count_max + 2

                ' COPCLS groups become a CDrawPolygon element and other types a CDrawPolyline
                ' element. The element tag is Polyline in both cases; they differ in class,
                ' ObjectInfo and CurveMode.
                If (pData.int_AC_draw_type(int_counter_3) = "COPCLS") Then
                    If (pData.int_AC_draw_count(int_counter_3) <> Nothing) Then
                        draw_count_start = pData.int_AC_draw_count(int_counter_3)
                        line_draw_layer = pData.int_AC_draw_layer(int_counter_3)
                        int_draw_pin = pData.int_AC_draw_pin(int_counter_3)
                        draw_array_width = pData.int_AC_draw_width(int_counter_3)
                        ' The ObjectID is the header row's index, unlike the outline walk, which
                        ' uses the first point row.
                        ULTI_Line_Join = ULTI_Line_Join & "<Polyline Class=""CDrawPolygon"" ObjectID=""" & int_counter_3 & """ Layer=""" & line_draw_layer & """ LineColor=""2"" LineRGB=""0"" FillColor=""2"" FillRGB=""0"" ObjectInfo=""16777222"" LineThickness=""" & Math.Round(draw_array_width * ULTI_multiply) & """ CurveMode=""1"">" & vbNewLine
                        ULTI_Line_Join = ULTI_Line_Join & "<ExtentableObject />" & vbNewLine
                        ULTI_Line_Join = ULTI_Line_Join & "<Object>" & vbNewLine
                        ' The cursor moves from the header to its first point. The N point rows
                        ' are written as plain scaled vertices, with no arc expansion in this
                        ' walk.
                        int_counter_3 = int_counter_3 + 1
                        While draw_count_start <> draw_array_count
                            ULTI_Line_Join = ULTI_Line_Join & "<Point Class=""CDrawPoint"" X=""" & Math.Round(pData.int_AC_draw_x(int_counter_3) * ULTI_multiply) & """ Y=""" & Math.Round(pData.int_AC_draw_y(int_counter_3) * ULTI_multiply) & """ /> " & vbNewLine
                            draw_array_count = draw_array_count + 1
                            int_counter_3 = int_counter_3 + 1
                        End While
                        ULTI_Line_Join = ULTI_Line_Join & "</Object>" & vbNewLine
                        ULTI_Line_Join = ULTI_Line_Join & "</Polyline>" & vbNewLine
                        ' After the point loop, the cursor is one past the last point, at h + N +
                        ' 1. This step puts it on the next header at h + N + 2.
                        int_counter_3 = int_counter_3 + 1
                        draw_array_count = 0

                    End If
                Else

                    ' Non-COPCLS groups follow the same header, point and spacing steps, with only
                    ' the element class and attributes changed.
                    If (pData.int_AC_draw_count(int_counter_3) <> Nothing) Then
                        draw_count_start = pData.int_AC_draw_count(int_counter_3)
                        line_draw_layer = pData.int_AC_draw_layer(int_counter_3)
                        int_draw_pin = pData.int_AC_draw_pin(int_counter_3)
                        draw_array_width = pData.int_AC_draw_width(int_counter_3)
                        ULTI_Line_Join = ULTI_Line_Join & "<Polyline Class=""CDrawPolyline"" ObjectID=""" & int_counter_3 & """ Layer=""" & line_draw_layer & """ LineColor=""2"" LineRGB=""0"" FillColor=""2"" FillRGB=""0"" ObjectInfo=""38"" LineThickness=""" & Math.Round(draw_array_width * ULTI_multiply) & """ CurveMode=""0"">" & vbNewLine
                        ULTI_Line_Join = ULTI_Line_Join & "<ExtentableObject />" & vbNewLine
                        ULTI_Line_Join = ULTI_Line_Join & "<Object>" & vbNewLine
                        int_counter_3 = int_counter_3 + 1
                        While draw_count_start <> draw_array_count
                            ULTI_Line_Join = ULTI_Line_Join & "<Point Class=""CDrawPoint"" X=""" & Math.Round(pData.int_AC_draw_x(int_counter_3) * ULTI_multiply) & """ Y=""" & Math.Round(pData.int_AC_draw_y(int_counter_3) * ULTI_multiply) & """ /> " & vbNewLine
                            draw_array_count = draw_array_count + 1
                            int_counter_3 = int_counter_3 + 1
                        End While
                        ULTI_Line_Join = ULTI_Line_Join & "</Object>" & vbNewLine
                        ULTI_Line_Join = ULTI_Line_Join & "</Polyline>" & vbNewLine

                        int_counter_3 = int_counter_3 + 1
                        draw_array_count = 0

                    End If
                End If
            End While
        End If

        ' Order inside the Group: outline elements were written as they were built, then comes the
        ' copper string, then the text from map_padstacks, then ULTI_padstack_join_write, then the
        ' pins.
        draw_file.WriteLine(ULTI_Line_Join)
        draw_file.WriteLine(pincountstring)
        draw_file.WriteLine(ULTI_padstack_join_write)

        '******************************************************************************************
        'draw through for Pins
        int_counter_3 = 0
        ' One pin per entry of int_pin_x, at 0-based index i with pin number i + 1. int_pin_y at
        ' the same index gives the y coordinate, and the padstack arrays are read at i + 1.
        For Each pin_x_value As String In pData.int_pin_x
            ' Linear search for the pin's padstack name in Link_Ulti_Pad_name. Link_count stops at
            ' the first match and then indexes Link_Ulti_Pad_data, so the two lists must stay in
            ' the same order.
            Link_count = 0
            For Each pad_name As String In Link_Ulti_Pad_name
                If pad_name = padstack_pin_array(int_counter_3 + 1) Then
                    Exit For
                End If
                Link_count = Link_count + 1
            Next
            'Split the data into the array and set the variables accordingly
            Dim input_array() As String
            ' The pad data is a comma list read by fixed position: name, shape, height, width,
            ' drill diameter, plated, top mask, bottom mask, layer and layer id. At least ten
            ' fields are required for the reads below.
            input_array = Split(Link_Ulti_Pad_data(Link_count), ",")
            Dim int_pad_shape As String
            Dim int_pad_name As String
            Dim int_pad_height As String
            Dim int_pad_width As String
            Dim int_drill_diameter As String
            Dim int_pad_plated As String
            Dim int_topmask As String
            Dim int_BottomMask As String
            Dim int_pad_layer As String
            Dim int_pad_layerid As String

            int_pad_name = input_array(0)
            int_pad_shape = input_array(1)
            int_pad_height = input_array(2)
            int_pad_width = input_array(3)
            int_drill_diameter = input_array(4)
            int_pad_plated = input_array(5)
            int_topmask = input_array(6)
            int_BottomMask = input_array(7)
            int_pad_layer = input_array(8)
            int_pad_layerid = input_array(9)


            ' A drill diameter of 0 selects an SMT pin; any other value selects a through-board
            ' pin with a drill hole. CInt rounds the text's value, so 0.4 also counts as 0.
            If CInt(int_drill_diameter) = 0 Then
                ' PadTopSide is asked about the pin's padstack at index i + 1. True writes
                ' Mirrored=0 and False writes Mirrored=1.
                pad_bottom = PadTopSide(padstack_pin_array(int_counter_3 + 1))
                If (pad_bottom) Then
                    ' The rotation is the pin's rotation multiplied by ULTI_multiply and rounded.
                    ' The bottom-mask field goes to Solder-Paste-Mask and the top-mask field to
                    ' Solder-Resist-Mask, both copied as text.
                    draw_file.WriteLine("<SMT-Pin Class=""CLayoutPinSMT"" ObjectID=""" & int_counter_3 & """ Layer=""511"" LineColor=""2"" LineRGB=""0"" FillColor=""2"" FillRGB=""0"" ObjectInfo=""36"" LineThickness=""0"" Mirrored=""0"" Rotation=""" &
                        Math.Round(pin_padstack_rot_array(int_counter_3 + 1) * ULTI_multiply) & """ UsePartSet=""0"" Fanouted=""0"" " &
                        "Solder-Paste-Mask=""" & int_BottomMask & """ Solder-Resist-Mask=""" & int_topmask & """>")
                Else
                    draw_file.WriteLine("<SMT-Pin Class=""CLayoutPinSMT"" ObjectID=""" & int_counter_3 & """ Layer=""511"" LineColor=""2"" LineRGB=""0"" FillColor=""2"" FillRGB=""0"" ObjectInfo=""36"" LineThickness=""0"" Mirrored=""1"" Rotation=""" &
                       Math.Round(pin_padstack_rot_array(int_counter_3 + 1) * ULTI_multiply) & """ UsePartSet=""0"" Fanouted=""0"" " &
                       "Solder-Paste-Mask=""" & int_BottomMask & """ Solder-Resist-Mask=""" & int_topmask & """>")
                End If
                draw_file.WriteLine("<ExtentableObject>")
                draw_file.WriteLine("<AttributeInterface Class=""CAttributeInterface"">")
                draw_file.WriteLine("<Containers>")
                draw_file.WriteLine("<AttributeContainer Class=""CStoreAttributeContainer"">")
                draw_file.WriteLine("<Store Class=""CDrawingStore"">")
                draw_file.WriteLine("<DataTreeContainer Class=""CTreeDataContainer"">")
                ' Pin number text: when int_part_alphapin_count is zero, the value is i + 1 and
                ' ObjectInfo is i. Otherwise, the first int_part_alphapin_count pins take
                ' alpha_array(i) and later pins fall back to i + 1. Example: with a count of 2,
                ' indexes 0 and 1 use alpha_array(0) and alpha_array(1), and index 2 is numbered
                ' 3.
                If (pData.int_part_alphapin_count = Nothing) Then
                    draw_file.WriteLine("<Attribute Class=""CDrawAttribute"" ObjectID=""" & int_counter_3 & """ Layer=""66"" LineColor=""2"" LineRGB=""0"" FillColor=""2"" FillRGB=""0"" ObjectInfo=""" & int_counter_3 & """ LineThickness=""203200"" Visibility=""2"" Tag=""&amp;ASCNUMBER"" Value=""&amp;ASC" & int_counter_3 + 1 & """ TTFont=""4294967295"" Local=""1"">")
                Else
                    If (int_counter_3 < pData.int_part_alphapin_count) Then
                        draw_file.WriteLine("<Attribute Class=""CDrawAttribute"" ObjectID=""" & int_counter_3 & """ Layer=""66"" LineColor=""2"" LineRGB=""0"" FillColor=""2"" FillRGB=""0"" ObjectInfo=""16777252"" LineThickness=""203200"" Visibility=""2"" Tag=""&amp;ASCNUMBER"" Value=""&amp;ASC" & pData.alpha_array(int_counter_3) & """ TTFont=""4294967295"" Local=""1"">")
                    Else
                        draw_file.WriteLine("<Attribute Class=""CDrawAttribute"" ObjectID=""" & int_counter_3 & """ Layer=""66"" LineColor=""2"" LineRGB=""0"" FillColor=""2"" FillRGB=""0"" ObjectInfo=""16777252"" LineThickness=""203200"" Visibility=""2"" Tag=""&amp;ASCNUMBER"" Value=""&amp;ASC" & int_counter_3 + 1 & """ TTFont=""4294967295"" Local=""1"">")
                    End If
                End If
                draw_file.WriteLine("<ExtentableObject />")
                draw_file.WriteLine("<Object>")
                ' The attribute outline collapses to the pin centre: all four points and the text
                ' reference point are the same scaled pin position.
                draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""" & Math.Round(pData.int_pin_x(int_counter_3) * ULTI_multiply) & """ Y=""" & Math.Round(pData.int_pin_y(int_counter_3) * ULTI_multiply) & """ />")
                draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""" & Math.Round(pData.int_pin_x(int_counter_3) * ULTI_multiply) & """ Y=""" & Math.Round(pData.int_pin_y(int_counter_3) * ULTI_multiply) & """ />")
                draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""" & Math.Round(pData.int_pin_x(int_counter_3) * ULTI_multiply) & """ Y=""" & Math.Round(pData.int_pin_y(int_counter_3) * ULTI_multiply) & """ />")
                draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""" & Math.Round(pData.int_pin_x(int_counter_3) * ULTI_multiply) & """ Y=""" & Math.Round(pData.int_pin_y(int_counter_3) * ULTI_multiply) & """ />")
                draw_file.WriteLine("</Object>")
                draw_file.WriteLine("<TXTFormat Alignment=""4"" RefPointX=""" & Math.Round(pData.int_pin_x(int_counter_3) * ULTI_multiply) & """ RefPointY=""" & Math.Round(pData.int_pin_y(int_counter_3) * ULTI_multiply) & """ Angle=""0"" Mirror=""0"" Italic=""0"" HorizontalSize=""900000"" VerticalSize=""1400000"" />")
                draw_file.WriteLine("</Attribute>")
                draw_file.WriteLine("</DataTreeContainer>")
                draw_file.WriteLine("</Store>")
                draw_file.WriteLine("</AttributeContainer>")
                draw_file.WriteLine("</Containers>")
                draw_file.WriteLine("</AttributeInterface>")
                draw_file.WriteLine("</ExtentableObject>")
                draw_file.WriteLine("<Object>")
                ' The pin's own Object is a single point at the scaled pin position, and the pad's
                ' centre below repeats it.
                draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""" & Math.Round(pData.int_pin_x(int_counter_3) * ULTI_multiply) & """ Y=""" & Math.Round(pData.int_pin_y(int_counter_3) * ULTI_multiply) & """ />")
                draw_file.WriteLine("</Object>")
                draw_file.WriteLine("<Pad>")
                'RF is for rectangluar 
                'OF is for octagon
                'R is the Circle 
                'S is square 

                If (int_pad_shape = "RF") Then
                    ' The pad element is chosen by the shape code from the pad data, and unknown
                    ' codes fall back to a rectangle. Width and height are halved as given,
                    ' without ULTI_multiply, while centre and rotation are scaled. Example: height
                    ' 1000000 and width 400000 give HalfHeight 500000 and HalfWidth 200000; an odd
                    ' value gives a .5 result written unrounded.
                    draw_file.WriteLine("<LayoutPadRectangle Class=""CLayoutPadRectangle"" CenterX=""" & Math.Round(pData.int_pin_x(int_counter_3) * ULTI_multiply) & """ CenterY=""" & Math.Round(pData.int_pin_y(int_counter_3) * ULTI_multiply) & """ Rotation=""" & Math.Round(pin_padstack_rot_array(int_counter_3 + 1) * ULTI_multiply) & """ ReliefType=""3"" CurrentNeckLength=""0"" MaxNeckLength=""0"" MinNeckLength=""0"" MinTraceWidth=""100000"" HalfWidth=""" & int_pad_width / 2 & """ HalfHeight=""" & int_pad_height / 2 & """ />")
                ElseIf (int_pad_shape = "OF") Then
                    ' The rounded rectangle's corner radius is half the pad height, so a height of
                    ' 1000000 gives a radius of 500000, whatever the width.
                    draw_file.WriteLine("<LayoutPadRoundedRectangle Class=""CLayoutPadRoundedRectangle"" CenterX=""" & Math.Round(pData.int_pin_x(int_counter_3) * ULTI_multiply) & """ CenterY=""" & Math.Round(pData.int_pin_y(int_counter_3) * ULTI_multiply) & """ Rotation=""" & Math.Round(pin_padstack_rot_array(int_counter_3 + 1) * ULTI_multiply) & """ ReliefType=""3"" CurrentNeckLength=""0"" MaxNeckLength=""0"" MinNeckLength=""0"" MinTraceWidth=""100000"" HalfWidth=""" & int_pad_width / 2 & """ HalfHeight=""" & int_pad_height / 2 & """ Radius=""" & int_pad_height / 2 & """ />")
                ElseIf (int_pad_shape = "R") Then
                    ' Round pads use half the height as radius and ignore the width. Their
                    ' rotation is written as 0 for SMT pins.
                    draw_file.WriteLine("<LayoutPadRound Class=""CLayoutPadRound"" CenterX=""" & Math.Round(pData.int_pin_x(int_counter_3) * ULTI_multiply) & """ CenterY=""" & Math.Round(pData.int_pin_y(int_counter_3) * ULTI_multiply) & """ Rotation=""0"" ReliefType=""3"" CurrentNeckLength=""0"" MaxNeckLength=""0"" MinNeckLength=""0"" MinTraceWidth=""100000"" Radius=""" & int_pad_height / 2 & """ /> ")
                ElseIf (int_pad_shape = "S") Then
                    ' Square pads take their half width from the height field as well, so the
                    ' width field is not used for this shape.
                    draw_file.WriteLine("<LayoutPadSquare Class=""CLayoutPadSquare"" CenterX=""" & Math.Round(pData.int_pin_x(int_counter_3) * ULTI_multiply) & """ CenterY=""" & Math.Round(pData.int_pin_y(int_counter_3) * ULTI_multiply) & """ Rotation=""0"" ReliefType=""3"" CurrentNeckLength=""0"" MaxNeckLength=""0"" MinNeckLength=""0"" MinTraceWidth=""100000"" HalfWidth=""" & int_pad_height / 2 & """ /> ")
                Else
                    draw_file.WriteLine("<LayoutPadRectangle Class=""CLayoutPadRectangle"" CenterX=""" & Math.Round(pData.int_pin_x(int_counter_3) * ULTI_multiply) & """ CenterY=""" & Math.Round(pData.int_pin_y(int_counter_3) * ULTI_multiply) & """ Rotation=""" & Math.Round(pin_padstack_rot_array(int_counter_3 + 1) * ULTI_multiply) & """ ReliefType=""3"" CurrentNeckLength=""0"" MaxNeckLength=""0"" MinNeckLength=""0"" MinTraceWidth=""100000"" HalfWidth=""" & int_pad_width / 2 & """ HalfHeight=""" & int_pad_height / 2 & """ />")
                End If

                draw_file.WriteLine("</Pad>")
                ' The SMT pin's clearances are fixed values, not read from the pad data.
                draw_file.WriteLine("<UBExtension ExtensionClass=""CLayoutExtension"" Clearance=""100000"" ClearToPad=""100000"" ClearToVia=""100000"" ClearToArea=""100000"" Erazor=""0"" Fixed=""1"" UseNetSet=""15"" />")
                draw_file.WriteLine("</SMT-Pin>")
            Else
                ' Through-board pins write fixed rotation, mask, pad diameter and annular ring
                ' values. Their pad shape and size come later, inside LamPad, from the pad data.
                draw_file.WriteLine("<Through-Board-Pin Class=""CLayoutPinTHT"" ObjectID=""" & int_counter_3 & """ Layer=""511"" LineColor=""2"" LineRGB=""0"" FillColor=""2"" FillRGB=""0"" ObjectInfo=""4"" LineThickness=""0"" Mirrored=""0"" Rotation=""0"" UsePartSet=""0"" Fanouted=""0"" Active-Layers=""18446744073709551615"" Solder-Resist-Mask-Top=""1"" Solder-Resist-Mask-Bottom=""1"" Sizing-Type=""1"" Pad-Diameter=""1270000"" Annular-Ring=""190500"">")
                draw_file.WriteLine("<ExtentableObject>")
                draw_file.WriteLine("<AttributeInterface Class=""CAttributeInterface"">")
                draw_file.WriteLine("<Containers>")
                draw_file.WriteLine("<AttributeContainer Class=""CStoreAttributeContainer"">")
                draw_file.WriteLine("<Store Class=""CDrawingStore"">")
                draw_file.WriteLine("<DataTreeContainer Class=""CTreeDataContainer"">")
                ' The pin number attribute follows the same three cases as for SMT pins.
                If (pData.int_part_alphapin_count = Nothing) Then
                    draw_file.WriteLine("<Attribute Class=""CDrawAttribute"" ObjectID=""" & int_counter_3 & """ Layer=""66"" LineColor=""2"" LineRGB=""0"" FillColor=""2"" FillRGB=""0"" ObjectInfo=""" & int_counter_3 & """ LineThickness=""203200"" Visibility=""2"" Tag=""&amp;ASCNUMBER"" Value=""&amp;ASC" & int_counter_3 + 1 & """ TTFont=""4294967295"" Local=""1"">")
                Else
                    If (int_counter_3 < pData.int_part_alphapin_count) Then
                        draw_file.WriteLine("<Attribute Class=""CDrawAttribute"" ObjectID=""" & int_counter_3 & """ Layer=""66"" LineColor=""2"" LineRGB=""0"" FillColor=""2"" FillRGB=""0"" ObjectInfo=""16777252"" LineThickness=""203200"" Visibility=""2"" Tag=""&amp;ASCNUMBER"" Value=""&amp;ASC" & pData.alpha_array(int_counter_3) & """ TTFont=""4294967295"" Local=""1"">")
                    Else
                        draw_file.WriteLine("<Attribute Class=""CDrawAttribute"" ObjectID=""" & int_counter_3 & """ Layer=""66"" LineColor=""2"" LineRGB=""0"" FillColor=""2"" FillRGB=""0"" ObjectInfo=""16777252"" LineThickness=""203200"" Visibility=""2"" Tag=""&amp;ASCNUMBER"" Value=""&amp;ASC" & int_counter_3 + 1 & """ TTFont=""4294967295"" Local=""1"">")
                    End If
                End If
                draw_file.WriteLine("<ExtentableObject />")
                draw_file.WriteLine("<Object>")
                draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""" & Math.Round(pData.int_pin_x(int_counter_3) * ULTI_multiply) & """ Y=""" & Math.Round(pData.int_pin_y(int_counter_3) * ULTI_multiply) & """ />")
                draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""" & Math.Round(pData.int_pin_x(int_counter_3) * ULTI_multiply) & """ Y=""" & Math.Round(pData.int_pin_y(int_counter_3) * ULTI_multiply) & """ />")
                draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""" & Math.Round(pData.int_pin_x(int_counter_3) * ULTI_multiply) & """ Y=""" & Math.Round(pData.int_pin_y(int_counter_3) * ULTI_multiply) & """ />")
                draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""" & Math.Round(pData.int_pin_x(int_counter_3) * ULTI_multiply) & """ Y=""" & Math.Round(pData.int_pin_y(int_counter_3) * ULTI_multiply) & """ />")
                draw_file.WriteLine("</Object>")
                draw_file.WriteLine("<TXTFormat Alignment=""4"" RefPointX=""" & Math.Round(pData.int_pin_x(int_counter_3) * ULTI_multiply) & """ RefPointY=""" & Math.Round(pData.int_pin_y(int_counter_3) * ULTI_multiply) & """ Angle=""0"" Mirror=""0"" Italic=""0"" HorizontalSize=""900000"" VerticalSize=""1400000"" />")
                draw_file.WriteLine("</Attribute>")
                draw_file.WriteLine("</DataTreeContainer>")
                draw_file.WriteLine("</Store>")
                draw_file.WriteLine("</AttributeContainer>")
                draw_file.WriteLine("</Containers>")
                draw_file.WriteLine("</AttributeInterface>")
                draw_file.WriteLine("</ExtentableObject>")
                draw_file.WriteLine("<Object>")
                draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""" & Math.Round(pData.int_pin_x(int_counter_3) * ULTI_multiply) & """ Y=""" & Math.Round(pData.int_pin_y(int_counter_3) * ULTI_multiply) & """ />")
                draw_file.WriteLine("</Object>")
                ' The drill radius is half the drill diameter, rounded half to even: 1000 gives
                ' 500, 1001 gives 500 because 500.5 goes to the even neighbour, and 1003 gives
                ' 502. Plated is copied straight from the pad data text.
                draw_file.WriteLine("<LayoutDrillObject Class=""CLayoutDrillHole"" ObjectID=""" & int_counter_3 & """ Layer=""511"" LineColor=""2"" LineRGB=""0"" FillColor=""2"" FillRGB=""0"" ObjectInfo=""36"" LineThickness=""0"" Mirrored=""0"" Rotation=""0"" Drill-Lamination=""18446744073709551615"" Drill-Radius=""" & Math.Round(int_drill_diameter / 2) & """ Stand-Alone=""0"" Plated=""" & int_pad_plated & """ >")
                draw_file.WriteLine("<ExtentableObject />")
                draw_file.WriteLine("<Object>")
                draw_file.WriteLine("<Point Class=""CDrawPoint"" X=""0"" Y=""0"" />")
                draw_file.WriteLine("</Object>")
                draw_file.WriteLine("<HoleShape />")
                draw_file.WriteLine("<UBExtension ExtensionClass=""CLayoutExtension"" Clearance=""0"" ClearToPad=""0"" ClearToVia=""0"" ClearToArea=""0"" Erazor=""0"" Fixed=""1"" UseNetSet=""0"" />")
                draw_file.WriteLine("</LayoutDrillObject>")
                ' The pad inside LamPad uses the same shape codes and sizes as in the SMT branch.
                draw_file.WriteLine("<LamPad Lamination=""18446744073709551615"">")
                'RF is for rectangluar 
                'OF is for octagon
                'R is the Circle 
                'S is square 
                If (int_pad_shape = "RF") Then
                    draw_file.WriteLine("<LayoutPadRectangle Class=""CLayoutPadRectangle"" CenterX=""" & Math.Round(pData.int_pin_x(int_counter_3) * ULTI_multiply) & """ CenterY=""" & Math.Round(pData.int_pin_y(int_counter_3) * ULTI_multiply) & """ Rotation=""" & Math.Round(pin_padstack_rot_array(int_counter_3 + 1) * ULTI_multiply) & """ ReliefType=""3"" CurrentNeckLength=""0"" MaxNeckLength=""0"" MinNeckLength=""0"" MinTraceWidth=""100000"" HalfWidth=""" & int_pad_width / 2 & """ HalfHeight=""" & int_pad_height / 2 & """ />")
                ElseIf (int_pad_shape = "OF") Then
                    draw_file.WriteLine("<LayoutPadRoundedRectangle Class=""CLayoutPadRoundedRectangle"" CenterX=""" & Math.Round(pData.int_pin_x(int_counter_3) * ULTI_multiply) & """ CenterY=""" & Math.Round(pData.int_pin_y(int_counter_3) * ULTI_multiply) & """ Rotation=""" & Math.Round(pin_padstack_rot_array(int_counter_3 + 1) * ULTI_multiply) & """ ReliefType=""3"" CurrentNeckLength=""0"" MaxNeckLength=""0"" MinNeckLength=""0"" MinTraceWidth=""100000"" HalfWidth=""" & int_pad_width / 2 & """ HalfHeight=""" & int_pad_height / 2 & """ Radius=""" & int_pad_height / 2 & """ />")
                ElseIf (int_pad_shape = "R") Then
                    ' Round and square pads here get Rotation 90000000 instead of the 0 used for
                    ' SMT pins, while rectangles still follow the pin's scaled rotation.
                    draw_file.WriteLine("<LayoutPadRound Class=""CLayoutPadRound"" CenterX=""" & Math.Round(pData.int_pin_x(int_counter_3) * ULTI_multiply) & """ CenterY=""" & Math.Round(pData.int_pin_y(int_counter_3) * ULTI_multiply) & """ Rotation=""90000000"" ReliefType=""3"" CurrentNeckLength=""0"" MaxNeckLength=""0"" MinNeckLength=""0"" MinTraceWidth=""100000"" Radius=""" & int_pad_height / 2 & """ /> ")
                ElseIf (int_pad_shape = "S") Then
                    draw_file.WriteLine("<LayoutPadSquare Class=""CLayoutPadSquare"" CenterX=""" & Math.Round(pData.int_pin_x(int_counter_3) * ULTI_multiply) & """ CenterY=""" & Math.Round(pData.int_pin_y(int_counter_3) * ULTI_multiply) & """ Rotation=""90000000"" ReliefType=""3"" CurrentNeckLength=""0"" MaxNeckLength=""0"" MinNeckLength=""0"" MinTraceWidth=""100000"" HalfWidth=""" & int_pad_height / 2 & """ /> ")
                Else
                    draw_file.WriteLine("<LayoutPadRectangle Class=""CLayoutPadRectangle"" CenterX=""" & Math.Round(pData.int_pin_x(int_counter_3) * ULTI_multiply) & """ CenterY=""" & Math.Round(pData.int_pin_y(int_counter_3) * ULTI_multiply) & """ Rotation=""" & Math.Round(pin_padstack_rot_array(int_counter_3 + 1) * ULTI_multiply) & """ ReliefType=""3"" CurrentNeckLength=""0"" MaxNeckLength=""0"" MinNeckLength=""0"" MinTraceWidth=""100000"" HalfWidth=""" & int_pad_width / 2 & """ HalfHeight=""" & int_pad_height / 2 & """ />")
                End If
                draw_file.WriteLine("</LamPad>")
                ' Through-board clearances are also fixed values, different from the SMT pin's.
                draw_file.WriteLine("<UBExtension ExtensionClass=""CLayoutExtension"" Clearance=""228600"" ClearToPad=""228600"" ClearToVia=""228600"" ClearToArea=""228600"" Erazor=""0"" Fixed=""1"" UseNetSet=""0"" />")
                draw_file.WriteLine("</Through-Board-Pin>")
            End If

            ' The cursor advances once per pin, keeping coordinates at i and padstack arrays at i
            ' + 1 in step on the next pass.
            int_counter_3 = int_counter_3 + 1
        Next
        ' These closings match the DataTreeContainer, Store and Group opened before the drawing;
        ' the component's own UBExtension follows, and then the UBComponent close.
        draw_file.WriteLine("</DataTreeContainer>")
        draw_file.WriteLine("</Store>")
        draw_file.WriteLine("<RefPoint Class=""CRefPoint"" X=""0"" Y=""0"" />")
        draw_file.WriteLine("</Group>")
        draw_file.WriteLine("<UBExtension ExtensionClass=""CLayoutExtension"" Clearance=""254000"" ClearToPad=""254000"" ClearToVia=""254000"" ClearToArea=""254000"" Erazor=""0"" Fixed=""1"" UseNetSet=""15"" /> ")
        draw_file.WriteLine("</UBComponent>")
        ' The footer text follows the component close, and the stream is closed only after it, so
        ' nothing can be appended to this file later.
        write_container_file_part2()
        draw_file.WriteLine(ULTI_container2)
        draw_file.Close()
        'Be sure to re-initalize global variables for that the functions use in there loop
        ULTI_Line_Join = Nothing
        pincountstring = Nothing
        ULTI_padstack_join_write = Nothing
        ULTI_container1 = Nothing
        ULTI_container2 = Nothing
        ' The pad-name list is set to Nothing as well, so it has to be filled again before the
        ' next call's pin loop searches it.
        Link_Ulti_Pad_name = Nothing
    End Sub
End Class
