Imports System
Imports Microsoft.VisualBasic
Imports System.IO
Imports System.Xml.XPath
Imports System.Drawing
Imports LibraryData
Imports XCAMTranslator

Imports XCAMDLL
Imports XCAM.Geometry.GeometryUtil

Imports IPC7x51PadstackName

Partial Public Class UltiboardLibrary_Old
    Inherits LineArrayLibrary
#Region " Library Container File Generation "
    ''' <summary>
    ''' Appends the fixed tail of the library file to ULTI_container2. Nothing here reads the
    ''' library data, so every call adds exactly the same text. Because it ends with the root
    ''' closing tag, it has to be the last write into the container.
    ''' </summary>
    Private Sub write_container_file_part2()
        'these tags should be written no matter If Library Information is empty Or Not
        ULTI_container2 += "</DataTreeContainer>" + ControlChars.NewLine 'see Store container
        ' Store and the DataTreeContainer closed just before it have no opening tags in this
        ' method. They pair with tags already in ULTI_container2, so the earlier writes must leave
        ' exactly these two open, with DataTreeContainer innermost.
        ULTI_container2 += "</Store>" + ControlChars.NewLine
        ' This SubSheet holds the netlist stub, the board layer settings and the design rules, and
        ' it closes right after Design-Rules. The export block and TTFont after it are its
        ' siblings, and all of them sit inside the Sheet that the seven-tag closing run ends.
        ULTI_container2 += "<SubSheet>" + ControlChars.NewLine
        ' CircuitID="""" in the VB literal comes out as CircuitID="", an empty attribute.
        ' ControlChars.NewLine ends every tag in this method with CR+LF.
        ULTI_container2 += "<UbNetList Class=""CLayoutNetlist"" Version=""7"" CircuitID=""""/>" + ControlChars.NewLine
        'TechnologySetting and minimumAnnuRingWidth
        ULTI_container2 += "<BoardLayerSettings Class=""CLayoutBoardSettings"" UseTopSide=""1"" UseBottomSide=""1"" LayerLaminationPairQuantity=""2"" TopSingleLaminateQuantity=""0"" BottomSingleLaminateQuantity=""0"" ClearancetoTrace=""254000"" ClearancetoPad=""254000"" ClearancetoVia=""254000"" ClearancetoArea=""254000"" BoardOutlineElectricalClearance=""254000"" AllowBlindVias=""0"" AllowMicroVias=""0"" AllowBuriedVias=""0"" TechnologyClass=""3"" TopComponentSpacing=""0"" BotComponentSpacing=""0"" NetTraceWidth=""254000"" MaximumNetTraceWidth=""10000000"" MinimumNetTraceWidth=""1000"" MaximumNetTraceLength=""1000000000"" MinimumNetTraceLength=""1"" MaximumPadNeckLength=""0"" MinimumPadNeckLength=""0"" MinimumPadTraceWidth=""254000"" ThermalReliefStyle=""2"" TraceBiasSetting=""3"" CornerStyle=""0"" AngleConstraint=""45000000"" MinimumAnnularRingWidth=""254000"" TopSolderMaskExpDim=""0"" BotSolderMaskExpDim=""0"" BoardThickness=""1000000"" AllowPinSwapping=""1"" GateSwapping=""1"" RealtimeSwapMode=""0"" UseMultipleClearances=""0"" ARRoutingMode=""-1"" ARGridType=""-1"" ARViaGrid=""-1"" ARPinContactMode=""-1"" ARAdjustWidth=""-1"" ARScreenRefresh=""-1"" ARRouteOnCopper=""-1"" ARViaUnderSMD=""-1"" ARViaCost=""-1"" ARViaCounter=""-1"" ARCounterDirection=""-1"" AROffGridRouting=""-1"" ARTraceCrossing=""-1"" ARAdjustedWidth=""-1"" ARPinChannelCost=""-1"" ARPackingCost=""-1"" ARDynamicDensity=""-1"" AROnCopperCost=""-1"" ARRipUpTrees=""-1"" ARRipUpDepth=""-1"" ARRipUpRetries=""-1"" ARRipUpDistanceOne=""-1"" ARRipUpDistanceTwo=""-1"" ARRipUpMemClearup=""-1"" ARFanoutBGA=""-1"" ARFanoutDRC=""-1"" AROptimizationPass=""-1"" ARPinGateSwap=""-1"" ARChangeDirection=""-1"" AREquiSpaceTrace=""-1"" AROptPasses=""-1"" AROptDirection=""-1"" AROptMemClearup=""-1"" ARAutoplaceRetries=""-1"" ARAutoplacePartPin=""-1"" ARAutoplaceSegment=""-1"" ARAutoplacePartRotationMode=""-1"" ARAutoplaceSMDMirroring=""-1"" ARAutoplacePartExpansion=""-1"" ARAutoplacePinGateSwap=""-1"" ARAutoplacePartSwap=""-1"">" + ControlChars.NewLine
        ' Laminations spans 0 to 63. That is the same range the layer view list gives to Top (0),
        ' Inner1 to Inner62, and Bottom (63). Keep the two in step if the layer range ever
        ' changes.
        ULTI_container2 += "<Laminations From=""0"" To=""63""/>" + ControlChars.NewLine
        ' BoardLayerSettings was opened with '>' rather than '/>', so this explicit close is what
        ' ends it after its one Laminations child. Read through the UnitInfo factor further down,
        ' MaximumNetTraceWidth 10000000 is about 393.7 mil, BoardThickness 1000000 about 39.4 mil
        ' and MinimumNetTraceWidth 1000 about 0.04 mil.
        ULTI_container2 += "</BoardLayerSettings>" + ControlChars.NewLine
        'DesignRule setting
        ULTI_container2 += "<Design-Rules Class=""CLayoutDesignRules"">" + ControlChars.NewLine
        ' The SMD rule has Wave-Type and all three oversize values at 0. It is self-closing, so no
        ' closing tag follows it.
        ULTI_container2 += "<Design-Rule-SMD Class=""CLayoutDesignRuleSMD"" Wave-Type=""0"" Top-Oversize=""0"" Wave-Oversize-X=""0"" Bottom-Oversize=""0""/>" + ControlChars.NewLine
        ' This THT rule and the two written after the via rule are identical text, so a change
        ' meant for all of them has to be repeated in each. Fixed-Size 177800 lies between
        ' Minimum-Size 25400 and Maximum-Size 2540000, with Is-Fixed set to 1.
        ULTI_container2 += "<Design-Rule-THT Class=""CLayoutDesignRuleTHT"" Is-Fixed=""1"" Fixed-Size=""177800"" Minimum-Size=""25400"" Maximum-Size=""2540000"" Relativity=""1.""/>" + ControlChars.NewLine
        ' Going by the attribute names these are radii, not diameters. In mil, 500000 is about
        ' 19.7 and 300000 about 11.8.
        ULTI_container2 += "<Design-Rule-Via Class=""CLayoutDesignRuleVia"" PadRadius=""500000"" DrillRadius=""300000""/>" + ControlChars.NewLine
        ' This is the second copy of the THT rule. With the via rule between the first and second
        ' copies, the rule order so far is SMD, THT, Via, THT.
        ULTI_container2 += "<Design-Rule-THT Class=""CLayoutDesignRuleTHT"" Is-Fixed=""1"" Fixed-Size=""177800"" Minimum-Size=""25400"" Maximum-Size=""2540000"" Relativity=""1.""/>" + ControlChars.NewLine
        ' This is the third THT copy. The micro-via rule and the net rule follow it, which gives
        ' Design-Rules seven children in all.
        ULTI_container2 += "<Design-Rule-THT Class=""CLayoutDesignRuleTHT"" Is-Fixed=""1"" Fixed-Size=""177800"" Minimum-Size=""25400"" Maximum-Size=""2540000"" Relativity=""1.""/>" + ControlChars.NewLine
        ' The micro-via radii rise from DrillRadius 100000 to LandingRadius 150000 to
        ' StartingRadius 200000, about 3.9, 5.9 and 7.9 mil.
        ULTI_container2 += "<Design-Rule-Micro-Via Class=""CLayoutDesignRuleViaMicro"" LandingRadius=""150000"" StartingRadius=""200000"" DrillRadius=""100000"" MaximumLayerSpan=""1""/>" + ControlChars.NewLine
        ' The element name Design-Rule-Via repeats the via rule's name, but the Class here is
        ' CLayoutDesignRuleNet and MaxViaCountPerNet is its only setting. Only the Class tells the
        ' two elements apart. 4294967295 is 2^32 - 1, the largest unsigned 32-bit value, which is
        ' too large for a signed Int32 field.
        ULTI_container2 += "<Design-Rule-Via Class=""CLayoutDesignRuleNet"" MaxViaCountPerNet=""4294967295""/>" + ControlChars.NewLine
        ' This ends the list of seven rule elements, which are SMD, THT, Via, THT, THT, Micro-Via
        ' and the net rule.
        ULTI_container2 += "</Design-Rules>" + ControlChars.NewLine
        ' This ends the SubSheet opened above the netlist line. The ExportInformation that follows
        ' is its sibling, not a child.
        ULTI_container2 += "</SubSheet>" + ControlChars.NewLine
        ' Everything from here to the matching ExportInformation close is written again, tag for
        ' tag, for the second design sheet further down. An edit to one copy does not reach the
        ' other.
        ULTI_container2 += "<ExportInformation Class=""CTotalExportInformation"">" + ControlChars.NewLine
        ' The &amp; in attribute values is the XML escape for '&', so a parser reads the text
        ' "&ASCDefault". A bare & here would make the document fail to parse. Every &amp;ASC value
        ' in this method follows the same rule.
        ULTI_container2 += "<DataExportContainer Class=""CExportContainer"" Name=""&amp;ASCDefault"">" + ControlChars.NewLine
        ' Integers="2" and Decimals="5" pair with Integer="2" and Decimal="5" on the two
        ' GerberExport entries, and Metric="0" is the same on both. The attribute names differ by
        ' a plural, so copy each spelling exactly as it stands when changing the number format.
        ULTI_container2 += "<DrillExport Class=""CDrillExport"" Decimals=""5"" Integers=""2"" Metric=""0""/>" + ControlChars.NewLine
        ' Every entry from here through LayerStackExport sets Text, Comma and HTML to 1, holds one
        ' VectorStringTable child and is closed explicitly. The DXF, 3D DXF and 3D IGES entries
        ' add further attributes to that same shape.
        ULTI_container2 += "<CentroidExport Class=""CCentroidExport"" Text=""1"" Comma=""1"" HTML=""1"">" + ControlChars.NewLine
        ' SortColumn is 0 on every VectorStringTable in both export blocks.
        ULTI_container2 += "<VectorStringTable SortColumn=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "</CentroidExport>" + ControlChars.NewLine
        ' The BOM entry uses the same three flags and the same single child as the centroid entry
        ' above.
        ULTI_container2 += "<BomExport Class=""CBomExport"" Text=""1"" Comma=""1"" HTML=""1"">" + ControlChars.NewLine
        ULTI_container2 += "<VectorStringTable SortColumn=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "</BomExport>" + ControlChars.NewLine
        ' The board data entry uses the same shape again. Only the element name and Class change
        ' between these entries.
        ULTI_container2 += "<BoardDataExport Class=""CBoardDataExport"" Text=""1"" Comma=""1"" HTML=""1"">" + ControlChars.NewLine
        ULTI_container2 += "<VectorStringTable SortColumn=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "</BoardDataExport>" + ControlChars.NewLine
        ' Numeric attributes such as "1.e-006", "0." and "1." are fixed text, so the machine's
        ' culture never alters them. If one of them is ever built from a Double instead, it needs
        ' invariant-culture formatting to keep '.' as the separator.
        ULTI_container2 += "<DXFExport Class=""CDXFExport"" Text=""1"" Comma=""1"" HTML=""1"" Unit=""1.e-006"">" + ControlChars.NewLine
        ' The DXF entry's child is written like the others. What sets this entry apart is only the
        ' Unit attribute on its opening tag.
        ULTI_container2 += "<VectorStringTable SortColumn=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "</DXFExport>" + ControlChars.NewLine
        ' The 3D DXF entry reuses the DXF Unit text and adds five Export flags. Components, pins
        ' and board outline are 1, and silk and copper are 0.
        ULTI_container2 += "<ThreeDDXFExport Class=""C3DDXFExport"" Text=""1"" Comma=""1"" HTML=""1"" Unit=""1.e-006"" ExportComponents=""1"" ExportPins=""1"" ExportBoardOutline=""1"" ExportSilk=""0"" ExportCopper=""0"">" + ControlChars.NewLine
        ULTI_container2 += "<VectorStringTable SortColumn=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "</ThreeDDXFExport>" + ControlChars.NewLine
        ' The test point entry is back to the plain shape, with three flags and one table child.
        ULTI_container2 += "<TestPointExport Class=""CTestPointExport"" Text=""1"" Comma=""1"" HTML=""1"">" + ControlChars.NewLine
        ULTI_container2 += "<VectorStringTable SortColumn=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "</TestPointExport>" + ControlChars.NewLine
        ' The copper amount entry also uses the plain shape.
        ULTI_container2 += "<CopperAmountExport Class=""CCopperAmountExport"" Text=""1"" Comma=""1"" HTML=""1"">" + ControlChars.NewLine
        ULTI_container2 += "<VectorStringTable SortColumn=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "</CopperAmountExport>" + ControlChars.NewLine
        ' The 3D IGES entry carries the same five Export flags as the 3D DXF entry, but it has no
        ' Unit attribute.
        ULTI_container2 += "<ThreeDIGESExport Class=""C3DIGESExport"" Text=""1"" Comma=""1"" HTML=""1"" ExportComponents=""1"" ExportPins=""1"" ExportBoardOutline=""1"" ExportSilk=""0"" ExportCopper=""0"">" + ControlChars.NewLine
        ULTI_container2 += "<VectorStringTable SortColumn=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "</ThreeDIGESExport>" + ControlChars.NewLine
        ' Here the element name ExportBase does not echo its Class the way the neighbouring names
        ' do. CIPCD356AExport is the only text on this entry that identifies it.
        ULTI_container2 += "<ExportBase Class=""CIPCD356AExport"" Text=""1"" Comma=""1"" HTML=""1"">" + ControlChars.NewLine
        ULTI_container2 += "<VectorStringTable SortColumn=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "</ExportBase>" + ControlChars.NewLine
        ' The layer stack entry is the last of the flag-and-table entries before the two Gerber
        ' entries.
        ULTI_container2 += "<LayerStackExport Class=""CLayerStackExport"" Text=""1"" Comma=""1"" HTML=""1"">" + ControlChars.NewLine
        ULTI_container2 += "<VectorStringTable SortColumn=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "</LayerStackExport>" + ControlChars.NewLine
        ' The GerberExport tag appears twice in a row. Only the Class, CGerberExport here and
        ' CGerberDExport next, differs, and every other attribute is identical.
        ULTI_container2 += "<GerberExport Class=""CGerberExport"" Integer=""2"" Decimal=""5"" Metric=""0"" Reflection=""0"" BoardOutline=""0"" OversizeSoldermask=""0"" OversizeSoldermaskBot=""0"" OversizeSolderpaste=""0"" MinimumOversize=""0."" MinimumOversizeBot=""0."" MinimumOversizePaste=""0."" Tolerance=""0"" ShowDrillHoles=""0"" Negative=""0"" AllowNonConvex=""1"" MergePolygonTiles=""0"">" + ControlChars.NewLine
        ' The Gerber entries hold a GroupMap with GroupCount 0 in place of a VectorStringTable.
        ' They also have none of the Text, Comma or HTML flags.
        ULTI_container2 += "<GroupMap GroupCount=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "</GerberExport>" + ControlChars.NewLine
        ' This second Gerber entry matches the first except for its Class. Both must be closed
        ' with the same GerberExport element name.
        ULTI_container2 += "<GerberExport Class=""CGerberDExport"" Integer=""2"" Decimal=""5"" Metric=""0"" Reflection=""0"" BoardOutline=""0"" OversizeSoldermask=""0"" OversizeSoldermaskBot=""0"" OversizeSolderpaste=""0"" MinimumOversize=""0."" MinimumOversizeBot=""0."" MinimumOversizePaste=""0."" Tolerance=""0"" ShowDrillHoles=""0"" Negative=""0"" AllowNonConvex=""1"" MergePolygonTiles=""0"">" + ControlChars.NewLine
        ULTI_container2 += "<GroupMap GroupCount=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "</GerberExport>" + ControlChars.NewLine
        ' The SVG entry has only Compressed set to 1, plus the usual VectorStringTable child.
        ULTI_container2 += "<SVGExport Class=""CSVGExport"" Compressed=""1"">" + ControlChars.NewLine
        ULTI_container2 += "<VectorStringTable SortColumn=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "</SVGExport>" + ControlChars.NewLine
        ' DataExportContainer ends here after fourteen entries: Drill, Centroid, BOM, BoardData,
        ' DXF, 3D DXF, TestPoint, CopperAmount, 3D IGES, ExportBase, LayerStack, two Gerber and
        ' SVG.
        ULTI_container2 += "</DataExportContainer>" + ControlChars.NewLine
        ' ExportInformation holds only the one DataExportContainer, so it closes straight after
        ' it.
        ULTI_container2 += "</ExportInformation>" + ControlChars.NewLine
        ' TTFont is an empty element and the last child before the closing run. The second sheet
        ' ends its Sheet the same way, with TTFont just before the Sheet close.
        ULTI_container2 += "<TTFont/>" + ControlChars.NewLine
        ' These seven closing tags end elements opened before this method. Their order must
        ' mirror, in reverse, the opening tags written earlier, and one extra or missing tag
        ' leaves the XML ill-formed.
        ULTI_container2 += "</Sheet>" + ControlChars.NewLine
        ' Sheet appears twice in this closing run. The first Sheet closes inside DesignSheet, and
        ' the second closes after Variable. They are two separate elements at different depths, so
        ' neither can be dropped as a duplicate.
        ULTI_container2 += "</DesignSheet>" + ControlChars.NewLine
        ULTI_container2 += "</Variable>" + ControlChars.NewLine
        ULTI_container2 += "</Sheet>" + ControlChars.NewLine
        ' SheetContainer closes after the outer Sheet and before SheetInfos, in the reverse of the
        ' order in which they were opened.
        ULTI_container2 += "</SheetContainer>" + ControlChars.NewLine
        ULTI_container2 += "</SheetInfos>" + ControlChars.NewLine
        ' Once UniqueSheets closes, writing is back at the level where the second DesignSheet
        ' starts. From the next line to the DesignSheet close before DocTypes, every opening tag
        ' is paired with its closing tag inside this method.
        ULTI_container2 += "</UniqueSheets>" + ControlChars.NewLine
        ' The work area runs from -3000000 to 33000000 on both axes. That is the 30000000-square
        ' outline below, padded by 3000000 on each side. DocType and PageName repeat in the
        ' DocTypes list and the ViewState path, and Title matches the sheet component's SheetName,
        ' so an edit to any of them needs its partner edited too.
        ULTI_container2 += "<DesignSheet Class=""CDrwSubSheet"" ObjectID=""1000004"" Layer=""511"" LineColor=""2"" LineRGB=""0"" FillColor=""2"" FillRGB=""0"" ObjectInfo=""16842788"" LineThickness=""0"" CurveMode=""1"" Rotation=""0"" MultiObjects=""0"" Mirrored=""0"" Name="""" DocType=""&amp;ASCPROJECT"" Title=""&amp;ASCPCBL"" PageName=""&amp;ASC1"" WorkAreaLeft=""-3000000"" WorkAreaBottom=""-3000000"" WorkAreaRight=""33000000"" WorkAreaTop=""33000000"">" + ControlChars.NewLine
        ' ExtentableObject is written empty before the Object on each drawing element in this
        ' method.
        ULTI_container2 += "<ExtentableObject/>" + ControlChars.NewLine
        ' The Object lists the four outline corners starting at the origin, going along X to
        ' 30000000 and then up to 30000000 on Y.
        ULTI_container2 += "<Object>" + ControlChars.NewLine
        ULTI_container2 += "<Point Class=""CDrawPoint"" X=""0"" Y=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<Point Class=""CDrawPoint"" X=""30000000"" Y=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<Point Class=""CDrawPoint"" X=""30000000"" Y=""30000000""/>" + ControlChars.NewLine
        ULTI_container2 += "<Point Class=""CDrawPoint"" X=""0"" Y=""30000000""/>" + ControlChars.NewLine
        ' The Object holds exactly four points. The Group that follows wraps the drawing store for
        ' this sheet.
        ULTI_container2 += "</Object>" + ControlChars.NewLine
        ' The Group nests Store, then DataTreeContainer, then the Rectangle. They close in
        ' reverse, and RefPoint comes between the Store close and the Group close.
        ULTI_container2 += "<Group>" + ControlChars.NewLine
        ' This Store is opened and closed within this method, unlike the Store closed at the very
        ' start.
        ULTI_container2 += "<Store Class=""CDrawingStore"">" + ControlChars.NewLine
        ULTI_container2 += "<DataTreeContainer Class=""CTreeDataContainer"">" + ControlChars.NewLine
        ' ObjectIDs in this method run 1000004 to 1000007, one per object and all distinct. A new
        ' object written here needs a number of its own.
        ULTI_container2 += "<Rectangle Class=""CDrawRectangle"" ObjectID=""1000005"" Layer=""511"" LineColor=""2"" LineRGB=""0"" FillColor=""2"" FillRGB=""0"" ObjectInfo=""38"" LineThickness=""0"" CurveMode=""1"">" + ControlChars.NewLine
        ULTI_container2 += "<ExtentableObject/>" + ControlChars.NewLine
        ULTI_container2 += "<Object>" + ControlChars.NewLine
        ' The rectangle visits the same four corners as the DesignSheet Object, but the other way
        ' round: up the Y axis first, then across.
        ULTI_container2 += "<Point Class=""CDrawPoint"" X=""0"" Y=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<Point Class=""CDrawPoint"" X=""0"" Y=""30000000""/>" + ControlChars.NewLine
        ULTI_container2 += "<Point Class=""CDrawPoint"" X=""30000000"" Y=""30000000""/>" + ControlChars.NewLine
        ULTI_container2 += "<Point Class=""CDrawPoint"" X=""30000000"" Y=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "</Object>" + ControlChars.NewLine
        ULTI_container2 += "</Rectangle>" + ControlChars.NewLine
        ' This closes the container opened for the rectangle. Store is closed on the next line, in
        ' reverse of their opening order.
        ULTI_container2 += "</DataTreeContainer>" + ControlChars.NewLine
        ULTI_container2 += "</Store>" + ControlChars.NewLine
        ' The reference point sits at the origin, the corner the outline points start from.
        ULTI_container2 += "<RefPoint Class=""CRefPoint"" X=""0"" Y=""0""/>" + ControlChars.NewLine
        ' The Group ends after its Store and RefPoint. Sheet and Variable then open for this
        ' design sheet's own settings.
        ULTI_container2 += "</Group>" + ControlChars.NewLine
        ' This Sheet stays open until after the second export block and TTFont. It holds Variable,
        ' FavoriteLayers, LayerDefinition, ColorDefinition, UnitInfo, PreSubSheet, Store, SubSheet
        ' and ExportInformation.
        ULTI_container2 += "<Sheet>" + ControlChars.NewLine
        ULTI_container2 += "<Variable>" + ControlChars.NewLine
        ' The grid settings are written once for this sheet, inside its Variable element.
        ULTI_container2 += "<OrthogonalGrid Class=""COrthogonalGrid"" GridStyle=""2"" VisibleStep=""10"" GridStep=""1"" SecondGridStep=""1""/>" + ControlChars.NewLine
        ' Variable here holds only the grid element, so it closes at once.
        ULTI_container2 += "</Variable>" + ControlChars.NewLine
        ' FavoriteLayers holds exactly ten entries.
        ULTI_container2 += "<FavoriteLayers>" + ControlChars.NewLine
        ' Ten FavoriteLayer entries follow, all naming the same layer.
        ULTI_container2 += "<FavoriteLayer Layer=""512""/>" + ControlChars.NewLine
        ULTI_container2 += "<FavoriteLayer Layer=""512""/>" + ControlChars.NewLine
        ULTI_container2 += "<FavoriteLayer Layer=""512""/>" + ControlChars.NewLine
        ULTI_container2 += "<FavoriteLayer Layer=""512""/>" + ControlChars.NewLine
        ULTI_container2 += "<FavoriteLayer Layer=""512""/>" + ControlChars.NewLine
        ULTI_container2 += "<FavoriteLayer Layer=""512""/>" + ControlChars.NewLine
        ULTI_container2 += "<FavoriteLayer Layer=""512""/>" + ControlChars.NewLine
        ULTI_container2 += "<FavoriteLayer Layer=""512""/>" + ControlChars.NewLine
        ULTI_container2 += "<FavoriteLayer Layer=""512""/>" + ControlChars.NewLine
        ULTI_container2 += "<FavoriteLayer Layer=""512""/>" + ControlChars.NewLine
        ' This closes the list after the tenth entry. Adding or removing an entry changes the
        ' count from ten.
        ULTI_container2 += "</FavoriteLayers>" + ControlChars.NewLine
        ' LayerDefinition holds a single LayerInfo. Its Mirror attribute is written as an empty
        ' string.
        ULTI_container2 += "<LayerDefinition Class=""CLayerDefinition"">" + ControlChars.NewLine
        ' ForceLayerNum 512 is the same number every FavoriteLayer entry uses, while the drawing
        ' objects in this method sit on Layer 511.
        ULTI_container2 += "<LayerInfo Class=""CLayerInfo"" RGB=""0"" DrawMode=""13"" Name=""&amp;ASCLayer1"" Number=""0"" State=""3"" Properties=""32"" Type=""1"" Mirror="""" Description=""&amp;ASCProject"" GroupNumber=""65536"" GroupDescription=""&amp;ASCProject Layers"" ForceLayerNum=""512"">" + ControlChars.NewLine
        ' DllStack carries one DllString. Its &amp; escape follows the same rule as the other
        ' attribute values.
        ULTI_container2 += "<DllStack>" + ControlChars.NewLine
        ULTI_container2 += "<DllString Name=""&amp;ASCUT_GenSettings""/>" + ControlChars.NewLine
        ULTI_container2 += "</DllStack>" + ControlChars.NewLine
        ' The LayerInfo closes after DllStack, and LayerDefinition closes after it, in reverse
        ' order.
        ULTI_container2 += "</LayerInfo>" + ControlChars.NewLine
        ULTI_container2 += "</LayerDefinition>" + ControlChars.NewLine
        ' ColorDefinition lists ten ColorInfo entries. The RGB values are written as plain decimal
        ' integers, not hexadecimal.
        ULTI_container2 += "<ColorDefinition Class=""CColorDefinition"" Name=""&amp;ASCDefault project colors"">" + ControlChars.NewLine
        ' Colour IDs are listed from 11 down to 1, each with its own Description and Name text.
        ULTI_container2 += "<ColorInfo Class=""CColorInfo"" ID=""11"" Type=""1"" Description=""&amp;ASCRuler snap line"" Name=""&amp;ASCRuler snap line"" RGB=""0""/>" + ControlChars.NewLine
        ' Each entry's RGB is a fixed decimal literal. Changing a colour means replacing that
        ' literal text directly.
        ULTI_container2 += "<ColorInfo Class=""CColorInfo"" ID=""10"" Type=""1"" Description=""&amp;ASCWork Area"" Name=""&amp;ASCWork Area"" RGB=""5592405""/>" + ControlChars.NewLine
        ' Here Description and Name differ, unlike the two entries before it. From here on,
        ' Description carries the longer form of the Name text.
        ULTI_container2 += "<ColorInfo Class=""CColorInfo"" ID=""9"" Type=""1"" Description=""&amp;ASCCrosshair center color"" Name=""&amp;ASCCrosshair Center"" RGB=""65535""/>" + ControlChars.NewLine
        ULTI_container2 += "<ColorInfo Class=""CColorInfo"" ID=""8"" Type=""1"" Description=""&amp;ASCCrosshair Color"" Name=""&amp;ASCCrosshair"" RGB=""16711680""/>" + ControlChars.NewLine
        ' Type -2147483647 is Int32.MinValue + 1, 0x80000001 as 32 bits. It fits a signed 32-bit
        ' field, and the same bits read as unsigned give 2147483649.
        ULTI_container2 += "<ColorInfo Class=""CColorInfo"" ID=""2"" Type=""-2147483647"" Description=""&amp;ASCLayer Color"" Name=""&amp;ASCLayer"" RGB=""0""/>" + ControlChars.NewLine
        ' After ID 2, the list picks up the descending run at 6. ID 7 is written nowhere, and ID 2
        ' sits out of sequence between 8 and 6.
        ULTI_container2 += "<ColorInfo Class=""CColorInfo"" ID=""6"" Type=""1"" Description=""&amp;ASCGrid Color"" Name=""&amp;ASCGrid"" RGB=""7829367""/>" + ControlChars.NewLine
        ULTI_container2 += "<ColorInfo Class=""CColorInfo"" ID=""5"" Type=""1"" Description=""&amp;ASCSelection Color"" Name=""&amp;ASCSelection"" RGB=""8388608""/>" + ControlChars.NewLine
        ULTI_container2 += "<ColorInfo Class=""CColorInfo"" ID=""4"" Type=""1"" Description=""&amp;ASCHandle Color"" Name=""&amp;ASCHandle"" RGB=""32896""/>" + ControlChars.NewLine
        ULTI_container2 += "<ColorInfo Class=""CColorInfo"" ID=""3"" Type=""1"" Description=""&amp;ASCHighlight Color"" Name=""&amp;ASCHighlight"" RGB=""32768""/>" + ControlChars.NewLine
        ' ID 1 is the last of the ten colour entries. Its Description and Name match, as for IDs
        ' 11 and 10.
        ULTI_container2 += "<ColorInfo Class=""CColorInfo"" ID=""1"" Type=""1"" Description=""&amp;ASCBackground"" Name=""&amp;ASCBackground"" RGB=""16777215""/>" + ControlChars.NewLine
        ' This ends the colour list. UnitInfo is written next, and its factor governs how the
        ' length literals read.
        ULTI_container2 += "</ColorDefinition>" + ControlChars.NewLine
        ' Factor is 1/25400 (1 / 3.937007874015748e-005 ≈ 25400). Read through this unit, a length
        ' divides by 25400 to give mils: 254000 is 10 mil, 177800 is 7 mil, 25400 is 1 mil and
        ' 2540000 is 100 mil. Change it only together with the length literals above, or they all
        ' change meaning.
        ULTI_container2 += "<UnitInfo Class=""CUnitInfo"" Name=""&amp;ASCmil"" Indicator=""&amp;ASCmil"" Factor=""3.937007874015748e-005"" Type=""1""/>" + ControlChars.NewLine
        ' PreSubSheet and the later SubSheet are written empty, but still as elements.
        ULTI_container2 += "<PreSubSheet/>" + ControlChars.NewLine
        ' This Store and its container wrap the sheet component group. They close only after the
        ' nested group, its Extensions and the outer Group close.
        ULTI_container2 += "<Store Class=""CDrawingStore"">" + ControlChars.NewLine
        ULTI_container2 += "<DataTreeContainer Class=""CTreeDataContainer"">" + ControlChars.NewLine
        ' ObjectID 1000006 is the third number in the run. SheetName repeats the DesignSheet Title
        ' text, and Path and PathAbs are empty attributes.
        ULTI_container2 += "<Group Class=""CSheetComponent"" ObjectID=""1000006"" Layer=""511"" LineColor=""2"" LineRGB=""0"" FillColor=""2"" FillRGB=""0"" ObjectInfo=""16842758"" LineThickness=""0"" CurveMode=""1"" Rotation=""0"" MultiObjects=""0"" Mirrored=""0"" Name="""" SheetName=""&amp;ASCPCBL"" Path="""" PathAbs="""">" + ControlChars.NewLine
        ULTI_container2 += "<ExtentableObject/>" + ControlChars.NewLine
        ' The points follow the same corner order as the DesignSheet Object above: across first,
        ' then up.
        ULTI_container2 += "<Object>" + ControlChars.NewLine
        ULTI_container2 += "<Point Class=""CDrawPoint"" X=""0"" Y=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<Point Class=""CDrawPoint"" X=""30000000"" Y=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<Point Class=""CDrawPoint"" X=""30000000"" Y=""30000000""/>" + ControlChars.NewLine
        ULTI_container2 += "<Point Class=""CDrawPoint"" X=""0"" Y=""30000000""/>" + ControlChars.NewLine
        ULTI_container2 += "</Object>" + ControlChars.NewLine
        ' At this point Store, DataTreeContainer, Group, then a second Group, Store and
        ' DataTreeContainer are open. The closes below unwind them in exactly the reverse order.
        ULTI_container2 += "<Group>" + ControlChars.NewLine
        ULTI_container2 += "<Store Class=""CDrawingStore"">" + ControlChars.NewLine
        ULTI_container2 += "<DataTreeContainer Class=""CTreeDataContainer"">" + ControlChars.NewLine
        ' This rectangle matches the one with ObjectID 1000005 in every attribute except its
        ' ObjectID.
        ULTI_container2 += "<Rectangle Class=""CDrawRectangle"" ObjectID=""1000007"" Layer=""511"" LineColor=""2"" LineRGB=""0"" FillColor=""2"" FillRGB=""0"" ObjectInfo=""38"" LineThickness=""0"" CurveMode=""1"">" + ControlChars.NewLine
        ULTI_container2 += "<ExtentableObject/>" + ControlChars.NewLine
        ULTI_container2 += "<Object>" + ControlChars.NewLine
        ULTI_container2 += "<Point Class=""CDrawPoint"" X=""0"" Y=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<Point Class=""CDrawPoint"" X=""0"" Y=""30000000""/>" + ControlChars.NewLine
        ULTI_container2 += "<Point Class=""CDrawPoint"" X=""30000000"" Y=""30000000""/>" + ControlChars.NewLine
        ULTI_container2 += "<Point Class=""CDrawPoint"" X=""30000000"" Y=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "</Object>" + ControlChars.NewLine
        ULTI_container2 += "</Rectangle>" + ControlChars.NewLine
        ULTI_container2 += "</DataTreeContainer>" + ControlChars.NewLine
        ULTI_container2 += "</Store>" + ControlChars.NewLine
        ' The origin reference point is repeated for the nested group, matching the one in the
        ' DesignSheet group.
        ULTI_container2 += "<RefPoint Class=""CRefPoint"" X=""0"" Y=""0""/>" + ControlChars.NewLine
        ' The inner Group closes first. An empty Extensions element then comes before the sheet
        ' component group closes.
        ULTI_container2 += "</Group>" + ControlChars.NewLine
        ULTI_container2 += "<Extensions/>" + ControlChars.NewLine
        ULTI_container2 += "</Group>" + ControlChars.NewLine
        ' This closes the container and Store opened just after PreSubSheet.
        ULTI_container2 += "</DataTreeContainer>" + ControlChars.NewLine
        ULTI_container2 += "</Store>" + ControlChars.NewLine
        ' Unlike the SubSheet at the start of this method, this one carries no netlist, layer
        ' settings or design rules.
        ULTI_container2 += "<SubSheet/>" + ControlChars.NewLine
        ' This second export block repeats the first one word for word, with the same fourteen
        ' entries in the same order.
        ULTI_container2 += "<ExportInformation Class=""CTotalExportInformation"">" + ControlChars.NewLine
        ULTI_container2 += "<DataExportContainer Class=""CExportContainer"" Name=""&amp;ASCDefault"">" + ControlChars.NewLine
        ULTI_container2 += "<DrillExport Class=""CDrillExport"" Decimals=""5"" Integers=""2"" Metric=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<CentroidExport Class=""CCentroidExport"" Text=""1"" Comma=""1"" HTML=""1"">" + ControlChars.NewLine
        ULTI_container2 += "<VectorStringTable SortColumn=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "</CentroidExport>" + ControlChars.NewLine
        ULTI_container2 += "<BomExport Class=""CBomExport"" Text=""1"" Comma=""1"" HTML=""1"">" + ControlChars.NewLine
        ULTI_container2 += "<VectorStringTable SortColumn=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "</BomExport>" + ControlChars.NewLine
        ULTI_container2 += "<BoardDataExport Class=""CBoardDataExport"" Text=""1"" Comma=""1"" HTML=""1"">" + ControlChars.NewLine
        ULTI_container2 += "<VectorStringTable SortColumn=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "</BoardDataExport>" + ControlChars.NewLine
        ULTI_container2 += "<DXFExport Class=""CDXFExport"" Text=""1"" Comma=""1"" HTML=""1"" Unit=""1.e-006"">" + ControlChars.NewLine
        ULTI_container2 += "<VectorStringTable SortColumn=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "</DXFExport>" + ControlChars.NewLine
        ULTI_container2 += "<ThreeDDXFExport Class=""C3DDXFExport"" Text=""1"" Comma=""1"" HTML=""1"" Unit=""1.e-006"" ExportComponents=""1"" ExportPins=""1"" ExportBoardOutline=""1"" ExportSilk=""0"" ExportCopper=""0"">" + ControlChars.NewLine
        ULTI_container2 += "<VectorStringTable SortColumn=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "</ThreeDDXFExport>" + ControlChars.NewLine
        ULTI_container2 += "<TestPointExport Class=""CTestPointExport"" Text=""1"" Comma=""1"" HTML=""1"">" + ControlChars.NewLine
        ULTI_container2 += "<VectorStringTable SortColumn=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "</TestPointExport>" + ControlChars.NewLine
        ULTI_container2 += "<CopperAmountExport Class=""CCopperAmountExport"" Text=""1"" Comma=""1"" HTML=""1"">" + ControlChars.NewLine
        ULTI_container2 += "<VectorStringTable SortColumn=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "</CopperAmountExport>" + ControlChars.NewLine
        ULTI_container2 += "<ThreeDIGESExport Class=""C3DIGESExport"" Text=""1"" Comma=""1"" HTML=""1"" ExportComponents=""1"" ExportPins=""1"" ExportBoardOutline=""1"" ExportSilk=""0"" ExportCopper=""0"">" + ControlChars.NewLine
        ULTI_container2 += "<VectorStringTable SortColumn=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "</ThreeDIGESExport>" + ControlChars.NewLine
        ULTI_container2 += "<ExportBase Class=""CIPCD356AExport"" Text=""1"" Comma=""1"" HTML=""1"">" + ControlChars.NewLine
        ULTI_container2 += "<VectorStringTable SortColumn=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "</ExportBase>" + ControlChars.NewLine
        ULTI_container2 += "<LayerStackExport Class=""CLayerStackExport"" Text=""1"" Comma=""1"" HTML=""1"">" + ControlChars.NewLine
        ULTI_container2 += "<VectorStringTable SortColumn=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "</LayerStackExport>" + ControlChars.NewLine
        ' These Gerber entries again differ from each other only in Class, as in the first block.
        ULTI_container2 += "<GerberExport Class=""CGerberExport"" Integer=""2"" Decimal=""5"" Metric=""0"" Reflection=""0"" BoardOutline=""0"" OversizeSoldermask=""0"" OversizeSoldermaskBot=""0"" OversizeSolderpaste=""0"" MinimumOversize=""0."" MinimumOversizeBot=""0."" MinimumOversizePaste=""0."" Tolerance=""0"" ShowDrillHoles=""0"" Negative=""0"" AllowNonConvex=""1"" MergePolygonTiles=""0"">" + ControlChars.NewLine
        ULTI_container2 += "<GroupMap GroupCount=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "</GerberExport>" + ControlChars.NewLine
        ULTI_container2 += "<GerberExport Class=""CGerberDExport"" Integer=""2"" Decimal=""5"" Metric=""0"" Reflection=""0"" BoardOutline=""0"" OversizeSoldermask=""0"" OversizeSoldermaskBot=""0"" OversizeSolderpaste=""0"" MinimumOversize=""0."" MinimumOversizeBot=""0."" MinimumOversizePaste=""0."" Tolerance=""0"" ShowDrillHoles=""0"" Negative=""0"" AllowNonConvex=""1"" MergePolygonTiles=""0"">" + ControlChars.NewLine
        ULTI_container2 += "<GroupMap GroupCount=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "</GerberExport>" + ControlChars.NewLine
        ULTI_container2 += "<SVGExport Class=""CSVGExport"" Compressed=""1"">" + ControlChars.NewLine
        ULTI_container2 += "<VectorStringTable SortColumn=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "</SVGExport>" + ControlChars.NewLine
        ULTI_container2 += "</DataExportContainer>" + ControlChars.NewLine
        ULTI_container2 += "</ExportInformation>" + ControlChars.NewLine
        ' TTFont again comes right before the Sheet close, as in the first sheet.
        ULTI_container2 += "<TTFont/>" + ControlChars.NewLine
        ' This closes the Sheet opened after the Group. DesignSheet closes next, which ends the
        ' second design sheet.
        ULTI_container2 += "</Sheet>" + ControlChars.NewLine
        ULTI_container2 += "</DesignSheet>" + ControlChars.NewLine
        ' DocTypes lists one DocType, whose text is the DesignSheet DocType value.
        ULTI_container2 += "<DocTypes>" + ControlChars.NewLine
        ULTI_container2 += "<DocType Name=""&amp;ASCPROJECT""/>" + ControlChars.NewLine
        ULTI_container2 += "</DocTypes>" + ControlChars.NewLine
        ' WindowPlacement is one attribute string. Its comma-separated fields after &ASC are
        ' written as fixed text.
        ULTI_container2 += "<ViewState Class=""CViewState"" WindowPlacement=""&amp;ASC44,2,3,-1,-1,-4,-30,0,0,922,457"">" + ControlChars.NewLine
        ' Path holds a single PathElement whose PageName repeats the DesignSheet PageName.
        ULTI_container2 += "<Path>" + ControlChars.NewLine
        ULTI_container2 += "<PathElement PageName=""&amp;ASC1"" ID=""22""/>" + ControlChars.NewLine
        ULTI_container2 += "</Path>" + ControlChars.NewLine
        ' The inner ViewState has no Class, unlike the outer one. Both use the same element name,
        ' so the two closing tags at the end pair innermost first. The offsets and ZoomFactor are
        ' fixed text.
        ULTI_container2 += "<ViewState OffsetX=""115695067"" OffsetY=""-50000000"" ZoomFactor=""1180.041666666667"">" + ControlChars.NewLine
        ' LayerViewState entries run LayerNumber 0 to 92 in order, one per number, 93 entries in
        ' all. Top is the only layer written with state 3.
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCTop"" LayerNumber=""0"" LayerState=""3""/>" + ControlChars.NewLine
        ' Inner1 and Inner2 are written with state 1, and Inner3 through Inner62 with state 0.
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner1"" LayerNumber=""1"" LayerState=""1""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner2"" LayerNumber=""2"" LayerState=""1""/>" + ControlChars.NewLine
        ' Inner3 starts the unbroken run of state 0 that ends at Inner62.
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner3"" LayerNumber=""3"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner4"" LayerNumber=""4"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner5"" LayerNumber=""5"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner6"" LayerNumber=""6"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner7"" LayerNumber=""7"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner8"" LayerNumber=""8"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner9"" LayerNumber=""9"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner10"" LayerNumber=""10"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner11"" LayerNumber=""11"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner12"" LayerNumber=""12"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner13"" LayerNumber=""13"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner14"" LayerNumber=""14"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner15"" LayerNumber=""15"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner16"" LayerNumber=""16"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner17"" LayerNumber=""17"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner18"" LayerNumber=""18"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner19"" LayerNumber=""19"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner20"" LayerNumber=""20"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner21"" LayerNumber=""21"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner22"" LayerNumber=""22"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner23"" LayerNumber=""23"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner24"" LayerNumber=""24"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner25"" LayerNumber=""25"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner26"" LayerNumber=""26"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner27"" LayerNumber=""27"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner28"" LayerNumber=""28"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner29"" LayerNumber=""29"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner30"" LayerNumber=""30"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner31"" LayerNumber=""31"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner32"" LayerNumber=""32"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner33"" LayerNumber=""33"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner34"" LayerNumber=""34"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner35"" LayerNumber=""35"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner36"" LayerNumber=""36"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner37"" LayerNumber=""37"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner38"" LayerNumber=""38"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner39"" LayerNumber=""39"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner40"" LayerNumber=""40"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner41"" LayerNumber=""41"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner42"" LayerNumber=""42"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner43"" LayerNumber=""43"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner44"" LayerNumber=""44"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner45"" LayerNumber=""45"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner46"" LayerNumber=""46"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner47"" LayerNumber=""47"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner48"" LayerNumber=""48"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner49"" LayerNumber=""49"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner50"" LayerNumber=""50"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner51"" LayerNumber=""51"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner52"" LayerNumber=""52"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner53"" LayerNumber=""53"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner54"" LayerNumber=""54"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner55"" LayerNumber=""55"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner56"" LayerNumber=""56"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner57"" LayerNumber=""57"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner58"" LayerNumber=""58"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner59"" LayerNumber=""59"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner60"" LayerNumber=""60"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner61"" LayerNumber=""61"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCInner62"" LayerNumber=""62"" LayerState=""0""/>" + ControlChars.NewLine
        ' Bottom ends the 0 to 63 range with state 1, not the state 3 that Top has.
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCBottom"" LayerNumber=""63"" LayerState=""1""/>" + ControlChars.NewLine
        ' From 64 onward the numbers continue past the lamination range for the named layers.
        ' Layers 64 to 67 are all state 1.
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCRuleAreaLayer"" LayerNumber=""64"" LayerState=""1""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCBoard Outline"" LayerNumber=""65"" LayerState=""1""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCSilkscreen Top"" LayerNumber=""66"" LayerState=""1""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCSilkscreen Bot"" LayerNumber=""67"" LayerState=""1""/>" + ControlChars.NewLine
        ' The 3D, paste, mask and glue layers 68 to 75 all share state 4, a value no copper layer
        ' uses.
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCTop3D"" LayerNumber=""68"" LayerState=""4""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCBot3D"" LayerNumber=""69"" LayerState=""4""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCSolder paste Top"" LayerNumber=""70"" LayerState=""4""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCSolder paste Bot"" LayerNumber=""71"" LayerState=""4""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCSolder mask Top"" LayerNumber=""72"" LayerState=""4""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCSolder mask Bot"" LayerNumber=""73"" LayerState=""4""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCGlue mask Top"" LayerNumber=""74"" LayerState=""4""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCGlue mask Bot"" LayerNumber=""75"" LayerState=""4""/>" + ControlChars.NewLine
        ' The two assembly layers, 76 and 77, are written with state 0.
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCAssembly Top"" LayerNumber=""76"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCAssembly Bot"" LayerNumber=""77"" LayerState=""0""/>" + ControlChars.NewLine
        ' Layers 78 through 83 are all state 1. That run ends at Mechanical Layer 2.
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCRatsnest"" LayerNumber=""78"" LayerState=""1""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCDesign Rule Check"" LayerNumber=""79"" LayerState=""1""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCForce Vectors"" LayerNumber=""80"" LayerState=""1""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCComment"" LayerNumber=""81"" LayerState=""1""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCMechanical Layer 1"" LayerNumber=""82"" LayerState=""1""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCMechanical Layer 2"" LayerNumber=""83"" LayerState=""1""/>" + ControlChars.NewLine
        ' Mechanical Layers 3 to 10 (numbers 84 to 91) are all state 0, while Layers 1 and 2 are
        ' state 1.
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCMechanical Layer 3"" LayerNumber=""84"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCMechanical Layer 4"" LayerNumber=""85"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCMechanical Layer 5"" LayerNumber=""86"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCMechanical Layer 6"" LayerNumber=""87"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCMechanical Layer 7"" LayerNumber=""88"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCMechanical Layer 8"" LayerNumber=""89"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCMechanical Layer 9"" LayerNumber=""90"" LayerState=""0""/>" + ControlChars.NewLine
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCMechanical Layer 10"" LayerNumber=""91"" LayerState=""0""/>" + ControlChars.NewLine
        ' The courtyard layer, number 92, is the last entry and has state 1. A new layer entry
        ' would take the next number.
        ULTI_container2 += "<LayerViewState Class=""CLayerViewState"" LayerName=""&amp;ASCCourtyard Layer"" LayerNumber=""92"" LayerState=""1""/>" + ControlChars.NewLine
        ' The first close ends the inner ViewState, and the next one ends the outer ViewState that
        ' carries the Class.
        ULTI_container2 += "</ViewState>" + ControlChars.NewLine
        ULTI_container2 += "</ViewState>" + ControlChars.NewLine
        ' Extensions is written empty as the last child of Project.
        ULTI_container2 += "<Extensions/>" + ControlChars.NewLine
        ' This closes Project and the root ElectronicsWorkbench. XML allows one root element, so
        ' anything appended to ULTI_container2 after this lies outside it and the file no longer
        ' parses.
        ULTI_container2 += "</Project>" + ControlChars.NewLine
        ' The root close is followed by a NewLine, like every other tag here, so the text ends
        ' with CR+LF.
        ULTI_container2 += "</ElectronicsWorkbench>" + ControlChars.NewLine
    End Sub
#End Region
End Class
