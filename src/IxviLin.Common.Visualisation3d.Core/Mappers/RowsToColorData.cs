/*
 * Reads one column of a colouring table as magnitudes. The result is either grouped under the
 * number in each row's second column or kept as a flat list with one entry per row. Both paths
 * validate the table and row name first and share GetPositiveDouble, which returns null for null
 * or DBNull cells.
 */
namespace IxviLin.Common.Visualisation3d.Core.Mappers
{
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Linq;

    using Microsoft.VisualBasic;

    using IxviLin.Common.Core.Extensions;
    using IxviLin.Common.Visualisation3d.Core.Entities;
    using IxviLin.Common.Visualisation3d.Core.Extensions;

    public static class RowsToColorData
    {
        public static Dictionary<int, List<double?>> Rows2ColorData(TableAndRow coloringData)
        {
            coloringData.CheckTableRow();

            var results = new Dictionary<int, List<double?>>();

            // Cells with no number get key -1 and are dropped, and repeated keys collect values in
            // row order. Rows keyed 5 with -2.5, 5 with 3, and 6 with DBNull give {5: [2.5, 3]}.
            coloringData.Table.AsEnumerable().Select(x => ConvertToPositiveDouble(x[coloringData.RowName], x[1])).ToList().ForEach(pair => AddToDictionary(results, pair));

            return results;
        }

        public static List<double?> Rows2ColorDataSingleElem(TableAndRow coloringData)
        {
            coloringData.CheckTableRow();

            // Nulls are kept so each list index stays aligned with its row index.
            return coloringData.Table.AsEnumerable().Select(x => GetPositiveDouble(x[coloringData.RowName])).ToList();
        }

        private static void AddToDictionary(IDictionary<int, List<double?>> results, KeyValuePair<int, double?> pair)
        {
            if (pair.Key < 0)
            {
                return;
            }

            if (!results.ContainsKey(pair.Key))
            {
                results.Add(pair.Key, new List<double?> { pair.Value });
                return;
            }

            results[pair.Key].Add(pair.Value);
        }

        private static KeyValuePair<int, double?> ConvertToPositiveDouble(object value, object nr)
        {
            var roundedValue = GetPositiveDouble(value);

            if (roundedValue == null || Double.IsNaN((double)roundedValue))
            {
                return new KeyValuePair<int, double?>(-1, null);
            }

            return new KeyValuePair<int, double?>(nr.GetInt(), roundedValue);
        }

        private static double? GetPositiveDouble(object value)
        {
            double? result = null;

            if (value == null || Information.IsDBNull(value))
            {
                return result;
            }

            // A boxed int that the general conversion leaves null is still accepted; any other
            // value stays null.
            var actualValue = value.ToDoubleOrNull();
            if (actualValue != null)
            {
                result = Math.Abs(actualValue.Value);
            }
            else if (value is int)
            {
                result = (double)Math.Abs((int)value);
            }

            return result;
        }
    }
}
