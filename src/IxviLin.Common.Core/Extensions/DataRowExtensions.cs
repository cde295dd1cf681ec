/*
 * Reads typed values from DataRow cells, treating DBNull as the marker for a missing value. Points
 * are built from X, Y and Z columns, either plain, with a prefix as in "P-X", or with a suffix as
 * in "X-P", and every coordinate must be present. The double readers return 0 or null for
 * non-double content, and the int readers accept only a boxed int or byte.
 */
using System;
using System.Data;
using Microsoft.VisualBasic;
using IxviLin.Common.Core.Entities;

namespace IxviLin.Common.Core.Extensions
{
    public static partial class DataRowExtensions
    {
        public static Point3D Parse3DPoint(this DataRow pointRow)
        {
            if (pointRow == null)
            {
                throw new ArgumentNullException(nameof(pointRow));
            }

            // Each coordinate goes through GetDoubleValue, so a DBNull coordinate throws
            // ArgumentNullException naming that column.
            return new Point3D(
                GetDoubleValue(pointRow, "X"),
                GetDoubleValue(pointRow, "Y"),
                GetDoubleValue(pointRow, "Z"));
        }

        public static Point3D Parse3DPointPrefix(this DataRow pointRow, string prefix)
        {
            if (pointRow == null)
            {
                throw new ArgumentNullException(nameof(pointRow));
            }

            return new Point3D(
                GetDoubleValue(pointRow, $"{prefix}-X"),
                GetDoubleValue(pointRow, $"{prefix}-Y"),
                GetDoubleValue(pointRow, $"{prefix}-Z"));
        }

        public static Point3D Parse3DPointPosfix(this DataRow pointRow, string posfix)
        {
            if (pointRow == null)
            {
                throw new ArgumentNullException(nameof(pointRow));
            }

            return new Point3D(
                GetDoubleValue(pointRow, $"X-{posfix}"),
                GetDoubleValue(pointRow, $"Y-{posfix}"),
                GetDoubleValue(pointRow, $"Z-{posfix}"));
        }

        public static double GetDoubleValue(this DataRow row, string name)
        {
            row.ThrowOnEmptyValue(name);
            return row[name].ToDoubleOrDefault();
        }

        public static double? GetDoubleOrNull(this DataRow row, string name)
        {
            // Returns null for a null row, for DBNull, and for any value that is not a boxed
            // double.
            return row.HasValue(name) ? row[name].ToDoubleOrNull() : null;
        }

        public static double? GetDoubleOrNull(this DataRow row, int position)
        {
            // Position is the zero-based index of a column in the row's own table.
            var name = row.Table.Columns[position].ColumnName;
            return row.GetDoubleOrNull(name);
        }

        public static int GetInt(this object value)
        {
            // int.MinValue is rejected together with other types such as long, string or DBNull,
            // and all of them reach the throw.
            if ((value is int) && ((int) value != int.MinValue))
            {
                return (int) value;
            }

            if (value is byte)
            {
                return Convert.ToInt32(value);
            }

            throw new ArgumentException("Incorrect integer value " + value);
        }
        
        public static int GetIntOrOne(this DataRow row, string name)
        {
            if (row == null)
            {
                throw new ArgumentNullException(nameof(row));
            }

            var value = row[name];
            // Only DBNull maps to 1; any other value follows the GetInt rules and may throw.
            return Information.IsDBNull(value) ? 1 : value.GetInt();
        }

        private static void ThrowOnEmptyValue(this DataRow row, string name)
        {
            if (!row.HasValue(name))
            {
                // The exception names the column, not the row, even though the row exists.
                throw new ArgumentNullException(name);
            }
        }

        public static bool HasValue(this DataRow row, string name)
        {
            // A null row gives false rather than throwing, but an unknown column name still throws
            // from the DataRow indexer.
            return row != null && !Information.IsDBNull(row[name]);
        }
    }
}
