Imports LP_Wizard
Imports LPCore.Data.Structures

Partial Public Class PatternFixTests
    ' A bent TO lead (0.5 wide, board 1) over a pad only 0.3 wide is drawn straight, 0.5 by
    '   1 + 2 + 1 = 4, standing on the lead's foot: from 3.0 rightwards its centre is (3.25, 2),
    '   mirrored from 6.0 leftwards (5.75, 2), each at its own pin.
    <Fact>
    Public Sub NarrowBentLead_StandsOnItsOwnFoot()
        Dim Pad As sRect
        Pad.size.W = 0.3 : Pad.size.H = 2
        LandPatrn = New sLandPat
        Artwork.AddBentTOV(New sLoc With {.X = 3}, 0, 0.5, 1, Pad, 0, False, DimMod.Front, False)
        Artwork.AddBentTOV(New sLoc With {.X = 6}, 0, 0.5, 1, Pad, 0, True, DimMod.Front, False)
        Assert.Equal({3.25, 2, 0.5, 4, 5.75, 2, 0.5, 4}, LandPatrn.Comp.SelectMany(Function(a) {a.Origin.X, a.Origin.Y, a.Rect.size.W, a.Rect.size.H}))
    End Sub
End Class
