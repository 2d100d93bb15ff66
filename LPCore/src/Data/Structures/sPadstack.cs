/*
 * Plain padstack record whose iArt list and Hole are created with each instance, while Name and
 * Sym start null and Rot 0.
 */
using System;
using System.Collections.Generic;


namespace LPCore.Data.Structures
{
   public class sPadstack
   {
      public String       Name;
      public List<sArt>   iArt            =     new List<sArt>();
      public sHole        Hole            =     new sHole();
      public int          Rot;
      public String       Sym;
   }
}
