/*
 * Reads and writes the status of named tables in a table of tables that is looked up by primary
 * key and whose Status column holds a status key. Checks compare that text with a list of required
 * statuses and report false on any lookup or comparison failure, while SetStatus lets failures
 * propagate.
 */
using System;
using System.Collections.Generic;
using System.Data;
using IxviLin.Common.Core.DataTable;
using IxviLin.Common.DAL;
using IxviLin.Common.DAL.Extensions;

namespace IxviLin.Common.Core.Extensions
{
    public static class TableExtensions
    {
        private const string StatusColumn = "Status";

        public static bool IsValid(this TableName tableName, IEnumerable<RequiredDataStatus> requirements, System.Data.DataTable tableOfTables)
        {
            return tableName.CapitalizeAndClean().IsValid(requirements, tableOfTables);
        }


        public static bool IsValid(this string tableName, IEnumerable<RequiredDataStatus> requirements, System.Data.DataTable tableOfTables)
        {
            try
            {
                // Find requires a primary key on the table of tables; a missing row gives null,
                // and the resulting NullReferenceException is caught, so the answer is false.
                return StatusCheck.TableStatusFulfillsRequirements(tableOfTables.Rows.Find(tableName)[StatusColumn].ToString(), requirements);
            }
            catch (Exception)
            {
                return false;
            }
        }

        public static bool HasStatus(this string tableName, RequiredDataStatus status, System.Data.DataTable tableOfTables)
        {
            return tableName.IsValid(new[] {status}, tableOfTables);
        }
        
        public static bool HasStatus(this TableName tableName, RequiredDataStatus status, System.Data.DataTable tableOfTables)
        {
            // Passes the enum's ToString text unchanged, unlike the TableName overload of IsValid,
            // which uses CapitalizeAndClean.
            return tableName.ToString().HasStatus(status, tableOfTables);
        }
        
        public static void SetStatus(this string tableName, RequiredDataStatus status, System.Data.DataTable tableOfTables)
        {
            // The name is upper-cased before lookup, and a missing row throws here because nothing
            // catches the error.
            tableOfTables.Rows.Find(tableName.ToUpperInvariant())[StatusColumn] = status.ToKey();
        }
    }
}
