using System;
using System.Drawing;

namespace Geometry
{
    /// <summary>
    /// A set of values representing a position 
    /// on a cartesian plane.
    /// </summary>
    public class Point

    {
        private double _X;
        private double _Y;
        public double X
        {
            get { return _X; }
            set { _X = value; }
        }
        public double Y
        {
            get { return _Y; }
            set { _Y = value; }
        }


        //***** Point Manipulation Methods *****//
        /// <summary>
        /// Rotates a point about (0, 0).
        /// Note: X, Y are modified.
        /// </summary>
        /// <param name="Angle"></param>
        public void Rotate(double Angle)
        {
            // A zero angle leaves X and Y exactly as they were, with no trigonometric rounding.
            if (Angle != 0)
            {
                // Create a new position that is determined by taking
                // the rotation of (X, Y) about (0, 0).
                double NewX = ((X * Math.Cos(Geometry.Conversions.D2R(Angle))) -
                    (Y * Math.Sin(Geometry.Conversions.D2R(Angle))));
                // NewX is held in a local so this line still sees the original X; assigning X
                // first would feed the rotated X into NewY. For example, (1, 0) rotated by 90
                // degrees gives about (0, 1).
                double NewY = ((Y * Math.Cos(Geometry.Conversions.D2R(Angle))) +
                    (X * Math.Sin(Geometry.Conversions.D2R(Angle))));

                // Move the point.
                this.X = NewX;
                this.Y = NewY;
            }
        }

        /// <summary>
        /// Rotates a point about an arbitrary pivot point.
        /// Note: X, Y are modified.
        /// </summary>
        /// <param name="PivotPoint"></param>
        /// <param name="Angle"></param>
        public void Rotate(Point PivotPoint, double Angle)
        {
            // Angles are in degrees and positive angles turn counterclockwise. Rotating (2, 1)
            // about (1, 1) by 90 degrees gives about (1, 2).
            if (Angle != 0)
            {
                // Create a new position that is determined by taking
                // the rotation of (X, Y) about the pivot point.
                double NewX = ((((this.X - PivotPoint.X) * Math.Cos(Geometry.Conversions.D2R(Angle))) -
                    ((this.Y - PivotPoint.Y) * Math.Sin(Geometry.Conversions.D2R(Angle)))) + PivotPoint.X);
                // Both offsets are taken from the pivot before either coordinate is written back,
                // for the same reason as in the rotation about the origin.
                double NewY = ((((this.Y - PivotPoint.Y) * Math.Cos(Geometry.Conversions.D2R(Angle))) +
                    ((this.X - PivotPoint.X) * Math.Sin(Geometry.Conversions.D2R(Angle)))) + PivotPoint.Y);

                // Move the point.
                this.X = NewX;
                this.Y = NewY;
            }
        }


        //***** Direct Calculation Methods *****//
        /// <summary>
        /// Determines the slope between two points.
        /// </summary>
        /// <param name="FirstPoint"></param>
        /// <param name="SecondPoint"></param>
        /// <returns></returns>
        public static double Slope(Point FirstPoint, Point SecondPoint)
        {
            // There is no guard here: equal X values give a division by zero, which for doubles
            // yields Infinity, -Infinity or NaN rather than an exception. For example, (0, 0) to
            // (2, 4) gives 2.
            return ((SecondPoint.Y - FirstPoint.Y) / (SecondPoint.X - FirstPoint.X));
        }

        /// <summary>
        /// Determines the slope between this point and the provided point.
        /// </summary>
        /// <param name="pPoint"></param>
        /// <returns></returns>
        public double Slope(Point pPoint)
        {
            double rc = default(double);

            rc = 0;

            // A vertical line returns the value -1000000 instead of a division result. Other
            // slopes are rounded to five decimals, so 1/3 comes back as 0.33333.
            if ((pPoint.X - this.X) != 0)
            {
                rc = Math.Round((pPoint.Y - this.Y) / (pPoint.X - this.X), 5);
            }
            else
            {
                rc = -1000000;
            }

            return rc;
        }

        /// <summary>
        /// Determines the distance between two points.
        /// </summary>
        /// <param name="FirstPoint"></param>
        /// <param name="SecondPoint"></param>
        /// <returns></returns>
        public static double Distance(Point FirstPoint, Point SecondPoint)
        {
            // For example, (0, 0) to (3, 4) gives 5. The order of the two points does not matter.
            return Math.Sqrt(Math.Pow((FirstPoint.X - SecondPoint.X), 2) +
                Math.Pow((FirstPoint.Y - SecondPoint.Y), 2));
        }

        /// <summary>
        /// Determines the distance between this point and the provided point.
        /// </summary>
        /// <param name="EndPoint"></param>
        /// <returns></returns>
        public double Distance(Point EndPoint)
        {
            return Math.Sqrt(Math.Pow((EndPoint.X - this.X), 2) + Math.Pow((EndPoint.Y - this.Y), 2));
        }

        /// <summary>
        /// Determines the point midway between two given points.
        /// </summary>
        /// <param name="FirstPoint"></param>
        /// <param name="SecondPoint"></param>
        /// <returns></returns>
        public static Point MidPoint(Point FirstPoint, Point SecondPoint)
        {
            // The result is a new Point and neither input changes. For example, (0, 0) and (4, 2)
            // give (2, 1).
            return new Point((FirstPoint.X + SecondPoint.X) / 2, (FirstPoint.Y + SecondPoint.Y) / 2);
        }

        /// <summary>
        /// Determines the point midway between this point and the provided point.
        /// </summary>
        /// <param name="EndPoint"></param>
        /// <returns></returns>
        public Point MidPoint(Point EndPoint)
        {
            return new Point((EndPoint.X + this.X) / 2, (EndPoint.Y + this.Y) / 2);
        }

        public Point(double tX, double tY)
        {
            this.X = tX;
            this.Y = tY;
        }

        /// <summary>
        /// Copies the coordinates, so later changes to the new point do not affect tPoint.
        /// </summary>
        public Point(Point tPoint)
        {
            this.X = tPoint.X;
            this.Y = tPoint.Y;
        }

        /// <summary>
        /// Leaves X and Y at 0.
        /// </summary>
        public Point()
        {

        }
    }
}
