using IxviLin.Common.Core.Entities;
using System;

namespace IxviLin.Utils.PCF
{
    /// <summary>
    /// Rudimentary 3D vector calculations
    /// </summary>
    internal static class Calc
    {
        #region Internal Methods
        /// <summary>
        /// Length of normalised vector
        /// </summary>
        /// <param name="normalisedVector"></param>
        /// <returns></returns>
        internal static double Length(Point3D normalisedVector)
        {
            // Plain Euclidean magnitude; it does not rely on the vector being normalised, so any
            // vector gives its true length.
            return Math.Sqrt(normalisedVector.X * normalisedVector.X + normalisedVector.Y * normalisedVector.Y + normalisedVector.Z * normalisedVector.Z);
        }

        /// <summary>
        /// Distance between 2 Points.
        /// </summary>
        /// <param name="point1"></param>
        /// <param name="point2"></param>
        /// <returns></returns>
        internal static double Length(Point3D point1, Point3D point2)
        {
            return Math.Sqrt(Math.Pow(point1.X - point2.X, 2) + Math.Pow(point1.Y - point2.Y, 2) + Math.Pow(point1.Z - point2.Z, 2));
        }

        /// <summary>
        /// Is value practically zero
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        internal static bool IsZero(double value)
        {
            // Tolerance for treating a double as zero, used to detect a missing or zero diameter.
            const double change = 1e-9;
            return Math.Abs(value) < change;
        }

        /// <summary>
        /// Is point on line
        /// </summary>
        /// <param name="point"></param>
        /// <param name="lineStart"></param>
        /// <param name="lineEnd"></param>
        /// <returns></returns>
        internal static bool IsPointOnLine(Point3D point, Point3D lineStart, Point3D lineEnd)
        {
            const double change = 1e-11;
            // A point lies on the segment when the two partial distances add up to the whole, e.g.
            // 3 + 7 against 10. Points beyond either end make the sum exceed the length and fail.
            return Math.Abs(Length(lineStart, point) + Length(point, lineEnd) - Length(lineStart, lineEnd)) < change;
        }
        #endregion
    }
}
