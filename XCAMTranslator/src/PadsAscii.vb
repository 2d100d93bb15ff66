' Holds a PADS PowerPCB ASCII design as one object per file section, and moves it between disk and
' an XCAMBoard. Read scans the file line by line. It parses the header line into Version and
' Units, then hands each section marker and the shared parser to a new section object, which
' consumes that section's lines. Write emits the header and each non-null section in a fixed
' order, ending with *END*. The Add overloads build a design from library parts, and Export
' converts lines, part types and parts into millimetre XCAM data. Option Compare Text makes the =
' and Select Case string tests here case-insensitive, but not StartsWith or the regexes.
Option Compare Text

Imports System.IO
Imports System.Text.RegularExpressions

Public Class PadsAscii
    Inherits PrilaRo.PCBAtom

    ''' <summary>
    ''' Full path of the file last read; Read sets it, and Export takes the board name from it.
    ''' </summary>
    Private pa_AsciiFilename As String
    ''' <summary>
    ''' Coordinate units taken from the header line, or from a library part's decal in Add;
    ''' WriteHeaderLine turns this back into the header's units token.
    ''' </summary>
    Private pa_Units As PrilaRo.Units
    ''' <summary>
    ''' Version parsed from the header by Read (through ReadHeaderLine); it decides header tokens,
    ''' label font faces and the version stamped on added decals and part types.
    ''' </summary>
    Private pa_Version As PrilaRo.PadsVersion

    'Hold smaller pieces of the ascii file to easier read in and write out
    '-------------------------------------------------------------------- 
    Private pa_Header As PadsAsciiHeaderSection
    ''' <summary>
    ''' Each section field stays Nothing until its marker is read or an Add overload creates it;
    ''' Write skips any that are Nothing.
    ''' </summary>
    Private pa_Reuse As PadsAsciiReuseSection
    Private pa_TextSection As PadsAsciiTextSection
    Private pa_LinesSection As PadsAsciiLinesSection
    Private pa_ClusterSection As PadsAsciiClusterSection
    Private pa_ViaSection As PadsAsciiViaSection
    Private pa_JumperSection As PadsAsciiJumperSection
    Private pa_PartDecalSection As PadsAsciiPartDecalSection
    Private pa_PartTypeSection As PadsAsciiPartTypeSection
    Private pa_PartSection As PadsAsciiPartSection
    Private pa_ConnectionSection As PadsAsciiConnectionSection
    Private pa_RouteSection As PadsAsciiRouteSection
    Private pa_PourSection As PadsAsciiPourSection
    Private pa_TestPointSection As PadsAsciiTestpointSection
    Private pa_MiscSection As PadsAsciiMiscSection
    ''' <summary>
    ''' Text appended to a *REMARK* line right after the header by Write; nothing is written when it
    ''' is null or empty.
    ''' </summary>
    Private pa_LPWizardVersion As String

    Public Property WizardVersion() As String
        Get
            Return pa_LPWizardVersion
        End Get

        Set(ByVal value As String)
            pa_LPWizardVersion = value
        End Set
    End Property

    Public Property AsciiFilename() As String
        Get
            Return pa_AsciiFilename
        End Get
        Set(ByVal value As String)
            pa_AsciiFilename = value
        End Set
    End Property

    Public Property Units() As PrilaRo.Units
        Get
            Return pa_Units
        End Get
        Set(ByVal value As PrilaRo.Units)
            pa_Units = value
        End Set
    End Property

    Public Property Version() As PrilaRo.PadsVersion
        Get
            Return pa_Version
        End Get
        Set(ByVal value As PrilaRo.PadsVersion)
            pa_Version = value
        End Set
    End Property

    Public Property Header() As PadsAsciiHeaderSection
        Get
            Return pa_Header
        End Get
        Set(ByVal value As PadsAsciiHeaderSection)
            pa_Header = value
        End Set
    End Property

    Public Property ReuseSection() As PadsAsciiReuseSection
        Get
            Return pa_Reuse
        End Get
        Set(ByVal value As PadsAsciiReuseSection)
            pa_Reuse = value
        End Set
    End Property

    Public Property TextSection() As PadsAsciiTextSection
        Get
            Return pa_TextSection
        End Get
        Set(ByVal value As PadsAsciiTextSection)
            pa_TextSection = value
        End Set
    End Property

    Public Property LinesSection() As PadsAsciiLinesSection
        Get
            Return pa_LinesSection
        End Get
        Set(ByVal value As PadsAsciiLinesSection)
            pa_LinesSection = value
        End Set
    End Property

    Public Property ClusterSection() As PadsAsciiClusterSection
        Get
            Return pa_ClusterSection
        End Get
        Set(ByVal value As PadsAsciiClusterSection)
            pa_ClusterSection = value
        End Set
    End Property

    Public Property ViaSection() As PadsAsciiViaSection
        Get
            Return pa_ViaSection
        End Get
        Set(ByVal value As PadsAsciiViaSection)
            pa_ViaSection = value
        End Set
    End Property

    Public Property JumperSection() As PadsAsciiJumperSection
        Get
            Return pa_JumperSection
        End Get
        Set(ByVal value As PadsAsciiJumperSection)
            pa_JumperSection = value
        End Set
    End Property

    Public Property PartDecalSection() As PadsAsciiPartDecalSection
        Get
            Return pa_PartDecalSection
        End Get
        Set(ByVal value As PadsAsciiPartDecalSection)
            pa_PartDecalSection = value
        End Set
    End Property

    Public Property PartTypeSection() As PadsAsciiPartTypeSection
        Get
            Return pa_PartTypeSection
        End Get
        Set(ByVal value As PadsAsciiPartTypeSection)
            pa_PartTypeSection = value
        End Set
    End Property

    Public Property PartSection() As PadsAsciiPartSection
        Get
            Return pa_PartSection
        End Get
        Set(ByVal value As PadsAsciiPartSection)
            pa_PartSection = value
        End Set
    End Property

    Public Property ConnectionSection() As PadsAsciiConnectionSection
        Get
            Return pa_ConnectionSection
        End Get
        Set(ByVal value As PadsAsciiConnectionSection)
            pa_ConnectionSection = value
        End Set
    End Property

    Public Property RouteSection() As PadsAsciiRouteSection
        Get
            Return pa_RouteSection
        End Get
        Set(ByVal value As PadsAsciiRouteSection)
            pa_RouteSection = value
        End Set
    End Property

    Public Property PourSection() As PadsAsciiPourSection
        Get
            Return pa_PourSection
        End Get
        Set(ByVal value As PadsAsciiPourSection)
            pa_PourSection = value
        End Set
    End Property

    Public Property TestPointSection() As PadsAsciiTestpointSection
        Get
            Return pa_TestPointSection
        End Get
        Set(ByVal value As PadsAsciiTestpointSection)
            pa_TestPointSection = value
        End Set
    End Property

    Public Property MiscSection() As PadsAsciiMiscSection
        Get
            Return pa_MiscSection
        End Get
        Set(ByVal value As PadsAsciiMiscSection)
            pa_MiscSection = value
        End Set
    End Property


    ''' <summary>
    ''' Collects via names so the route section can tell via references apart from other route
    ''' tokens. It returns Nothing, not an empty list, when there is no via section or it holds no
    ''' vias, so callers must allow for Nothing.
    ''' </summary>
    Private Function ViaNames() As List(Of String)

        Dim pt_ViaNames As List(Of String) = Nothing

        If Not ViaSection Is Nothing Then
            For Each Via As PadsVia In ViaSection.Vias
                If pt_ViaNames Is Nothing Then
                    pt_ViaNames = New List(Of String)
                End If
                pt_ViaNames.Add(Via.Name)
            Next
        End If

        Return pt_ViaNames

    End Function

    ''' <summary>
    ''' Same pattern as ViaNames for jumpers: Nothing when there is no jumper section or no jumpers,
    ''' otherwise each jumper name in section order.
    ''' </summary>
    Private Function JumperNames() As List(Of String)

        Dim pt_JumperNames As List(Of String) = Nothing

        If Not JumperSection Is Nothing Then
            For Each Jumper As PadsJumper In JumperSection.Jumpers
                If pt_JumperNames Is Nothing Then
                    pt_JumperNames = New List(Of String)
                End If
                pt_JumperNames.Add(Jumper.Name)
            Next
        End If

        Return pt_JumperNames

    End Function

    ''' <summary>
    ''' Returns the layer stack read from the *MISC* section, or Nothing when there is no misc
    ''' section or it carries no layers; Export passes the result to every line export either way.
    ''' </summary>
    Private Function ExtractLayerStackup() As PadsLayers
        Dim pt_Layers As PadsLayers = Nothing

        'Attempt to pull out the PADS LAYERS parameters from the ascii file.
        '-------------------------------------------------------------------
        If Not MiscSection Is Nothing Then
            If Not MiscSection.Layers Is Nothing Then
                pt_Layers = MiscSection.Layers
            End If
        End If

        Return pt_Layers
    End Function

    'We need to track the Decal and Type associated with the Part (critical)
    '-----------------------------------------------------------------------
    Public Sub Add(ByVal pPartDecal As PadsPartDecal)

        ' The section is created lazily with this object's format and units, so it exists after
        ' any call, even when the decal is Nothing.
        If PartDecalSection Is Nothing Then
            PartDecalSection = New PadsAsciiPartDecalSection(Me.Format,
                                                             ReadUnits,
                                                             StoreUnits,
                                                             ExtractUnits)
        End If

        If Not pPartDecal Is Nothing Then
            PartDecalSection.Add(pPartDecal)
            ' The decal is stamped with this file's Version after it is added, so the stamp
            ' reflects the Version at call time.
            pPartDecal.Version = Version
        End If

    End Sub

    ''' <summary>
    ''' Mirrors the decal overload: creates the part type section on first use, then adds and
    ''' version-stamps a non-null part type.
    ''' </summary>
    Public Sub Add(ByVal pPartType As PadsPartType)

        If PartTypeSection Is Nothing Then
            PartTypeSection = New PadsAsciiPartTypeSection(Me.Format,
                                                           ReadUnits,
                                                           StoreUnits,
                                                           ExtractUnits)
        End If

        If Not pPartType Is Nothing Then
            PartTypeSection.Add(pPartType)
            pPartType.Version = Version
        End If

    End Sub

    ''' <summary>
    ''' Creates the part section on first use and appends the part.
    ''' </summary>
    Public Sub Add(ByVal Part As PadsPart)

        If PartSection Is Nothing Then
            PartSection = New PadsAsciiPartSection(Format,
                                                   ReadUnits,
                                                   StoreUnits,
                                                   ExtractUnits)
        End If

        If Not Part Is Nothing Then
            PartSection.Add(Part)

            ' A part without a reference designator gets the part count after it was added. For
            ' example, with two parts already present, an unnamed third part gets 3.
            If Part.RefDes Is Nothing Then
                Part.RefDes = PartSection.Parts.Count
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds a library part as a decal, a part type, one placed part at the origin and, when the
    ''' part type has attributes, a misc attribute block. The decal and part type are added even
    ''' when one of them is Nothing. The placed part and attributes are built only when both exist.
    ''' </summary>
    Public Sub Add(ByVal pPart As PadsLibraryPart)

        If Not pPart Is Nothing Then
            If Not pPart.PartDecal Is Nothing Then
                ' Units follow the decal's store units, so a later Write declares the decal's
                ' units in the header.
                Units = pPart.PartDecal.StoreUnits
            End If
            Add(pPart.PartDecal)
            Add(pPart.PartType)

            ' Both halves are needed because the placed part names the part type and the attribute
            ' block is keyed by the decal name.
            If Not pPart.PartDecal Is Nothing And Not pPart.PartType Is Nothing Then
                ' The placed part uses the library part's format and units; it is unglued,
                ' unmirrored, at 0,0, and -1 cluster and brother IDs leave it outside any cluster
                ' or brother group.
                Dim LP_Part As New PadsPart(pPart.Format,
                                            pPart.ReadUnits,
                                            pPart.StoreUnits,
                                            pPart.ExtractUnits)
                ' RefDes is not set here, so Add(PadsPart) gives it the part count if it is still
                ' Nothing.
                LP_Part.PartTypeName = pPart.PartType.Name
                LP_Part.Glue = PadsGlue.Unglued
                LP_Part.Mirror = False
                LP_Part.ClusterID = "-1"
                LP_Part.ClusterAttr = 0
                LP_Part.BrotherID = "-1"
                LP_Part.X = 0.0
                LP_Part.Y = 0.0

                ' The first of three labels: a reference-designator label on the silk layer for
                ' types, centred and rotated 90.
                Dim Label As New PadsLabel(pPart.Format,
                                           pPart.ReadUnits,
                                           pPart.StoreUnits,
                                           pPart.ExtractUnits)
                Label.Visible = PadsLabelVisibility.Value
                Label.X = 0.0
                Label.Y = 0.0
                Label.Rotation = 90
                Label.Layer = PrilaRo.PCBVariables.usrPadsLayerSilkType
                Label.Height = 1.5
                Label.Width = 0.15
                Label.Mirror = False
                Label.HorizJust = PadsHorizJust.Center
                Label.VertJust = PadsVertJust.Center
                Label.RightReading = PadsRightReading.Ortho
                Label.FontFace = Nothing
                ' Only the versions listed here get the stroke font face; any other Version leaves
                ' FontFace as Nothing. The same test is repeated for each label.
                If Version = PrilaRo.PadsVersion.PowerPCB_V2005_0 Or
                    Version = PrilaRo.PadsVersion.PowerPCB_V2005_2 Or
                    Version = PrilaRo.PadsVersion.PowerPCB_V2007_0 Or
                    Version = PrilaRo.PadsVersion.PowerPCB_V9_0 Or
                    Version = PrilaRo.PadsVersion.PowerPCB_V9_1 Or
                    Version = PrilaRo.PadsVersion.PowerPCB_V9_2 Or
                    Version = PrilaRo.PadsVersion.PowerPCB_V9_3 Or
                    Version = PrilaRo.PadsVersion.PowerPCB_V9_4 Then
                    Label.FontFace = "Regular <Romansim Stroke Font>"
                End If
                Label.Text = "Ref.Des."
                LP_Part.Add(Label)

                ' The second label carries the part type text on the silk layer for names, with
                ' RightReading set to None rather than Ortho.
                Label = New PadsLabel(pPart.Format,
                                      pPart.ReadUnits,
                                      pPart.StoreUnits,
                                      pPart.ExtractUnits)
                Label.Visible = PadsLabelVisibility.Value
                Label.X = 0.0
                Label.Y = 0.0
                Label.Rotation = 90
                Label.Layer = PrilaRo.PCBVariables.usrPadsLayerSilkName
                Label.Height = 1.5
                Label.Width = 0.15
                Label.Mirror = False
                Label.HorizJust = PadsHorizJust.Center
                Label.VertJust = PadsVertJust.Center
                Label.RightReading = PadsRightReading.None
                Label.FontFace = Nothing
                If Version = PrilaRo.PadsVersion.PowerPCB_V2005_0 Or
                    Version = PrilaRo.PadsVersion.PowerPCB_V2005_2 Or
                    Version = PrilaRo.PadsVersion.PowerPCB_V2007_0 Or
                    Version = PrilaRo.PadsVersion.PowerPCB_V9_0 Or
                    Version = PrilaRo.PadsVersion.PowerPCB_V9_1 Or
                    Version = PrilaRo.PadsVersion.PowerPCB_V9_2 Or
                    Version = PrilaRo.PadsVersion.PowerPCB_V9_3 Or
                    Version = PrilaRo.PadsVersion.PowerPCB_V9_4 Then
                    Label.FontFace = "Regular <Romansim Stroke Font>"
                End If
                Label.Text = "Part Type"
                LP_Part.Add(Label)

                ' The third label repeats the reference designator on the assembly layer, using
                ' the same geometry as the first.
                Label = New PadsLabel(pPart.Format,
                                      pPart.ReadUnits,
                                      pPart.StoreUnits,
                                      pPart.ExtractUnits)
                Label.Visible = PadsLabelVisibility.Value
                Label.X = 0.0
                Label.Y = 0.0
                Label.Rotation = 90
                Label.Layer = PrilaRo.PCBVariables.usrPadsLayerAssy
                Label.Height = 1.5
                Label.Width = 0.15
                Label.Mirror = False
                Label.HorizJust = PadsHorizJust.Center
                Label.VertJust = PadsVertJust.Center
                Label.RightReading = PadsRightReading.Ortho
                Label.FontFace = Nothing
                If Version = PrilaRo.PadsVersion.PowerPCB_V2005_0 Or
                    Version = PrilaRo.PadsVersion.PowerPCB_V2005_2 Or
                    Version = PrilaRo.PadsVersion.PowerPCB_V2007_0 Or
                    Version = PrilaRo.PadsVersion.PowerPCB_V9_0 Or
                    Version = PrilaRo.PadsVersion.PowerPCB_V9_1 Or
                    Version = PrilaRo.PadsVersion.PowerPCB_V9_2 Or
                    Version = PrilaRo.PadsVersion.PowerPCB_V9_3 Or
                    Version = PrilaRo.PadsVersion.PowerPCB_V9_4 Then
                    Label.FontFace = "Regular <Romansim Stroke Font>"
                End If
                Label.Text = "Ref.Des."
                LP_Part.Add(Label)

                ' The part is added only after its three labels are attached, so it enters the
                ' part section complete.
                Add(LP_Part)

                ' Part type attributes are copied into a misc-section attribute block. The misc
                ' section is created with the library part's format and units when none exists
                ' yet.
                If Not pPart.PartType.Attributes Is Nothing Then
                    If MiscSection Is Nothing Then
                        MiscSection = New PadsAsciiMiscSection(pPart.Format,
                                                               pPart.ReadUnits,
                                                               pPart.StoreUnits,
                                                               pPart.ExtractUnits)
                    End If

                    Dim AttrVals As New PadsAttributeValues(MiscSection.Format,
                                                            MiscSection.ReadUnits,
                                                            MiscSection.StoreUnits,
                                                            MiscSection.ExtractUnits)
                    ' The block is keyed by the item name PARTTYPE with the decal's name as value;
                    ' FindAttribute("PARTTYPE", decalName) retrieves it.
                    AttrVals.ItemName = "PARTTYPE"
                    AttrVals.ItemValue = pPart.PartDecal.Name
                    ' Attribute names are wrapped in double quotes; only Geometry.Height (matched
                    ' case-insensitively) gets a units suffix.
                    For Each attr As PadsAttribute In pPart.PartType.Attributes
                        If attr.Name = "Geometry.Height" Then
                            Dim AttrVal As New PadsAttributeValue(attr.Format,
                                                                  MiscSection.ReadUnits,
                                                                  MiscSection.StoreUnits,
                                                                  MiscSection.ExtractUnits)
                            AttrVal.Attribute = Chr(34) & attr.Name & Chr(34)
                            ' The value is filtered through FilterUnits and given a suffix
                            ' matching the attribute's store units. For example, a millimetre
                            ' attribute whose filtered value is 2.5 becomes 2.5mm. Units other
                            ' than millimetres or inches keep the raw value.
                            If attr.StoreUnits = PrilaRo.Units.Millimeters Then
                                AttrVal.Value = PadsFunctions.FilterUnits(attr.Value) & "mm"
                            ElseIf attr.StoreUnits = PrilaRo.Units.Inches Then
                                AttrVal.Value = PadsFunctions.FilterUnits(attr.Value) & "inch"
                            Else
                                AttrVal.Value = attr.Value
                            End If
                            AttrVals.Add(AttrVal)
                        Else
                            Dim AttrVal = New PadsAttributeValue(MiscSection.Format,
                                                                         MiscSection.ReadUnits,
                                                                         MiscSection.StoreUnits,
                                                                         MiscSection.ExtractUnits)
                            AttrVal.Attribute = Chr(34) & attr.Name & Chr(34)
                            AttrVal.Value = attr.Value
                            AttrVals.Add(AttrVal)
                        End If
                    Next

                    MiscSection.Add(AttrVals)
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Returns the first misc attribute block whose item name and value both equal the arguments,
    ''' compared case-insensitively. It returns Nothing when there is no misc section, no attribute
    ''' list or no match. The Found flag stops the scan at the first hit, so later duplicates are
    ''' never returned.
    ''' </summary>
    Public Function FindAttribute(ByVal Name As String, ByVal Value As String) As PadsAttributeValues
        Dim Found As Boolean = False
        Dim FoundAttributes As PadsAttributeValues = Nothing

        If Not MiscSection Is Nothing Then
            If Not MiscSection.AttributeValues Is Nothing Then
                Dim i As Integer = 0
                Do While i < MiscSection.AttributeValues.Count And Not Found
                    Dim Attributes As PadsAttributeValues = MiscSection.AttributeValues.Item(i)
                    If Attributes.ItemName = Name And
                    Attributes.ItemValue = Value Then
                        FoundAttributes = Attributes
                        Found = True
                    End If
                    i += 1
                Loop
            End If
        End If

        Return FoundAttributes
    End Function

    ''' <summary>
    ''' Builds a millimetre XCAM board in three passes: lines, then one land pattern per part type,
    ''' then one placement per part. Placements refer to land patterns by decal name, so the second
    ''' pass defines the names the third one uses.
    ''' </summary>
    Public Function Export() As XCAMDLL.XCAMBoard
        Dim TmpXCAMBoard As XCAMDLL.XCAMBoard
        TmpXCAMBoard = New XCAMDLL.XCAMBoard(PrilaRo.PCBFormat.XCAM,
                                             PrilaRo.Units.Millimeters,
                                             PrilaRo.Units.Millimeters,
                                             PrilaRo.Units.Millimeters)
        ' The greedy pattern captures the file name between the last backslash and .asc, but only
        ' for paths containing C:. For example, C:\work\demo.asc gives the board name demo; other
        ' paths leave the board unnamed.
        Dim regex As New Regex("C:.*\\(.*)\.asc")
        Dim match As Match = regex.Match(AsciiFilename)
        If match.Success Then
            Dim group As Group = match.Groups(1)
            Dim cc As CaptureCollection = group.Captures
            Dim c As Capture = cc(0)
            TmpXCAMBoard.Name = c.ToString()
        End If

        Dim LayerStack As PadsLayers = ExtractLayerStackup()

        'Include an entry in the XCAMBoard file for each of the PadsLine objects.
        '-------------------------------------------------------------------------------------------
        If Not LinesSection.Lines Is Nothing Then
            ' Each line gets the layer stack, which may be Nothing when the file had no misc
            ' layers.
            For Each line As PadsLine In LinesSection.Lines
                line.Export(TmpXCAMBoard, LayerStack, False)
            Next
        End If

        'Include an entry in the XCAMBoard file for each of the PadsPartType objects in the ascii
        'file.  Each individual part type is associated with a matching PartDecal object from the 
        'same file.  Through this association, the correct orientation for each part type is 
        'established (in this routine) and stored in the XCAMBoard.
        '----------------------------------------------------------------------------------------
        If Not PartTypeSection.PartTypes Is Nothing Then
            For Each pt_PartType As PadsPartType In PartTypeSection.PartTypes
                ' Each part type is paired with the decal it names. The pair is wrapped in a
                ' library part named after the decal, and its land pattern is exported and added
                ' to the board.
                Dim pd_PartDecal As PadsPartDecal = PartDecalSection.Find(pt_PartType.DecalName)
                Dim pp_LibraryPart As New PadsLibraryPart(pd_PartDecal.Version,
                                                         pt_PartType.Version,
                                                         PrilaRo.Units.Millimeters,
                                                         PrilaRo.Units.Millimeters,
                                                         PrilaRo.Units.Millimeters)
                pp_LibraryPart.PartType = pt_PartType
                pp_LibraryPart.PartDecal = pd_PartDecal
                With pp_LibraryPart
                    .Name = pd_PartDecal.Name
                    Dim pc_LandPattern As XCAMDLL.XCAMLandPattern = .Export

                    TmpXCAMBoard.Add(pc_LandPattern)
                End With
            Next
        End If

        'Include an entry in the XCAMBoard for each of the PadsPart objects in the 
        'ascii file, relating them to their appropriate PadsPartType (they point
        'to a Part Type name in each PadsPart object) 
        '----------------------------------------------------------------------------------
        If Not PartSection.Parts Is Nothing Then

            For Each Part As PadsPart In PartSection.Parts

                Dim pc_LandPatternPlacement As New XCAMDLL.XCAMLandPatternPlacement(Format,
                                 ReadUnits,
                                 StoreUnits,
                                 ExtractUnits)

                ' The placement uses this object's format and units, not the board's millimetres.
                pc_LandPatternPlacement.RefDes = Part.RefDes

                ' The part's type is looked up by name, and the type's decal name links the
                ' placement to the land pattern exported from that decal.
                Dim pt_PartType As PadsPartType = PartTypeSection.Find(Part.PartTypeName)

                pc_LandPatternPlacement.LandPatternName = pt_PartType.DecalName

                Dim pc_Point As New XCAMDLL.XCAMPoint
                pc_Point.X = Part.X
                pc_Point.Y = Part.Y
                pc_LandPatternPlacement.Location = pc_Point

                ' Location, orientation and mirror are copied from the part as stored.
                pc_LandPatternPlacement.Orientation = Part.Orientation
                pc_LandPatternPlacement.Mirror = Part.Mirror

                TmpXCAMBoard.Add(pc_LandPatternPlacement)

            Next
        End If

        Return TmpXCAMBoard

    End Function

    ''' <summary>
    ''' Parses a header such as !PADS-POWERPCB-V9.4-METRIC! ... where the lazy groups capture V9.4
    ''' and METRIC. It writes the version through the ByRef parameter and the units into the Units
    ''' property and the read, store and extract units. A line that does not match throws, so Read
    ''' reports the failure and returns False.
    ''' </summary>
    Private Function ReadHeaderLine(ByRef MyLine As String, ByRef Version As PrilaRo.PadsVersion) As Boolean
        Dim myRegularExpression As New Regex("!PADS-POWERPCB-(.*?)-(.*?)[-!]")
        Dim Match As Match = myRegularExpression.Match(MyLine)
        Dim MyString2 As String
        Dim group As Group
        Dim cc As CaptureCollection
        Dim c As Capture
        Dim ReturnVal As Boolean = False
        Dim Err As PrilaRo.ErrorCodes = PrilaRo.ErrorCodes.GeneralError

        If Match.Success Then
            'A.  Extract the version information from the line...
            '----------------------------------------------------
            group = Match.Groups(1)
            cc = group.Captures
            c = cc(0)
            MyString2 = c.ToString
            ' Version strings not listed leave Version unchanged. V4.0 and V5.0 map to the V2004.0
            ' and V2005.0 values, and V9.1 maps to V9.0.
            Select Case MyString2
                Case "V3.0" : Version = PrilaRo.PadsVersion.PowerPCB_V3_0
                Case "V3.5" : Version = PrilaRo.PadsVersion.PowerPCB_V3_5
                Case "V4.0" : Version = PrilaRo.PadsVersion.PowerPCB_V2004_0
                Case "V5.0" : Version = PrilaRo.PadsVersion.PowerPCB_V2005_0
                Case "V2004.0" : Version = PrilaRo.PadsVersion.PowerPCB_V2004_0
                Case "V2005.0" : Version = PrilaRo.PadsVersion.PowerPCB_V2005_0
                Case "V2005.2" : Version = PrilaRo.PadsVersion.PowerPCB_V2005_2
                Case "V2007.0" : Version = PrilaRo.PadsVersion.PowerPCB_V2007_0
                Case "V9.0", "V9.1" : Version = PrilaRo.PadsVersion.PowerPCB_V9_0
                Case "V9.2" : Version = PrilaRo.PadsVersion.PowerPCB_V9_2
                Case "V9.3" : Version = PrilaRo.PadsVersion.PowerPCB_V9_3
                Case "V9.4" : Version = PrilaRo.PadsVersion.PowerPCB_V9_4
            End Select
            'B.  Extract the units used in the coordinates from the line...
            '--------------------------------------------------------------
            group = Match.Groups(2)
            cc = group.Captures
            c = cc(0)
            MyString2 = c.ToString
            ' METRIC always becomes millimetres; any units token not listed leaves Units
            ' unchanged.
            Select Case MyString2
                Case "BASIC" : Units = PrilaRo.Units.BASIC
                Case "METRIC" : Units = PrilaRo.Units.Millimeters
                Case "MILS" : Units = PrilaRo.Units.Mils
            End Select

            'C. Setting the Read/Store/Extract Units for Pads indicates
            'to the atom that all stored information should be in the
            'same units as the read information (Pads ascii format does
            'not store in different units).
            '-----------------------------------------------------------
            ReadUnits = Units
            StoreUnits = Units
            ExtractUnits = Units
            ReturnVal = True
        Else
            Throw New Exception
        End If
        Return ReturnVal
    End Function

    ''' <summary>
    ''' Writes the header in the same !PADS-POWERPCB-version-units! form that ReadHeaderLine parses.
    ''' A Version or Units value with no case writes nothing in that slot.
    ''' </summary>
    Private Sub WriteHeaderLine(ByRef StreamWrite As StreamWriter)

        StreamWrite.Write("!PADS-POWERPCB-")

        Select Case Version
            Case PrilaRo.PadsVersion.PowerPCB_V3_0 : StreamWrite.Write("V3.0")
            Case PrilaRo.PadsVersion.PowerPCB_V3_5 : StreamWrite.Write("V3.5")
            Case PrilaRo.PadsVersion.PowerPCB_V4_0 : StreamWrite.Write("V4.0")
            Case PrilaRo.PadsVersion.PowerPCB_V5_0 : StreamWrite.Write("V5.0")
            Case PrilaRo.PadsVersion.PowerPCB_V2004_0 : StreamWrite.Write("V2004.0")
            Case PrilaRo.PadsVersion.PowerPCB_V2005_0 : StreamWrite.Write("V2005.0")
            Case PrilaRo.PadsVersion.PowerPCB_V2005_2 : StreamWrite.Write("V2005.2")
            Case PrilaRo.PadsVersion.PowerPCB_V2007_0 : StreamWrite.Write("V2007.0")
            ' PowerPCB_V9_1 has no header token of its own here; it is written as V9.0.
            Case PrilaRo.PadsVersion.PowerPCB_V9_0,
                 PrilaRo.PadsVersion.PowerPCB_V9_1 : StreamWrite.Write("V9.0")
            Case PrilaRo.PadsVersion.PowerPCB_V9_2 : StreamWrite.Write("V9.2")
            Case PrilaRo.PadsVersion.PowerPCB_V9_3 : StreamWrite.Write("V9.3")
            Case PrilaRo.PadsVersion.PowerPCB_V9_4 : StreamWrite.Write("V9.4")
        End Select

        StreamWrite.Write("-")

        Select Case Units
            Case PrilaRo.Units.BASIC : StreamWrite.Write("BASIC")
            ' Nanometres are also written as METRIC, and ReadHeaderLine reads METRIC back as
            ' millimetres.
            Case PrilaRo.Units.Nanometers : StreamWrite.Write("METRIC")
            Case PrilaRo.Units.Millimeters : StreamWrite.Write("METRIC")
            Case PrilaRo.Units.Mils : StreamWrite.Write("MILS")
        End Select

        StreamWrite.WriteLine("! DESIGN DATABASE ASCII FILE 1.0")

    End Sub

    ''' <summary>
    ''' Reads the file at Directory\Filename, dispatching on section markers until *END* or end of
    ''' stream. It returns False if the file cannot be opened or any step throws, after reporting
    ''' through ProcessErrorCode. Sections are created with the units current when their marker is
    ''' reached, so a header line read earlier sets them.
    ''' </summary>
    Public Function Read(ByVal Directory As String, ByVal Filename As String, ByVal Version As PrilaRo.PadsVersion) As Boolean

        Dim ReadError As PrilaRo.ErrorCodes
        Dim Line As String = ""
        Dim EndOfFile As Boolean = False
        Dim LineRead As Boolean

        AsciiFilename = Path.Combine(Directory, Filename)

        LineRead = True

        Try
            ReadError = PrilaRo.ErrorCodes.AsciiOpenError

            ' The parser splits tokens on runs of spaces or tabs, or at end of line.
            Dim SParser As New PCBParser(AsciiFilename, "([ \t]+|$)")

            ' ReadError isn't changed again after this point, so any failure past opening the
            ' file, in any section, is reported under HeaderReadError.
            ReadError = PrilaRo.ErrorCodes.HeaderReadError

            ' Every line is read through this one parser, so the main loop and each section Read
            ' share its position in the file.
            If LineRead Then
                Line = SParser.ReadLine()
                While Not EndOfFile And
                LineRead And
                Not SParser.EndOfStream()

                    SParser.Eat_White_Space(Line)

                    ' Me.Version is passed ByRef, so the version parsed from the header is copied
                    ' back into the property when the call returns. The bare Version used below is
                    ' still the method's parameter, which is what the sections receive.
                    If Line.StartsWith("!PADS-POWERPCB") Then
                        LineRead = ReadHeaderLine(Line, Me.Version)
                        Line = SParser.ReadLine()
                    ElseIf Line.StartsWith("*PCB*") Then
                        ' In these section branches the loop itself reads no new line, so each
                        ' section's Read is given the current line and parser and must move past
                        ' its own lines.
                        Header = New PadsAsciiHeaderSection(Format, ReadUnits, StoreUnits, ExtractUnits)
                        Header.Read(Line, SParser)
                    ElseIf Line.StartsWith("*REUSE*") Then
                        ReuseSection = New PadsAsciiReuseSection(Format, ReadUnits, StoreUnits, ExtractUnits)
                        ReuseSection.Read(Line, SParser)
                    ElseIf Line.StartsWith("*TEXT*") Then
                        TextSection = New PadsAsciiTextSection(Format, ReadUnits, StoreUnits, ExtractUnits)
                        TextSection.Read(Line, SParser, Version)
                    ElseIf Line.StartsWith("*LINES*") Then
                        LinesSection = New PadsAsciiLinesSection(Format, ReadUnits, StoreUnits, ExtractUnits)
                        LinesSection.Read(Line, SParser, Version)
                    ElseIf Line.StartsWith("*CLUSTER*") Then
                        ClusterSection = New PadsAsciiClusterSection(Format, ReadUnits, StoreUnits, ExtractUnits)
                        ClusterSection.Read(Line, SParser)
                    ElseIf Line.StartsWith("*VIA*") Then
                        ViaSection = New PadsAsciiViaSection(Format, ReadUnits, StoreUnits, ExtractUnits)
                        ViaSection.Read(Line, SParser, Version)
                    ElseIf Line.StartsWith("*JUMPER*") Then
                        JumperSection = New PadsAsciiJumperSection(Format, ReadUnits, StoreUnits, ExtractUnits)
                        JumperSection.Read(Line, SParser, Version)
                    ElseIf Line.StartsWith("*PARTDECAL*") Then
                        PartDecalSection = New PadsAsciiPartDecalSection(Format, ReadUnits, StoreUnits, ExtractUnits)
                        PartDecalSection.Read(Line, SParser)
                    ElseIf Line.StartsWith("*PARTTYPE*") Then
                        PartTypeSection = New PadsAsciiPartTypeSection(Format, ReadUnits, StoreUnits, ExtractUnits)
                        PartTypeSection.Read(Line, SParser)
                    ElseIf Line.StartsWith("*PART*") Then
                        PartSection = New PadsAsciiPartSection(Format, ReadUnits, StoreUnits, ExtractUnits)
                        PartSection.Read(Line, SParser, Version)
                    ElseIf Line.StartsWith("*CONNECTION*") Or Line.StartsWith("*CONN*") Then
                        ConnectionSection = New PadsAsciiConnectionSection(Format, ReadUnits, StoreUnits, ExtractUnits)
                        ConnectionSection.Read(Line, SParser)
                    ElseIf Line.StartsWith("*ROUTE*") Then
                        ' Via and jumper names come from sections already read, so *VIA* and
                        ' *JUMPER* must precede *ROUTE*; otherwise Nothing lists are passed.
                        RouteSection = New PadsAsciiRouteSection(Format, ReadUnits, StoreUnits, ExtractUnits)
                        Dim ViaNM As List(Of String) = ViaNames()
                        Dim JumperNM As List(Of String) = JumperNames()
                        RouteSection.Read(Line, SParser, ViaNM, JumperNM, Version)
                    ElseIf Line.StartsWith("*POUR*") Then
                        PourSection = New PadsAsciiPourSection(Format, ReadUnits, StoreUnits, ExtractUnits)
                        PourSection.Read(Line, SParser)
                    ElseIf Line.StartsWith("*TESTPOINT*") Then
                        TestPointSection = New PadsAsciiTestpointSection(Format, ReadUnits, StoreUnits, ExtractUnits)
                        TestPointSection.Read(Line, SParser)
                    ElseIf Line.StartsWith("*MISC*") Then
                        ' Unlike the other sections, an existing misc section is reused, so
                        ' several *MISC* blocks, or data added before Read, accumulate in one
                        ' object.
                        If MiscSection Is Nothing Then
                            MiscSection = New PadsAsciiMiscSection(Format, ReadUnits, StoreUnits, ExtractUnits)
                        End If
                        MiscSection.Read(Line, SParser)
                    ElseIf Line.StartsWith("*END*") Then
                        ' Setting EndOfFile ends the loop without reading further; LineRead stays
                        ' True so Read returns success.
                        EndOfFile = True
                        LineRead = True
                    Else
                        ' Lines that are not a recognised marker are skipped one at a time.
                        Line = SParser.ReadLine()
                    End If
                    ' Lets the Windows Forms message loop run between steps so the UI stays
                    ' responsive during long reads.
                    Application.DoEvents()
                End While

            End If
        Catch tabex As Threading.ThreadAbortException
            ' Thread aborts are rethrown rather than treated as read errors.
            Throw tabex
        Catch ex As Exception
            PrilaRo.PCBFunctions.ProcessErrorCode(ReadError, CStr(Format), AsciiFilename)
            LineRead = False
        End Try

        Return LineRead
    End Function

    ''' <summary>
    ''' Writes the header, an optional remark, each non-null section in the same order Read
    ''' recognises, and a closing *END* line. Failures are reported through ProcessErrorCode with
    ''' AsciiOpenError, because WriteError is never changed.
    ''' </summary>
    Public Sub Write(ByVal Directory As String, ByVal Filename As String)

        Dim WriteError As PrilaRo.ErrorCodes
        Dim AsciiOutput As String = Path.Combine(Directory, Filename)

        Try
            WriteError = PrilaRo.ErrorCodes.AsciiOpenError

            Dim SWriter As New StreamWriter(AsciiOutput)

            ' The header uses the Version and Units properties, so they must be set (by Read or
            ' Add) before writing.
            WriteHeaderLine(SWriter)

            If Not String.IsNullOrEmpty(WizardVersion) Then
                SWriter.WriteLine("*REMARK* " & My.Resources.GENERATED_BY_INFO & " " & WizardVersion)
            End If

            If Not Header Is Nothing Then
                Header.Write(SWriter)
            End If

            If Not ReuseSection Is Nothing Then
                ReuseSection.Write(SWriter)
            End If

            If Not TextSection Is Nothing Then
                ' Version-dependent sections get the Version property here, unlike Read, which
                ' passes its parameter.
                TextSection.Write(SWriter, Version)
            End If

            If Not LinesSection Is Nothing Then
                LinesSection.Write(SWriter, Version)
            End If

            If Not ClusterSection Is Nothing Then
                ClusterSection.Write(SWriter)
            End If

            If Not ViaSection Is Nothing Then
                ViaSection.Write(SWriter, Version)
            End If

            If Not JumperSection Is Nothing Then
                JumperSection.Write(SWriter, Version)
            End If

            If Not PartDecalSection Is Nothing Then
                PartDecalSection.Write(SWriter, Version)
            End If

            If Not PartTypeSection Is Nothing Then
                PartTypeSection.Write(SWriter, Version)
            End If

            If Not PartSection Is Nothing Then
                PartSection.Write(SWriter, Version)
            End If

            If Not ConnectionSection Is Nothing Then
                ConnectionSection.Write(SWriter)
            End If

            If Not RouteSection Is Nothing Then
                RouteSection.Write(SWriter)
            End If

            If Not PourSection Is Nothing Then
                PourSection.Write(SWriter)
            End If

            If Not TestPointSection Is Nothing Then
                TestPointSection.Write(SWriter)
            End If

            If Not MiscSection Is Nothing Then
                MiscSection.Write(SWriter)
            End If

            ' A blank line separates the last section from the *END* marker that stops Read.
            SWriter.WriteLine()
            SWriter.WriteLine("*END*     OF ASCII OUTPUT FILE")

            ' Closing flushes the writer's buffered output to the file.
            SWriter.Close()
        Catch tabex As Threading.ThreadAbortException
            Throw tabex
        Catch ex As Exception
            PrilaRo.PCBFunctions.ProcessErrorCode(WriteError, CStr(Format), AsciiOutput)
        End Try

    End Sub

    ''' <summary>
    ''' Defaults to PADS format with millimetres for reading, storing and extracting; ReadHeaderLine
    ''' later replaces all three with the file's units.
    ''' </summary>
    Sub New(Optional ByVal Format As PrilaRo.PCBFormat = PrilaRo.PCBFormat.Pads,
            Optional ByVal rUnits As PrilaRo.Units = PrilaRo.Units.Millimeters,
            Optional ByVal sUnits As PrilaRo.Units = PrilaRo.Units.Millimeters,
            Optional ByVal eUnits As PrilaRo.Units = PrilaRo.Units.Millimeters)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class
