using System;
using System.Data;
using System.Globalization;

namespace IxviLin.Common.Core.Extensions
{
    /// <summary>
    /// Class for operation with <see cref="DataRow"/>
    /// </summary>
    public static partial class DataRowExtensions
    {
        /// <summary>
        /// Gets the int value of the datar row.
        /// </summary>
        /// <param name="dataRow">
        /// The data row.
        /// </param>
        /// <param name="column">
        /// The column.
        /// </param>
        /// <returns>
        /// Returns the int number from specific <paramref name="column"/>.When an error occurs, an exception is thrown.
        /// </returns>
        public static int GetInt(this DataRow dataRow, string column)
        {
            // Throws FormatException or OverflowException on a non-integer, empty or DBNull value,
            // since DBNull becomes an empty string.
            return int.Parse(dataRow[column].ToString(), NumberStyles.Integer, CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// The get int.
        /// </summary>
        /// <param name="dataRow">
        /// The data row.
        /// </param>
        /// <param name="column">
        /// The column.
        /// </param>
        /// <param name="exception">The exception.</param>
        /// <returns>
        /// The <see cref="int"/>.
        /// </returns>
        public static int GetInt(this DataRow dataRow, string column, string exception)
        {
            int i;
            // Same parse as the single-argument form, but any failure becomes a plain Exception
            // carrying the given message; a missing column still throws from the indexer.
            if (int.TryParse(dataRow[column].ToString(), NumberStyles.Integer, CultureInfo.InvariantCulture, out i))
            {
                return i;
            }

            throw new Exception(exception);
        }
    }
}
