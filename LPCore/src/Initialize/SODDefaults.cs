/*
 * Holds two preset SMDEnvironments with the values of QFPDefaults sets 1 and 3. Courtyard, toe and
 * side (0.05, 0.03, 0.01) are equal in both, while heel is 0.45, 0.35, 0.25 in the first and 0.25,
 * 0.15, 0.05 in the second. User repeats Nominal in both.
 */
using LPCore.Data;

namespace LPCore.Initialize
{
   public static class SODDefaults
   {
      static readonly SMDEnvironments[] evnironmentDefaultValues = new SMDEnvironments[2]{
         new SMDEnvironments( //IPC-7351A
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.MOST, 0.50 , 0.55 , 0.45 , 0.05 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.NOMINAL, 0.25 , 0.35 , 0.35 , 0.03 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.LEAST, 0.1 , 0.15 , 0.25 , 0.01 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.USER, 0.25 , 0.35 , 0.35 , 0.03 ) 
         ),
         new SMDEnvironments( //JEDEC
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.MOST, 0.50 , 0.55 , 0.25 , 0.05 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.NOMINAL, 0.25 , 0.35 , 0.15 , 0.03 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.LEAST, 0.1 , 0.15 , 0.05 , 0.01 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.USER, 0.25 , 0.35 , 0.15 , 0.03 )
         )
      };

      /// <summary>
      /// Returns the stored instance itself; indices other than 0 and 1 throw
      /// IndexOutOfRangeException.
      /// </summary>
      public static SMDEnvironments getDefaultEnvironments(int setIndex)
      {
         return evnironmentDefaultValues[setIndex];
      }

   }
}
