/*
 * Checks that loaded data tables hold rows, and pulls element numbers out of a table. Missing or
 * empty tables are reported by throwing ArgumentException. DBNull is treated as absent through
 * Visual Basic's Information.IsDBNull.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using Microsoft.VisualBasic;
using IxviLin.Common.DAL;
using IxviLin.Common.Visualisation3d.Core.Entities;

namespace IxviLin.Common.Visualisation3d.Core.Extensions
{
    public static class TableExtensions
    {
        public static void CheckMandatoryTables(this IDictionary<TableName, DataTable> tablesToCheck, IEnumerable<TableName> mandatoryTables)
        {
            // Fails as soon as one mandatory table is absent, DBNull or empty, yet the message
            // lists every mandatory table.
            if (mandatoryTables.Any(m => HasData(tablesToCheck, m) == false))
            {
                throw new ArgumentException(string.Format("Mandatory data is missing! Make sure you data contains at least {0} data tables", string.Join(", ", mandatoryTables)));
            }
        }

        public static void CheckTableRow(this TableAndRow tableAndRow)
        {
            if (tableAndRow.HasNoData())
            {
                throw new ArgumentException("No information could be found in table" + tableAndRow.Table.TableName + " or the data is invalid ");
            }
        }

        public static bool HasNoData(this TableAndRow tableAndRow)
        {
            return Information.IsDBNull(tableAndRow.Table) || tableAndRow.Table.Rows.Count <= 0;
        }

        public static bool HasData(this IDictionary<TableName, DataTable> tablesToCheck, TableName name)
        {
            // The key is checked first so that the indexer is never reached for a missing table.
            return tablesToCheck.ContainsKey(name) && Information.IsDBNull(tablesToCheck[name]) == false && tablesToCheck[name].Rows.Count > 0;
        }

        public static HashSet<int> GetElementIds(this DataTable table)
        {
            // Reads the ELEM cell of every row and keeps only cells that are a boxed int. DBNull,
            // text and other numeric types such as long are dropped, and duplicate numbers
            // collapse in the set.
            var elements = table.AsEnumerable()
                .Select(r => r["ELEM"])
                .Where(el => el is int)
                .Cast<int>();

            return new HashSet<int>(elements);
        }
    }
}
