/*
 * Rounds a value to a multiple of a step, applying 5-decimal rounding to absorb binary
 * floating-point error. All three public modes go through the private Round. Round finds the
 * nearest multiple and, when the input lies off it, the neighbouring multiple on the input's side.
 */
using System;

namespace LP_Misc
{
    public static class Rounding
    {
        private enum RoundType : int
        {
            ROUND_DOWN,
            ROUND_UP,
            ROUND_OFF
        }

        public static double Round5(double n)
        {
            return Math.Round(n, 5, MidpointRounding.AwayFromZero);
        }

        public static double RoundDown(double ValueToRound, double RoundTo)
        {
            return Round(ValueToRound, RoundTo, RoundType.ROUND_DOWN);
        }

     
        public static double RoundOff(double ValueToRound, double RoundTo)
        {
            return Round(ValueToRound, RoundTo, RoundType.ROUND_OFF);
        }

        public static double RoundUp(double ValueToRound, double RoundTo)
        {
            return Round(ValueToRound, RoundTo, RoundType.ROUND_UP);
        }

        /// <summary>
        /// Example RoundUp(1.23, 0.05): m = 20, g = 24.6, r = 25 / 20 = 1.25. Since 1.23 &lt; 1.25,
        /// lowerDouble is 1.20, so RoundDown gives 1.2 while RoundOff and RoundUp give 1.25. A
        /// value already on a multiple gives r in every mode.
        /// </summary>
        private static double Round(double valueToBeRound, double nearestNumberToRound, RoundType roundType)
        {
            nearestNumberToRound = Round5(nearestNumberToRound);
            valueToBeRound = Round5(valueToBeRound);            
           
            // A step that is 0 after 5-decimal rounding returns the input, rounded only to 5
            // decimals.
            if (nearestNumberToRound == 0)
                return valueToBeRound;



            double m = Round5(1 / nearestNumberToRound);
            double g = Round5(valueToBeRound * m);  
            
            // The format yields 2 to 6 decimals, e.g. 0.05 → "0.05" → position 2, which sets the
            // precision used to round r and its neighbours.
            string roundInfo = nearestNumberToRound.ToString("0.00####", System.Globalization.CultureInfo.InvariantCulture);
            //find position of the dot
            int position = roundInfo.Length - roundInfo.IndexOf(".") - 1;
   

            double r = ((Math.Round(g, 0, MidpointRounding.AwayFromZero)) / m);
            r = Math.Round(r, position, MidpointRounding.AwayFromZero);
            
            double lowerDouble = r;

            double higherDouble  = r;

            if (valueToBeRound < r)
            {
                lowerDouble = Math.Round(r-nearestNumberToRound, position, MidpointRounding.AwayFromZero);
            }
            else if (valueToBeRound > r)
            {
                higherDouble = Math.Round(r+nearestNumberToRound, position, MidpointRounding.AwayFromZero);
            }

            switch (roundType)
            {
                case RoundType.ROUND_DOWN: return lowerDouble;
                case RoundType.ROUND_UP: return higherDouble;
                default: return r;
            }

        }
    }
}
