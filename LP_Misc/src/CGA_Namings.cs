/*
 * Builds a land-pattern name by joining the fixed prefix "CGA", the pin count and the caller's
 * text fields, separated by fixed "P", "X" and "_" markers.
 */
namespace LP_Misc
{
    public class CGA_Namings
    {
        public string LandPatternName(int numOfPins, string LeadShape, string NamPitch, string NumOfColums, string NimberOfRows, string BodyLength, string BodyWidth, string Height)
        {
            // Only the pin count is formatted here; the other pieces are appended exactly as the
            // caller passes them.
            return "CGA" +
                numOfPins.ToString("0") +
               LeadShape +
                NamPitch +
                "P" +
                NumOfColums +
                "X" +
                NimberOfRows +
                "_" +
                BodyLength +
                "X" +
                BodyWidth +
                "X" +
                Height;            
        }
    }
}
