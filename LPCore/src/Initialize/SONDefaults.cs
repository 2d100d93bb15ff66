/*
 * Holds four preset SMDEnvironments in two repeated pairs: sets 0 and 2 hold equal values, as do 1
 * and 3, though each is a separate instance. The even sets match the even sets of QFNDefaults,
 * with heel 0 and side -0.04 at every level. The odd sets use the three-argument constructor, so
 * toe, heel and side share 0.05, 0 and -0.05 from Most to Least, matching the second set of
 * DFNDefaults.
 */
using LPCore.Data;

namespace LPCore.Initialize
{
   public static class SONDefaults
   {
      static readonly SMDEnvironments[] evnironmentDefaultValues = new SMDEnvironments[4]{
         new SMDEnvironments( //IPC-7351A
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.MOST, 0.50 , 0.4 , 0 , -0.04 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.NOMINAL, 0.25 , 0.30 , 0 , -0.04 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.LEAST, 0.1 , 0.2 , 0 , -0.04 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.USER, 0.25 , 0.30 , 0 , -0.04 ) 
         ),
         new SMDEnvironments( //JEDEC
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.MOST, 0.50 , 0.05 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.NOMINAL, 0.25 , 0 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.LEAST, 0.1 , -0.05 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.USER, 0.25 , 0 ) 
         ),
         new SMDEnvironments( //IPC-7351A
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.MOST, 0.50 , 0.4 , 0 , -0.04 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.NOMINAL, 0.25 , 0.30 , 0 , -0.04 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.LEAST, 0.1 , 0.2 , 0 , -0.04 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.USER, 0.25 , 0.30 , 0 , -0.04 ) 
         ),
         new SMDEnvironments( //JEDEC
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.MOST, 0.50 , 0.05 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.NOMINAL, 0.25 , 0 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.LEAST, 0.1 , -0.05 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.USER, 0.25 , 0 ) 
         )
      };

      /// <summary>
      /// Returns the stored instance, not a copy. Index 3, for example, gives a Most item with toe,
      /// heel and side of 0.05, and indices outside 0 to 3 throw.
      /// </summary>
      public static SMDEnvironments getDefaultEnvironments(int setIndex)
      {
         return evnironmentDefaultValues[setIndex];
      }

   }
}
