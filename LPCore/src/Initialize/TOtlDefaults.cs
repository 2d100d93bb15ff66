/*
 * Holds two preset SMDEnvironments with the values of the first two QFPDefaults sets, so
 * courtyard, toe and heel are identical in both. Side runs 0.01, -0.02, -0.04 from Most to Least
 * in the first and 0.05, 0.03, 0.01 in the second, and User repeats Nominal in both.
 */
using LPCore.Data;

namespace LPCore.Initialize
{
   public static class TOtlDefaults
   {
      static readonly SMDEnvironments[] evnironmentDefaultValues = new SMDEnvironments[2]{
         new SMDEnvironments(
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.MOST, 0.50 , 0.55 , 0.45 , 0.01 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.NOMINAL, 0.25 , 0.35 , 0.35 , -0.02 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.LEAST, 0.1 , 0.15 , 0.25 , -0.04 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.USER, 0.25 , 0.35 , 0.35 , -0.02 ) 
         ),
         new SMDEnvironments(
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.MOST, 0.50 , 0.55 , 0.45 , 0.05 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.NOMINAL, 0.25 , 0.35 , 0.35 , 0.03 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.LEAST, 0.1 , 0.15 , 0.25 , 0.01 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.USER, 0.25 , 0.35 , 0.35 , 0.03 ) 
         )
      };

      /// <summary>
      /// Returns the shared stored instance; only 0 and 1 are valid indices.
      /// </summary>
      public static SMDEnvironments getDefaultEnvironments(int setIndex)
      {
         return evnironmentDefaultValues[setIndex];
      }

   }
}
