/*
 * Lists the layer identifiers used by sArt.iLyr; with no explicit values, Top is 0 and each member
 * counts up to Grid at 25.
 */
namespace LPCore
{
    public enum LayerNumber
    {
        Top,
        InrP,
        InrAP,
        InrTh,
        Bot,
        SMT,
        SMB,
        PMT,
        PMB,
        SST,
        SSB,
        ADT,
        ADB,
        CY,
        Otl,
        KT,
        KI,
        KB,
        KA,
        BG,
        HiLt,
        Comp,
        Goal,
        Dimens,
        PinNo,
        Grid
    }
}
