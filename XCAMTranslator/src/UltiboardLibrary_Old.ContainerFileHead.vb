Imports System.Text
Imports DxfToGerberConverter 'So we can convert the DXF graphics into vector arrays.
Imports Gerber_Format.UltiboardGerber.UltiBoard_SM_to_XCAM_converter
Imports IPC7x51PadstackName
Partial Public Class UltiboardLibrary_Old
    Inherits LineArrayLibrary

    ''' <summary>
    ''' Appends the fixed opening of the Ultiboard layout XML to ULTI_container1. It covers the
    ''' declaration, the project and sheet headers, the grid, a 93-entry layer table, colours, the
    ''' unit and the empty groups. Every value is a literal, so each call writes the same text
    ''' whatever footprints are being exported.
    ''' </summary>
    Private Sub write_container_file_part1()

        ' The declaration promises ASCII. Every character appended to ULTI_container1, including
        ' anything added after this method, must be ASCII, and the text must be written out in an
        ' ASCII encoding to match.
        ULTI_container1 = ULTI_container1 & "<?xml version=""1.0"" encoding=""ASCII""?>" & vbNewLine
        ' The root element, opened here and left open for the rest of the document.
        ULTI_container1 = ULTI_container1 & "<ElectronicsWorkbench>" & vbNewLine
        ' Every text attribute carries the literal prefix &ASC, written as &amp;ASC, which an XML
        ' parser reads back as "&ASC" followed by the text. The ampersand must stay escaped,
        ' because a bare & inside an attribute makes the document ill-formed.
        ULTI_container1 = ULTI_container1 & "<Project Class=""CProject"" ProgramVersion=""10.0.0.0"" CurrentVersion="""" Name=""&amp;ASCPCBL"" ProjectID=""&amp;ASC{D2F25975-EB49-4969-ABF8-7F0D2F72F72B}"" AppName=""&amp;ASCUltiboard"" AppExeVer=""&amp;ASC10.0.0.0"" AppVersion=""&amp;ASC10.0.144"" AppBuildDate=""&amp;ASCDec 18 2006 - 15:09:54"" User=""&amp;ASCJane Doe"" Dusted=""0"" IsElvisProject=""0"">" & vbNewLine
        ' UniqueSheets is the only child this method writes directly under Project, so everything
        ' down to the final open DataTreeContainer nests beneath it. Every append ends with
        ' vbNewLine, a carriage return and line feed, which puts each element on its own line.
        ' Those breaks fall between tags and add only whitespace text to the XML.
        ULTI_container1 = ULTI_container1 & "<UniqueSheets>" & vbNewLine
        ' SheetInfos wraps the single SheetContainer written below. No second container is written
        ' here, so a reader that lists sheets from this header finds one: the container with
        ' ObjectID 1000000.
        ULTI_container1 = ULTI_container1 & "<SheetInfos>" & vbNewLine
        ' The three ObjectIDs in this text are distinct and consecutive: 1000000 here, 1000001 on
        ' the design sheet and 1000002 on the rectangle.
        ULTI_container1 = ULTI_container1 & "<SheetContainer Class=""CSheetContainer"" ObjectID=""1000000"">" & vbNewLine
        ' An empty ExtentableObject is the first child of the SheetContainer. The same empty
        ' element is written again as the first child of the DesignSheet and of the Rectangle,
        ' each time with no attributes, so none of the three carries extent data in this text.
        ULTI_container1 = ULTI_container1 & "<ExtentableObject/>" & vbNewLine
        ' This Sheet and its Variable are opened here and stay open to the end of the method. The
        ' DesignSheet opened inside them is never closed here either.
        ULTI_container1 = ULTI_container1 & "<Sheet>" & vbNewLine
        ' This Variable sits inside the outer Sheet, and its only child is the DesignSheet. The
        ' Variable inside the inner Sheet holds just the LayoutGrid and is closed straight after
        ' it, but this one is never closed here.
        ULTI_container1 = ULTI_container1 & "<Variable>" & vbNewLine
        ' The work area spans 2934920 - (-3188920) = 6123840 units across and 5032320 - (-3896320)
        ' = 8928640 units high. Under the 1.e-006 mm factor declared in UnitInfo below, that is
        ' about 6.12 mm by 8.93 mm. It reaches into negative coordinates, unlike the 0 to 30000000
        ' outline that follows.
        ULTI_container1 = ULTI_container1 & "<DesignSheet Class=""CLayoutSubSheet"" ObjectID=""1000001"" Layer=""511"" LineColor=""2"" LineRGB=""0"" FillColor=""2"" FillRGB=""0"" ObjectInfo=""16842756"" LineThickness=""0"" CurveMode=""1"" Rotation=""0"" MultiObjects=""0"" Mirrored=""0"" Name="""" DocType=""&amp;ASCLAYOUTDESIGN"" Title=""&amp;ASCPCBL"" PageName=""&amp;ASC1"" WorkAreaLeft=""-3188920"" WorkAreaBottom=""-3896320"" WorkAreaRight=""2934920"" WorkAreaTop=""5032320"">" & vbNewLine
        ' Second empty ExtentableObject. As in the Rectangle further down, it comes before the
        ' Object that lists the corners, so both drawn objects keep the same child order. The
        ' DesignSheet above and the Rectangle below both sit on Layer 511, a value no LayerInfo in
        ' the table uses; those run only from 0 to 92.
        ULTI_container1 = ULTI_container1 & "<ExtentableObject/>" & vbNewLine
        ' Sheet outline: a square from (0,0) to (30000000,30000000), 30 mm a side under the mm
        ' factor below. Its corners run (0,0), (X,0), (X,Y), (0,Y).
        ULTI_container1 = ULTI_container1 & "<Object>" & vbNewLine
        ' Coordinates are plain integer strings with no sign, decimal point or exponent. If they
        ' are ever produced from numeric variables, formatting them the same way keeps the text
        ' exactly as it is now. A 32-bit Integer reaches 2147483647, about 2147 mm under the 1e-6
        ' mm factor, well above this 30 mm sheet.
        ULTI_container1 = ULTI_container1 & "<Point Class=""CDrawPoint"" X=""0"" Y=""0""/>" & vbNewLine
        ' Each corner differs from the one before it in a single coordinate. (0,0) to (30000000,0)
        ' changes only X, the next step only Y, then only X again, so every edge of this outline
        ' is parallel to an axis.
        ULTI_container1 = ULTI_container1 & "<Point Class=""CDrawPoint"" X=""30000000"" Y=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<Point Class=""CDrawPoint"" X=""30000000"" Y=""30000000""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<Point Class=""CDrawPoint"" X=""0"" Y=""30000000""/>" & vbNewLine
        ' The list stops at the fourth corner and does not repeat (0,0), so the edge from
        ' (0,30000000) back to the origin is implied rather than written. The Rectangle's point
        ' list follows the same four-point form.
        ULTI_container1 = ULTI_container1 & "</Object>" & vbNewLine
        ' The Group holds the drawing Store and then the RefPoint. The Store closes before
        ' RefPoint is written, so the reference point is a sibling of the Store, not one of its
        ' drawn objects.
        ULTI_container1 = ULTI_container1 & "<Group>" & vbNewLine
        ' First of two CDrawingStore elements in the header. This one opens and closes inside the
        ' Group and holds only the sheet rectangle. The second is opened at the very end of the
        ' method and left open for the text appended afterwards.
        ULTI_container1 = ULTI_container1 & "<Store Class=""CDrawingStore"">" & vbNewLine
        ' Likewise the first of two CTreeDataContainer elements. It holds exactly one Rectangle
        ' and is closed once that Rectangle ends, whereas the last one written by this method
        ' stays open.
        ULTI_container1 = ULTI_container1 & "<DataTreeContainer Class=""CTreeDataContainer"">" & vbNewLine
        ' The rectangle repeats the same 30000000 square but lists its corners in the opposite
        ' order: (0,0), (0,Y), (X,Y), (X,0). If the sheet size is changed, both point lists have
        ' to change together to keep describing one square.
        ULTI_container1 = ULTI_container1 & "<Rectangle Class=""CDrawRectangle"" ObjectID=""1000002"" Layer=""511"" LineColor=""2"" LineRGB=""0"" FillColor=""2"" FillRGB=""0"" ObjectInfo=""38"" LineThickness=""0"" CurveMode=""1"">" & vbNewLine
        ' Third empty ExtentableObject, again placed before the Object that carries the corners,
        ' matching the DesignSheet's child order.
        ULTI_container1 = ULTI_container1 & "<ExtentableObject/>" & vbNewLine
        ' This Object carries only the four CDrawPoint corners of the rectangle and closes
        ' straight after the fourth one.
        ULTI_container1 = ULTI_container1 & "<Object>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<Point Class=""CDrawPoint"" X=""0"" Y=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<Point Class=""CDrawPoint"" X=""0"" Y=""30000000""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<Point Class=""CDrawPoint"" X=""30000000"" Y=""30000000""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<Point Class=""CDrawPoint"" X=""30000000"" Y=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</Object>" & vbNewLine
        ' Together with the Object closed just above, the closing tags here run Object, Rectangle,
        ' DataTreeContainer, Store. That is the reverse of their opening order, which leaves the
        ' Group balanced before RefPoint is added.
        ULTI_container1 = ULTI_container1 & "</Rectangle>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DataTreeContainer>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</Store>" & vbNewLine
        ' The reference point sits at the origin, the corner both outlines share.
        ULTI_container1 = ULTI_container1 & "<RefPoint Class=""CRefPoint"" X=""0"" Y=""0""/>" & vbNewLine
        ' With the Group closed, the only further child the DesignSheet receives is the inner
        ' Sheet opened next. The DesignSheet itself gets no closing tag in this method.
        ULTI_container1 = ULTI_container1 & "</Group>" & vbNewLine
        ' A second Sheet, nested inside the DesignSheet. It holds everything from the grid to the
        ' end of the method and is left open too.
        ULTI_container1 = ULTI_container1 & "<Sheet>" & vbNewLine
        ' The inner Variable is closed right after the LayoutGrid. That makes it the one Variable
        ' in the header that this method balances; the outer Variable opened before the
        ' DesignSheet stays open.
        ULTI_container1 = ULTI_container1 & "<Variable>" & vbNewLine
        ' GridStep and VisibleStep are 508000 units, and SecondGridStep and ViaGridStep are half
        ' that, 254000. Under the mm factor below that is 0.508 mm and 0.254 mm. SMDGridStep
        ' matches the main step.
        ULTI_container1 = ULTI_container1 & "<LayoutGrid Class=""CLayoutGrid"" GridStyle=""1"" VisibleStep=""508000"" GridStep=""508000"" SecondGridStep=""254000"" ViaGridStep=""254000"" SMDGridStep=""508000""/>" & vbNewLine
        ' Closes the inner Variable. From here on, FavoriteLayers, LayoutLayerDefinition,
        ' ColorDefinition, UnitInfo, PreSubSheet and the final Store are written one after another
        ' as siblings.
        ULTI_container1 = ULTI_container1 & "</Variable>" & vbNewLine
        ' Ten slots, each filled with 512. 512 is also the ForceLayerNum of every layer from
        ' Number 64 upward, and no layer in the table has Number 512.
        ULTI_container1 = ULTI_container1 & "<FavoriteLayers>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<FavoriteLayer Layer=""512""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<FavoriteLayer Layer=""512""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<FavoriteLayer Layer=""512""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<FavoriteLayer Layer=""512""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<FavoriteLayer Layer=""512""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<FavoriteLayer Layer=""512""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<FavoriteLayer Layer=""512""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<FavoriteLayer Layer=""512""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<FavoriteLayer Layer=""512""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<FavoriteLayer Layer=""512""/>" & vbNewLine
        ' Exactly ten FavoriteLayer lines are written, each a separate literal with no loop.
        ' Changing the number of slots means adding or deleting whole lines here.
        ULTI_container1 = ULTI_container1 & "</FavoriteLayers>" & vbNewLine
        ' 9223372036854775815 is 8 more than Long.MaxValue (9223372036854775807), so it does not
        ' fit a signed 64-bit integer and reading it back as a number needs ULong. Here it stays
        ' literal text, so no conversion ever happens.
        ULTI_container1 = ULTI_container1 & "<LayoutLayerDefinition Class=""CLayoutLayerDefinition"" Layer-Lamination=""9223372036854775815"">" & vbNewLine
        ' Copper layers 0 to 63 have ForceLayerNum equal to their Number; every later layer uses
        ' 512. Top carries Properties 6, and the copper entries alternate 6 and 14 down to Bottom,
        ' which carries 14.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""65280"" DrawMode=""15"" Name=""&amp;ASCTop"" Number=""0"" State=""1"" Properties=""6"" Type=""1"" Mirror=""&amp;ASCBottom"" Description=""&amp;ASCCopper Top"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""0"">" & vbNewLine
        ' In all 93 layer blocks, LayerInfoExtension wraps exactly one self-closing
        ' UBLayerInfoExtension and nothing else. A new block needs the same single child to match
        ' the rest of the table.
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ' Across all 93 entries the UBLayerInfoExtension text is identical except TraceBias, which
        ' follows Number mod 2 (0 on even, 1 on odd) for layers 0 to 91. The clearance and
        ' net-trace figures are 254000 units, 0.254 mm under the mm factor below.
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ' A copper layer's DllStack holds two DllString entries, in the same order in all 64
        ' copper blocks: UT_CopperObj first, then the bracketed symbol name.
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ' Copper layers list UT_CopperObj, then [EWB_LAYOUTSYMBOL]. Non-copper layers from 65 on
        ' list UT_GenCadObj and UT_GenSettings instead, and RuleAreaLayer's stack is empty. When
        ' copying a block from one kind of layer to another, carry the matching stack with it.
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ' The square brackets belong to the text after the &ASC prefix. Brackets need no escaping
        ' in an XML attribute value, so they are written as they are, unlike the ampersand of the
        ' prefix.
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ' A copper block is nine appended lines, from the LayerInfo line to this closing tag.
        ' Copying, moving or removing a layer must take all nine together. Leaving out a closing
        ' line unbalances LayoutLayerDefinition and everything written after it.
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Inner layers pair as odd and even neighbours (Inner1 with Inner2, Inner3 with Inner4),
        ' not outermost with innermost. Each Mirror names the other layer of its pair.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""13434828"" DrawMode=""15"" Name=""&amp;ASCInner1"" Number=""1"" State=""1"" Properties=""6"" Type=""1"" Mirror=""&amp;ASCInner2"" Description=""&amp;ASCCopper Inner 1"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""1"">" & vbNewLine
        ' Inner1's block repeats Top's nine lines in the same order. Apart from the attributes on
        ' the LayerInfo line, the only change inside the block is the TraceBias value in the
        ' extension.
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ' Worked case of the parity rule: Number 1 is odd, so TraceBias is 1 here. Top, Number 0,
        ' carries 0, and Inner2, Number 2, goes back to 0.
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Inner2 closes the first inner pair. In every copper mirror pair, the block written first
        ' carries Properties 6 and its partner carries 14: Top 6 and Bottom 14, Inner1 6 and
        ' Inner2 14, and so on through Inner61 and Inner62.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""13421772"" DrawMode=""15"" Name=""&amp;ASCInner2"" Number=""2"" State=""1"" Properties=""14"" Type=""1"" Mirror=""&amp;ASCInner1"" Description=""&amp;ASCCopper Inner 2"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""2"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Only Top, Inner1, Inner2 and Bottom carry State 1. From Inner3 onward every inner layer
        ' carries State 0, and the blocks differ only in RGB, Name, Number, ForceLayerNum,
        ' Properties, Mirror, Description and TraceBias.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""10066329"" DrawMode=""15"" Name=""&amp;ASCInner3"" Number=""3"" State=""0"" Properties=""6"" Type=""1"" Mirror=""&amp;ASCInner4"" Description=""&amp;ASCCopper Inner 3"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""3"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Inner4 mirrors Inner3 and closes the second inner pair. Its RGB, 16737996, appears on no
        ' other entry in either the layer table or the colour table.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""16737996"" DrawMode=""15"" Name=""&amp;ASCInner4"" Number=""4"" State=""0"" Properties=""14"" Type=""1"" Mirror=""&amp;ASCInner3"" Description=""&amp;ASCCopper Inner 4"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""4"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Inner5's RGB, 26367, is also the Lock Color entry (ID 7) in the colour table, and
        ' Inner3's 10066329 returns on Mechanical Layer 3. Because RGB values repeat across
        ' entries, they cannot be used to find a layer. Name or Number can, since each occurs
        ' exactly once in the table.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""26367"" DrawMode=""15"" Name=""&amp;ASCInner5"" Number=""5"" State=""0"" Properties=""6"" Type=""1"" Mirror=""&amp;ASCInner6"" Description=""&amp;ASCCopper Inner 5"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""5"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Inner6 mirrors Inner5, closing the third inner pair. Its RGB 26214 is shared with Solder
        ' paste Top, another case of one colour value on two unrelated layers.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""26214"" DrawMode=""15"" Name=""&amp;ASCInner6"" Number=""6"" State=""0"" Properties=""14"" Type=""1"" Mirror=""&amp;ASCInner5"" Description=""&amp;ASCCopper Inner 6"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""6"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Inner7 opens the fourth pair, with Mirror Inner8. By the pairing rule, an odd inner
        ' layer names the layer whose Number is one higher: 7 + 1 = 8.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""65484"" DrawMode=""15"" Name=""&amp;ASCInner7"" Number=""7"" State=""0"" Properties=""6"" Type=""1"" Mirror=""&amp;ASCInner8"" Description=""&amp;ASCCopper Inner 7"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""7"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Inner8's RGB, 16776960, is the same value that Silkscreen Top and Top3D carry later in
        ' the table.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""16776960"" DrawMode=""15"" Name=""&amp;ASCInner8"" Number=""8"" State=""0"" Properties=""14"" Type=""1"" Mirror=""&amp;ASCInner7"" Description=""&amp;ASCCopper Inner 8"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""8"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Inner9 opens the fifth pair. Its Name, Inner9, has no space before the digit, while its
        ' Description reads Copper Inner 9. Mirror values use the Name form, which is why
        ' Inner10's Mirror reads Inner9.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""16738047"" DrawMode=""15"" Name=""&amp;ASCInner9"" Number=""9"" State=""0"" Properties=""6"" Type=""1"" Mirror=""&amp;ASCInner10"" Description=""&amp;ASCCopper Inner 9"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""9"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Inner10 is the first layer with a two-digit Number. Name, Number, Description and
        ' ForceLayerNum are plain text with no padding, so each value simply grows by one
        ' character; nothing in this block relies on a fixed width.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""3368499"" DrawMode=""15"" Name=""&amp;ASCInner10"" Number=""10"" State=""0"" Properties=""14"" Type=""1"" Mirror=""&amp;ASCInner9"" Description=""&amp;ASCCopper Inner 10"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""10"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Inner11 to Inner62 all share RGB 39321, while the earlier inner layers each have their
        ' own value. The RGB values are plain decimal integers copied as they are.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner11"" Number=""11"" State=""0"" Properties=""6"" Type=""1"" Mirror=""&amp;ASCInner12"" Description=""&amp;ASCCopper Inner 11"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""11"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Inner11 and Inner12 are the sixth of the 31 inner pairs, Inner1 through Inner62. Both
        ' carry RGB 39321, so in this stretch colour no longer tells the two members apart. Only
        ' Name, Number, Description, Mirror and the parity-driven values do.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner12"" Number=""12"" State=""0"" Properties=""14"" Type=""1"" Mirror=""&amp;ASCInner11"" Description=""&amp;ASCCopper Inner 12"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""12"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Worked check of the pairing rule for this block: 13 is odd, so Mirror is Inner14 (13 +
        ' 1), Properties is 6 and TraceBias is 1. The next block, 14, is even and points back to
        ' Inner13 with Properties 14 and TraceBias 0.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner13"" Number=""13"" State=""0"" Properties=""6"" Type=""1"" Mirror=""&amp;ASCInner14"" Description=""&amp;ASCCopper Inner 13"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""13"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' The LayerInfo elements are written in Number order with none skipped. Counting from
        ' zero, the element at position 14 is Number 14, so reading the table by position or by
        ' Number gives the same layer.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner14"" Number=""14"" State=""0"" Properties=""14"" Type=""1"" Mirror=""&amp;ASCInner13"" Description=""&amp;ASCCopper Inner 14"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""14"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Inner15 opens the eighth pair and, like every inner layer from Inner3 to Inner62,
        ' carries State 0. That makes 60 copper layers with State 0, against four with State 1.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner15"" Number=""15"" State=""0"" Properties=""6"" Type=""1"" Mirror=""&amp;ASCInner16"" Description=""&amp;ASCCopper Inner 15"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""15"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Every copper block pairs GroupNumber 458752 with GroupDescription "   PCB". Moving one
        ' layer to another group means editing both attributes together, so that it keeps the same
        ' number-to-description match as the rest of the table.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner16"" Number=""16"" State=""0"" Properties=""14"" Type=""1"" Mirror=""&amp;ASCInner15"" Description=""&amp;ASCCopper Inner 16"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""16"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Inner17 opens the ninth pair. Inner11 and Inner17 are both odd and share Properties 6
        ' and TraceBias 1, so this block differs from Inner11's only in Name, Number, Description,
        ' Mirror and ForceLayerNum.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner17"" Number=""17"" State=""0"" Properties=""6"" Type=""1"" Mirror=""&amp;ASCInner18"" Description=""&amp;ASCCopper Inner 17"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""17"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Renaming this layer would mean editing Name and Description here and also the Mirror of
        ' Inner17 just above. The pair stays consistent only if both blocks change together,
        ' because nothing builds Mirror from the partner's Name.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner18"" Number=""18"" State=""0"" Properties=""14"" Type=""1"" Mirror=""&amp;ASCInner17"" Description=""&amp;ASCCopper Inner 18"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""18"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Inner19 and Inner20 form the tenth inner pair. Twenty-one more pairs follow, ending with
        ' Inner61 and Inner62.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner19"" Number=""19"" State=""0"" Properties=""6"" Type=""1"" Mirror=""&amp;ASCInner20"" Description=""&amp;ASCCopper Inner 19"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""19"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner20"" Number=""20"" State=""0"" Properties=""14"" Type=""1"" Mirror=""&amp;ASCInner19"" Description=""&amp;ASCCopper Inner 20"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""20"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Every copper block, this one included, has Type 1. Among the non-copper layers, only
        ' Board Outline and the Ratsnest, Design Rule Check and Force Vectors layers carry a
        ' different Type.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner21"" Number=""21"" State=""0"" Properties=""6"" Type=""1"" Mirror=""&amp;ASCInner22"" Description=""&amp;ASCCopper Inner 21"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""21"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' The exported footprints have no effect on this table. All 64 copper blocks, Inner22
        ' among them, are fixed literals written whatever copper layers the footprints actually
        ' use.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner22"" Number=""22"" State=""0"" Properties=""14"" Type=""1"" Mirror=""&amp;ASCInner21"" Description=""&amp;ASCCopper Inner 22"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""22"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner23"" Number=""23"" State=""0"" Properties=""6"" Type=""1"" Mirror=""&amp;ASCInner24"" Description=""&amp;ASCCopper Inner 23"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""23"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ' Number 23 is odd, so TraceBias is 1 in this extension. The Inner24 extension right after
        ' it carries 0.
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner24"" Number=""24"" State=""0"" Properties=""14"" Type=""1"" Mirror=""&amp;ASCInner23"" Description=""&amp;ASCCopper Inner 24"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""24"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Inner25 and Inner26 are the thirteenth pair. Top takes position 0 and each Inner k sits
        ' at position k, so Inner25 is the twenty-sixth copper block written.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner25"" Number=""25"" State=""0"" Properties=""6"" Type=""1"" Mirror=""&amp;ASCInner26"" Description=""&amp;ASCCopper Inner 25"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""25"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner26"" Number=""26"" State=""0"" Properties=""14"" Type=""1"" Mirror=""&amp;ASCInner25"" Description=""&amp;ASCCopper Inner 26"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""26"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Every inner Description follows the form Copper Inner, a space and the digits, while Top
        ' and Bottom read Copper Top and Copper Bottom. Code that derives a layer from its
        ' Description has to handle these two forms separately.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner27"" Number=""27"" State=""0"" Properties=""6"" Type=""1"" Mirror=""&amp;ASCInner28"" Description=""&amp;ASCCopper Inner 27"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""27"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner28"" Number=""28"" State=""0"" Properties=""14"" Type=""1"" Mirror=""&amp;ASCInner27"" Description=""&amp;ASCCopper Inner 28"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""28"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Each inner block's DllStack carries the same UT_CopperObj and symbol entries as Top and
        ' Bottom. Nothing in the stack depends on where the layer sits in the board.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner29"" Number=""29"" State=""0"" Properties=""6"" Type=""1"" Mirror=""&amp;ASCInner30"" Description=""&amp;ASCCopper Inner 29"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""29"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner30"" Number=""30"" State=""0"" Properties=""14"" Type=""1"" Mirror=""&amp;ASCInner29"" Description=""&amp;ASCCopper Inner 30"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""30"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Inner31 and Inner32 are the sixteenth of the 31 inner pairs, the middle one: fifteen
        ' pairs come before them and fifteen after.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner31"" Number=""31"" State=""0"" Properties=""6"" Type=""1"" Mirror=""&amp;ASCInner32"" Description=""&amp;ASCCopper Inner 31"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""31"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner32"" Number=""32"" State=""0"" Properties=""14"" Type=""1"" Mirror=""&amp;ASCInner31"" Description=""&amp;ASCCopper Inner 32"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""32"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner33"" Number=""33"" State=""0"" Properties=""6"" Type=""1"" Mirror=""&amp;ASCInner34"" Description=""&amp;ASCCopper Inner 33"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""33"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner34"" Number=""34"" State=""0"" Properties=""14"" Type=""1"" Mirror=""&amp;ASCInner33"" Description=""&amp;ASCCopper Inner 34"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""34"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Mirror holds a layer Name with the same &ASC prefix the Name attribute carries. Matching
        ' a Mirror to its partner can therefore compare the raw attribute text, prefix included.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner35"" Number=""35"" State=""0"" Properties=""6"" Type=""1"" Mirror=""&amp;ASCInner36"" Description=""&amp;ASCCopper Inner 35"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""35"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner36"" Number=""36"" State=""0"" Properties=""14"" Type=""1"" Mirror=""&amp;ASCInner35"" Description=""&amp;ASCCopper Inner 36"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""36"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Unlike GroupDescription, the Name and Description values have no leading spaces after
        ' the prefix. Only the group texts carry the three spaces.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner37"" Number=""37"" State=""0"" Properties=""6"" Type=""1"" Mirror=""&amp;ASCInner38"" Description=""&amp;ASCCopper Inner 37"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""37"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner38"" Number=""38"" State=""0"" Properties=""14"" Type=""1"" Mirror=""&amp;ASCInner37"" Description=""&amp;ASCCopper Inner 38"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""38"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Inner39 and Inner40 form the twentieth pair; eleven more pairs follow before Bottom.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner39"" Number=""39"" State=""0"" Properties=""6"" Type=""1"" Mirror=""&amp;ASCInner40"" Description=""&amp;ASCCopper Inner 39"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""39"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner40"" Number=""40"" State=""0"" Properties=""14"" Type=""1"" Mirror=""&amp;ASCInner39"" Description=""&amp;ASCCopper Inner 40"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""40"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner41"" Number=""41"" State=""0"" Properties=""6"" Type=""1"" Mirror=""&amp;ASCInner42"" Description=""&amp;ASCCopper Inner 41"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""41"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner42"" Number=""42"" State=""0"" Properties=""14"" Type=""1"" Mirror=""&amp;ASCInner41"" Description=""&amp;ASCCopper Inner 42"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""42"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner43"" Number=""43"" State=""0"" Properties=""6"" Type=""1"" Mirror=""&amp;ASCInner44"" Description=""&amp;ASCCopper Inner 43"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""43"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner44"" Number=""44"" State=""0"" Properties=""14"" Type=""1"" Mirror=""&amp;ASCInner43"" Description=""&amp;ASCCopper Inner 44"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""44"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Number and ForceLayerNum are separate literals even though they hold the same value on
        ' copper layers. Changing a copper layer's Number means editing both, here 45 and 45.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner45"" Number=""45"" State=""0"" Properties=""6"" Type=""1"" Mirror=""&amp;ASCInner46"" Description=""&amp;ASCCopper Inner 45"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""45"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner46"" Number=""46"" State=""0"" Properties=""14"" Type=""1"" Mirror=""&amp;ASCInner45"" Description=""&amp;ASCCopper Inner 46"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""46"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner47"" Number=""47"" State=""0"" Properties=""6"" Type=""1"" Mirror=""&amp;ASCInner48"" Description=""&amp;ASCCopper Inner 47"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""47"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner48"" Number=""48"" State=""0"" Properties=""14"" Type=""1"" Mirror=""&amp;ASCInner47"" Description=""&amp;ASCCopper Inner 48"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""48"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Inner49 and Inner50 are the twenty-fifth pair, leaving six more.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner49"" Number=""49"" State=""0"" Properties=""6"" Type=""1"" Mirror=""&amp;ASCInner50"" Description=""&amp;ASCCopper Inner 49"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""49"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner50"" Number=""50"" State=""0"" Properties=""14"" Type=""1"" Mirror=""&amp;ASCInner49"" Description=""&amp;ASCCopper Inner 50"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""50"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner51"" Number=""51"" State=""0"" Properties=""6"" Type=""1"" Mirror=""&amp;ASCInner52"" Description=""&amp;ASCCopper Inner 51"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""51"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner52"" Number=""52"" State=""0"" Properties=""14"" Type=""1"" Mirror=""&amp;ASCInner51"" Description=""&amp;ASCCopper Inner 52"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""52"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Nothing here renumbers blocks, since each Number is a literal. Deleting an inner pair
        ' would leave a gap, where the table as written runs from 0 to 92 with none missing.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner53"" Number=""53"" State=""0"" Properties=""6"" Type=""1"" Mirror=""&amp;ASCInner54"" Description=""&amp;ASCCopper Inner 53"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""53"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner54"" Number=""54"" State=""0"" Properties=""14"" Type=""1"" Mirror=""&amp;ASCInner53"" Description=""&amp;ASCCopper Inner 54"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""54"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner55"" Number=""55"" State=""0"" Properties=""6"" Type=""1"" Mirror=""&amp;ASCInner56"" Description=""&amp;ASCCopper Inner 55"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""55"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner56"" Number=""56"" State=""0"" Properties=""14"" Type=""1"" Mirror=""&amp;ASCInner55"" Description=""&amp;ASCCopper Inner 56"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""56"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Inner57 and Inner58 carry RGB 39321 like every inner layer from Inner11, so the last 52
        ' inner layers all share that one value.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner57"" Number=""57"" State=""0"" Properties=""6"" Type=""1"" Mirror=""&amp;ASCInner58"" Description=""&amp;ASCCopper Inner 57"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""57"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner58"" Number=""58"" State=""0"" Properties=""14"" Type=""1"" Mirror=""&amp;ASCInner57"" Description=""&amp;ASCCopper Inner 58"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""58"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner59"" Number=""59"" State=""0"" Properties=""6"" Type=""1"" Mirror=""&amp;ASCInner60"" Description=""&amp;ASCCopper Inner 59"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""59"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner60"" Number=""60"" State=""0"" Properties=""14"" Type=""1"" Mirror=""&amp;ASCInner59"" Description=""&amp;ASCCopper Inner 60"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""60"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Inner61 opens the last inner pair, the thirty-first. Its partner Inner62 is Number 62,
        ' so the next Number, 63, goes to Bottom.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner61"" Number=""61"" State=""0"" Properties=""6"" Type=""1"" Mirror=""&amp;ASCInner62"" Description=""&amp;ASCCopper Inner 61"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""61"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Inner62 is the last inner layer and mirrors Inner61. Being even, it carries Properties
        ' 14 and TraceBias 0, and Bottom follows immediately.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39321"" DrawMode=""15"" Name=""&amp;ASCInner62"" Number=""62"" State=""0"" Properties=""14"" Type=""1"" Mirror=""&amp;ASCInner61"" Description=""&amp;ASCCopper Inner 62"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""62"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Bottom is Number 63, directly after Inner62, and mirrors Top. It is the last layer whose
        ' ForceLayerNum equals its Number.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""255"" DrawMode=""15"" Name=""&amp;ASCBottom"" Number=""63"" State=""1"" Properties=""14"" Type=""1"" Mirror=""&amp;ASCTop"" Description=""&amp;ASCCopper Bottom"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""63"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ' Bottom's TraceBias of 1 follows from Number 63 being odd. Top, Number 0, carries 0, so
        ' the two outer copper layers differ here as well as in Properties.
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_CopperObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' First non-copper layer. From here on ForceLayerNum is 512, this layer has no Mirror
        ' partner, and its DllStack is written as an empty element.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""13408716"" DrawMode=""15"" Name=""&amp;ASCRuleAreaLayer"" Number=""64"" State=""1"" Properties=""32"" Type=""1"" Mirror="""" Description=""&amp;ASCKeepin/out Layer"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""512"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ' RuleAreaLayer keeps the same extension text as the copper layers, with TraceBias 0 for
        ' its even Number 64, even though it is not a copper layer.
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ' DllStack is written in its self-closing form. This is the only layer with an empty
        ' stack, which makes this block six lines long instead of nine or ten.
        ULTI_container1 = ULTI_container1 & "<DllStack/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Board Outline has no Mirror partner. Its stack, UT_GenCadObj, UT_GenSettings and
        ' [EWB_LAYOUTSYMBOL], is the one the remaining layers use, apart from the four information
        ' layers from 78 to 81.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""65535"" DrawMode=""15"" Name=""&amp;ASCBoard Outline"" Number=""65"" State=""1"" Properties=""16"" Type=""536870913"" Mirror="""" Description=""&amp;ASCBoard Outline"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""512"">" & vbNewLine
        ' Board Outline's Type, 536870913, appears on no other layer. Its Properties 16 is shared
        ' only with the Top members of the paste, solder mask and glue pairs.
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenCadObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenSettings""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ' A non-copper block with the three-entry stack is ten lines, one more than a copper
        ' block. Copying a block between the two kinds changes its length.
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Each Mirror value is another layer's Name, not its Description. Here Mirror is
        ' "Silkscreen Bot", matching the Name on the next entry, while that entry's Description
        ' reads "Silkscreen Bottom". Renaming a layer therefore means changing its partner's
        ' Mirror as well.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""16776960"" DrawMode=""15"" Name=""&amp;ASCSilkscreen Top"" Number=""66"" State=""1"" Properties=""32"" Type=""1"" Mirror=""&amp;ASCSilkscreen Bot"" Description=""&amp;ASCSilkscreen Top"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""512"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenCadObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenSettings""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Silkscreen Bot carries Properties 8 against Silkscreen Top's 32. The 3D and assembly
        ' pairs repeat this 32/8 split, while the paste, solder mask and glue pairs use 16 on Top
        ' and 24 on Bot.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""16717055"" DrawMode=""15"" Name=""&amp;ASCSilkscreen Bot"" Number=""67"" State=""1"" Properties=""8"" Type=""1"" Mirror=""&amp;ASCSilkscreen Top"" Description=""&amp;ASCSilkscreen Bottom"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""512"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenCadObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenSettings""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' The 3D, paste, solder mask and glue mask pairs carry State 4, a value no copper layer
        ' uses. Assembly Top and Bot go back to State 1.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""16776960"" DrawMode=""15"" Name=""&amp;ASCTop3D"" Number=""68"" State=""4"" Properties=""32"" Type=""1"" Mirror=""&amp;ASCBot3D"" Description=""&amp;ASC3D-Info Top"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""512"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenCadObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenSettings""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Bot3D reuses Silkscreen Bot's RGB 16717055, and Top3D reuses Silkscreen Top's 16776960,
        ' so the 3D pair carries exactly the silkscreen pair's two values.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""16717055"" DrawMode=""15"" Name=""&amp;ASCBot3D"" Number=""69"" State=""4"" Properties=""8"" Type=""1"" Mirror=""&amp;ASCTop3D"" Description=""&amp;ASC3D-Info Bottom"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""512"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenCadObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenSettings""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' GroupDescription follows GroupNumber: 458752 is "PCB", 458754 "Assembly", 458755
        ' "Information" and 458756 "Mechanical layers". Courtyard alone uses 458757, also
        ' described as "Mechanical layers". Each description keeps three spaces after the prefix,
        ' and those spaces are part of the value.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""26214"" DrawMode=""15"" Name=""&amp;ASCSolder paste Top"" Number=""70"" State=""4"" Properties=""16"" Type=""1"" Mirror=""&amp;ASCSolder paste Bot"" Description=""&amp;ASCPaste Mask Top"" GroupNumber=""458754"" GroupDescription=""&amp;ASC   Assembly"" ForceLayerNum=""512"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenCadObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenSettings""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Solder paste Bot, Number 71, mirrors Solder paste Top, and both sit in group 458754. Its
        ' Description reads Paste Mask Bottom, which is not the Name, so only Solder paste Bot may
        ' appear in the partner's Mirror.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""39270"" DrawMode=""15"" Name=""&amp;ASCSolder paste Bot"" Number=""71"" State=""4"" Properties=""24"" Type=""1"" Mirror=""&amp;ASCSolder paste Top"" Description=""&amp;ASCPaste Mask Bottom"" GroupNumber=""458754"" GroupDescription=""&amp;ASC   Assembly"" ForceLayerNum=""512"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenCadObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenSettings""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' The solder mask pair stays in group 458752 with the copper layers, while the paste and
        ' glue pairs on either side sit in 458754.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""16711884"" DrawMode=""15"" Name=""&amp;ASCSolder mask Top"" Number=""72"" State=""4"" Properties=""16"" Type=""1"" Mirror=""&amp;ASCSolder mask Bot"" Description=""&amp;ASCSolder Mask Top"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""512"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenCadObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenSettings""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Solder mask Bot shares RGB 10027212 with Glue mask Bot, and Solder mask Top shares
        ' 16711884 with Glue mask Top. The two mask pairs therefore carry the same pair of values.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""10027212"" DrawMode=""15"" Name=""&amp;ASCSolder mask Bot"" Number=""73"" State=""4"" Properties=""24"" Type=""1"" Mirror=""&amp;ASCSolder mask Top"" Description=""&amp;ASCSolder Mask Bottom"" GroupNumber=""458752"" GroupDescription=""&amp;ASC   PCB"" ForceLayerNum=""512"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenCadObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenSettings""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' The glue mask pair, Numbers 74 and 75, is back in group 458754 with the paste pair. Like
        ' the paste pair, it carries State 4 and the 16/24 Properties split.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""16711884"" DrawMode=""15"" Name=""&amp;ASCGlue mask Top"" Number=""74"" State=""4"" Properties=""16"" Type=""1"" Mirror=""&amp;ASCGlue mask Bot"" Description=""&amp;ASCGlue Mask Top"" GroupNumber=""458754"" GroupDescription=""&amp;ASC   Assembly"" ForceLayerNum=""512"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenCadObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenSettings""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""10027212"" DrawMode=""15"" Name=""&amp;ASCGlue mask Bot"" Number=""75"" State=""4"" Properties=""24"" Type=""1"" Mirror=""&amp;ASCGlue mask Top"" Description=""&amp;ASCGlue Mask Bottom"" GroupNumber=""458754"" GroupDescription=""&amp;ASC   Assembly"" ForceLayerNum=""512"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenCadObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenSettings""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Assembly Top's RGB 65535 is also on Board Outline and Ratsnest. It appears in the colour
        ' table too, as Crosshair Center and Selection.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""65535"" DrawMode=""15"" Name=""&amp;ASCAssembly Top"" Number=""76"" State=""1"" Properties=""32"" Type=""1"" Mirror=""&amp;ASCAssembly Bot"" Description=""&amp;ASCAssembly Info Top"" GroupNumber=""458754"" GroupDescription=""&amp;ASC   Assembly"" ForceLayerNum=""512"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenCadObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenSettings""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Assembly Bot, Number 77, is the last layer with a Mirror partner before the information
        ' group. Numbers 78 to 81 all have an empty Mirror.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""10092492"" DrawMode=""15"" Name=""&amp;ASCAssembly Bot"" Number=""77"" State=""1"" Properties=""8"" Type=""1"" Mirror=""&amp;ASCAssembly Top"" Description=""&amp;ASCAssembly Info Bottom"" GroupNumber=""458754"" GroupDescription=""&amp;ASC   Assembly"" ForceLayerNum=""512"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenCadObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenSettings""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Ratsnest, Design Rule Check and Force Vectors share Type -1879048191 and leave
        ' [EWB_LAYOUTSYMBOL] out of their stacks. Comment keeps Type 1 but also leaves it out.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""65535"" DrawMode=""15"" Name=""&amp;ASCRatsnest"" Number=""78"" State=""1"" Properties=""36"" Type=""-1879048191"" Mirror="""" Description=""&amp;ASCRatsnest"" GroupNumber=""458755"" GroupDescription=""&amp;ASC   Information"" ForceLayerNum=""512"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ' The two-entry stack here holds UT_GenCadObj and UT_GenSettings only. That makes this
        ' block nine lines, the same length as a copper block, although its strings differ.
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenCadObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenSettings""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Mirror is written as an empty value with no &ASC prefix, the same form every layer
        ' without a partner uses, and the same form as the DesignSheet's empty Name. Non-empty
        ' Name, Mirror and Description values all carry the prefix.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""255"" DrawMode=""15"" Name=""&amp;ASCDesign Rule Check"" Number=""79"" State=""1"" Properties=""32"" Type=""-1879048191"" Mirror="""" Description=""&amp;ASCDesign Rule Check"" GroupNumber=""458755"" GroupDescription=""&amp;ASC   Information"" ForceLayerNum=""512"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenCadObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenSettings""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Force Vectors is the last of the three layers with Type -1879048191. It and Design Rule
        ' Check carry Properties 32, while Ratsnest's 36 is used by no other layer.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""3381708"" DrawMode=""15"" Name=""&amp;ASCForce Vectors"" Number=""80"" State=""1"" Properties=""32"" Type=""-1879048191"" Mirror="""" Description=""&amp;ASCForce Vectors"" GroupNumber=""458755"" GroupDescription=""&amp;ASC   Information"" ForceLayerNum=""512"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenCadObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenSettings""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' DrawMode is 13 here; every other layer in the table uses 15.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""6750156"" DrawMode=""13"" Name=""&amp;ASCComment"" Number=""81"" State=""1"" Properties=""32"" Type=""1"" Mirror="""" Description=""&amp;ASCComment"" GroupNumber=""458755"" GroupDescription=""&amp;ASC   Information"" ForceLayerNum=""512"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ' Comment keeps the two-entry stack of the information group. From Mechanical Layer 1 on,
        ' the three-entry stack returns.
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenCadObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenSettings""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Mechanical layers 1 to 10 pair as 1/2, 3/4 and so on, like the inner copper layers. Only
        ' the first pair carries State 1, and RGB falls from each layer to the next, from 13355979
        ' down to 5066061.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""13355979"" DrawMode=""15"" Name=""&amp;ASCMechanical Layer 1"" Number=""82"" State=""1"" Properties=""32"" Type=""1"" Mirror=""&amp;ASCMechanical Layer 2"" Description=""&amp;ASCMechanical Layer 1"" GroupNumber=""458756"" GroupDescription=""&amp;ASC   Mechanical layers"" ForceLayerNum=""512"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenCadObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenSettings""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Mechanical Layer 2 mirrors Mechanical Layer 1 and shares its State 1. All ten mechanical
        ' layers use group 458756 with the Mechanical layers description.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""11711154"" DrawMode=""15"" Name=""&amp;ASCMechanical Layer 2"" Number=""83"" State=""1"" Properties=""32"" Type=""1"" Mirror=""&amp;ASCMechanical Layer 1"" Description=""&amp;ASCMechanical Layer 2"" GroupNumber=""458756"" GroupDescription=""&amp;ASC   Mechanical layers"" ForceLayerNum=""512"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenCadObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenSettings""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' From Mechanical Layer 3 on, State is 0, as with the inner copper layers, where only the
        ' first pair stays at 1. Its RGB 10066329 is the same as Inner3's.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""10066329"" DrawMode=""15"" Name=""&amp;ASCMechanical Layer 3"" Number=""84"" State=""0"" Properties=""32"" Type=""1"" Mirror=""&amp;ASCMechanical Layer 4"" Description=""&amp;ASCMechanical Layer 3"" GroupNumber=""458756"" GroupDescription=""&amp;ASC   Mechanical layers"" ForceLayerNum=""512"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenCadObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenSettings""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""9868950"" DrawMode=""15"" Name=""&amp;ASCMechanical Layer 4"" Number=""85"" State=""0"" Properties=""32"" Type=""1"" Mirror=""&amp;ASCMechanical Layer 3"" Description=""&amp;ASCMechanical Layer 4"" GroupNumber=""458756"" GroupDescription=""&amp;ASC   Mechanical layers"" ForceLayerNum=""512"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenCadObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenSettings""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""8816262"" DrawMode=""15"" Name=""&amp;ASCMechanical Layer 5"" Number=""86"" State=""0"" Properties=""32"" Type=""1"" Mirror=""&amp;ASCMechanical Layer 6"" Description=""&amp;ASCMechanical Layer 5"" GroupNumber=""458756"" GroupDescription=""&amp;ASC   Mechanical layers"" ForceLayerNum=""512"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenCadObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenSettings""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Mechanical Layer 6's RGB 7829367 is also the Grid entry (ID 6) in the colour table.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""7829367"" DrawMode=""15"" Name=""&amp;ASCMechanical Layer 6"" Number=""87"" State=""0"" Properties=""32"" Type=""1"" Mirror=""&amp;ASCMechanical Layer 5"" Description=""&amp;ASCMechanical Layer 6"" GroupNumber=""458756"" GroupDescription=""&amp;ASC   Mechanical layers"" ForceLayerNum=""512"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenCadObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenSettings""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""6710886"" DrawMode=""15"" Name=""&amp;ASCMechanical Layer 7"" Number=""88"" State=""0"" Properties=""32"" Type=""1"" Mirror=""&amp;ASCMechanical Layer 8"" Description=""&amp;ASCMechanical Layer 7"" GroupNumber=""458756"" GroupDescription=""&amp;ASC   Mechanical layers"" ForceLayerNum=""512"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenCadObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenSettings""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""6250335"" DrawMode=""15"" Name=""&amp;ASCMechanical Layer 8"" Number=""89"" State=""0"" Properties=""32"" Type=""1"" Mirror=""&amp;ASCMechanical Layer 7"" Description=""&amp;ASCMechanical Layer 8"" GroupNumber=""458756"" GroupDescription=""&amp;ASC   Mechanical layers"" ForceLayerNum=""512"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenCadObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenSettings""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Mechanical Layer 9's RGB 5592405 is also the Work Area entry (ID 10) in the colour
        ' table.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""5592405"" DrawMode=""15"" Name=""&amp;ASCMechanical Layer 9"" Number=""90"" State=""0"" Properties=""32"" Type=""1"" Mirror=""&amp;ASCMechanical Layer 10"" Description=""&amp;ASCMechanical Layer 9"" GroupNumber=""458756"" GroupDescription=""&amp;ASC   Mechanical layers"" ForceLayerNum=""512"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""0"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenCadObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenSettings""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""5066061"" DrawMode=""15"" Name=""&amp;ASCMechanical Layer 10"" Number=""91"" State=""0"" Properties=""32"" Type=""1"" Mirror=""&amp;ASCMechanical Layer 9"" Description=""&amp;ASCMechanical Layer 10"" GroupNumber=""458756"" GroupDescription=""&amp;ASC   Mechanical layers"" ForceLayerNum=""512"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenCadObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenSettings""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Last entry, Number 92, with no Mirror partner. It reuses the RGB 5066061 of Mechanical
        ' Layer 10.
        ULTI_container1 = ULTI_container1 & "<LayerInfo Class=""CLayerInfo"" RGB=""5066061"" DrawMode=""15"" Name=""&amp;ASCCourtyard Layer"" Number=""92"" State=""1"" Properties=""32"" Type=""1"" Mirror="""" Description=""&amp;ASCCourtyard Layer"" GroupNumber=""458757"" GroupDescription=""&amp;ASC   Mechanical layers"" ForceLayerNum=""512"">" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<LayerInfoExtension>" & vbNewLine
        ' Courtyard's TraceBias is 1 although its Number, 92, is even. It is the one entry where
        ' TraceBias does not equal Number mod 2.
        ULTI_container1 = ULTI_container1 & "<UBLayerInfoExtension Class=""CUBLayerInfoExtension"" Routability=""1"" TraceBias=""1"" CornerStyle=""0"" AngleConstraint=""45000000"" ClrtoTrace=""254000"" ClrtoPad=""254000"" ClrtoVia=""254000"" ClrtoCopper=""254000"" PadNeckLengthMax=""0"" PadNeckLengthMin=""0"" ThermalReliefStyle=""2"" NetTraceWidthMax=""254000"" NetTraceWidthMin=""254000"" NetTraceLengthMax=""254000"" NetTraceLengthMin=""254000"" PadTraceWidthMin=""1"" MinAnnularRingWidth=""1"" LayerType=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</LayerInfoExtension>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllStack>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenCadObj""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASCUT_GenSettings""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<DllString Name=""&amp;ASC[EWB_LAYOUTSYMBOL]""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "</DllStack>" & vbNewLine
        ' After this closing tag, LayoutLayerDefinition holds 93 LayerInfo elements, Numbers 0 to
        ' 92 in order, with none skipped or repeated.
        ULTI_container1 = ULTI_container1 & "</LayerInfo>" & vbNewLine
        ' Closes the layer table; the colour table, unit and groups that follow stay inside the
        ' inner Sheet.
        ULTI_container1 = ULTI_container1 & "</LayoutLayerDefinition>" & vbNewLine
        ' ColorInfo entries are not in ID order (11, 9, 8, 7, 2, 6, 5, 4, 3, 1, 10, then 107 down
        ' to 100), and each ID appears once. Only ID 2 carries a Type other than 1.
        ULTI_container1 = ULTI_container1 & "<ColorDefinition Class=""CColorDefinition"" Name=""&amp;ASCCurrent settings"">" & vbNewLine
        ' The table holds 19 entries, IDs 1 to 11 and 100 to 107, with nothing from 12 to 99. Each
        ' entry has both a Description and a Name. Here they match, but for many later entries the
        ' Name is shorter: ID 9, for example, has Name Crosshair Center and Description Crosshair
        ' Center Color.
        ULTI_container1 = ULTI_container1 & "<ColorInfo Class=""CColorInfo"" ID=""11"" Type=""1"" Description=""&amp;ASCRuler snap line"" Name=""&amp;ASCRuler snap line"" RGB=""16777215""/>" & vbNewLine
        ' RGB 65535 here is repeated on ID 5, Selection. As with the layers, colour values are not
        ' unique keys; look entries up by ID.
        ULTI_container1 = ULTI_container1 & "<ColorInfo Class=""CColorInfo"" ID=""9"" Type=""1"" Description=""&amp;ASCCrosshair Center Color"" Name=""&amp;ASCCrosshair Center"" RGB=""65535""/>" & vbNewLine
        ' Crosshair's 16711680 is repeated on ID 101, Pad with net.
        ULTI_container1 = ULTI_container1 & "<ColorInfo Class=""CColorInfo"" ID=""8"" Type=""1"" Description=""&amp;ASCCrosshair Color"" Name=""&amp;ASCCrosshair"" RGB=""16711680""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<ColorInfo Class=""CColorInfo"" ID=""7"" Type=""1"" Description=""&amp;ASCLock Color"" Name=""&amp;ASCLock Color"" RGB=""26367""/>" & vbNewLine
        ' The Name here is LayerColor without a space, while the Description is Layer Color. A
        ' lookup by Name must use the unspaced form. Its RGB 8454016 also appears on ID 103.
        ULTI_container1 = ULTI_container1 & "<ColorInfo Class=""CColorInfo"" ID=""2"" Type=""-2147483647"" Description=""&amp;ASCLayer Color"" Name=""&amp;ASCLayerColor"" RGB=""8454016""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<ColorInfo Class=""CColorInfo"" ID=""6"" Type=""1"" Description=""&amp;ASCGrid Color"" Name=""&amp;ASCGrid"" RGB=""7829367""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<ColorInfo Class=""CColorInfo"" ID=""5"" Type=""1"" Description=""&amp;ASCSelection Color"" Name=""&amp;ASCSelection"" RGB=""65535""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<ColorInfo Class=""CColorInfo"" ID=""4"" Type=""1"" Description=""&amp;ASCHandle Color"" Name=""&amp;ASCHandle"" RGB=""32896""/>" & vbNewLine
        ' Highlight's 16777215 is the same value as Ruler snap line, ID 11, at the top of the
        ' table.
        ULTI_container1 = ULTI_container1 & "<ColorInfo Class=""CColorInfo"" ID=""3"" Type=""1"" Description=""&amp;ASCHighlight Color"" Name=""&amp;ASCHighlight"" RGB=""16777215""/>" & vbNewLine
        ' Background is the only entry in either table with RGB 0. The sheet objects also write
        ' LineRGB and FillRGB as 0.
        ULTI_container1 = ULTI_container1 & "<ColorInfo Class=""CColorInfo"" ID=""1"" Type=""1"" Description=""&amp;ASCBackground"" Name=""&amp;ASCBackground"" RGB=""0""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<ColorInfo Class=""CColorInfo"" ID=""10"" Type=""1"" Description=""&amp;ASCWork Area"" Name=""&amp;ASCWork Area"" RGB=""5592405""/>" & vbNewLine
        ' From here the IDs run down by one from 107 to 100 with no gap.
        ULTI_container1 = ULTI_container1 & "<ColorInfo Class=""CColorInfo"" ID=""107"" Type=""1"" Description=""&amp;ASCMax Clearance Color"" Name=""&amp;ASCMax Clearance Color"" RGB=""10040064""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<ColorInfo Class=""CColorInfo"" ID=""106"" Type=""1"" Description=""&amp;ASCClearance Color"" Name=""&amp;ASCClearance Color"" RGB=""16764006""/>" & vbNewLine
        ' IDs 105 and 104 form a pair for bottom SMD pads, with and without a net. IDs 103 and 102
        ' do the same for the top, and 101 and 100 for plain pads.
        ULTI_container1 = ULTI_container1 & "<ColorInfo Class=""CColorInfo"" ID=""105"" Type=""1"" Description=""&amp;ASCBottom SMD Pad Color when Pad is in Net"" Name=""&amp;ASCSMD Pad Bottom with net"" RGB=""8421631""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<ColorInfo Class=""CColorInfo"" ID=""104"" Type=""1"" Description=""&amp;ASCBottom SMD Pad Color"" Name=""&amp;ASCSMD Pad Bottom"" RGB=""128""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<ColorInfo Class=""CColorInfo"" ID=""103"" Type=""1"" Description=""&amp;ASCTop SMD Pad Color when Pad is in Net"" Name=""&amp;ASCSMD Pad Top with net"" RGB=""8454016""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<ColorInfo Class=""CColorInfo"" ID=""102"" Type=""1"" Description=""&amp;ASCTop SMD Pad Color"" Name=""&amp;ASCSMD Pad Top"" RGB=""32768""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<ColorInfo Class=""CColorInfo"" ID=""101"" Type=""1"" Description=""&amp;ASCPad Color in Net"" Name=""&amp;ASCPad with net"" RGB=""16711680""/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<ColorInfo Class=""CColorInfo"" ID=""100"" Type=""1"" Description=""&amp;ASCPad Color"" Name=""&amp;ASCPad"" RGB=""8388608""/>" & vbNewLine
        ' ColorDefinition is balanced here. Like LayoutLayerDefinition and PreSubSheet, it is a
        ' block inside the inner Sheet that this method closes itself.
        ULTI_container1 = ULTI_container1 & "</ColorDefinition>" & vbNewLine
        ' This is the factor behind the mm figures in the comments above: 254000 × 1e-6 = 0.254 mm
        ' and 30000000 × 1e-6 = 30 mm.
        ULTI_container1 = ULTI_container1 & "<UnitInfo Class=""CUnitInfo"" Name=""&amp;ASCmm"" Indicator=""&amp;ASCmm"" Factor=""1.e-006"" Type=""2""/>" & vbNewLine
        ' All four group lists are written empty, so the header carries no net, component, bus or
        ' pair groups.
        ULTI_container1 = ULTI_container1 & "<PreSubSheet>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<NetGroups/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<ComponentGroups/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<BusGroups/>" & vbNewLine
        ULTI_container1 = ULTI_container1 & "<PairGroups/>" & vbNewLine
        ' PreSubSheet closes here, so it is not among the elements left open. The next two appends
        ' open the Store and DataTreeContainer that later text fills.
        ULTI_container1 = ULTI_container1 & "</PreSubSheet>" & vbNewLine
        ' This Store, and the DataTreeContainer on the next line, are opened and left open. Text
        ' appended after this method lands inside them.
        ULTI_container1 = ULTI_container1 & "<Store Class=""CDrawingStore"">" & vbNewLine
        ' The text ends inside eleven unclosed elements, so it is not well-formed on its own.
        ' Whatever is appended after this method must close them innermost first:
        ' DataTreeContainer, Store, Sheet, DesignSheet, Variable, Sheet, SheetContainer,
        ' SheetInfos, UniqueSheets, Project, ElectronicsWorkbench.
        ULTI_container1 = ULTI_container1 & "<DataTreeContainer Class=""CTreeDataContainer"">" & vbNewLine

    End Sub
End Class
