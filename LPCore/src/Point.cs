/*
 * Generic mutable pair of coordinates held as a struct, so assignment copies both values and
 * default gives X and Y their type's default.
 */
namespace LPCore
{
    public struct Point<T> 
    {
        #region Members

        private T x;
        private T y;

        #endregion

        #region Ctors

        public Point(T a, T b)
	    {
            x = a;
            y = b;
	    }

        #endregion

        #region Properties

        public T X
        {
            get { return x; }
            set { x = value; }
        }

        public T Y
        {
            get { return y; }
            set { y = value; }
        }

        #endregion 
    }
}
