' Rebuilds the SO land pattern by clearing cached results, rebuilding pins, deriving the side
' range from X1, the component's minimum W1 and SideTol, then rebuilding artwork.
#Region " Imports "

Imports LP_Misc.Rounding

#End Region

Partial Module ModuleDualCalc

#Region " Variables "

#End Region

#Region " Calculation "

    Public Sub UpdateSOLayout()
        LandPatrn.Artworks = Nothing
        LandPatrn.Goals = Nothing
        LandPatrn.Comp = Nothing
        LandPatrn.DimPts = Nothing

        UpdatePins()

        ' For example, X1=5.0, W1.min=3.8 and SideTol=0.2 give min=(5.0-4.0)/2=0.5 and max=0.6.
        LandPatrn.Dimens.Side.min = (LandPatrn.Dimens.X1 - (ThisDoc.Comp.Dimens.W1.min + SideTol)) / 2
        LandPatrn.Dimens.Side.max = LandPatrn.Dimens.Side.min + SideTol / 2
        ' Rounding comes after max so that max is built from the unrounded min.
        LandPatrn.Dimens.Side.min = RoundOff(LandPatrn.Dimens.Side.min, 0.01)
        LandPatrn.Dimens.Side.max = RoundOff(LandPatrn.Dimens.Side.max, 0.01)

        UpdateArt()
    End Sub

#End Region

End Module
