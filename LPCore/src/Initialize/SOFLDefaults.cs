/*
 * Holds one preset SMDEnvironments whose values equal the first set of CHPDefaults. Heel is 0
 * throughout, side runs 0.05, 0, -0.05 from Most to Least, and User repeats Nominal. Only index 0
 * is valid.
 */
using LPCore.Data;

namespace LPCore.Initialize
{
   public static class SOFLDefaults
   {
      static readonly SMDEnvironments[] evnironmentDefaultValues = new SMDEnvironments[1]{
         new SMDEnvironments(
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.MOST, 0.2 , 0.3 , 0 , 0.05 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.NOMINAL, 0.15 , 0.2 , 0 , 0 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.LEAST, 0.1 , 0.1 , 0 , -0.05 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.USER, 0.15 , 0.2 , 0 , 0 ) 
         )
      };

      public static SMDEnvironments getDefaultEnvironments(int setIndex)
      {
         return evnironmentDefaultValues[setIndex];
      }

   }
}
