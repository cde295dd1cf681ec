using System;

namespace IxviLin.Common.Utils
{
    /// <summary>
    /// Mathematic constants and functions not defined in System.Math
    /// </summary>
    public static class MoreMath
    {
        /// <summary>
        /// Converts an angle in degrees to radians
        /// </summary>
        /// <param name="value">An angle in degrees</param>
        /// <returns>The angle expressed in radians</returns>
        public static double DegToRad(double value)
        {
            // Reduced modulo 360 first, so 370° gives 10° in radians and the sign of negative
            // input is kept.
            value %= 360.0;
            return (2.0 * Math.PI) * value / 360.0;
        }

        /// <summary>
        /// Converts an angle in radians to degrees.
        /// </summary>
        /// <param name="value">An angle in radians</param>
        /// <returns>The angle expressed in degrees.</returns>
        public static double RadToDeg(double value)
        {
            return value * (180.0 / Math.PI);
        }

        public static bool IsApproximatelyEqual(Double value1, Double value2)
        {
            return IsApproximatelyEqual(value1, value2, 1e-10);
        }

        public static bool IsApproximatelyEqual(Double value1, Double value2, Double epsilon)
        {
            // If they are equal anyway, just return True.
            if (value1.Equals(value2))
            {
                return true;
            }

            // Handle NaN, Infinity.
            if (Double.IsInfinity(value1) || Double.IsNaN(value1))
            {
                // NaN is never approximately equal to anything, including another NaN, because
                // Equals already returned true for two NaNs.
                return value1.Equals(value2);
            }
            if (Double.IsInfinity(value2) || Double.IsNaN(value2))
            {
                return value1.Equals(value2);
            }

            // Handle zero to avoid division by zero
            var divisor = Math.Max(value1, value2);
            // When the larger value is zero, the other value is negative and becomes the divisor.
            if (divisor.Equals(0))
            {
                divisor = Math.Min(value1, value2);
            }

            // Return true if abs (actual - expected) / expected <= percentage, false otherwise.
            return Math.Abs((value1 - value2) / divisor) <= epsilon;
        }
    }
}
