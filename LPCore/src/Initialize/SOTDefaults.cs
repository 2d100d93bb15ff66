/*
 * Holds four preset SMDEnvironments, value for value the same as QFPDefaults and SODefaults. Sets
 * 2 and 3 repeat sets 0 and 1 with heel reduced by 0.2 at each level. Sets 1 and 3 keep side
 * positive while sets 0 and 2 let it go negative, and courtyard, toe and the rule that User equals
 * Nominal are common to all four.
 */
using LPCore.Data;

namespace LPCore.Initialize
{
   public static class SOTDefaults
   {
      /// <summary>
      /// readonly pins only the array reference; the SMDEnvironments and items inside stay mutable
      /// and are shared with every caller.
      /// </summary>
      static readonly SMDEnvironments[] evnironmentDefaultValues = new SMDEnvironments[4]{
         new SMDEnvironments( //IPC-7351A
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.MOST, 0.50 , 0.55 , 0.45 , 0.01 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.NOMINAL, 0.25 , 0.35 , 0.35 , -0.02 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.LEAST, 0.1 , 0.15 , 0.25 , -0.04 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.USER, 0.25 , 0.35 , 0.35 , -0.02 ) 
         ),
         new SMDEnvironments( //JEDEC
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.MOST, 0.50 , 0.55 , 0.45 , 0.05 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.NOMINAL, 0.25 , 0.35 , 0.35 , 0.03 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.LEAST, 0.1 , 0.15 , 0.25 , 0.01 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.USER, 0.25 , 0.35 , 0.35 , 0.03 ) 
         ),
         new SMDEnvironments( //IPC-7351A simplified
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.MOST, 0.50 , 0.55 , 0.25 , 0.01 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.NOMINAL, 0.25 , 0.35 , 0.15 , -0.02 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.LEAST, 0.1 , 0.15 , 0.05 , -0.04 ),
            new SMDEnvironmentItem
               (SMDEnvironments.BuildIn.USER, 0.25 , 0.35 , 0.15 , -0.02 ) 
         ),
         new SMDEnvironments( //JEDEC simplified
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
      /// Index 2, for example, returns the third set, whose Least item is (0.1, 0.15, 0.05, -0.04).
      /// Indices outside 0 to 3 throw IndexOutOfRangeException.
      /// </summary>
      public static SMDEnvironments getDefaultEnvironments(int setIndex)
      {
         return evnironmentDefaultValues[setIndex];
      }
   }
}
