/*
 * Holds two preset SMDEnvironments built with the three-argument item constructor, so toe, heel
 * and side start with one shared value: 0.05 for Most, 0 for Nominal and User, and -0.05 for
 * Least.
 */
using LPCore.Data;

namespace LPCore.Initialize
{
   public static class DFNDefaults
   {
      /// <summary>
      /// The two sets differ only in courtyard, which is 0.2, 0.15, 0.1 in the first and 0.5, 0.25,
      /// 0.1 in the second.
      /// </summary>
      static readonly SMDEnvironments[] evnironmentDefaultValues = new SMDEnvironments[2]{
         new SMDEnvironments( //IPC-7351A
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.MOST, 0.2 , 0.05 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.NOMINAL, 0.15 , 0 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.LEAST, 0.1 , -0.05 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.USER, 0.15 , 0 ) 
         ),
         new SMDEnvironments( //JEDEC
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.MOST, 0.5 , 0.05 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.NOMINAL, 0.25 , 0 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.LEAST, 0.1 , -0.05 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.USER, 0.25 , 0 )
         )
      };

      /// <summary>
      /// Returns the shared stored instance; index 2 or higher throws.
      /// </summary>
      public static SMDEnvironments getDefaultEnvironments(int setIndex)
      {
         return evnironmentDefaultValues[setIndex];
      }

   }
}
