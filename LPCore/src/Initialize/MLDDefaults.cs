/*
 * Holds one preset SMDEnvironments in which heel exceeds toe at every level; Nominal, for example,
 * has toe 0.15 and heel 0.5. Only index 0 is valid, and the returned instance is shared, not
 * copied.
 */
using LPCore.Data;

namespace LPCore.Initialize
{
   public static class MLDDefaults
   {
      static readonly SMDEnvironments[] evnironmentDefaultValues = new SMDEnvironments[1]{
      // By Test (for 0.5mm pitch micro LSI)
         new SMDEnvironments( //IPC-7351A
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.MOST, 0.50 , 0.25 , 0.8 , 0.01 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.NOMINAL, 0.25 , 0.15 , 0.5 , -0.05 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.LEAST, 0.1 , 0.07 , 0.2 , -0.1 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.USER, 0.25 , 0.15 , 0.5 , -0.05 ) 
         )
      };

      public static SMDEnvironments getDefaultEnvironments(int setIndex)
      {
         return evnironmentDefaultValues[setIndex];
      }

   }
}
