/*
 * Holds two preset SMDEnvironments in which heel is 0 at every level and side runs 0.05, 0, -0.05
 * from Most to Least, with User repeating Nominal. The second set widens courtyard and toe: Most
 * becomes 0.50 and 0.55 instead of 0.2 and 0.3.
 */
using LPCore.Data;

namespace LPCore.Initialize
{
   public static class CHPDefaults
   {
      static readonly SMDEnvironments[] evnironmentDefaultValues = new SMDEnvironments[2]{
         new SMDEnvironments(//IPC-7351A
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.MOST, 0.2 , 0.3 , 0 , 0.05 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.NOMINAL, 0.15 , 0.2 , 0 , 0 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.LEAST, 0.1 , 0.1 , 0 , -0.05 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.USER, 0.15 , 0.2 , 0 , 0 ) 
         ),
         new SMDEnvironments(//JEDEC
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.MOST, 0.50 , 0.55 , 0 , 0.05 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.NOMINAL, 0.25 , 0.35 , 0 , 0 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.LEAST, 0.1 , 0.15 , 0 , -0.05 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.USER, 0.25 , 0.35 , 0 , 0 ) 
         )
      };

      /// <summary>
      /// Returns the shared instance, not a copy; only indices 0 and 1 are valid.
      /// </summary>
      public static SMDEnvironments getDefaultEnvironments(int setIndex)
      {
         return evnironmentDefaultValues[setIndex];
      }
   }
}
