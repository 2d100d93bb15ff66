using System;
using System.Drawing;

namespace Geometry
{
    /// <summary>
    /// A collection of values describing a circle on a plane.
    /// </summary>
    public class Circle
    {
        /// <summary>
        /// Angles are in degrees, measured counterclockwise from the positive X axis. StartAngle
        /// and SweepAngle describe an arc; the shorter constructors leave them at 0.
        /// </summary>
        private Point _Center;
        private double _Diameter;
        private double _StartAngle;
        private double _SweepAngle;

        public Point Center
        {
            get { return _Center; }
            set { _Center = value; }
        }
        public double Diameter
        {
            get { return _Diameter; }
            set { _Diameter = value; }
        }
        public double StartAngle
        {
            get { return _StartAngle; }
            set { _StartAngle = value; }
        }
        public double SweepAngle
        {
            get { return _SweepAngle; }
            set { _SweepAngle = value; }
        }


        /// <summary>
        /// Returns the radius of the circle.
        /// </summary>
        /// <returns></returns>
        private double Radius()
        {
            return this.Diameter / 2;
        }

        /// <summary>
        /// Returns the point where the arc begins.
        /// </summary>
        /// <returns></returns>
        private Point StartPoint()
        {
            return DeterminePoint(this.StartAngle);
        }

        /// <summary>
        /// Returns the ending point of the arc.
        /// </summary>
        /// <returns></returns>
        private Point EndPoint()
        {
            // The end of the arc lies at StartAngle + SweepAngle. For example, start 30 with sweep
            // 90 ends at 120.
            return DeterminePoint(this.StartAngle + this.SweepAngle);
        }

        /// <summary>
        /// Determines the center of an arc 
        /// from the given start and end points.
        /// </summary>
        /// <param name="FirstPoint"></param>
        /// <param name="SecondPoint"></param>
        /// <param name="Theta"></param>
        /// <returns></returns>
        public static Point DetermineCenter(Point FirstPoint, Point SecondPoint, double Theta)
        {
            double D = default(double);
            Point B = default(Point);
            double DPrime = default(double);
            double Dpp = default(double);
            double XOffset = default(double);
            double YOffset = default(double);
            double ArcSlope = default(double);
            double RevSlope = default(double);
            double alpha = default(double);
            double XPrime = default(double);
            double YPrime = default(double);

            D = Geometry.Point.Distance(FirstPoint, SecondPoint);
            B = Geometry.Point.MidPoint(FirstPoint, SecondPoint);
            // Theta of 0 makes the sine zero, so the division gives Infinity.
            DPrime = Math.Abs(D / (2 * Math.Sin(Geometry.Conversions.D2R(Theta / 2))));
            Dpp = DPrime * Math.Cos(Geometry.Conversions.D2R(Theta / 2));

            // Check the X slope.
            if (SecondPoint.X - FirstPoint.X == 0)
            {
                XOffset = B.X + Dpp;
                YOffset = B.Y;
            }

            // Check the Y slope.
            else if (SecondPoint.Y - FirstPoint.Y == 0)
            {
                XOffset = B.X;
                YOffset = B.Y + Dpp;
            }

            // Check for a Normal slope.
            else
            {
                ArcSlope = Geometry.Point.Slope(FirstPoint, SecondPoint);
                // The perpendicular slope is the negative reciprocal of the chord slope. For
                // example, a chord slope of 2 gives -0.5.
                RevSlope = -1 / ArcSlope;
                // Atan returns an angle between -90 and 90 degrees, so the offset always points
                // toward positive X along the perpendicular, whichever side the arc bulges.
                alpha = Math.Atan(RevSlope);
                XPrime = Dpp * Math.Cos(alpha);
                YPrime = Dpp * Math.Sin(alpha);

                XOffset = B.X + XPrime;
                YOffset = B.Y + YPrime;

            }

            return new Point(XOffset, YOffset);
        }

        /// <summary>
        /// Determines the point at which an arc with 
        /// a given diameter would exist at a certain angle.
        /// </summary>
        /// <param name="Angle"></param>
        /// <returns></returns>
        public Point DeterminePoint(double Angle)
        {
            // Builds a new Point at radius Diameter/2 from Center. For example, center (0, 0),
            // diameter 2 and angle 90 give about (0, 1).
            Point xPoint = new Point();

            xPoint.X = Center.X + Radius() * Math.Cos(Geometry.Conversions.D2R(Angle));
            xPoint.Y = Center.Y + Radius() * Math.Sin(Geometry.Conversions.D2R(Angle));

            return xPoint;
        }

        /// <summary>
        /// Determines the center of an arc from its starting point
        /// and its start angle.
        /// </summary>
        /// <param name="StartPoint"></param>
        private void DetermineCenter(Point StartPoint)
        {
            // Walks back from the start point by one radius along StartAngle, so that StartPoint()
            // afterwards lands on the given point.
            this.Center = new Point(StartPoint.X - (this.Diameter / 2 * Math.Cos(this.StartAngle * Math.PI / 180)),
                StartPoint.Y - (this.Diameter / 2 * Math.Sin(this.StartAngle * Math.PI / 180)));
        }

        /// <summary>
        /// Returns a point that represents where the center of an arc would be
        /// if the arc were to have a certain diameter and pass through a certain
        /// point on a plane at a certain angle.
        /// </summary>
        /// <param name="StartPoint"></param>
        /// <param name="Diameter"></param>
        /// <param name="Angle"></param>
        /// <returns></returns>
        public static Point DetermineCenter(Point StartPoint, double Diameter, double Angle)
        {
            // This static form does the same as the instance version but takes the diameter and
            // angle as parameters and changes no Circle.
            double CenterX = StartPoint.X - (Diameter / 2 * Math.Cos(Angle * Math.PI / 180));
            double CenterY = StartPoint.Y - (Diameter / 2 * Math.Sin(Angle * Math.PI / 180));

            return new Point(CenterX, CenterY);
        }

        /// <summary>
        /// Determines the angle of an Arc stating from the Center.
        /// </summary>
        /// <param name="xPoint"></param>
        /// <returns></returns>
        public double DetermineAngle(Point xPoint)
        {
            double rc = default(double);

            //Normalize the point to the origin (0, 0)
            xPoint = new Point(xPoint);
            xPoint.X -= this.Center.X;
            xPoint.Y -= this.Center.Y;

            rc = 0;

            // Points that lie on an axis take exact angles, so Acos never sees a value at the edge
            // of its range. A point at the center returns 0.
            if (Geometry.Conversions.IsZero(xPoint.X) | Geometry.Conversions.IsZero(xPoint.Y))
            {
                if (Geometry.Conversions.IsZero(xPoint.X) & Geometry.Conversions.IsZero(xPoint.Y))
                {
                    rc = 0;
                }
                else
                {
                    if (Geometry.Conversions.IsZero(xPoint.X))
                    {
                        if (xPoint.Y > 0)
                        {
                            rc = 90;
                        }
                        else
                        {
                            rc = 270;
                        }
                    }
                    if (Geometry.Conversions.IsZero(xPoint.Y))
                    {
                        if (xPoint.X > 0)
                        {
                            rc = 0;
                        }
                        else
                        {
                            rc = 180;
                        }
                    }
                }
            }

            else
            {
                // Acos(x / r) only gives an angle between 0 and 180 degrees. It assumes the point
                // lies on the circle; if |x| is greater than the radius, Acos returns NaN.
                rc = Geometry.Conversions.R2D(Math.Acos(xPoint.X / this.Radius()));

                if (xPoint.Y < 0)
                {
                    // Points below the center are mirrored into the range 180 to 360. For example,
                    // Acos giving 90 with Y below 0 becomes 270.
                    rc = 360 - rc;
                }
            }

            return rc;
        }

        /// <summary>
        /// Determines in what quadrant a point is if an xyz grid is 
        /// drawn from the center of an arc at (0, 0).
        /// </summary>
        /// <param name="xPoint"></param>
        /// <returns></returns>
        private int DetermineQuadrant(Point xPoint)
        {
            int rc = default(int);

            // Normalize the coordinate to the arc center.
            xPoint.X = xPoint.X - this.Center.X;
            xPoint.Y = xPoint.Y - this.Center.Y;

            // A point on an axis goes to the quadrant counterclockwise of it; for example, the
            // positive X axis counts as quadrant 1. Only the center itself falls in 1. With NaN
            // input no test passes and 0 is returned.
            if (xPoint.X >= 0 & xPoint.Y >= 0)
            {
                rc = 1;
            }
            else if (xPoint.X < 0 & xPoint.Y >= 0)
            {
                rc = 2;
            }
            else if (xPoint.X < 0 & xPoint.Y < 0)
            {
                rc = 3;
            }
            else if (xPoint.X >= 0 & xPoint.Y < 0)
            {
                rc = 4;
            }

            return rc;
        }

        /// <summary>
        /// Determines in what quadrant a point is if an xyz grid is
        /// drawn from the center of an arc to a set of coordinates.
        /// </summary>
        /// <param name="X"></param>
        /// <param name="Y"></param>
        /// <returns></returns>
        private int DetermineQuadrant(double X, double Y)
        {
            int rc = default(int);

            // Normalize the coordinate to the arc center.
            X = X - this.Center.X;
            Y = Y - this.Center.Y;

            if (X >= 0 & Y >= 0)
            {
                rc = 1;
            }
            else if (X < 0 & Y >= 0)
            {
                rc = 2;
            }
            else if (X < 0 & Y < 0)
            {
                rc = 3;
            }
            else if (X >= 0 & Y < 0)
            {
                rc = 4;
            }

            return rc;
        }

        /// <summary>
        /// Determines in what quadrant a point is if an xyz grid is
        /// drawn from an arbitrary point to a set of coordinates.
        /// </summary>
        /// <param name="Center"></param>
        /// <param name="X"></param>
        /// <param name="Y"></param>
        /// <returns></returns>
        public static int DetermineQuadrant(Point Center, double X, double Y)
        {
            int rc = default(int);

            // Normalize the coordinate to the arc center.
            X = X - Center.X;
            Y = Y - Center.Y;

            if (X >= 0 & Y >= 0)
            {
                rc = 1;
            }
            else if (X < 0 & Y >= 0)
            {
                rc = 2;
            }
            else if (X < 0 & Y < 0)
            {
                rc = 3;
            }
            else if (X >= 0 & Y < 0)
            {
                rc = 4;
            }

            return rc;
        }

        /// <summary>
        /// Finds the boundaries of a circle or arc.
        /// </summary>
        /// <returns></returns>
        public RectangleF Extents()
        {
            Point TempStartPoint = new Point();
            Point TempEndPoint = new Point();
            int StartQuadrant = default(int);
            int EndQuadrant = default(int);
            RectangleF rc;

            rc = new RectangleF();

            // The full-circle shortcut only matches exactly 0 and 360. Other full sweeps take the
            // arc path below.
            if (this.StartAngle == 0 & this.SweepAngle == 360)
            {
                // For example, center (0, 0) with diameter 2 gives X -1, Y 1, width 2 and height
                // 2.
                rc.X = (float)(((-1 * this.Diameter) / 2) + this.Center.X);
                rc.Y = (float)((this.Diameter / 2) + this.Center.Y);
                rc.Width = (float)(this.Diameter);
                rc.Height = (float)(this.Diameter);
            }

            else
            {
                TempStartPoint.X = this.StartPoint().X;
                TempStartPoint.Y = this.StartPoint().Y;
                TempEndPoint.X = this.EndPoint().X;
                TempEndPoint.Y = this.EndPoint().Y;

                StartQuadrant = DetermineQuadrant(this.Center, TempStartPoint.X, 
                    TempStartPoint.Y);
                EndQuadrant = DetermineQuadrant(this.Center, TempEndPoint.X, 
                    TempEndPoint.Y);

                // Each pair of neighbouring quadrants assumes the arc crosses the one axis between
                // them, and pushes that side of the box out to the full radius. Arcs spanning
                // opposite quadrants push out the two sides crossed going counterclockwise.
                if (StartQuadrant != EndQuadrant)
                {
                    // Crossing between quadrants 1 and 4 passes the positive X axis, so the right
                    // edge is placed at Center.X plus the radius.
                    if ((StartQuadrant == 1 & EndQuadrant == 4) |
                        (StartQuadrant == 4 & EndQuadrant == 1))
                    {
                        if (TempStartPoint.X <= TempEndPoint.X)
                        {
                            rc.X = (float)TempStartPoint.X;
                        }
                        else
                        {
                            rc.X = (float)TempEndPoint.X;
                        }

                        if (TempStartPoint.Y <= TempEndPoint.Y)
                        {
                            rc.Y = (float)TempEndPoint.Y;
                        }
                        else
                        {
                            rc.Y = (float)TempStartPoint.Y;
                        }

                        rc.Width = (float)(this.Center.X + (this.Diameter / 2) - rc.X);
                        rc.Height = (float)Math.Abs(TempEndPoint.Y - TempStartPoint.Y);
                    }

                    else if ((StartQuadrant == 1 & EndQuadrant == 2) |
                        (StartQuadrant == 2 & EndQuadrant == 1))
                    {
                        if (TempStartPoint.X <= TempEndPoint.X)
                        {
                            rc.X = (float)TempStartPoint.X;
                        }
                        else
                        {
                            rc.X = (float)TempEndPoint.X;
                        }

                        // Crossing between quadrants 1 and 2 passes the positive Y axis, so the
                        // top is placed at Center.Y plus the radius.
                        rc.Y = (float)(this.Center.Y + (this.Diameter / 2));
                        rc.Width = (float)Math.Abs(TempEndPoint.X - TempStartPoint.X);

                        if (TempStartPoint.Y <= TempEndPoint.Y)
                        {
                            rc.Height = (float)(rc.Y -
                                TempStartPoint.Y);
                        }
                        else
                        {
                            rc.Height = (float)(rc.Y -
                                TempEndPoint.Y);
                        }
                    }

                    else if ((StartQuadrant == 2 & EndQuadrant == 3) |
                        (StartQuadrant == 3 & EndQuadrant == 2))
                    {
                        // Crossing between quadrants 2 and 3 passes the negative X axis, so the
                        // left edge is placed at Center.X minus the radius.
                        rc.X = (float)(this.Center.X - (this.Diameter / 2));

                        if (TempStartPoint.Y <= TempEndPoint.Y)
                        {
                            rc.Y = (float)TempEndPoint.Y;
                        }
                        else
                        {
                            rc.Y = (float)TempStartPoint.Y;
                        }

                        if (TempStartPoint.X <= TempEndPoint.X)
                        {
                            rc.Width = (float)(TempEndPoint.X - rc.X);
                        }
                        else
                        {
                            rc.Width = (float)(TempStartPoint.X - rc.X);
                        }

                        rc.Height = (float)Math.Abs(TempEndPoint.Y - TempStartPoint.Y);
                    }

                    else if ((StartQuadrant == 3 & EndQuadrant == 4) |
                        (StartQuadrant == 4 & EndQuadrant == 3))
                    {
                        if (TempStartPoint.X <= TempEndPoint.X)
                        {
                            rc.X = (float)TempStartPoint.X;
                        }
                        else
                        {
                            rc.X = (float)TempEndPoint.X;
                        }

                        if (TempStartPoint.Y <= TempEndPoint.Y)
                        {
                            rc.Y = (float)TempEndPoint.Y;
                        }
                        else
                        {
                            rc.Y = (float)TempStartPoint.Y;
                        }

                        rc.Width = (float)Math.Abs(TempEndPoint.X - TempStartPoint.X);
                        // Between quadrants 3 and 4 the height reaches down to the bottom of the
                        // circle, Center.Y minus the radius.
                        rc.Height = (float)(rc.Y -
                            Center.Y + (this.Diameter / 2));
                    }

                    else if (Math.Abs(StartQuadrant - EndQuadrant) == 2)
                    {
                        int FromQuadrant = this.SweepAngle >= 0 ? StartQuadrant : EndQuadrant;
                        double Left = Math.Min(TempStartPoint.X, TempEndPoint.X);
                        double Right = Math.Max(TempStartPoint.X, TempEndPoint.X);
                        double Top = Math.Max(TempStartPoint.Y, TempEndPoint.Y);
                        double Bottom = Math.Min(TempStartPoint.Y, TempEndPoint.Y);

                        // Going counterclockwise from FromQuadrant the arc crosses the next two axes.
                        if (FromQuadrant == 1 | FromQuadrant == 4) Top = this.Center.Y + Radius();
                        if (FromQuadrant == 1 | FromQuadrant == 2) Left = this.Center.X - Radius();
                        if (FromQuadrant == 2 | FromQuadrant == 3) Bottom = this.Center.Y - Radius();
                        if (FromQuadrant == 3 | FromQuadrant == 4) Right = this.Center.X + Radius();

                        rc.X = (float)Left;
                        rc.Y = (float)Top;
                        rc.Width = (float)(Right - Left);
                        rc.Height = (float)(Top - Bottom);
                    }
                }

                else
                {
                    // When both ends are in the same quadrant, the box spans only the two
                    // endpoints.
                    if (TempStartPoint.X <= TempEndPoint.X)
                    {
                        rc.X = (float)TempStartPoint.X;
                    }
                    else
                    {
                        rc.X = (float)TempEndPoint.X;
                    }

                    if (TempStartPoint.Y <= TempEndPoint.Y)
                    {
                        rc.Y = (float)TempEndPoint.Y;
                    }
                    else
                    {
                        rc.Y = (float)TempStartPoint.Y;
                    }

                    rc.Width = (float)Math.Abs(TempEndPoint.X - TempStartPoint.X);
                    rc.Height = (float)Math.Abs(TempEndPoint.Y - TempStartPoint.Y);
                }
            }

            // StartPoint() builds a new Point on each call, so these assignments change neither
            // the circle nor its angles.
            this.StartPoint().X = TempEndPoint.X;
            this.StartPoint().Y = TempEndPoint.Y;

            return rc;
        }

        /// <summary>
        /// Finds the boundaries of a circle or arc.
        /// Note: The values of StartPoint will be modified.
        /// </summary>
        /// <param name="StartPoint"></param>
        /// <returns></returns>
        public RectangleF Extents(ref Point StartPoint)
        {
            if (this.StartAngle == 0 & this.SweepAngle == 360)
            {
                this.Center = new Point(StartPoint);
            }
            else
            {
                DetermineCenter(StartPoint);
                StartPoint = EndPoint();
            }

            return Extents();
        }

        /// <summary>
        /// Determines the area of a circle or arc.
        /// </summary>
        /// <returns></returns>
        public double Area()
        {
            // Uses the full circle even when a sweep is set. For example, a diameter of 2 gives
            // about 3.1416.
            return Math.PI * Math.Pow(Radius(), 2);
        }

        /// <summary>
        /// Determines the circumference of a circle or arc.
        /// </summary>
        /// <returns></returns>
        public double Circumference()
        {
            // Also for the full circle, ignoring the sweep. A diameter of 2 gives about 6.2832.
            return Math.PI * (Diameter);
        }

        public Circle(double CenterX, double CenterY, Double xDiameter, Double xStartAngle, Double xSweepAngle)
        {
            Center = new Point(CenterX, CenterY);
            Diameter = xDiameter;
            StartAngle = xStartAngle;
            SweepAngle = xSweepAngle;
        }

        public Circle(double CenterX, double CenterY, Double xDiameter)
        {
            Center = new Point(CenterX, CenterY);
            Diameter = xDiameter;
        }

        /// <summary>
        /// Copies the center's coordinates, so later changes to xCenter do not move the circle.
        /// </summary>
        public Circle(Point xCenter, Double xDiameter)
        {
            Center = new Point(xCenter.X, xCenter.Y);
            Diameter = xDiameter;
        }

        public Circle(Point xCenter)
        {
            Center = new Point(xCenter.X, xCenter.Y);
            Diameter = 0d;
        }

        public Circle()
        {
            Center = new Point();
            Diameter = 0d;
        }
    }
}
