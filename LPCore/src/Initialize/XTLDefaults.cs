/*
 * Holds one preset SMDEnvironments in which toe falls by 0.2 per level (0.7, 0.5, 0.3) and heel
 * and side fall by 0.1, with heel ending at -0.2 for Least. Only index 0 is valid, and User
 * repeats Nominal.
 */
using LPCore.Data;

namespace LPCore.Initialize
{
   public static class XTLDefaults
   {
      static readonly SMDEnvironments[] evnironmentDefaultValues = new SMDEnvironments[1]{
         new SMDEnvironments(
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.MOST, 0.50 , 0.7 , 0 , 0.5 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.NOMINAL, 0.25 , 0.50 , -0.1 , 0.4 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.LEAST, 0.1 , 0.3 , -0.2 , 0.3 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.USER, 0.25 , 0.50 , -0.1 , 0.4 ) 
         )
      };

      public static SMDEnvironments getDefaultEnvironments(int setIndex)
      {
         return evnironmentDefaultValues[setIndex];
      }

   }
}
