/*
 * Holds two preset SMDEnvironments, each with Most, Nominal, Least and a User item that repeats
 * Nominal's values. Both sets share courtyard, heel and side; toe in the second is 0.15 larger at
 * each level, for example Most 0.4 against 0.55.
 */
using LPCore.Data;

namespace LPCore.Initialize
{
   public static class CHPADefaults
   {
      static readonly SMDEnvironments[] evnironmentDefaultValues = new SMDEnvironments[2]{
         new SMDEnvironments(//IPC-7351A
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.MOST, 0.50 , 0.4, -0.05 , -0.05 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.NOMINAL, 0.25 , 0.30 , -0.07 , -0.07 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.LEAST, 0.1 , 0.2 , -0.10 , -0.10 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.USER, 0.25 , 0.30 , -0.07 , -0.07 ) 
         ),
         new SMDEnvironments(//JEDEC
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.MOST, 0.50 , 0.55 , -0.05 , -0.05 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.NOMINAL, 0.25 , 0.45 , -0.07 , -0.07 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.LEAST, 0.1 , 0.35 , -0.10 , -0.10 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.USER, 0.25 , 0.45 , -0.07 , -0.07 ) 
         )
      };

      public static SMDEnvironments getDefaultEnvironments(int setIndex)
      {
         // Hands out the shared stored instance, so edits reach every later caller; indices other
         // than 0 and 1 throw IndexOutOfRangeException.
         return evnironmentDefaultValues[setIndex];
      }
   }
}
