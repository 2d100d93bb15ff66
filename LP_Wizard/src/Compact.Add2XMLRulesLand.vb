' Builds XML text that records the current document's process settings, goals, rules, drafting
' options and land pattern. Most functions return one attribute, made of a leading strSp, a BldId
' name, strEq and a value in double quotes, for a caller to join into an element. Add2XML_FabLvl,
' Add2XML_Global, Add2XML_Draft and Add2XML_Land instead return whole elements that start with "<"
' plus a BldId name and end with "/>" or an end tag. Every value is read from the shared ThisDoc,
' UsrPref and LandPatrn state when the function is called, so that state must be filled first.
Partial Module Compact


    Private Function Add2XML_CrnrRad() As String
        ' Numbers in these attribute builders use the format "0.#####", which gives at most five
        ' decimals and drops trailing zeros, so 1.25 gives "1.25" and 2.0 gives "2".
        Add2XML_CrnrRad = strSp & BldId.CrnrRad & strEq & Chr(34) & ThisDoc.Proc.Setting.CornerRad.ToString("0.#####") & Chr(34)
    End Function

    Private Function Add2XML_AsyLnd() As String
        Add2XML_AsyLnd = strSp & BldId.LndOnAsy & strEq & Chr(34) & ThisDoc.Proc.Setting.LandsOnAssembly.ToString("0.#####") & Chr(34)
    End Function

    Private Function Add2XML_iEnv() As String
        ' The format "0" writes the environment index with no decimal part.
        Add2XML_iEnv = strSp & BldId.LocEnv & strEq & Chr(34) & ThisDoc.Proc.iEnv.ToString("0") & Chr(34)
    End Function

    Private Function Add2XML_CYX() As String
        Add2XML_CYX = strSp & BldId.CYX & strEq & Chr(34) & ThisDoc.Proc.Goal.CYX.ToString("0.#####") & Chr(34)
    End Function

    Private Function Add2XML_Toe() As String
        Add2XML_Toe = strSp & BldId.ToeGoal & strEq & Chr(34) & ThisDoc.Proc.Goal.Toe.ToString("0.#####") & Chr(34)
    End Function

    Private Function Add2XML_Ppy() As String
        Add2XML_Ppy = strSp & BldId.PphyGoal & strEq & Chr(34) & ThisDoc.Proc.Goal.Pphy.ToString("0.#####") & Chr(34)
    End Function

    Private Function Add2XML_Heel() As String
        Add2XML_Heel = strSp & BldId.HeelGoal & strEq & Chr(34) & ThisDoc.Proc.Goal.Heel.ToString("0.#####") & Chr(34)
    End Function

    Private Function Add2XML_Side() As String
        Add2XML_Side = strSp & BldId.SideGoal & strEq & Chr(34) & ThisDoc.Proc.Goal.Side.ToString("0.#####") & Chr(34)
    End Function

    Private Function Add2XML_FabLvl() As String
        ' Fabrication-level settings form one self-closing element, and each MakeLine call adds
        ' one named value to it before "/>" closes it.
        Add2XML_FabLvl = "<" & BldId.FabLvlPref
        Add2XML_FabLvl = Add2XML_FabLvl & _
                    MakeLine(BldId.FabLvl, ThisDoc.Proc.iFabLvl) & _
                    MakeLine(BldId.FabTol, ThisDoc.Proc.FabLvl.AnnRng) & _
                    MakeLine(BldId.HoleOvrLead, ThisDoc.Proc.FabLvl.HoleOvrLead) & _
                    MakeLine(BldId.FabAllow, ThisDoc.Proc.FabLvl.FabAllow) & _
                    MakeLine(BldId.ThIdOvrHole, ThisDoc.Proc.FabLvl.ThrmlIDOvrHole) & _
                    MakeLine(BldId.ThOdOvrId, ThisDoc.Proc.FabLvl.ThrmlODOvrID) & _
                    MakeLine(BldId.SpokePct, ThisDoc.Proc.FabLvl.ThrmlSpokePct) & _
                    MakeLine(BldId.CYX, ThisDoc.Proc.FabLvl.CYX) & _
                    MakeLine(BldId.UsrSfx, ThisDoc.Proc.FabLvl.UsrSfx) & _
                    "/>"
    End Function

    Private Function Add2XML_Global() As String
        Add2XML_Global = "<" & BldId.GlblPref
        ' The unit enumeration is stored as its integer value, not its member name.
        Add2XML_Global = Add2XML_Global & _
                        MakeLine(BldId.Unit, CInt(ThisDoc.Unit).ToString)
        ' When d2.nom is zero, the element gets the HinName flag and the suffix from eSufx(3).
        ' Otherwise the flag is left out and the suffix comes from fSufx(3), so a reader must
        ' accept either form.
        If ThisDoc.Comp.Dimens.d2.nom = 0 Then
            Add2XML_Global = Add2XML_Global & strSp & BldId.HinName & strEq & Chr(34)
            ' Booleans are written as "1" or "0" rather than True or False, and every flag in this
            ' module follows that rule.
            If ThisDoc.HinName Then
                Add2XML_Global = Add2XML_Global & "1"
            Else
                Add2XML_Global = Add2XML_Global & "0"
            End If
            Add2XML_Global = Add2XML_Global & Chr(34)
            ' Index 3 is read from both suffix arrays, so each must hold at least four elements.
            Add2XML_Global = Add2XML_Global & MakeLine(BldId.UsrSfx, UsrPref.Glbl.eSufx(3))
        Else
            Add2XML_Global = Add2XML_Global & MakeLine(BldId.UsrSfx, UsrPref.Glbl.fSufx(3))
        End If
        Add2XML_Global = Add2XML_Global & "/>"
    End Function

    Private Function Add2XML_RuleDflt() As String
        Dim iDflt As Integer = 0
        ' True maps to 1, and False keeps the default of 0.
        If ThisDoc.Rule.Dflt Then iDflt = 1
        Add2XML_RuleDflt = strSp & BldId.Dflt & strEq & Chr(34) & iDflt.ToString & Chr(34)
    End Function

    Private Function Add2XML_MinG() As String
        ' The minimum-gap rules are written with the same five-decimal format as the goals above.
        Add2XML_MinG = strSp & BldId.Gmin & strEq & Chr(34) & ThisDoc.Rule.minG.ToString("0.#####") & Chr(34)
    End Function

    Private Function Add2XML_MinGt() As String
        Add2XML_MinGt = strSp & BldId.Gtmin & strEq & Chr(34) & ThisDoc.Rule.minGt.ToString("0.#####") & Chr(34)
    End Function

    Private Function Add2XML_Silk2Pad() As String
        Add2XML_Silk2Pad = strSp & BldId.SilkSpc & strEq & Chr(34) & ThisDoc.Rule.Silk2Pad.ToString("0.#####") & Chr(34)
    End Function

    Private Function Add2XML_Web() As String
        Add2XML_Web = strSp & BldId.Web & strEq & Chr(34) & ThisDoc.Rule.SMWebMin.ToString("0.#####") & Chr(34)
    End Function

    Private Function Add2XML_TrmAtK() As String
        Add2XML_TrmAtK = strSp & BldId.TrmAtK & strEq & Chr(34) & ThisDoc.Rule.TrmAtK.ToString("0.#####") & Chr(34)
    End Function

    Private Function Add2XML_Draft() As String
        ' Draft options form one self-closing element, and its Dflt flag comes first as 1 or 0.
        Add2XML_Draft = "<" & BldId.DrftPref
        Dim Dflt As Integer = 0
        If ThisDoc.Draft.Dflt Then Dflt = 1
        Add2XML_Draft = Add2XML_Draft & strSp & BldId.Dflt & strEq & Chr(34) & Dflt.ToString & Chr(34)

        ' Unlike the single-attribute builders, these values use plain ToString with no format
        ' string, so they keep default formatting and are not limited to five decimals.
        Add2XML_Draft = Add2XML_Draft & strSp & BldId.SilkLnW & strEq & Chr(34) & ThisDoc.Draft.SilkLn.ToString & Chr(34)
        Add2XML_Draft = Add2XML_Draft & strSp & BldId.SilkTxtH & strEq & Chr(34) & ThisDoc.Draft.SilkTxt.H.ToString & Chr(34)
        Add2XML_Draft = Add2XML_Draft & strSp & BldId.SilkTxtR & strEq & Chr(34) & ThisDoc.Draft.SilkTxt.Ratio.ToString & Chr(34)
        Add2XML_Draft = Add2XML_Draft & strSp & BldId.SilkMap & strEq & Chr(34) & ThisDoc.Draft.SilkMap.ToString & Chr(34)
        Add2XML_Draft = Add2XML_Draft & strSp & BldId.SilkRnd & strEq & Chr(34) & ThisDoc.Draft.SilkRnd.ToString & Chr(34)

        Add2XML_Draft = Add2XML_Draft & strSp & BldId.AsyLnW & strEq & Chr(34) & ThisDoc.Draft.AsyLn.ToString & Chr(34)
        Add2XML_Draft = Add2XML_Draft & strSp & BldId.AssyTxtHmin & strEq & Chr(34) & ThisDoc.Draft.AssyTxt.Hmin.ToString & Chr(34)
        Add2XML_Draft = Add2XML_Draft & strSp & BldId.AssyTxtHmax & strEq & Chr(34) & ThisDoc.Draft.AssyTxt.Hmax.ToString & Chr(34)
        Add2XML_Draft = Add2XML_Draft & strSp & BldId.AssyTxtR & strEq & Chr(34) & ThisDoc.Draft.AssyTxt.Ratio.ToString & Chr(34)
        Add2XML_Draft = Add2XML_Draft & strSp & BldId.AssyMap & strEq & Chr(34) & ThisDoc.Draft.AssyMap.ToString & Chr(34)
        Add2XML_Draft = Add2XML_Draft & strSp & BldId.AssyRnd & strEq & Chr(34) & ThisDoc.Draft.AssyRnd.ToString & Chr(34)

        Add2XML_Draft = Add2XML_Draft & strSp & BldId.CyLn & strEq & Chr(34) & ThisDoc.Draft.CyLn.ToString & Chr(34)
        ' The XonCY flag is built in three pieces: the opening quote, a 1 or 0, then the closing
        ' quote.
        Add2XML_Draft = Add2XML_Draft & strSp & BldId.XonCy & strEq & Chr(34)
        If ThisDoc.Draft.XonCY Then
            Add2XML_Draft = Add2XML_Draft & "1"
        Else
            Add2XML_Draft = Add2XML_Draft & "0"
        End If
        Add2XML_Draft = Add2XML_Draft & Chr(34)

        Add2XML_Draft = Add2XML_Draft & strSp & BldId.BdyOtl & strEq & Chr(34) & ThisDoc.Draft.BdyOtl.ToString & Chr(34)

        ' The two mask values are the last attributes before the element self-closes.
        Add2XML_Draft = Add2XML_Draft & strSp & BldId.SmaskT & strEq & Chr(34) & ThisDoc.Draft.SmaskT.ToString & Chr(34)
        Add2XML_Draft = Add2XML_Draft & strSp & BldId.PmaskT & strEq & Chr(34) & ThisDoc.Draft.PmaskT.ToString & Chr(34)

        Add2XML_Draft = Add2XML_Draft & "/>"
    End Function

    Private Function Add2XML_Land() As String
        Dim i As Integer
        ' The land element is left open so that fiducial and pad-stack children can follow it. Its
        ' end tag is added at the very end.
        Add2XML_Land = "<" & BldId.Land
        Add2XML_Land = Add2XML_Land & _
                MakeLine(BldId.SWVer, LandPatrn.LandRef.SWVer) & _
                MakeLine(BldId.BldDate, LandPatrn.LandRef.BldDate)
        ' Each pair of values becomes one attribute when the second value is 0 or equals the
        ' first, and that attribute is written only if the first value is positive. Otherwise both
        ' values are written. For example, C1=0.5 and C2=0 give only C, C1=0.5 and C2=0.6 give C1
        ' and C2, and C1=0 with C2=0 gives nothing.
        If LandPatrn.LandRef.C2 = 0 Or LandPatrn.LandRef.C2 = LandPatrn.LandRef.C1 Then
            If LandPatrn.LandRef.C1 > 0 Then Add2XML_Land = Add2XML_Land & MakeLine(BldId.C, LandPatrn.LandRef.C1)
        Else
            Add2XML_Land = Add2XML_Land & MakeLine(BldId.C1, LandPatrn.LandRef.C1) & MakeLine(BldId.C2, LandPatrn.LandRef.C2)
        End If
        ' The same single-or-pair rule applies here to X, and below to Y, DX, DY, V and SpokeW.
        If LandPatrn.LandRef.X2 = 0 Or LandPatrn.LandRef.X2 = LandPatrn.LandRef.X1 Then
            If LandPatrn.LandRef.X1 > 0 Then Add2XML_Land = Add2XML_Land & MakeLine(BldId.X, LandPatrn.LandRef.X1)
        Else
            Add2XML_Land = Add2XML_Land & MakeLine(BldId.X1, LandPatrn.LandRef.X1) & MakeLine(BldId.X2, LandPatrn.LandRef.X2)
        End If
        If LandPatrn.LandRef.Y2 = 0 Or LandPatrn.LandRef.Y2 = LandPatrn.LandRef.Y1 Then
            If LandPatrn.LandRef.Y1 > 0 Then Add2XML_Land = Add2XML_Land & MakeLine(BldId.Y, LandPatrn.LandRef.Y1)
        Else
            Add2XML_Land = Add2XML_Land & MakeLine(BldId.Y1, LandPatrn.LandRef.Y1) & MakeLine(BldId.Y2, LandPatrn.LandRef.Y2)
        End If
        If LandPatrn.LandRef.DX2 = 0 Or LandPatrn.LandRef.DX2 = LandPatrn.LandRef.DX1 Then
            If LandPatrn.LandRef.DX1 > 0 Then Add2XML_Land = Add2XML_Land & MakeLine(BldId.DX, LandPatrn.LandRef.DX1)
        Else
            Add2XML_Land = Add2XML_Land & MakeLine(BldId.DX1, LandPatrn.LandRef.DX1) & MakeLine(BldId.DX2, LandPatrn.LandRef.DX2)
        End If
        If LandPatrn.LandRef.DY2 = 0 Or LandPatrn.LandRef.DY2 = LandPatrn.LandRef.DY1 Then
            If LandPatrn.LandRef.DY1 > 0 Then Add2XML_Land = Add2XML_Land & MakeLine(BldId.DY, LandPatrn.LandRef.DY1)
        Else
            Add2XML_Land = Add2XML_Land & MakeLine(BldId.DY1, LandPatrn.LandRef.DY1) & MakeLine(BldId.DY2, LandPatrn.LandRef.DY2)
        End If
        If LandPatrn.LandRef.V2 = 0 Or LandPatrn.LandRef.V2 = LandPatrn.LandRef.V1 Then
            If LandPatrn.LandRef.V1 > 0 Then Add2XML_Land = Add2XML_Land & MakeLine(BldId.V, LandPatrn.LandRef.V1)
        Else
            Add2XML_Land = Add2XML_Land & MakeLine(BldId.V1, LandPatrn.LandRef.V1) & MakeLine(BldId.V2, LandPatrn.LandRef.V2)
        End If
        If LandPatrn.LandRef.SpokeW2 = 0 Or LandPatrn.LandRef.SpokeW2 = LandPatrn.LandRef.SpokeW1 Then
            If LandPatrn.LandRef.SpokeW1 > 0 Then Add2XML_Land = Add2XML_Land & MakeLine(BldId.SpokeW, LandPatrn.LandRef.SpokeW1)
        Else
            Add2XML_Land = Add2XML_Land & MakeLine(BldId.SpokeW1, LandPatrn.LandRef.SpokeW1) & MakeLine(BldId.SpokeW2, LandPatrn.LandRef.SpokeW2)
        End If
        ' This closes only the opening tag, so the child elements that follow sit inside the land
        ' element.
        Add2XML_Land = Add2XML_Land & ">"

        ' The fiducial child appears only when LandPatrn.Fiducials is set, but its name comes from
        ' LandRef.FidName.
        If LandPatrn.Fiducials IsNot Nothing Then
            Add2XML_Land = Add2XML_Land & "<" & BldId.FidStk
            With LandPatrn
                Add2XML_Land = Add2XML_Land & MakeLine(BldId.Name, .LandRef.FidName)
            End With
            Add2XML_Land = Add2XML_Land & "/>"
        End If

        With LandPatrn
            Add2XML_Land = Add2XML_Land & "<" & BldId.PStacks & ">"
            ' Stacks must be an allocated array, because UBound raises an error on Nothing. An
            ' array with no elements has an upper bound of -1, so the loop adds no children.
            For i = 0 To UBound(.LandRef.Stacks)
                With .LandRef.Stacks(i)
                    ' Each stack's element name is taken from its Pins value rather than from a
                    ' BldId constant, and its Name and Sym follow as attributes.
                    Add2XML_Land = Add2XML_Land & "<" & .Pins
                    Add2XML_Land = Add2XML_Land & MakeLine(BldId.Name, .Name) & _
                        MakeLine(BldId.Shp, .Sym)
                    Add2XML_Land = Add2XML_Land & "/>"
                End With
            Next
            Add2XML_Land = Add2XML_Land & "</" & BldId.PStacks & ">"

        End With

        ' The land end tag comes after the PStacks container, so the fiducial and stack children
        ' stay nested inside the land element.
        Add2XML_Land = Add2XML_Land & "</" & BldId.Land & ">"

    End Function


End Module
