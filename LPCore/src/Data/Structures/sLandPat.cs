/*
 * Plain data holder for one land pattern, made only of public fields. None of them is initialized,
 * so every array and the PadStacks list start null until a caller fills them.
 */
using System.Collections.Generic;

namespace LPCore.Data.Structures
{
   public class sLandPat
   {
      public string Name;
      public string plbComp;
      public string plbBld;
      public sArt[] Artworks;
      public sArt[] TabStackArt;
      public sLoc[] ErrArt;
      public sPin[] Pins;
      public sPin[] Mtg;
      public sPin[] Key;
      public List<sPadstack> PadStacks;
      public sLandRef LandRef;
      public sArt[] Comp;
      public sArt[] Goals;
      public sLandDimens Dimens;
      public sDimPt[] DimPts;
      public sCmnt[] Cmnts;
      public sLandWarn Warn;
      public sLandErr Err;
      public sLoc OriginOffset;
      public sFid[] Fiducials;
      public sSize Xtents;
   }
}
