/*
 * Holds a single preset SMDEnvironments, so only index 0 is valid. Toe, heel and side each drop by
 * 0.1 from Most to Nominal to Least (side runs 0.05, -0.05, -0.15), and User repeats Nominal.
 */
using LPCore.Data;

namespace LPCore.Initialize
{
   public static class LCCDefaults
   {
      static readonly SMDEnvironments[] evnironmentDefaultValues = new SMDEnvironments[1]{
         new SMDEnvironments( //IPC-7351A
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.MOST, 0.50 , 0.65 , 0.25 , 0.05 ), 
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.NOMINAL, 0.25 , 0.55 , 0.15 , -0.05 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.LEAST, 0.1 , 0.45 , 0.05 , -0.15 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.USER, 0.25 , 0.55 , 0.15 , -0.05 ) 
         )
      };

      public static SMDEnvironments getDefaultEnvironments(int setIndex)
      {
         return evnironmentDefaultValues[setIndex];
      }
   }
}
