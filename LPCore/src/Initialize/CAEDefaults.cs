/*
 * Holds two fixed default sets of Most, Nominal, Least and User rows and hands one back by index.
 * In both sets every column falls from Most to Least, and the User row starts with the same
 * numbers as Nominal.
 */
using LPCore.Data;

namespace LPCore.Initialize
{
    static public class CAEDefaults
    {
        public static SMDEnvironments getDefaultEnvironments(int setIndex)
        {
            // Indexes the array directly: only 0 and 1 are valid, and any other setIndex,
            // negatives included, throws IndexOutOfRangeException.
            return evnironmentDefaultValues[setIndex];
        }

        static readonly SMDEnvironments[] evnironmentDefaultValues = new SMDEnvironments[]
        {
            /*   Toe      Heel   Side    DOM   */
            new SMDEnvironments(
            new SMDEnvironmentItem("Most",    1.0,    0.7,    0.0,    0.5),
            new SMDEnvironmentItem("Nominal", 0.5,    0.5,    -0.1,   0.4),
            new SMDEnvironmentItem("Least",   0.25,    0.30,  -0.2,   0.3),
            new SMDEnvironmentItem("User",    0.5,    0.5,    -0.1,   0.4)
	            ),
            /*       TOE      HEEL     SIDE    DOM      */
            new SMDEnvironments(
            new SMDEnvironmentItem("Most",    1.0,    1.0 ,  0.0,    0.6),
            new SMDEnvironmentItem("Nominal", 0.50,    0.70,  -0.05, 0.5),
            new SMDEnvironmentItem("Least",   0.25,    0.40,  -0.1,  0.4),
            new SMDEnvironmentItem("User",    0.50,    0.70,  -0.05, 0.5)
	            )
        };


    }
}
