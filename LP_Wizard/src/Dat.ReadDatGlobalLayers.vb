' Loads saved user preferences from an XML document into the global UsrPref structure. Loading
' goes through the shared XmlReader and the shared nType. ReadDat walks the document and hands
' each known top-level element to a section reader, and hands each package element under the
' calculator section to that package's reader. Every reader sets its result to True before it
' starts and sets it to False only after it finishes, so an exception or malformed data leaves
' True, and ReadDat then stops and reports failure. Some sections keep their values only in
' attributes and are read in a single pass. Sections with child elements are read until the next
' EndElement. The reader must be open before ReadDat runs, and CloseXmlReader releases it
' afterwards.
Partial Module Dat

  ''' <summary>
  ''' Returns True when any section reader fails and False when the whole document is read. The
  ''' result is inverted, so True means failure. Elements with unknown names at the top level are
  ''' skipped without a call.
  ''' </summary>
  Public Function ReadDat() As Boolean

    Do While XmlReader.Read()
      nType = XmlReader.NodeType
      If nType = Xml.XmlNodeType.Element Then
        Select Case XmlReader.Name

          Case DatId.NetPref
            If ReadNetwk() = True Then GoTo BaildOut
          Case DatId.plbFiles
            If ReadFiles() = True Then GoTo BaildOut
          Case DatId.GlblPref
            If ReadGlobal() = True Then GoTo BaildOut
          Case DatId.FidPref
            If ReadFiducial() = True Then GoTo BaildOut
          Case DatId.LayerPref
            If ReadLayers() = True Then GoTo BaildOut

          Case DatId.CalcPref
            ' The calculator section holds one child element per package type. This inner loop
            ' reads those children until the first EndElement it meets, then hands control back to
            ' the outer loop, which continues with the elements that follow.
            Do While XmlReader.Read()
              nType = XmlReader.NodeType
              If nType = Xml.XmlNodeType.Element Then
                Select Case XmlReader.Name
                  Case DatId.BGA : If ReadBGA() = True Then GoTo BaildOut
                  Case DatId.CAE : If ReadCAE() = True Then GoTo BaildOut
                  Case DatId.CHP : If ReadCHP() = True Then GoTo BaildOut
                  Case DatId.CHPA : If ReadCHPA() = True Then GoTo BaildOut
                  Case DatId.DFN : If ReadDFN() = True Then GoTo BaildOut
                  Case DatId.DIOSV : If ReadDIOSV() = True Then GoTo BaildOut
                  Case DatId.XTL : If ReadXTL() = True Then GoTo BaildOut
                  Case DatId.DIOSV : If ReadDIOSV() = True Then GoTo BaildOut
                  Case DatId.LCC : If ReadLCC() = True Then GoTo BaildOut
                  Case DatId.LGA : If ReadLGA() = True Then GoTo BaildOut
                  Case DatId.CGA : If ReadCGA() = True Then GoTo BaildOut
                  Case DatId.MLD : If ReadMLD() = True Then GoTo BaildOut
                  Case DatId.MLF : If ReadMLF() = True Then GoTo BaildOut
                  Case DatId.OSC : If ReadOSC() = True Then GoTo BaildOut
                  Case DatId.PLC : If ReadPLC() = True Then GoTo BaildOut
                  Case DatId.QFN : If ReadQFN() = True Then GoTo BaildOut
                  Case DatId.QFP : If ReadQFP() = True Then GoTo BaildOut
                  Case DatId.SOD : If ReadSOD() = True Then GoTo BaildOut
                  Case DatId.SOFL : If ReadSOFL() = True Then GoTo BaildOut
                  Case DatId.SOIC : If ReadSO() = True Then GoTo BaildOut
                  Case DatId.SOJ : If ReadSOJ() = True Then GoTo BaildOut
                  Case DatId.SON : If ReadSON() = True Then GoTo BaildOut
                  Case DatId.SOT : If ReadSOT() = True Then GoTo BaildOut
                  Case DatId.TOtl : If ReadTO() = True Then GoTo BaildOut

                  Case DatId.AXL : If ReadAxial() = True Then GoTo BaildOut
                  Case DatId.DIP : If ReadDip() = True Then GoTo BaildOut
                  Case DatId.DIPS : If ReadDIPS() = True Then GoTo BaildOut
                  Case DatId.PTHConnector : If ReadConn() = True Then GoTo BaildOut
                  Case DatId.ThOSC : If ReadThOSC() = True Then GoTo BaildOut
                  Case DatId.MTG : If ReadMTG() = True Then GoTo BaildOut
                  Case DatId.PGA : If ReadPGA() = True Then GoTo BaildOut
                  Case DatId.RDL : If ReadRadial() = True Then GoTo BaildOut
                  Case DatId.SIP : If ReadSip() = True Then GoTo BaildOut
                  Case DatId.TP : If ReadTP() = True Then GoTo BaildOut
                  Case DatId.Th_TO220 : If ReadTh_TO220() = True Then GoTo BaildOut
                  Case DatId.Th_TOCyl : If ReadTh_TOCyl() = True Then GoTo BaildOut

                  Case DatId.WIR : If ReadWire() = True Then GoTo BaildOut
                  Case Else
                    ' An unknown package name is passed to ReadNothing rather than stopping the
                    ' load, so the remaining packages still get read. A skip that fails ends the
                    ' load, as a failed package reader does.
                    If ReadNothing(XmlReader.Name) = True Then GoTo BaildOut
                End Select
              ElseIf nType = Xml.XmlNodeType.EndElement Then
                Exit Do
              End If
            Loop

          Case DatId.DrftPref : If ReadDraft() = True Then GoTo BaildOut
          Case DatId.WzrdPref : If ReadWzrd() = True Then GoTo BaildOut

        End Select
      End If
    Loop
    ' The reader ran out of nodes and no section reported a failure, so the load succeeded.
    Return False
BaildOut:
    ' Every failed section reader jumps here, which abandons the rest of the document.
    Return True

  End Function

  ''' <summary>
  ''' Any exception from Close is reported and not rethrown, so callers can close the reader during
  ''' error handling without risk of a second throw.
  ''' </summary>
  Public Sub CloseXmlReader(ByVal xmlReader As Xml.XmlReader)
    Try
      xmlReader.Close()
    Catch ex As Exception
      ReportExceptionCatched(ex)
    End Try

  End Sub

  ''' <summary>
  ''' Reads the network section, which lives only in the element's attributes. A value that is not a
  ''' Boolean makes CBool throw, and the function returns True.
  ''' </summary>
  Public Function ReadNetwk() As Boolean
    Dim i As Integer

    ReadNetwk = True
    Try
      For i = 0 To XmlReader.AttributeCount - 1
        ' When the reader sits on an element, MoveToNextAttribute moves to the first attribute.
        ' Later calls step through the remaining attributes, one per loop pass, so the loop count
        ' matches AttributeCount.
        XmlReader.MoveToNextAttribute()
        Select Case XmlReader.Name
          Case DatId.Chk4Updt.Trim
            UsrPref.Netwk.AutoChk = CBool(XmlReader.Value)
        End Select
      Next

      ReadNetwk = False
    Catch ex As Exception
      ReportExceptionCatched(ex)
    End Try

  End Function

  ''' <summary>
  ''' Collects plugin file names in document order into UsrPref.Glbl.plbFiles and grows the array by
  ''' one for each entry. When there are no entries, the existing array is left untouched.
  ''' </summary>
  Public Function ReadFiles() As Boolean
    Dim i As Integer

    ReadFiles = True

    Try
      i = 0
      Do While XmlReader.Read()
        nType = XmlReader.NodeType
        If nType = Xml.XmlNodeType.Element Then
          Select Case XmlReader.Name
            Case DatId.PlbFile
              ' Only the first attribute is checked. When that attribute is not the name
              ' attribute, the function returns True at once, and ReadDat then stops the load.
              XmlReader.MoveToNextAttribute()
              If XmlReader.Name = DatId.Name Then
                ' ReDim Preserve keeps the names already read. After three entries, for example,
                ' the upper bound is 2 and i is 3.
                ReDim Preserve UsrPref.Glbl.plbFiles(i)
                UsrPref.Glbl.plbFiles(i) = XmlReader.Value
                i = i + 1
              Else
                Return True
              End If
          End Select
        ElseIf nType = Xml.XmlNodeType.EndElement Then
          Exit Do
        End If
      Loop
      ReadFiles = False
    Catch ex As Exception
      ReportExceptionCatched(ex)
    End Try

  End Function

  ''' <summary>
  ''' Reads the global attributes first and then any attribute groups nested inside the element. A
  ''' conversion failure on any value returns True.
  ''' </summary>
  Public Function ReadGlobal() As Boolean
    Dim i As Integer

    ReadGlobal = True
    Try
      For i = 0 To XmlReader.AttributeCount - 1
        XmlReader.MoveToNextAttribute()
        Select Case XmlReader.Name
          Case DatId.Units : UsrPref.Glbl.Unit.CurrentUnit = CInt(XmlReader.Value)
          Case DatId.HinName : UsrPref.Glbl.HinName = CBool(XmlReader.Value)
          Case DatId.UsrGlbl : UsrPref.Rule.Dflt = CBool(XmlReader.Value)
          Case DatId.Gmin : UsrPref.Rule.minG = CDbl(XmlReader.Value)
          Case DatId.Gtmin : UsrPref.Rule.minGt = CDbl(XmlReader.Value)
          Case DatId.SilkSpc : UsrPref.Rule.Silk2Pad = CDbl(XmlReader.Value)
          Case DatId.Web : UsrPref.Rule.SMWebMin = CDbl(XmlReader.Value)
          ' Any stored value other than the Block shape label, including an empty one, selects the
          ' contour gang-mask shape.
          Case DatId.GangMask : If XmlReader.Value = Shape.Block.Label Then UsrPref.Rule.GangMskShp = eGangMaskShp.Block Else UsrPref.Rule.GangMskShp = eGangMaskShp.Contour
          Case DatId.TrmAtK : UsrPref.Rule.TrmAtK = CDbl(XmlReader.Value)
          Case DatId.GlblEnv : UsrPref.Glbl.iEnv = CInt(XmlReader.Value)
          ' Only slot 3 of the suffix array is loaded from the file. The other slots keep the
          ' values they already had.
          Case DatId.eSufx : UsrPref.Glbl.eSufx(3) = XmlReader.Value
          Case DatId.GlblFabLvl : UsrPref.Glbl.iFabLvl = CInt(XmlReader.Value)
          Case DatId.fSufx : UsrPref.Glbl.fSufx(3) = XmlReader.Value
          Case DatId.WarnUnsavedCalcExit : UsrPref.Glbl.WarnUnsavedCalcExit = CBool(XmlReader.Value)
        End Select
      Next
      ' i is shared by every attribute group in the section, so entries from several groups are
      ' appended one after another into a single array.
      i = 0
      Do While XmlReader.Read()
        nType = XmlReader.NodeType
        If nType = Xml.XmlNodeType.Element Then
          Select Case XmlReader.Name
            Case DatId.Attribs
              Do While XmlReader.Read()
                nType = XmlReader.NodeType
                If nType = Xml.XmlNodeType.Element Then
                  Select Case XmlReader.Name
                    Case DatId.Attrib
                      ReDim Preserve UsrPref.Glbl.Attribs(i)
                      ' The order of the attributes matters here. The first attribute is taken as
                      ' the name and the second as the include flag, whatever their names are.
                      XmlReader.MoveToNextAttribute()
                      UsrPref.Glbl.Attribs(i).Name = XmlReader.Value
                      XmlReader.MoveToNextAttribute()
                      UsrPref.Glbl.Attribs(i).include = CBool(XmlReader.Value)
                      i += 1
                  End Select
                ElseIf nType = Xml.XmlNodeType.EndElement Then
                  ' The EndElement of a group ends only this inner loop. The outer loop goes on
                  ' until the EndElement of the global section.
                  Exit Do
                End If
              Loop
          End Select
        ElseIf nType = Xml.XmlNodeType.EndElement Then
          Exit Do
        End If
      Loop

      ReadGlobal = False
    Catch ex As Exception
      ReportExceptionCatched(ex)
    End Try

  End Function

  ''' <summary>
  ''' Reads fiducial settings from attributes. The shape is kept as raw text, while sizes and the
  ''' rotation are converted to numbers.
  ''' </summary>
  Public Function ReadFiducial() As Boolean
    Dim i As Integer

    ReadFiducial = True
    Try
      For i = 0 To XmlReader.AttributeCount - 1
        XmlReader.MoveToNextAttribute()
        Select Case XmlReader.Name
          Case DatId.FidLandSize : UsrPref.Fiducial.Land = CDbl(XmlReader.Value)
          Case DatId.FidMaskSize : UsrPref.Fiducial.Mask = CDbl(XmlReader.Value)
          Case DatId.FidKptSize : UsrPref.Fiducial.KpOut = CDbl(XmlReader.Value)
          Case DatId.FidLndShp : UsrPref.Fiducial.Shape = XmlReader.Value
          Case DatId.FidLndRot : UsrPref.Fiducial.Rot = CInt(XmlReader.Value)
          Case DatId.FidBgaAdd : UsrPref.Fiducial.BGAAdd = CDbl(XmlReader.Value)
          Case DatId.FidQfpAdd : UsrPref.Fiducial.QFPAdd = CDbl(XmlReader.Value)
        End Select
      Next

      ReadFiducial = False
    Catch ex As Exception
      ReportExceptionCatched(ex)
    End Try

  End Function

  ''' <summary>
  ''' Reads one "preference" child element per layer. Each layer's name is matched against
  ''' DatId.LyrID, and the colors read are stored in UsrPref.Lyr at every matching index. A name
  ''' with no match is ignored.
  ''' </summary>
  Public Function ReadLayers() As Boolean
    Dim RGBA() As String
    Dim i As Integer
    Dim j As Integer
    Dim LyrOpt As Globals.sLyrOpt
    Dim Name As String : Name = ""
    ReadLayers = True
    LyrOpt = Nothing
    Try
      Do While XmlReader.Read()
        nType = XmlReader.NodeType
        If nType = Xml.XmlNodeType.Element Then
          Select Case XmlReader.Name
            Case "preference"
              For i = 0 To XmlReader.AttributeCount - 1
                XmlReader.MoveToNextAttribute()
                Select Case XmlReader.Name
                  Case DatId.Name : Name = XmlReader.Value
                  Case DatId.LyrDispCol
                    ' Colors are stored as comma-separated integers in the order A,R,G,B. For
                    ' example, "255,0,128,0" gives A=255, R=0, G=128, B=0. With fewer than four
                    ' parts, the index access throws and the function returns True.
                    RGBA = (XmlReader.Value).Split(","c)
                    LyrOpt.DispCol.A = CInt(RGBA(0))
                    LyrOpt.DispCol.R = CInt(RGBA(1))
                    LyrOpt.DispCol.G = CInt(RGBA(2))
                    LyrOpt.DispCol.B = CInt(RGBA(3))
                  Case DatId.LyrPtrCol
                    RGBA = (XmlReader.Value).Split(","c)
                    LyrOpt.PtrCol.A = CInt(RGBA(0))
                    LyrOpt.PtrCol.R = CInt(RGBA(1))
                    LyrOpt.PtrCol.G = CInt(RGBA(2))
                    LyrOpt.PtrCol.B = CInt(RGBA(3))
                End Select
              Next
              ' The match is tested only after all attributes are read, so the name attribute may
              ' come before or after the color attributes.
              For j = 0 To UBound(DatId.LyrID)
                If Name = DatId.LyrID(j) Then UsrPref.Lyr(j) = LyrOpt
              Next
          End Select
        ElseIf nType = Xml.XmlNodeType.EndElement Then
          Exit Do
        End If
      Loop
      ReadLayers = False
    Catch ex As Exception
      ReportExceptionCatched(ex)
    End Try

  End Function

  ''' <summary>
  ''' Reads the drafting attributes for silkscreen, assembly, mask, courtyard and body outline. Each
  ''' value is converted to the type of the field it fills, and any value that fails to convert
  ''' makes the function return True.
  ''' </summary>
  Public Function ReadDraft() As Boolean
    Dim i As Integer

    ReadDraft = True
    Try
      For i = 0 To XmlReader.AttributeCount - 1
        XmlReader.MoveToNextAttribute()
        Select Case XmlReader.Name
          Case DatId.UsrDrft.Trim : UsrPref.Draft.Dflt = CBool(XmlReader.Value)
          Case DatId.SilkLnW.Trim : UsrPref.Draft.SilkLn = CDbl(XmlReader.Value)
          Case DatId.SilkTxtH.Trim : UsrPref.Draft.SilkTxt.H = CDbl(XmlReader.Value)
          Case DatId.SilkTxtR.Trim : UsrPref.Draft.SilkTxt.Ratio = CDbl(XmlReader.Value)
          Case DatId.SilkMap : UsrPref.Draft.SilkMap = CInt(XmlReader.Value)
          Case DatId.SilkRnd : UsrPref.Draft.SilkRnd = CDbl(XmlReader.Value)
          Case DatId.AsyLnW.Trim : UsrPref.Draft.AsyLn = CDbl(XmlReader.Value)
          Case DatId.AssyTxtHmin.Trim : UsrPref.Draft.AssyTxt.Hmin = CDbl(XmlReader.Value)
          Case DatId.AssyTxtHmax.Trim : UsrPref.Draft.AssyTxt.Hmax = CDbl(XmlReader.Value)
          Case DatId.AssyTxtR.Trim : UsrPref.Draft.AssyTxt.Ratio = CDbl(XmlReader.Value)
          Case DatId.AssyMap : UsrPref.Draft.AssyMap = CInt(XmlReader.Value)
          Case DatId.AssyRnd : UsrPref.Draft.AssyRnd = CDbl(XmlReader.Value)
          Case DatId.SmaskT.Trim : UsrPref.Draft.SmaskT = CDbl(XmlReader.Value)
          Case DatId.PmaskT.Trim : UsrPref.Draft.PmaskT = CDbl(XmlReader.Value)
          Case DatId.CYLnW.Trim : UsrPref.Draft.CyLn = CDbl(XmlReader.Value)
          Case DatId.BdyLnW.Trim : UsrPref.Draft.BdyOtl = CDbl(XmlReader.Value)
          Case DatId.XonCY.Trim : UsrPref.Draft.XonCY = CBool(XmlReader.Value)
        End Select
      Next

      ReadDraft = False
    Catch ex As Exception
      ReportExceptionCatched(ex)
    End Try

  End Function
End Module
