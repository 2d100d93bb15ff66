/*
 * Shared helpers: exception tracing, version-string formatting, a generic swap and numeric checks
 * on strings. The one-argument IsNumeric is what the validators' ChkIsNum relies on. With it, a
 * string counts as numeric exactly when Double.TryParse accepts it in the current culture.
 */
using System;
using LP_Misc.Properties;
using System.Globalization;

namespace LP_Misc
{
    public class Utility
    {
        /// <summary>
        /// The common way of reporting minor exceptions trapped by try ... catch blocks: logged as a
        /// trace warning, not rethrown. The VB modules Utilities of the translator and the wizard hand on here.
        /// </summary>
        public static void ReportExceptionCatched(Exception ex)
        {
            System.Diagnostics.Trace.TraceWarning(ex.ToString());
        }

        public static string BuildLPVersion(Version version)
        {
            string value;

            value = version.Major.ToString() + "." + version.Minor.ToString();            

            if(version.Build > 0)
                value = value + "." + version.Build.ToString();
           
            return value;
        }

        public static void Swap<T>(ref T lhs, ref T rhs)
        {
            T temp;
            temp = lhs;
            lhs = rhs;
            rhs = temp;
        }

        public static bool isNegative(string strInput)
        {
            try
            {
                double n = Convert.ToDouble(strInput);
                if (n < 0)
                    return true;
                else
                    return false; 
            }
            catch (Exception) 
            {
                return false;               
            }
        }
        
        public static bool IsNumeric(string val)
        {
            double result;
            return Double.TryParse(val, out result);
        }
        public static bool IsNumeric(string val, NumberStyles NumberStyle)
        {
            double result;            
            return Double.TryParse(val, NumberStyle, CultureInfo.CurrentCulture, out result);
        }
        public static bool IsNumeric(string val, NumberStyles NumberStyle, string CultureName)
        {
            double result;
            // An unknown culture name makes the CultureInfo constructor throw rather than return
            // false.
            CultureInfo culture = new CultureInfo(CultureName);
            return Double.TryParse(val, NumberStyle, culture, out result);
        }
        public static bool IsInteger(string val)
        {
            int result;
            return int.TryParse(val, out result);
        }
    }
}
