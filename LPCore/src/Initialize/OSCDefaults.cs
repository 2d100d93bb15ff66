/*
 * Supplies default SMDEnvironments sets by index in the same shape as CAEDefaults, but with four
 * sets instead of two. Each set lists Most, Nominal, Least and User rows, and in every set the
 * User row starts with the same numbers as Nominal.
 */
using LPCore.Data;

namespace LPCore.Initialize
{
    static public class OSCDefaults
    {        public static SMDEnvironments getDefaultEnvironments(int setIndex)
        {
            // Direct array index: setIndex 0 to 3 is valid, and 4 or a negative value throws
            // IndexOutOfRangeException.
            return evnironmentDefaultValues[setIndex];
        }

        /// <summary>
        /// Sets 2 and 3 hold identical numbers in every row, so either index returns equal values.
        /// Set 0 has DOM 0.0 in all four rows, while set 1 runs it from 0.07 for Most down to -0.07
        /// for Least.
        /// </summary>
        static readonly SMDEnvironments[] evnironmentDefaultValues = new SMDEnvironments[]
        {
/*0           Toe Min     Heel MIN   Side MIN    DOM               */
    new SMDEnvironments(
         new SMDEnvironmentItem("Most",    0.5,         0.35,      0.1,         0.0 ),
         new SMDEnvironmentItem("Nominal", 0.25,        0.25,      0.0,         0.0 ),
         new SMDEnvironmentItem("Least",   0.1,         0.15,     -0.05,        0.0 ),
         new SMDEnvironmentItem("User",    0.25,       0.25,       0.0,         0.0 )
         ) ,
/* 1          Toe Max      Heel Max       Side Max         DOM                 */
    new SMDEnvironments(
         new SMDEnvironmentItem("Most",      0.5,      0.55,       -0.02,        0.07 ),
         new SMDEnvironmentItem("Nominal",   0.25,     0.45,       -0.07,        0.0 ),
         new SMDEnvironmentItem("Least",     0.1,      0.35,       -0.10,        -0.07 ),
         new SMDEnvironmentItem("User",      0.25,     0.45,       -0.07,        0.0 ) 
         ) ,
/* 2           Toe Min     Heel MIN   Side MIN    DOM               */
    new SMDEnvironments(
         new SMDEnvironmentItem("Most",    0.5,         0.1,      0.8,         0.3 ),
         new SMDEnvironmentItem("Nominal", 0.25,        0.0,      0.6,         0.2 ),
         new SMDEnvironmentItem("Least",   0.1,        -0.1,      0.4,         0.1 ),
         new SMDEnvironmentItem("User",    0.25,       0.0,       0.6,         0.2 ) 
         ),
/*  3         Toe Max      Heel Max       Side Max         DOM                 */
    new SMDEnvironments(
         new SMDEnvironmentItem("Most",      0.5,   0.1,       0.8,        0.3 ),
         new SMDEnvironmentItem("Nominal",   0.25,  0.0,       0.6,        0.2 ),
         new SMDEnvironmentItem("Least",     0.1,  -0.1,       0.4,        0.1 ),
         new SMDEnvironmentItem("User",      0.25,  0.0,       0.6,        0.2 ) 
         )
        };
    }
}
