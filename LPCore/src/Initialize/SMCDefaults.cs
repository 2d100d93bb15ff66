/*
 * Holds one preset SMDEnvironments in which toe, heel and side are 0 at every level, so only
 * courtyard varies: 0.50, 0.25, 0.1 from Most to Least, with User repeating Nominal's 0.25. Only
 * index 0 is valid.
 */
using LPCore.Data;

namespace LPCore.Initialize
{
   public static class SMCDefaults
   {
      static readonly SMDEnvironments[] evnironmentDefaultValues = new SMDEnvironments[1]{
         new SMDEnvironments(
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.MOST, 0.50 , 0.0 , 0.0 , 0.0 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.NOMINAL, 0.25 , 0.0 , 0.0 , 0.0 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.LEAST, 0.1 , 0.0 , 0.0 , 0.0 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.USER, 0.25 , 0.0 , 0.0 , 0.0 ) 
         )
      };

      public static SMDEnvironments getDefaultEnvironments(int setIndex)
      {
         return evnironmentDefaultValues[setIndex];
      }
   }
}
