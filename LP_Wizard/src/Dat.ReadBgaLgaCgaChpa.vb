' Loads the BGA, LGA, CGA and CHPA calculation preferences into UsrPref.Calc from the shared
' XmlReader, which the caller must already have placed on the matching section element. Each
' reader first takes the section element's own attributes (library names). It then reads nodes
' forward until that section's end tag, writing each attribute it recognizes into the preference
' structure and skipping any others. BGA, LGA and CGA rebuild their procedure arrays and fill a
' table of rows from nested child elements, while CHPA writes flat settings into proc entries 0
' and 1, which must already exist. All four use the module-level XmlReader and nType, stop with
' the reader on the section's end tag, and return False on success or True after reporting an
' exception.
Imports System.Xml
Imports System.Math
Imports LP_Wizard.Globals
Imports LP_Wizard.Utilities

Partial Module Dat

#Region "Calc"

#Region "BGA"
    ''' <summary>
    ''' Reads the BGA section. The BC child fills proc(0), the BN child fills proc(1), and each
    ''' carries its own table of rows. Ret starts True and is cleared only when the loops finish
    ''' without an exception, so callers get False for success. They get True after a parse or
    ''' conversion failure, such as CInt on a non-numeric TableSize.
    ''' </summary>
    Public Function ReadBGA() As Boolean
        Dim pi As Integer, i As Integer, vi As Integer
        Dim Ret As Boolean = True
        Try
            ' Every leading-dot name below belongs to UsrPref.Calc.BGA, so parsed values go
            ' straight into the user preferences.
            With UsrPref.Calc.BGA
                ' ----- read attributes -----
                For pi = 0 To XmlReader.AttributeCount - 1
                    ' The reader starts on the section element, and each MoveToNextAttribute steps
                    ' to the next attribute in document order. One step per pass means the loop
                    ' count only has to match AttributeCount. Here pi is just a counter.
                    XmlReader.MoveToNextAttribute()
                    Select Case XmlReader.Name
                        ' Both names are accepted for the read library, so either spelling in the
                        ' file fills DfltRLib.
                        Case DatId.DfltLib, DatId.DfltRLib
                            .DfltRLib = XmlReader.Value
                        Case DatId.DfltWLib
                            .DfltWLib = XmlReader.Value
                    End Select
                Next
                ' Replaces the procedures with two fresh entries: 0 for BC and 1 for BN. Without
                ' Preserve, any tables read earlier are discarded.
                ReDim .proc(1)
                ' ----- read BC, BN procedures -----
                While XmlReader.Read()
                    ' nType is shared module state, not a local, so it is overwritten on every
                    ' Read.
                    nType = XmlReader.NodeType
                    If nType = XmlNodeType.Element Then
                        ' Picks the target procedure from the element name. An element matching
                        ' neither name leaves pi at whatever value it already held.
                        Select Case XmlReader.Name
                            Case DatId.TermBC
                                pi = 0
                            Case DatId.TermBN
                                pi = 1
                        End Select
                        ' -----  Process attributes 
                        For vi = 0 To XmlReader.AttributeCount - 1
                            XmlReader.MoveToNextAttribute()
                            Select Case XmlReader.Name
                                Case DatId.UsrCalc
                                    .proc(pi).Dflt = CBool(XmlReader.Value)
                                Case DatId.TableSize
                                    .proc(pi).TableSize = CInt(XmlReader.Value)
                            End Select
                        Next
                        ' Sizes the row table from TableSize, which this element has just supplied
                        ' or the entry already held. An upper bound of TableSize gives TableSize+1
                        ' slots, so TableSize=3 allows indices 0 to 3.
                        ReDim .proc(pi).Proc(.proc(pi).TableSize)
                        ' vi is reused as the row index. Starting at -1 makes the first child row
                        ' land at index 0.
                        vi = -1
                        While XmlReader.Read()
                            nType = XmlReader.NodeType
                            If nType = XmlNodeType.Element Then
                                ' ---- Process attributes ------
                                vi = vi + 1
                                ' Each child element is one row, counted by vi. With TableSize=3,
                                ' four rows fill indices 0 to 3, and a fifth would index past the
                                ' array. The resulting exception is reported by the Catch below,
                                ' and the function returns True.
                                For i = 0 To XmlReader.AttributeCount - 1
                                    XmlReader.MoveToNextAttribute()
                                    Select Case XmlReader.Name
                                        Case DatId.BallSize
                                            ' BallSize is the key value of the row; the fields
                                            ' that follow are the settings for that size.
                                            .proc(pi).Proc(vi).BallSize = CDbl(XmlReader.Value)
                                        Case DatId.BallAdj
                                            .proc(pi).Proc(vi).Setting.BallAdj = CInt(XmlReader.Value)

                                        Case DatId.LandvarM
                                            ' The land variation is kept as separate minus and
                                            ' plus values, each read from its own attribute.
                                            .proc(pi).Proc(vi).Setting.LandVar.minus = CDbl(XmlReader.Value)
                                        Case DatId.LandVarP
                                            .proc(pi).Proc(vi).Setting.LandVar.plus = CDbl(XmlReader.Value)

                                        Case DatId.XYrnd
                                            .proc(pi).Proc(vi).Setting.XYrnd = CDbl(XmlReader.Value)

                                        ' Smask sets both axes, and a later SmaskX or SmaskY on
                                        ' the same element overrides one of them, because
                                        ' attributes are applied in document order. For example,
                                        ' Smask=0.05 followed by SmaskX=0.07 leaves X=0.07 and
                                        ' Y=0.05, whereas SmaskX first would be overwritten to
                                        ' 0.05.
                                        Case DatId.Smask
                                            .proc(pi).Proc(vi).Setting.SolderMaskX = CDbl(XmlReader.Value)
                                            .proc(pi).Proc(vi).Setting.SolderMaskY = CDbl(XmlReader.Value)
                                        Case DatId.SmaskX
                                            .proc(pi).Proc(vi).Setting.SolderMaskX = CDbl(XmlReader.Value)
                                        Case DatId.SmaskY
                                            .proc(pi).Proc(vi).Setting.SolderMaskY = CDbl(XmlReader.Value)

                                        Case DatId.PmaskXu
                                            ' Only the X paste value is read for rows here; no Y
                                            ' paste attribute is handled.
                                            .proc(pi).Proc(vi).Setting.PasteMaskX = CDbl(XmlReader.Value)
                                        Case DatId.CYX
                                            .proc(pi).Proc(vi).Setting.CYX = CDbl(XmlReader.Value)

                                    End Select
                                Next

                            ElseIf nType = XmlNodeType.EndElement AndAlso
                                   (XmlReader.Name = DatId.TermBC Or XmlReader.Name = DatId.TermBN) Then
                                ' The row loop ends at the closing BC or BN tag. Control then
                                ' returns to the outer loop, which looks for the next procedure or
                                ' the BGA end tag.
                                Exit While
                            End If
                        End While
                    ElseIf nType = XmlNodeType.EndElement AndAlso XmlReader.Name = DatId.BGA Then
                        ' Stops on the section's end tag, leaving the reader positioned there for
                        ' the caller.
                        Exit While
                    End If
                End While
            End With
            ' Reached only when no exception was thrown, which is why False means a complete read.
            Ret = False
        Catch ex As Exception
            ' The exception is reported and not rethrown. Values parsed before the failure stay in
            ' UsrPref.
            ReportExceptionCatched(ex)
        End Try
        Return Ret
    End Function
#End Region

#Region "LGA"
    ''' <summary>
    ''' Reads the LGA section into the single procedure proc(0). Every child element of the section
    ''' is treated as that procedure, so each one resizes the same row table and only the last one's
    ''' rows remain. The return convention matches ReadBGA: False means success.
    ''' </summary>
    Public Function ReadLGA() As Boolean
        Dim pi As Integer, i As Integer, vi As Integer
        Dim Ret As Boolean = True
        Try
            With UsrPref.Calc.LGA
                ' ----- read attributes -----
                For pi = 0 To XmlReader.AttributeCount - 1
                    XmlReader.MoveToNextAttribute()
                    Select Case XmlReader.Name
                        Case DatId.DfltLib, DatId.DfltRLib
                            .DfltRLib = XmlReader.Value
                        Case DatId.DfltWLib
                            .DfltWLib = XmlReader.Value
                    End Select
                Next
                ' One entry only; index 0 is the sole LGA procedure.
                ReDim .proc(0)
                pi = -1
                ' ----- read LGA procedures -----
                While XmlReader.Read()
                    nType = XmlReader.NodeType
                    If nType = XmlNodeType.Element Then
                        ' Any element name is accepted as the procedure, unlike the BC/BN switch
                        ' in ReadBGA.
                        pi = 0
                        ' ----- Process attributes -----
                        For vi = 0 To XmlReader.AttributeCount - 1
                            XmlReader.MoveToNextAttribute()
                            Select Case XmlReader.Name
                                Case DatId.UsrCalc
                                    .proc(pi).Dflt = CBool(XmlReader.Value)
                                Case DatId.TableSize
                                    .proc(pi).TableSize = CInt(XmlReader.Value)
                            End Select
                        Next
                        ReDim .proc(pi).Proc(.proc(pi).TableSize)
                        vi = -1
                        While XmlReader.Read()
                            nType = XmlReader.NodeType
                            If nType = XmlNodeType.Element Then
                                ' ----- process attribute -----
                                vi = vi + 1
                                For i = 0 To XmlReader.AttributeCount - 1
                                    XmlReader.MoveToNextAttribute()
                                    Select Case XmlReader.Name
                                        Case DatId.LeadSize
                                            ' LeadSize is stored in the BallSize field, so LGA
                                            ' rows share the row layout used for BGA.
                                            .proc(pi).Proc(vi).BallSize = CDbl(XmlReader.Value)
                                        Case DatId.BallAdj
                                            .proc(pi).Proc(vi).Setting.BallAdj = CInt(XmlReader.Value)

                                        Case DatId.LandvarM
                                            .proc(pi).Proc(vi).Setting.LandVar.minus = CDbl(XmlReader.Value)
                                        Case DatId.LandVarP
                                            .proc(pi).Proc(vi).Setting.LandVar.plus = CDbl(XmlReader.Value)

                                        Case DatId.XYrnd
                                            .proc(pi).Proc(vi).Setting.XYrnd = CDbl(XmlReader.Value)

                                        Case DatId.Smask
                                            .proc(pi).Proc(vi).Setting.SolderMaskX = CDbl(XmlReader.Value)
                                            .proc(pi).Proc(vi).Setting.SolderMaskY = CDbl(XmlReader.Value)
                                        Case DatId.SmaskX
                                            .proc(pi).Proc(vi).Setting.SolderMaskX = CDbl(XmlReader.Value)
                                        Case DatId.SmaskY
                                            .proc(pi).Proc(vi).Setting.SolderMaskY = CDbl(XmlReader.Value)

                                        Case DatId.PmaskXu
                                            .proc(pi).Proc(vi).Setting.PasteMaskX = CDbl(XmlReader.Value)
                                        Case DatId.CYX
                                            .proc(pi).Proc(vi).Setting.CYX = CDbl(XmlReader.Value)

                                    End Select
                                Next
                            ElseIf nType = XmlNodeType.EndElement Then
                                ' Any end tag stops the row loop, not just the procedure's own.
                                ' Rows are therefore expected as empty elements, and a row with
                                ' its own end tag would close the table after that row.
                                Exit While
                            End If
                        End While
                    ElseIf nType = XmlNodeType.EndElement AndAlso XmlReader.Name = DatId.LGA Then
                        ' Stops on the LGA end tag and leaves the reader there.
                        Exit While
                    End If
                End While
            End With
            ' Cleared only after a full pass without an exception.
            Ret = False
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
        Return Ret
    End Function
#End Region

#Region "CGA"
    ''' <summary>
    ''' Reads the CGA section with the same structure and attribute set as ReadLGA. The only
    ''' differences are the target, UsrPref.Calc.CGA, and the end tag that stops the outer loop.
    ''' </summary>
    Public Function ReadCGA() As Boolean
        Dim pi As Integer, i As Integer, vi As Integer
        Dim Ret As Boolean = True
        Try

            With UsrPref.Calc.CGA
                ' ----- read attributes -----
                For pi = 0 To XmlReader.AttributeCount - 1
                    XmlReader.MoveToNextAttribute()
                    Select Case XmlReader.Name
                        Case DatId.DfltLib, DatId.DfltRLib
                            .DfltRLib = XmlReader.Value
                        Case DatId.DfltWLib
                            .DfltWLib = XmlReader.Value
                    End Select
                Next
                ' A single procedure; every child element of the section writes to proc(0).
                ReDim .proc(0)
                pi = -1
                ' ----- read CGA procedures -----
                While XmlReader.Read()
                    nType = XmlReader.NodeType
                    If nType = XmlNodeType.Element Then
                        pi = 0
                        ' ----- process attributes -----
                        For vi = 0 To XmlReader.AttributeCount - 1
                            XmlReader.MoveToNextAttribute()
                            Select Case XmlReader.Name
                                Case DatId.UsrCalc
                                    .proc(pi).Dflt = CBool(XmlReader.Value)
                                Case DatId.TableSize
                                    .proc(pi).TableSize = CInt(XmlReader.Value)
                            End Select
                        Next
                        ' The row table gets TableSize+1 slots and discards earlier rows, so
                        ' TableSize=2 accepts rows 0, 1 and 2.
                        ReDim .proc(pi).Proc(.proc(pi).TableSize)
                        vi = -1
                        While XmlReader.Read()
                            nType = XmlReader.NodeType
                            If nType = XmlNodeType.Element Then
                                ' ----- process attribute -----
                                vi = vi + 1
                                For i = 0 To XmlReader.AttributeCount - 1
                                    XmlReader.MoveToNextAttribute()
                                    Select Case XmlReader.Name
                                        Case DatId.LeadSize
                                            ' As in LGA, the lead size is stored in BallSize.
                                            .proc(pi).Proc(vi).BallSize = CDbl(XmlReader.Value)
                                        Case DatId.BallAdj
                                            .proc(pi).Proc(vi).Setting.BallAdj = CInt(XmlReader.Value)

                                        Case DatId.LandvarM
                                            .proc(pi).Proc(vi).Setting.LandVar.minus = CDbl(XmlReader.Value)
                                        Case DatId.LandVarP
                                            .proc(pi).Proc(vi).Setting.LandVar.plus = CDbl(XmlReader.Value)

                                        Case DatId.XYrnd
                                            .proc(pi).Proc(vi).Setting.XYrnd = CDbl(XmlReader.Value)

                                        Case DatId.Smask
                                            .proc(pi).Proc(vi).Setting.SolderMaskX = CDbl(XmlReader.Value)
                                            .proc(pi).Proc(vi).Setting.SolderMaskY = CDbl(XmlReader.Value)
                                        Case DatId.SmaskX
                                            .proc(pi).Proc(vi).Setting.SolderMaskX = CDbl(XmlReader.Value)
                                        Case DatId.SmaskY
                                            .proc(pi).Proc(vi).Setting.SolderMaskY = CDbl(XmlReader.Value)

                                        Case DatId.PmaskXu
                                            .proc(pi).Proc(vi).Setting.PasteMaskX = CDbl(XmlReader.Value)
                                        Case DatId.CYX
                                            .proc(pi).Proc(vi).Setting.CYX = CDbl(XmlReader.Value)

                                    End Select
                                Next
                            ElseIf nType = XmlNodeType.EndElement Then
                                ' Any end tag ends this procedure's rows, so rows are read as
                                ' empty elements.
                                Exit While
                            End If
                        End While
                    ElseIf nType = XmlNodeType.EndElement AndAlso XmlReader.Name = DatId.CGA Then
                        ' Stops on the CGA end tag and leaves the reader there.
                        Exit While
                    End If
                End While
            End With

            Ret = False

        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
        Return Ret
    End Function
#End Region

#Region "CHPA"

    ''' <summary>
    ''' Reads the CHPA section, where each child element is a flat settings record with no row
    ''' table. The TermLLC7 element writes to proc(0) and any other element name writes to proc(1).
    ''' Nothing here resizes proc, so it must already hold those two entries.
    ''' </summary>
    Public Function ReadCHPA() As Boolean
        Dim pi As Integer, i As Integer
        Dim Ret As Boolean = True
        Try
            With UsrPref.Calc.CHPA

                ' ----- Read attributes -----
                For pi = 0 To XmlReader.AttributeCount - 1
                    XmlReader.MoveToNextAttribute()
                    Select Case XmlReader.Name
                        Case DatId.DfltLib, DatId.DfltRLib
                            ' Library names go to ReadFromLibraryName and WriteToLibraryName
                            ' rather than to the DfltRLib and DfltWLib fields used by the other
                            ' sections.
                            .ReadFromLibraryName = XmlReader.Value
                        Case DatId.DfltWLib
                            .WriteToLibraryName = XmlReader.Value
                    End Select
                Next

                While XmlReader.Read
                    nType = XmlReader.NodeType
                    If nType = XmlNodeType.Element Then
                        Select Case XmlReader.Name
                            Case DatId.TermLLC7
                                pi = 0
                            Case Else
                                ' Every non-LLC7 element lands in proc(1), so several such
                                ' elements overwrite one another attribute by attribute.
                                pi = 1
                        End Select
                        ' ----- Process attributes -----
                        For i = 0 To XmlReader.AttributeCount - 1
                            XmlReader.MoveToNextAttribute()
                            Select Case XmlReader.Name
                                Case DatId.UsrCalc
                                    .proc(pi).Setting.IsDefault = CBool(XmlReader.Value)
                                Case DatId.FabTol
                                    .proc(pi).Setting.FabricationTolerance = CDbl(XmlReader.Value)
                                Case DatId.AsyTol
                                    .proc(pi).Setting.AsyTol = CDbl(XmlReader.Value)
                                Case DatId.Crnd
                                    ' Crnd fills CornerRadius, while CrnrRad further down fills
                                    ' the separate CornerRad field. The two are read
                                    ' independently.
                                    .proc(pi).Setting.CornerRadius = CDbl(XmlReader.Value)
                                Case DatId.XYrnd
                                    .proc(pi).Setting.XYrnd = CDbl(XmlReader.Value)

                                Case DatId.Smask
                                    ' Same rule as the row readers: Smask sets both axes, and a
                                    ' later SmaskX or SmaskY on the same element overrides one of
                                    ' them.
                                    .proc(pi).Setting.SolderMaskX = CDbl(XmlReader.Value)
                                    .proc(pi).Setting.SolderMaskY = CDbl(XmlReader.Value)
                                Case DatId.SmaskX
                                    .proc(pi).Setting.SolderMaskX = CDbl(XmlReader.Value)
                                Case DatId.SmaskY
                                    .proc(pi).Setting.SolderMaskY = CDbl(XmlReader.Value)

                                Case DatId.PmaskCal
                                    ' The paste method is stored as an integer code with no range
                                    ' check here. The X, Y and percentage values are read whatever
                                    ' the method is.
                                    .proc(pi).Setting.PasteMaskMethod = CInt(XmlReader.Value)
                                Case DatId.PmaskXu
                                    .proc(pi).Setting.PasteMaskX = CDbl(XmlReader.Value)
                                Case DatId.PmaskYu
                                    .proc(pi).Setting.PasteMaskY = CDbl(XmlReader.Value)
                                Case DatId.Pmaskp
                                    .proc(pi).Setting.PasteMaskProcentage = CInt(XmlReader.Value)

                                Case DatId.CrnrRad
                                    .proc(pi).Setting.CornerRad = CDbl(XmlReader.Value)
                                Case DatId.LndOnAsy
                                    .proc(pi).Setting.LandsOnAssembly = CInt(XmlReader.Value)

                                Case DatId.LocEnv
                                    ' LocEnv is stored in iEnv, while the goal attributes below
                                    ' fill Env.User. CYX here sets the courtyard of that user
                                    ' environment, not a row field as in the other sections.
                                    .proc(pi).iEnv = CInt(XmlReader.Value)
                                Case DatId.CYX
                                    .proc(pi).Env.User.Courtyard = CDbl(XmlReader.Value)
                                Case DatId.ToeGoal
                                    .proc(pi).Env.User.Toe = CDbl(XmlReader.Value)
                                Case DatId.HeelGoal
                                    .proc(pi).Env.User.Heel = CDbl(XmlReader.Value)
                                Case DatId.SideGoal
                                    .proc(pi).Env.User.Side = CDbl(XmlReader.Value)

                            End Select
                        Next

                    ElseIf nType = XmlNodeType.EndElement AndAlso
                        XmlReader.Name = DatId.CHPA Then
                        ' Only the CHPA end tag stops the loop; end tags of child elements are
                        ' passed over.
                        Exit While
                    End If
                End While

            End With
            ' Cleared only after the section is read through without an exception, so False means
            ' success.
            Ret = False
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
        ' True tells the caller that an exception was reported and the CHPA settings may be only
        ' partly filled.
        Return Ret
    End Function
#End Region

#End Region

End Module
