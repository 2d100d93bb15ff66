/*
 * Holds one preset SMDEnvironments whose margins are all positive, shrinking from Most (toe 0.6,
 * heel 0.2, side 0.1) to Least (0.2, 0.02, 0.01), with User repeating Nominal. Only index 0 is
 * valid.
 */
using LPCore.Data;

namespace LPCore.Initialize
{
   public static class MLFDefaults
   {
      static readonly SMDEnvironments[] evnironmentDefaultValues = new SMDEnvironments[1]{
         new SMDEnvironments( //IPC-7351A
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.MOST, 0.50 , 0.6 , 0.2 , 0.1 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.NOMINAL, 0.25 , 0.4 , 0.1 , 0.05 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.LEAST, 0.1 , 0.2 , 0.02 , 0.01 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.USER, 0.25 , 0.4 , 0.1 , 0.05 ) 
         )
      };

      public static SMDEnvironments getDefaultEnvironments(int setIndex)
      {
         return evnironmentDefaultValues[setIndex];
      }

   }
}
