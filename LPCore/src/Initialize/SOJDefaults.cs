/*
 * Holds one preset SMDEnvironments identical in value to PLCDefaults, with Least toe at -0.1 and
 * heel 0.55, 0.35, 0.15 from Most to Least. Only index 0 works, and the instance returned is
 * shared.
 */
using LPCore.Data;

namespace LPCore.Initialize
{
   public static class SOJDefaults
   {
      static readonly SMDEnvironments[] evnironmentDefaultValues = new SMDEnvironments[1]{
         new SMDEnvironments( //IPC-7351A
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.MOST, 0.50 , 0.1 , 0.55 , 0.05 ), 
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.NOMINAL, 0.25 , 0.0 , 0.35 , 0.03 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.LEAST, 0.1 , -0.1 , 0.15 , 0.01 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.USER, 0.25 , 0.0 , 0.35 , 0.03 ) 
         )
      };

      public static SMDEnvironments getDefaultEnvironments(int setIndex)
      {
         return evnironmentDefaultValues[setIndex];
      }

   }
}
