using System;

namespace Geometry
{
    /// <summary>
    /// A set of common conversions found when determining geometric
    /// properties of a plane.
    /// </summary>
    public static class Conversions
    {
        /// <summary>
        /// Converts degress to radians.
        /// </summary>
        /// <param name="Degrees">
        /// Amount of degrees to convert.
        /// </param>
        /// <returns>
        /// The equivalent amount in radians.
        /// </returns>
        public static double D2R(double Degrees)
        {
            // Multiplies before dividing, so 180 degrees gives exactly Math.PI and 90 gives
            // Math.PI / 2.
            return Degrees * Math.PI / 180;
        }

        /// <summary>
        /// Converts radians to degrees.
        /// </summary>
        /// <param name="Radians">
        /// Amount of radians to convert.
        /// </param>
        /// <returns>
        /// The equivalent amount in degrees.
        /// </returns>
        public static double R2D(double Radians)
        {
            // The inverse of D2R: Math.PI radians gives 180, and Math.PI / 2 gives 90.
            return Radians * 180 / Math.PI;
        }

        /// <summary>
        /// Treats any value whose magnitude is under 0.00001 as zero, so rounding noise from the
        /// trigonometric functions does not break exact-zero tests. For example, 0.000009 counts as
        /// zero but 0.00001 does not.
        /// </summary>
        public static bool IsZero(double val)
        {
            Boolean rc = default(Boolean);

            rc = false;

            double EPSILON = 0.00001;

            rc = Math.Abs(val) < EPSILON;

            return rc;
        }
    }
}
