using System;
using LP_Misc.Properties;


namespace LP_Misc
{
    public static class Validators
    {


        /// <summary>
        /// Desc "" means every check passed. ChkMinMax sets focus to 0 or 1, and ChkTol to 0, 1 or
        /// 2.
        /// </summary>
        public struct sErrHndl
        {
            public string Desc;
            public int focus;  // where to focus on the error
        }

        /// <summary>
        /// Minimum must be non-blank and non-negative; maximum must be non-blank, greater than
        /// zero, and at least the minimum. Example: min 2, max 1.5 fails with focus 1; min 2, max 2
        /// passes.
        /// </summary>
        public static sErrHndl ChkMinMax(string strMin, string strMax)
        {
            sErrHndl sERR = new sErrHndl();

            double dNom = 0;
            double dTol = 0;

            sERR.Desc = "";
            sERR.focus = 0;

            // Check Minimum
            sERR.Desc = ChkNotNothing(strMin);
            // focus stays 0 for any failure on the minimum and becomes 1 once the minimum passes.
            if (string.IsNullOrEmpty(sERR.Desc))
            {
                sERR.Desc = ChkNotNeg(strMin);
                if (string.IsNullOrEmpty(sERR.Desc))
                {
                    dNom = Convert.ToDouble(strMin);
                    sERR.focus = 1;


                    // Check Maximum
                    sERR.Desc = ChkNotNothing(strMax);
                    if (string.IsNullOrEmpty(sERR.Desc))
                    {
                        sERR.Desc = ChkNotZero(strMax);
                        if (string.IsNullOrEmpty(sERR.Desc))
                        {
                            dTol = Convert.ToDouble(strMax);
                            sERR.focus = 1;

                            if (dTol < dNom)
                            {
                                sERR.Desc = Resources.MaximumMustExceedMinimumOrNominal;
                            }
                        }
                    }
                }
            }


            return sERR;
        }

        /// <summary>
        /// Chooses which tolerance ChkTol checks: P checks only tolm, M checks only tolp.
        /// </summary>
        public enum Ignor
        {
            M = -1,
            P = 1
        }

        /// <summary>
        /// With Ignor.P the nominal may be zero but not negative; otherwise it must be greater than
        /// zero. A zero nominal skips both tolerance checks. Each checked tolerance's magnitude
        /// must be strictly below the nominal: nominal 1 with tolm -0.2 passes, with tolm -1 fails.
        /// </summary>
        public static sErrHndl ChkTol(string nom, string tolm, string tolp, Ignor ignor)
        {
            sErrHndl sERR= new sErrHndl();
            double dNom = 0;
            double dTol = 0;
            double dAbsTol = 0;
            

            // Check nominal
            if (ignor == Ignor.P)
                sERR.Desc = ChkNotNeg(nom);
            else
                sERR.Desc = ChkNotZero(nom);

            
            sERR.focus = 0;

            if (string.IsNullOrEmpty(sERR.Desc))
            {
                dNom = Convert.ToDouble(nom);

                // Check min tol
                if (dNom != 0)
                {

                    // Runs for P and for any value other than M. tolm must be zero or negative; a
                    // failure here gives focus 1.
                    if (ignor != Ignor.M)
                    {

                       
                        sERR.focus = 1;
                        sERR.Desc = ChkNotPos(tolm);
                        if (string.IsNullOrEmpty(sERR.Desc))
                        {
                            dAbsTol = Math.Abs(Convert.ToDouble(tolm));

                            if (!(dNom > dAbsTol))
                            {                                
                                sERR.Desc = Resources.NegativeToleranceMustBeLessThanNominalValue;                                
                            }

                        }
                    }

                    // Runs for M and for any value other than P, and only if no error is set yet.
                    // tolp must be zero or positive; a failure here gives focus 2.
                    if (ignor != Ignor.P && string.IsNullOrEmpty(sERR.Desc))
                    {
                       
                        sERR.focus = 2;
                        sERR.Desc = ChkNotNeg(tolp);
                        if (string.IsNullOrEmpty(sERR.Desc))
                        {
                            dAbsTol = Math.Abs(Convert.ToDouble(tolp));

                            if (!(dNom > dAbsTol))
                            {
                                sERR.Desc = Resources.PositiveToleranceMustBeLessThanNominalValue;
                            }
                        }
                    }
                   
                }  
           }
            return sERR;
        }

        

        

        /// <summary>
        /// Input must be a positive whole number. "4.0" passes the numeric checks but fails
        /// int.TryParse and is rejected. Example: 7 gives 3.5, which rounds down to 3 and up to 4,
        /// so 7 is rejected; 8 gives 4 both ways and is accepted.
        /// </summary>
        public static string ChkIsEven(string strInput)
        {
            string value = null;

            value = ChkNotNeg(strInput);
            if (string.IsNullOrEmpty(value))
            {
                value = ChkNotZero(strInput);
                if (string.IsNullOrEmpty(value))
                {
                    int n;
                    bool isInt = int.TryParse(strInput, out n);
                    // n / 2 ends in .5 if n is odd, so rounding it down and up gives different values

                    int i = (int)Rounding.RoundDown(n / 2D, 1);
                    int j = (int)Rounding.RoundUp(n / 2D, 1);

                    if (!isInt || i != j)
                    {
                        value = Resources.EntryMustBeAnEvenNumber;
                    }
                }
            }

            return value;
        }

       

        /// <summary>
        /// Blank means empty or whitespace only. The input must not be null, since Trim is called
        /// on it.
        /// </summary>
        public static string ChkNotNothing(string strInput)
        {
            string value = null;

            strInput = strInput.Trim();
            value = "";

       
            if (string.IsNullOrEmpty(strInput))
            {
                value = Resources.EntryCannotBeBlank;
            }

            return value;
        }

        /// <summary>
        /// Zero passes; non-numeric input returns ChkIsNum's message.
        /// </summary>
        public static string ChkNotNeg(string strInput)
        {
            string value = null;

            value = ChkIsNum(strInput);
            if (string.IsNullOrEmpty(value))
            {
                double n = Convert.ToDouble(strInput);
                if (n < 0)
                {
                    value = Resources.EntryCanNotBeNegative;
                }
            }
            return value;
        }

        /// <summary>
        /// The mask magnitude must be at most half the ball size: ball 0.5 accepts mask ±0.25 and
        /// rejects 0.3. A non-numeric ball value skips the comparison and passes.
        /// </summary>
        public static string ChkMask2BallSize(string strMask, string strBall)
        {
            string value = null;

            value = ChkIsNum(strMask);
            if (string.IsNullOrEmpty(value))
            {
                double dMask = 0;
                double dBall = 0;

                dMask = Convert.ToDouble(strMask);

                if (Utility.IsNumeric(strBall))
                {
                    dBall = Convert.ToDouble(strBall);
                    if (!(Math.Abs(dMask) <= 0.5 * dBall))
                    {
                        value = Resources.EntryMustBeLessThanTheHalfBallSize;
                    }
                }
            }
            return value;
        }

        /// <summary>
        /// Zero and negative values pass.
        /// </summary>
        public static string ChkNotPos(string strInput)
        {
            string value = null;

            value = ChkIsNum(strInput);
            if (string.IsNullOrEmpty(value))
            {
                double n = Convert.ToDouble(strInput);
                {
                    if (n > 0)
                    {
                        value = Resources.EntryCanNotBePositive;
                    }
                }
            }
            return value;
        }

        /// <summary>
        /// Returns "" rather than null on success, which is what the chained checks test for.
        /// </summary>
        public static string ChkIsNum(string strInput)
        {
            if (!Utility.IsNumeric(strInput))
            {
               return Resources.EntryMustBeNumeric;
            }
            return "";
        }

        /// <summary>
        /// Accepts whole numbers from Min to Max inclusive. "5.5" is numeric but fails
        /// int.TryParse, so it gets the range message.
        /// </summary>
        public static string ChkIsBetween(string strInput, int Min, int Max)
        {
            string value = null;

            value = ChkIsNum(strInput);
            if (string.IsNullOrEmpty(value))
            {
                int n;
                bool isInt = int.TryParse(strInput, out n);

                if (!isInt | n < Min | n > Max)
                {
                    value = string.Format(Resources.EntryMustBeBetweenMinAndMax, Min, Max);
                }
            }
            return value;
        }
      
        public static string ChkPosPct(string strInput)
        {
            return ChkIsBetween(strInput, 1, 100);
        }

        /// <summary>
        /// Whole numbers from -100 to 100 inclusive pass.
        /// </summary>
        public static string ChkBGAPct(string strInput)
        {
            string value = null;

            value =ChkIsNum(strInput);

            if (string.IsNullOrEmpty(value))
            {              
                int n;
                bool isInt = int.TryParse(strInput, out n);

                if (!isInt | n < -100 | n > 100)
                {
                    value = Resources.EntryMustBeWithin100;
                }
            }

            return value;
        }

        /// <summary>
        /// Requires a value strictly greater than zero, so negatives fail here as well as 0.
        /// </summary>
        public static string ChkNotZero(string strInput)
        {
            string value = null;

            value= ChkIsNum(strInput);
            if (string.IsNullOrEmpty(value))
            {
                double n =  Convert.ToDouble(strInput);
                if (!(n > 0))
                {
                    value = Resources.EntryMustBeGreaterThanZero;
                }
            }
            return value;
        }

        /// <summary>
        /// A value equal to m passes. The failure message appends m in its default ToString form.
        /// </summary>
        public static string ChkGreaterThan(string Num, double m)
        {
            string value = null;

            value = ChkIsNum(Num);
            if (string.IsNullOrEmpty(value))
            {
               double n = Convert.ToDouble(Num);
                if (n < m)
                {
                    value = Resources.EntryMustBeEqualToOrGreaterThan + m.ToString();
                }
                else
                {
                    value = "";
                }
            }
            return value;
        }

        /// <summary>
        /// A character is legal if it is an ASCII letter, digit or underscore, or appears in Allow.
        /// Only the first illegal one is named in the message, with a space shown as [spc]. An
        /// empty strCheck returns "".
        /// </summary>
        public static string Chk4IllegalChr(string strCheck, string Allow)
        {
            string value = null;
            int i = 0;           

            value = "";

            for (i = 0; i <= strCheck.Length - 1; i++)
            {
                string chTest = strCheck[i].ToString();
                int intAsc = strCheck[i];

                if ((intAsc < 48 | intAsc > 57) &&  // Not 0-9,
                    (intAsc < 65 | intAsc > 90) &&  // Not A-Z,
                    intAsc != 95 &&                 // Not _,
                    (intAsc < 97 | intAsc > 122)    // Not a-z,
                     & Allow.IndexOf(chTest) < 0)
                {
                    if (intAsc == 32)
                    {
                        chTest = "[spc]";
                    }

                    value = Resources.EntryContainsAnIllegalCharacter + chTest;

                    break;
                }
            }
            return value;
        }


        /// <summary>
        /// A mask of 0 always passes; otherwise its magnitude must be below half of dSize. For
        /// dSize 1.0, 0.49 passes and -0.5 fails. strCoord is inserted into the message.
        /// </summary>
        public static string ChkMask2LandSize(string strMask, string strCoord, double dSize)
        {
            string value = null;

            value = ChkIsNum(strMask);
            if (string.IsNullOrEmpty(value))
            {
                double dMask = 0;
                double half = 0;

                dMask = Math.Abs(Convert.ToDouble(strMask));

                half = dSize / 2D;

                if (dMask > 0 & dMask >= half)
                {
                    value = string.Format(Resources.EntryMustBeLessThanTheHalfLand, strCoord);
                }
            }

            return value;
        }
    }

    
}
