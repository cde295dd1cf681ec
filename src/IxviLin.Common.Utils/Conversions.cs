/*
 * Converts any object to a double, returning NaN instead of throwing for null, empty, DBNull or
 * unparseable input.
 */
using System;
using System.Globalization;

namespace IxviLin.Common.Utils
{
    public static class Conversions
    {
        public static double C2Dbl(object value)
        {
            try
            {
                if (value.ToString() == "") return Double.NaN;
                if (value == DBNull.Value) return Double.NaN;
                // NumberStyles.Any with the current culture allows currency symbols, exponents and
                // parentheses, so "(1,234)" gives -1234 under en-US.
                return double.Parse(value.ToString(), NumberStyles.Any);
            }
            catch (Exception)
            {
                return Double.NaN;
            }
        }
    }
}
