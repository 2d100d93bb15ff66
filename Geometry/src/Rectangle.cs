/*
 * Models an axis-aligned rectangle by its center, a horizontal Length and a vertical Width, and
 * derives area, perimeter and a System.Drawing bounding box from those three values.
 */
using System.Drawing;

namespace Geometry
{
    /// <summary>
    /// A set of values describing a rectangle on a plane.
    /// </summary>
    public class Rectangle
    {
        private Point _Center;
        private double _Length;
        private double _Width;

        public Point Center
        {
            get { return _Center; }
            set { _Center = value; }
        }
        public double Length
        {
            get { return _Length; }
            set { _Length = value; }
        }
        public double Width
        {
            get { return _Width; }
            set { _Width = value; }
        }

        /// <summary>
        /// Determines the area of a rectangle.
        /// </summary>
        /// <returns></returns>
        public double Area()
        {
            return this.Length * this.Width;
        }

        /// <summary>
        /// Determines the perimeter of a rectangle.
        /// </summary>
        /// <returns></returns>
        public double Perimeter()
        {
            return (this.Length * 2) + (this.Width * 2);
        }

        /// <summary>
        /// Finds the farthest boundaries of a rectangle.
        /// </summary>
        /// <returns></returns>
        public RectangleF Extents()
        {
            // Length becomes the box width and Width its height; Y is the larger y edge, center
            // plus half of Width. For center (10, 5), Length 4, Width 2 this gives X 8, Y 6, Width
            // 4, Height 2.
            return new RectangleF
            {
                X = (float)(this.Center.X - (this.Length / 2)),
                Y = (float)(this.Center.Y + (this.Width / 2)),
                Width = (float)this.Length,
                Height = (float)this.Width
            };
        }

        public Rectangle(double CenterX, double CenterY, double xLength, double xWidth)
        {
            Center = new Point(CenterX, CenterY);
            Length = xLength;
            Width = xWidth;
        }

        public Rectangle(Point xCenter, double xLength, double xWidth)
        {
            // A new Point is built from the given coordinates, so later changes to xCenter do not
            // move this rectangle.
            Center = new Point(xCenter.X, xCenter.Y);
            Length = xLength;
            Width = xWidth;
        }

        public Rectangle(Point xCenter)
        {
            Center = new Point(xCenter.X, xCenter.Y);
            Length = 0;
            Width = 0;
        }

        public Rectangle()
        {
            // Center starts at (0, 0) from Point's default doubles, with zero size, so Extents
            // gives an empty box there.
            Center = new Point();
            Length = 0;
            Width = 0;
        }
    }
}
