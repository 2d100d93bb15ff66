using System;

namespace Geometry
{
    /// <summary>
    /// A representation of values describing a square on a plane.
    /// </summary>
    public class Square
    {
        /// <summary>
        /// Size is the side length, centered on Center.
        /// </summary>
        private Point _Center;
        private Double _Size;

        public Point Center
        {
            get { return _Center; }
            set { _Center = value; }
        }
        public double Size
        {
            get { return _Size; }
            set { _Size = value; }
        }

        /// <summary>
        /// Returns the area of a square.
        /// </summary>
        /// <returns></returns>
        public double Area()
        {
            // For example, a side of 3 gives an area of 9 and a perimeter of 12.
            return this.Size * this.Size;
        }

        /// <summary>
        /// Returns the perimeters of a square.
        /// </summary>
        /// <returns></returns>
        public double Perimeter()
        {
            return this.Size * 4;
        }

        /// <summary>
        /// Returns the farthest boundaries of a square.
        /// </summary>
        /// <returns></returns>
        public System.Drawing.RectangleF Extents()
        {
            // Y is the top edge, as in Rectangle.Extents. For example, center (1, 1) with size 2
            // gives X 0, Y 2, width 2 and height 2.
            return new System.Drawing.RectangleF
            {
                X = (float)(Center.X - (this.Size / 2)),
                Y = (float)(Center.Y + (this.Size / 2)),
                Width = (float)(this.Size),
                Height = (float)(this.Size)
            };
        }

        public Square(double CenterX, double CenterY, Double xSize)
        {
            Center = new Point(CenterX, CenterY);
            Size = xSize;
        }

        public Square(Point xCenter, Double xSize)
        {
            // Copies the coordinates instead of keeping xCenter itself.
            Center = new Point(xCenter.X, xCenter.Y);
            Size = xSize;
        }

        public Square(Point xCenter)
        {
            Center = new Point(xCenter.X, xCenter.Y);
            Size = 0;
        }

        public Square()
        {
            Center = new Point();
            Size = 0;
        }
    }
}
