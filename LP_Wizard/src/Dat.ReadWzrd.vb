' Loads the wizard section of the user preferences from the module's shared XmlReader into
' UsrPref.Wzrd, and also provides a helper that moves the reader past an element this code does
' not read. ReadWzrd first copies the attributes of the element the reader is on. It then walks
' forward node by node and sends each known child element, by name, to one CAD tool's settings
' block until it reaches the matching end tag. Both functions use the reader and nType, which are
' shared across Dat, so the reader is left wherever they stop and the caller continues from there.
' Each reports failure by returning True after passing the exception to ReportExceptionCatched.
Option Strict Off
Option Explicit On
Partial Module Dat

    ''' <summary>
    ''' Returns False when parsing finished and True when an exception was caught, so callers test
    ''' for True as the error case.
    ''' </summary>
    Public Function ReadWzrd() As Boolean
        ' Starts as True so that any exception that skips the final assignment leaves the failure
        ' result in place.
        ReadWzrd = True
        Try
            Dim i As Integer
            ' The reader must be on the start tag of the wizard-preferences element when this is
            ' called, because its attributes are read before any Read call.
            With XmlReader
                ' Each MoveToNextAttribute advances one attribute. For example, with
                ' AttributeCount 3, i runs 0, 1, 2 and visits the first, second and third
                ' attributes in turn.
                For i = 0 To .AttributeCount - 1
                    .MoveToNextAttribute()
                    ' Attributes are matched by exact name against the DatId constants, and names
                    ' with no Case are passed over without error.
                    Select Case .Name
                        Case DatId.WrtPlb
                            ' CBool accepts "True"/"False" in any letter case and numeric text, so
                            ' "1" gives True and "0" gives False. Other text throws, which sends
                            ' control to the Catch and leaves the remaining settings unread.
                            UsrPref.Wzrd.WrtPlb = CBool(.Value)
                        Case DatId.eMail
                            UsrPref.Wzrd.eMail = CBool(.Value)
                        Case DatId.plbName
                            UsrPref.Wzrd.plbName = .Value
                        Case DatId.CadType
                            UsrPref.Wzrd.CadType = .Value
                        Case DatId.AllChkOut
                            UsrPref.Wzrd.CheckoutAll = CBool(.Value)
                    End Select
                Next
                ' Read from an attribute node moves on to the next node after the start tag, so
                ' the attribute pass above does not need to return to the element first. The loop
                ' also ends quietly if the stream runs out, and that case still returns False.
                Do While .Read
                    ' nType is not declared here but shared at module level, so its value after
                    ' this call reflects the last node read.
                    nType = .NodeType
                    If nType = Xml.XmlNodeType.Element Then
                        ' Only the child elements listed below are read. Any other element, along
                        ' with text and nested content, is passed over by the next Read without
                        ' any effect on UsrPref.
                        Select Case .Name
                            Case DatId.AllOpt
                                ' This leaves the reader on the child's last attribute, and the
                                ' outer Read then continues from there to the next node.
                                For i = 0 To .AttributeCount - 1
                                    .MoveToNextAttribute()
                                    Select Case .Name
                                        Case DatId.LPChkOut
                                            UsrPref.Wzrd.CadTool.Allegro.LpCheckOut = CBool(.Value)
                                        Case DatId.MPChkOut
                                            UsrPref.Wzrd.CadTool.Allegro.MpCheckOut = CBool(.Value)
                                        Case DatId.CdTlAutoRn
                                            UsrPref.Wzrd.CadTool.Allegro.AutoRn = CBool(.Value)
                                        Case DatId.FileCase
                                            UsrPref.Wzrd.CadTool.Allegro.FileCase = CBool(.Value)
                                        Case DatId.NoGraph
                                            UsrPref.Wzrd.CadTool.Allegro.NoGraph = CBool(.Value)
                                        Case DatId.CdToolVer
                                            UsrPref.Wzrd.CadTool.Allegro.Ver = .Value
                                        Case DatId.ScrptDir
                                            UsrPref.Wzrd.CadTool.Allegro.ScrptDir = .Value
                                        ' Allegro layer slots 1 to 7 are filled from LyrID indexes
                                        ' 5, 6, 7, 9, 11, 13 and 14. Slot 0 is never assigned here
                                        ' and keeps whatever value it already had.
                                        Case DatId.LyrID(5)
                                            UsrPref.Wzrd.CadTool.Allegro.LyrNames(1) = .Value
                                        Case DatId.LyrID(6)
                                            UsrPref.Wzrd.CadTool.Allegro.LyrNames(2) = .Value
                                        Case DatId.LyrID(7)
                                            UsrPref.Wzrd.CadTool.Allegro.LyrNames(3) = .Value
                                        Case DatId.LyrID(9)
                                            UsrPref.Wzrd.CadTool.Allegro.LyrNames(4) = .Value
                                        Case DatId.LyrID(11)
                                            UsrPref.Wzrd.CadTool.Allegro.LyrNames(5) = .Value
                                        Case DatId.LyrID(13)
                                            UsrPref.Wzrd.CadTool.Allegro.LyrNames(6) = .Value
                                        Case DatId.LyrID(14)
                                            UsrPref.Wzrd.CadTool.Allegro.LyrNames(7) = .Value
                                    End Select
                                Next
                            Case DatId.BstaOpt
                                For i = 0 To .AttributeCount - 1
                                    .MoveToNextAttribute()
                                    Select Case .Name
                                        Case DatId.LPChkOut
                                            UsrPref.Wzrd.CadTool.BoardStation.LpCheckOut = CBool(.Value)
                                        Case DatId.MPChkOut
                                            UsrPref.Wzrd.CadTool.BoardStation.MpCheckOut = CBool(.Value)
                                        Case DatId.LibDir
                                            UsrPref.Wzrd.CadTool.BoardStation.LibDir = .Value
                                        ' BoardStation uses slots 0 to 8. LyrID(0) and LyrID(4) go
                                        ' in first, followed by the same seven LyrID indexes that
                                        ' Allegro uses, so each of those indexes lands one slot
                                        ' higher than in Allegro.
                                        Case DatId.LyrID(0)
                                            UsrPref.Wzrd.CadTool.BoardStation.LyrNames(0) = .Value
                                        Case DatId.LyrID(4)
                                            UsrPref.Wzrd.CadTool.BoardStation.LyrNames(1) = .Value
                                        Case DatId.LyrID(5)
                                            UsrPref.Wzrd.CadTool.BoardStation.LyrNames(2) = .Value
                                        Case DatId.LyrID(6)
                                            UsrPref.Wzrd.CadTool.BoardStation.LyrNames(3) = .Value
                                        Case DatId.LyrID(7)
                                            UsrPref.Wzrd.CadTool.BoardStation.LyrNames(4) = .Value
                                        Case DatId.LyrID(9)
                                            UsrPref.Wzrd.CadTool.BoardStation.LyrNames(5) = .Value
                                        Case DatId.LyrID(11)
                                            UsrPref.Wzrd.CadTool.BoardStation.LyrNames(6) = .Value
                                        Case DatId.LyrID(13)
                                            UsrPref.Wzrd.CadTool.BoardStation.LyrNames(7) = .Value
                                        Case DatId.LyrID(14)
                                            UsrPref.Wzrd.CadTool.BoardStation.LyrNames(8) = .Value
                                    End Select
                                Next
                            ' Only the two checkout flags and LibDir are taken for Expedition. Any
                            ' layer attributes on this element are ignored.
                            Case DatId.ExpOpt
                                For i = 0 To .AttributeCount - 1
                                    .MoveToNextAttribute()
                                    Select Case .Name
                                        Case DatId.LPChkOut
                                            UsrPref.Wzrd.CadTool.Expedition.LpCheckOut = CBool(.Value)
                                        Case DatId.MPChkOut
                                            UsrPref.Wzrd.CadTool.Expedition.MpCheckOut = CBool(.Value)
                                        Case DatId.LibDir
                                            UsrPref.Wzrd.CadTool.Expedition.LibDir = .Value
                                    End Select
                                Next
                            ' Uses the same layer mapping as Allegro, also leaving slot 0
                            ' untouched, but reads no FileCase attribute.
                            Case DatId.OrcPOpt
                                For i = 0 To .AttributeCount - 1
                                    .MoveToNextAttribute()
                                    Select Case .Name
                                        Case DatId.LPChkOut
                                            UsrPref.Wzrd.CadTool.Orcad_PCB.LpCheckOut = CBool(.Value)
                                        Case DatId.MPChkOut
                                            UsrPref.Wzrd.CadTool.Orcad_PCB.MpCheckOut = CBool(.Value)
                                        Case DatId.CdTlAutoRn
                                            UsrPref.Wzrd.CadTool.Orcad_PCB.AutoRn = CBool(.Value)
                                        Case DatId.NoGraph
                                            UsrPref.Wzrd.CadTool.Orcad_PCB.NoGraph = CBool(.Value)
                                        Case DatId.CdToolVer
                                            UsrPref.Wzrd.CadTool.Orcad_PCB.Ver = .Value
                                        Case DatId.ScrptDir
                                            UsrPref.Wzrd.CadTool.Orcad_PCB.ScrptDir = .Value
                                        Case DatId.LyrID(5)
                                            UsrPref.Wzrd.CadTool.Orcad_PCB.LyrNames(1) = .Value
                                        Case DatId.LyrID(6)
                                            UsrPref.Wzrd.CadTool.Orcad_PCB.LyrNames(2) = .Value
                                        Case DatId.LyrID(7)
                                            UsrPref.Wzrd.CadTool.Orcad_PCB.LyrNames(3) = .Value
                                        Case DatId.LyrID(9)
                                            UsrPref.Wzrd.CadTool.Orcad_PCB.LyrNames(4) = .Value
                                        Case DatId.LyrID(11)
                                            UsrPref.Wzrd.CadTool.Orcad_PCB.LyrNames(5) = .Value
                                        Case DatId.LyrID(13)
                                            UsrPref.Wzrd.CadTool.Orcad_PCB.LyrNames(6) = .Value
                                        Case DatId.LyrID(14)
                                            UsrPref.Wzrd.CadTool.Orcad_PCB.LyrNames(7) = .Value
                                    End Select
                                Next
                            Case DatId.PadsOpt
                                For i = 0 To .AttributeCount - 1
                                    .MoveToNextAttribute()
                                    Select Case .Name
                                        Case DatId.LPChkOut
                                            UsrPref.Wzrd.CadTool.Pads.LpCheckOut = CBool(.Value)
                                        Case DatId.MPChkOut
                                            UsrPref.Wzrd.CadTool.Pads.MpCheckOut = CBool(.Value)
                                        Case DatId.CdToolVer
                                            UsrPref.Wzrd.CadTool.Pads.Ver = .Value
                                        Case DatId.LibDir
                                            UsrPref.Wzrd.CadTool.Pads.LibDir = .Value
                                        Case DatId.LibName
                                            UsrPref.Wzrd.CadTool.Pads.LibName = .Value
                                        Case DatId.Ptype
                                            UsrPref.Wzrd.CadTool.Pads.ImportPtype = CBool(.Value)
                                        Case DatId.Decal
                                            UsrPref.Wzrd.CadTool.Pads.ImportDecal = CBool(.Value)
                                        Case DatId.EtxLyr
                                            UsrPref.Wzrd.CadTool.Pads.ExtLyr = CBool(.Value)
                                        ' Pads layer slots 0 to 11 interleave the LyrID attributes
                                        ' with PMB, SSB, ADB, SilkRefDes and SilkType, so the
                                        ' position of each entry in LyrNos is fixed by this Case
                                        ' list rather than by the LyrID index.
                                        Case DatId.LyrID(5)
                                            UsrPref.Wzrd.CadTool.Pads.LyrNos(0) = .Value
                                        Case DatId.LyrID(6)
                                            UsrPref.Wzrd.CadTool.Pads.LyrNos(1) = .Value
                                        Case DatId.LyrID(7)
                                            UsrPref.Wzrd.CadTool.Pads.LyrNos(2) = .Value
                                        Case DatId.PMB
                                            UsrPref.Wzrd.CadTool.Pads.LyrNos(3) = .Value
                                        Case DatId.LyrID(9)
                                            UsrPref.Wzrd.CadTool.Pads.LyrNos(4) = .Value
                                        Case DatId.SSB
                                            UsrPref.Wzrd.CadTool.Pads.LyrNos(5) = .Value
                                        Case DatId.LyrID(11)
                                            UsrPref.Wzrd.CadTool.Pads.LyrNos(6) = .Value
                                        Case DatId.ADB
                                            UsrPref.Wzrd.CadTool.Pads.LyrNos(7) = .Value
                                        Case DatId.LyrID(13)
                                            UsrPref.Wzrd.CadTool.Pads.LyrNos(8) = .Value
                                        Case DatId.LyrID(14)
                                            UsrPref.Wzrd.CadTool.Pads.LyrNos(9) = .Value
                                        Case DatId.SilkRefDes
                                            UsrPref.Wzrd.CadTool.Pads.LyrNos(10) = .Value
                                        Case DatId.SilkType
                                            UsrPref.Wzrd.CadTool.Pads.LyrNos(11) = .Value
                                        Case DatId.AlphaLoc
                                            ' CInt parses the text as a number and rounds half to
                                            ' even, so "2.5" becomes 2 and "3.5" becomes 4.
                                            ' Non-numeric text throws and ends the read through
                                            ' the Catch.
                                            UsrPref.Wzrd.CadTool.Pads.AlphaLoc = CInt(.Value)
                                    End Select
                                Next
                            ' Pads_Ascii uses the same twelve-slot layer layout and AlphaLoc
                            ' handling as Pads, but has no checkout, LibName, Ptype or Decal
                            ' attributes.
                            Case DatId.PascOpt
                                For i = 0 To .AttributeCount - 1
                                    .MoveToNextAttribute()
                                    Select Case .Name
                                        Case DatId.CdToolVer
                                            UsrPref.Wzrd.CadTool.Pads_Ascii.Ver = .Value
                                        Case DatId.LibDir
                                            UsrPref.Wzrd.CadTool.Pads_Ascii.LibDir = .Value
                                        Case DatId.EtxLyr
                                            UsrPref.Wzrd.CadTool.Pads_Ascii.ExtLyr = CBool(.Value)
                                        Case DatId.LyrID(5)
                                            UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(0) = .Value
                                        Case DatId.LyrID(6)
                                            UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(1) = .Value
                                        Case DatId.LyrID(7)
                                            UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(2) = .Value
                                        Case DatId.PMB
                                            UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(3) = .Value
                                        Case DatId.LyrID(9)
                                            UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(4) = .Value
                                        Case DatId.SSB
                                            UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(5) = .Value
                                        Case DatId.LyrID(11)
                                            UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(6) = .Value
                                        Case DatId.ADB
                                            UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(7) = .Value
                                        Case DatId.LyrID(13)
                                            UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(8) = .Value
                                        Case DatId.LyrID(14)
                                            UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(9) = .Value
                                        Case DatId.SilkRefDes
                                            UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(10) = .Value
                                        Case DatId.SilkType
                                            UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(11) = .Value
                                        Case DatId.AlphaLoc
                                            UsrPref.Wzrd.CadTool.Pads_Ascii.AlphaLoc = CInt(.Value)
                                    End Select
                                Next
                            ' For XCam only the library directory is kept.
                            Case DatId.XcamOpt
                                For i = 0 To .AttributeCount - 1
                                    .MoveToNextAttribute()
                                    Select Case .Name
                                        Case DatId.LibDir
                                            UsrPref.Wzrd.CadTool.XCam.LibDir = .Value
                                    End Select
                                Next
                       End Select
                    ElseIf nType = Xml.XmlNodeType.EndElement Then
                        ' This end tag is the only normal stop. Because an empty wizard element
                        ' produces no separate end tag, reading in that case would continue into
                        ' the following nodes until a tag with this name or the end of the stream.
                        If .Name = DatId.WzrdPref Then
                            Exit Do
                        End If
                    End If
                Loop
            End With
            ' Reached after a normal stop and also when the stream ends, so False does not by
            ' itself show that the wizard end tag was found.
            ReadWzrd = False
        Catch ex As Exception
            ' Any settings assigned before the failing attribute remain in UsrPref.Wzrd, which
            ' means a failed read can leave a mix of new and earlier values.
            ReportExceptionCatched(ex)
        End Try
    End Function
    ''' <summary>
    ''' Moves the reader past an element that is not used, stopping at the first end tag whose name
    ''' equals name, or staying on the start tag of an empty element. The reader must sit on that
    ''' element's start tag. A child with the same name would end the skip early, at the child's
    ''' own end tag.
    ''' </summary>
    Public Function ReadNothing(ByVal name As String) As Boolean
        ' The function result is never set on the normal path, so it returns the Boolean default
        ' False unless the Catch runs.
        Try
            Dim j As Integer
            With XmlReader
                ' An empty element has no separate end tag for the loop to find, so returning here
                ' stops the skip from consuming the nodes that follow it.
                If .IsEmptyElement Then Exit Function
                ' Stepping through the attributes only moves the reader's position, and the Read
                ' below continues from the last attribute just as it would from the start tag.
                For j = 0 To .AttributeCount - 1
                    .MoveToNextAttribute()
                Next
                ' Every node inside the element, at any depth, is read and passed over here, and
                ' none of its content is stored.
                Do While .Read
                    nType = .NodeType
                    If nType = Xml.XmlNodeType.Element Then
                        Dim i As Integer
                        For i = 0 To .AttributeCount - 1
                            .MoveToNextAttribute()
                        Next
                    ElseIf nType = Xml.XmlNodeType.EndElement Then
                        ' Only the name is compared, not the depth. With a child of the same name,
                        ' for example an outer A containing an inner A, the loop stops at the
                        ' inner A's end tag and leaves the outer end tag unread.
                        If .Name = name Then Exit Do
                    End If
                Loop
            End With
        Catch ex As Exception
            ReportExceptionCatched(ex)
            ' Returns True after an exception, the same failure convention that ReadWzrd uses, and
            ' leaves the reader wherever it stopped.
            ReadNothing = True
        End Try
    End Function
End Module
