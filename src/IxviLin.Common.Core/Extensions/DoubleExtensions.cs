using System;

namespace IxviLin.Common.Core.Extensions
{
    public static class DoubleExtensions
    {
        /// <summary>
        /// The tolerance is so small that only nearly identical doubles compare equal.
        /// </summary>
        private const double TOLERANCE = 1e-15;

        public static bool AreEpsEqual(this double value1, double value2)
        {
            return Math.Abs(value1 - value2) < TOLERANCE;
        }

        public static double? ToDoubleOrNull(this object value)
        {
            return value is double ? (double) value : (double?) null;
        }

        public static double ToDoubleOrDefault(this object value)
        {
            return value.ToDoubleOrNull() ?? 0;
        }

        /// <summary>
        /// Rounds the specified value to 2 digits.
        /// </summary>
        /// <param name="value">The value.</param>
        /// <returns></returns>
        public static double RoundTo2Digits(this double value)
        {
            // Math.Round uses banker's rounding here, so 2.125 becomes 2.12.
            return Math.Round(value, 2);
        }

        /// <summary>
        /// Rounds the specified value to 4 digits 
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        public static double RoundTo4Digits(this double value)
        {
            return Math.Round(value, 4);
        }

        /// <summary>
        /// Rounds the specified value to 12 digits
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        public static double RoundTo12Digits(this double value)
        {
            return Math.Round(value, 12);
        }

        /// <summary>
        /// Rounding both values to 12 decimals first lets values that differ only beyond that point
        /// compare equal.
        /// </summary>
        public static bool AreEqual12(this double first, double second)
        {
            return first.RoundTo12Digits().AreEpsEqual(second.RoundTo12Digits());
        }
    }
}
