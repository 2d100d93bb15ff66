/*
 * Holds four preset SMDEnvironments selected by index. Indices 0 and 2 hold equal values, as do 1
 * and 3, so either index of a pair gives the same margins but a separate instance. The even sets
 * keep heel 0 and side -0.04 at every level while toe falls from 0.4 to 0.2. The odd sets use the
 * three-argument constructor, which sets toe, heel and side together.
 */
using LPCore.Data;

namespace LPCore.Initialize
{
   public static class QFNDefaults
   {
      /// <summary>
      /// In the odd sets, Most passes 0.5 as periphery, so its toe, heel and side are 0.5, while
      /// Least gives -0.05 for all three.
      /// </summary>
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
               (SMDEnvironments.BuildIn.MOST, 0.50 , 0.5 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.NOMINAL, 0.25 , 0 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.LEAST, 0.1 , -0.05 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.USER, 0.25 , 0 ) 
         ),
         new SMDEnvironments( //IPC-7351A
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.MOST, 0.5 , 0.4 , 0 , -0.04 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.NOMINAL, 0.25 , 0.3 , 0 , -0.04 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.LEAST, 0.1 , 0.2 , 0 , -0.04 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.USER, 0.25 , 0.3 , 0 , -0.04 ) 
         ),
         new SMDEnvironments( //JEDEC
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.MOST, 0.50 , 0.5 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.NOMINAL, 0.25 , 0 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.LEAST, 0.1 , -0.05 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.USER, 0.25 , 0 ) 
         )
      };

      /// <summary>
      /// Returns the stored instance, shared with every caller; indices outside 0 to 3 throw
      /// IndexOutOfRangeException.
      /// </summary>
      public static SMDEnvironments getDefaultEnvironments(int setIndex)
      {
         return evnironmentDefaultValues[setIndex];
      }

   }
}
