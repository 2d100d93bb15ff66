' Loads three blocks of user calculation preferences from an XML stream into the shared
' UsrPref.Calc structure, one function per block (XTL, MLD, MLF). Each function follows the same
' path. The caller positions the module-level XmlReader on the block's start element, and the
' function copies that element's library-name attributes. It then reads forward, copying
' recognised attributes of every element into proc(0), until it meets the block's own end tag.
' With Option Strict Off, attribute strings are converted implicitly to the target field types.
Option Strict Off
Option Explicit On

Imports System.Xml

Partial Module Dat

    ''' <summary>
    ''' Returns True when reading fails and False when it succeeds. The result starts as True and is
    ''' cleared only after the node loop finishes without an exception, so callers must treat False
    ''' as success.
    ''' </summary>
    Public Function ReadXTL() As Boolean
        Dim A As Integer
        Dim B As Integer
        ' Preset to the failure value so that any exception thrown inside the Try leaves True as
        ' the result.
        ReadXTL = True
        Try
            'Read attributes
            For A = 0 To XmlReader.AttributeCount - 1
                ' The reader must already sit on the XTL start element. The first
                ' MoveToNextAttribute moves to its first attribute and each further call to the
                ' next, so AttributeCount calls visit each attribute once.
                XmlReader.MoveToNextAttribute()
                Select Case XmlReader.Name
                    ' The general and the read-specific default library names both feed the same
                    ' read target. If both are present, the one appearing later in the element
                    ' wins.
                    Case DatId.DfltLib, DatId.DfltRLib
                        UsrPref.Calc.XTL.ReadFromLibraryName = XmlReader.Value
                    Case DatId.DfltWLib
                        UsrPref.Calc.XTL.WriteToLibraryName = XmlReader.Value
                End Select
            Next
            'Read nodes
            Do While XmlReader.Read
                ' nType is not declared here, so it is module state shared with other code; it is
                ' overwritten on every node.
                nType = XmlReader.NodeType
                Select Case nType
                    Case XmlNodeType.Element
                        ' A is reset to 0 on every element, so attributes from every child
                        ' element, whatever its name, land in proc(0). If two elements carry the
                        ' same attribute, the later one overwrites the earlier. Attributes not
                        ' named in the cases below are skipped.
                        A = 0
                        For B = 0 To XmlReader.AttributeCount - 1
                            XmlReader.MoveToNextAttribute()
                            Select Case XmlReader.Name
                                Case DatId.UsrCalc
                                    ' With Option Strict Off, the attribute text is converted
                                    ' implicitly when the target field is not a String.
                                    UsrPref.Calc.XTL.proc(A).Setting.IsDefault = XmlReader.Value
                                Case DatId.FabTol
                                    UsrPref.Calc.XTL.proc(A).Setting.FabricationTolerance = XmlReader.Value
                                Case DatId.AsyTol
                                    UsrPref.Calc.XTL.proc(A).Setting.AsyTol = XmlReader.Value
                                Case DatId.Crnd
                                    UsrPref.Calc.XTL.proc(A).Setting.CornerRadius = XmlReader.Value
                                Case DatId.XYrnd
                                    UsrPref.Calc.XTL.proc(A).Setting.XYrnd = XmlReader.Value
                                ' The combined solder-mask attribute sets X and Y to the same
                                ' value, so attribute order matters. With Smask then SmaskX, X
                                ' ends up with the SmaskX value; with SmaskX then Smask, the Smask
                                ' value replaces it.
                                Case DatId.Smask
                                    UsrPref.Calc.XTL.proc(A).Setting.SolderMaskX = XmlReader.Value
                                    UsrPref.Calc.XTL.proc(A).Setting.SolderMaskY = XmlReader.Value
                                Case DatId.SmaskX
                                    UsrPref.Calc.XTL.proc(A).Setting.SolderMaskX = XmlReader.Value
                                Case DatId.SmaskY
                                    UsrPref.Calc.XTL.proc(A).Setting.SolderMaskY = XmlReader.Value
                                Case DatId.PmaskCal
                                    UsrPref.Calc.XTL.proc(A).Setting.PasteMaskMethod = XmlReader.Value
                                Case DatId.PmaskXu
                                    UsrPref.Calc.XTL.proc(A).Setting.PasteMaskX = XmlReader.Value
                                Case DatId.PmaskYu
                                    UsrPref.Calc.XTL.proc(A).Setting.PasteMaskY = XmlReader.Value
                                Case DatId.Pmaskp
                                    UsrPref.Calc.XTL.proc(A).Setting.PasteMaskProcentage = XmlReader.Value
                                Case DatId.CrnrRad
                                    UsrPref.Calc.XTL.proc(A).Setting.CornerRad = XmlReader.Value
                                Case DatId.LndOnAsy
                                    UsrPref.Calc.XTL.proc(A).Setting.LandsOnAssembly = XmlReader.Value
                                ' LocEnv sets iEnv on the process entry, while the CYX and goal
                                ' attributes below fill the User environment values on the same
                                ' entry.
                                Case DatId.LocEnv
                                    UsrPref.Calc.XTL.proc(A).iEnv = XmlReader.Value
                                Case DatId.CYX
                                    UsrPref.Calc.XTL.proc(A).Env.User.Courtyard = XmlReader.Value
                                Case DatId.ToeGoal
                                    UsrPref.Calc.XTL.proc(A).Env.User.Toe = XmlReader.Value
                                Case DatId.HeelGoal
                                    UsrPref.Calc.XTL.proc(A).Env.User.Heel = XmlReader.Value
                                Case DatId.SideGoal
                                    UsrPref.Calc.XTL.proc(A).Env.User.Side = XmlReader.Value
                            End Select
                        Next
                    ' Stopping on the block's own end tag leaves the reader there for the caller.
                    ' If the start element was self-closing, XmlReader produces no end element for
                    ' it. The loop then carries on through later nodes until it meets an end tag
                    ' with this name or the input runs out; running out also ends the loop
                    ' normally.
                    Case XmlNodeType.EndElement
                        If XmlReader.Name = DatId.XTL Then
                            Exit Do
                        End If
                End Select
            Loop
            ' Reached only when the loop exits without an exception, including the case where the
            ' stream ends before the closing tag.
            ReadXTL = False
        Catch ex As Exception
            ' Any XML error, or a failed implicit conversion of an attribute string, lands here.
            ' The result stays True and the reader is left wherever the failure happened.
            ReportExceptionCatched(ex)
        End Try

    End Function

    ''' <summary>
    ''' Same procedure as ReadXTL, writing into UsrPref.Calc.MLD and stopping at the MLD end tag.
    ''' True again signals failure and False success.
    ''' </summary>
    Public Function ReadMLD() As Boolean
        Dim A As Integer
        Dim B As Integer
        ReadMLD = True
        Try
            'Read attributes
            For A = 0 To XmlReader.AttributeCount - 1
                XmlReader.MoveToNextAttribute()
                Select Case XmlReader.Name
                    ' As in ReadXTL, the later of DfltLib and DfltRLib wins when both are present;
                    ' DfltWLib is kept separately as the write target.
                    Case DatId.DfltLib, DatId.DfltRLib
                        UsrPref.Calc.MLD.ReadFromLibraryName = XmlReader.Value
                    Case DatId.DfltWLib
                        UsrPref.Calc.MLD.WriteToLibraryName = XmlReader.Value
                End Select
            Next
            'Read nodes
            Do While XmlReader.Read
                nType = XmlReader.NodeType
                Select Case nType
                    Case XmlNodeType.Element
                        ' Only proc(0) is ever filled, for every element inside the MLD block,
                        ' regardless of the element's name.
                        A = 0
                        For B = 0 To XmlReader.AttributeCount - 1
                            XmlReader.MoveToNextAttribute()
                            Select Case XmlReader.Name
                                Case DatId.UsrCalc
                                    UsrPref.Calc.MLD.proc(A).Setting.IsDefault = XmlReader.Value
                                Case DatId.FabTol
                                    UsrPref.Calc.MLD.proc(A).Setting.FabricationTolerance = XmlReader.Value
                                Case DatId.AsyTol
                                    UsrPref.Calc.MLD.proc(A).Setting.AsyTol = XmlReader.Value
                                Case DatId.Crnd
                                    UsrPref.Calc.MLD.proc(A).Setting.CornerRadius = XmlReader.Value
                                Case DatId.XYrnd
                                    UsrPref.Calc.MLD.proc(A).Setting.XYrnd = XmlReader.Value
                                ' Smask fills both axes; a following SmaskX or SmaskY then
                                ' replaces just one of them.
                                Case DatId.Smask
                                    UsrPref.Calc.MLD.proc(A).Setting.SolderMaskX = XmlReader.Value
                                    UsrPref.Calc.MLD.proc(A).Setting.SolderMaskY = XmlReader.Value
                                Case DatId.SmaskX
                                    UsrPref.Calc.MLD.proc(A).Setting.SolderMaskX = XmlReader.Value
                                Case DatId.SmaskY
                                    UsrPref.Calc.MLD.proc(A).Setting.SolderMaskY = XmlReader.Value
                                Case DatId.PmaskCal
                                    UsrPref.Calc.MLD.proc(A).Setting.PasteMaskMethod = XmlReader.Value
                                Case DatId.PmaskXu
                                    UsrPref.Calc.MLD.proc(A).Setting.PasteMaskX = XmlReader.Value
                                Case DatId.PmaskYu
                                    UsrPref.Calc.MLD.proc(A).Setting.PasteMaskY = XmlReader.Value
                                Case DatId.Pmaskp
                                    UsrPref.Calc.MLD.proc(A).Setting.PasteMaskProcentage = XmlReader.Value
                                Case DatId.CrnrRad
                                    UsrPref.Calc.MLD.proc(A).Setting.CornerRad = XmlReader.Value
                                Case DatId.LndOnAsy
                                    UsrPref.Calc.MLD.proc(A).Setting.LandsOnAssembly = XmlReader.Value
                                Case DatId.LocEnv
                                    UsrPref.Calc.MLD.proc(A).iEnv = XmlReader.Value
                                Case DatId.CYX
                                    UsrPref.Calc.MLD.proc(A).Env.User.Courtyard = XmlReader.Value
                                Case DatId.ToeGoal
                                    UsrPref.Calc.MLD.proc(A).Env.User.Toe = XmlReader.Value
                                Case DatId.HeelGoal
                                    UsrPref.Calc.MLD.proc(A).Env.User.Heel = XmlReader.Value
                                Case DatId.SideGoal
                                    UsrPref.Calc.MLD.proc(A).Env.User.Side = XmlReader.Value
                            End Select
                        Next
                    Case XmlNodeType.EndElement
                        ' Without this match the loop would run to the end of the input, since end
                        ' tags of nested elements do not stop it.
                        If XmlReader.Name = DatId.MLD Then
                            Exit Do
                        End If
                End Select
            Loop
            ' Success flag, set only after a clean exit from the loop.
            ReadMLD = False
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Function

    ''' <summary>
    ''' Same procedure as ReadXTL and ReadMLD, for the MLF block in UsrPref.Calc.MLF. It needs the
    ''' reader on the MLF start element and returns False on success.
    ''' </summary>
    Public Function ReadMLF() As Boolean
        Dim A As Integer
        Dim B As Integer
        ReadMLF = True
        Try
            'Read attributes
            For A = 0 To XmlReader.AttributeCount - 1
                XmlReader.MoveToNextAttribute()
                Select Case XmlReader.Name
                    Case DatId.DfltLib, DatId.DfltRLib
                        UsrPref.Calc.MLF.ReadFromLibraryName = XmlReader.Value
                    Case DatId.DfltWLib
                        UsrPref.Calc.MLF.WriteToLibraryName = XmlReader.Value
                End Select
            Next
            'Read nodes
            Do While XmlReader.Read
                nType = XmlReader.NodeType
                Select Case nType
                    Case XmlNodeType.Element
                        A = 0
                        ' B counts the attributes of the current element, while A stays at 0 as
                        ' the index into proc.
                        For B = 0 To XmlReader.AttributeCount - 1
                            XmlReader.MoveToNextAttribute()
                            Select Case XmlReader.Name
                                Case DatId.UsrCalc
                                    UsrPref.Calc.MLF.proc(A).Setting.IsDefault = XmlReader.Value
                                Case DatId.FabTol
                                    UsrPref.Calc.MLF.proc(A).Setting.FabricationTolerance = XmlReader.Value
                                Case DatId.AsyTol
                                    UsrPref.Calc.MLF.proc(A).Setting.AsyTol = XmlReader.Value
                                Case DatId.Crnd
                                    UsrPref.Calc.MLF.proc(A).Setting.CornerRadius = XmlReader.Value
                                Case DatId.XYrnd
                                    UsrPref.Calc.MLF.proc(A).Setting.XYrnd = XmlReader.Value
                                ' Because both axes are set here, per-axis attributes only take
                                ' effect when they come after Smask within the same element.
                                Case DatId.Smask
                                    UsrPref.Calc.MLF.proc(A).Setting.SolderMaskX = XmlReader.Value
                                    UsrPref.Calc.MLF.proc(A).Setting.SolderMaskY = XmlReader.Value
                                Case DatId.SmaskX
                                    UsrPref.Calc.MLF.proc(A).Setting.SolderMaskX = XmlReader.Value
                                Case DatId.SmaskY
                                    UsrPref.Calc.MLF.proc(A).Setting.SolderMaskY = XmlReader.Value
                                Case DatId.PmaskCal
                                    UsrPref.Calc.MLF.proc(A).Setting.PasteMaskMethod = XmlReader.Value
                                Case DatId.PmaskXu
                                    UsrPref.Calc.MLF.proc(A).Setting.PasteMaskX = XmlReader.Value
                                Case DatId.PmaskYu
                                    UsrPref.Calc.MLF.proc(A).Setting.PasteMaskY = XmlReader.Value
                                Case DatId.Pmaskp
                                    UsrPref.Calc.MLF.proc(A).Setting.PasteMaskProcentage = XmlReader.Value
                                ' CrnrRad writes CornerRad, a separate field from the CornerRadius
                                ' set by Crnd.
                                Case DatId.CrnrRad
                                    UsrPref.Calc.MLF.proc(A).Setting.CornerRad = XmlReader.Value
                                Case DatId.LndOnAsy
                                    UsrPref.Calc.MLF.proc(A).Setting.LandsOnAssembly = XmlReader.Value
                                Case DatId.LocEnv
                                    UsrPref.Calc.MLF.proc(A).iEnv = XmlReader.Value
                                Case DatId.CYX
                                    UsrPref.Calc.MLF.proc(A).Env.User.Courtyard = XmlReader.Value
                                Case DatId.ToeGoal
                                    UsrPref.Calc.MLF.proc(A).Env.User.Toe = XmlReader.Value
                                Case DatId.HeelGoal
                                    UsrPref.Calc.MLF.proc(A).Env.User.Heel = XmlReader.Value
                                Case DatId.SideGoal
                                    UsrPref.Calc.MLF.proc(A).Env.User.Side = XmlReader.Value
                            End Select
                        Next
                    Case XmlNodeType.EndElement
                        ' The reader is left on the MLF end tag so the caller can continue from
                        ' there.
                        If XmlReader.Name = DatId.MLF Then
                            Exit Do
                        End If
                End Select
            Loop
            ReadMLF = False
        Catch ex As Exception
            ' After the exception is reported, the function returns True, its failure value.
            ReportExceptionCatched(ex)
        End Try
    End Function


End Module
