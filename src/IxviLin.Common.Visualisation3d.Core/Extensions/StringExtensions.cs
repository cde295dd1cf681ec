/*
 * Helpers that classify data column names and turn identifiers into display text; the column
 * checks compare against Constants.ElementOrNodeColumns or fixed upper-case names.
 */
namespace IxviLin.Common.Visualisation3d.Core.Extensions
{
    using System;
    using System.Text.RegularExpressions;

    public static class StringExtensions
    {
        public static bool IsElementOrNode(this string name)
        {
            return Constants.ElementOrNodeColumns.Contains(name.ToUpperInvariant());
        }

        public static string CapitalizeFirstLetter(this string original)
        {
            // Lower-cases and then title-cases every word, so "PIPE DIM" becomes "Pipe Dim", not
            // only the first letter.
            return System.Globalization.CultureInfo.InvariantCulture.TextInfo.ToTitleCase(original.ToLower());
        }

        public static string ToFriendlyName(this string original)
        {
            // A space goes before each capital and the leading one is trimmed, so "OuterDiameter"
            // becomes "Outer Diameter".
            return Regex.Replace(original, "([A-Z])", " $1", RegexOptions.Compiled).Trim();
        }

        public static bool IsVisualisationEnabledColumn(this string name)
        {
            return Constants.ElementOrNodeColumns.Contains(name) || name.IsCircumferentialData();
        }

        public static bool IsElementData(this string name)
        {
            return name.ToUpperInvariant() == "ELEM";
        }

        public static bool IsCircumferentialData(this string name)
        {
            return name.ToUpperInvariant() == "ANGLE" ;
        }
    }
}
