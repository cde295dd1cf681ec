using IxviLin.Utils.PCF.Enums;

namespace IxviLin.Utils.PCF.Extensions
{
    public static class PcfExtensions
    {
        /// <summary>
        /// A decimal comma becomes a decimal point, so "1,5" reads as 1.5 in the invariant culture.
        /// </summary>
        public static string DecimalPoint(this string value)
        {
            return value?.Replace(',', '.');
        }

        /// <summary>
        /// The name of a unit in a PCF header.
        /// </summary>
        public static string ToPcfName(this Unit unit)
        {
            switch (unit)
            {
                case Unit.Millimeter: return "MM";
                case Unit.MillimeterHundredths: return "MM-HUNDREDTHS";
                case Unit.Inch: return "INCH";
                case Unit.InchSixteenth: return "INCH-SIXTEENTH";
                case Unit.Meter: return "METER";
                case Unit.Foot: return "FEET";
                case Unit.Degrees: return "DEGREES";
                case Unit.Radians: return "RADIANS";
                case Unit.NewtonMeter: return "NM";
                case Unit.PoundFoot: return "LB.FT";
                case Unit.Kilogram: return "KGS";
                case Unit.Pound: return "LBS";
                default: return "UNDEFINED";
            }
        }
    }
}
