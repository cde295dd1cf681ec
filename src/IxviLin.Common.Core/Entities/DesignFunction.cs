namespace IxviLin.Common.Core.Entities
{
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Linq;
    using IxviLin.Common.Core.Enums;
    using IxviLin.Common.Core.Extensions;

    /// <summary>
    /// DesignFunction.
    /// </summary>
    public class DesignFunction
    {
        /// <summary>
        /// DesignFunction status.
        /// </summary>
        private int _status;

        /// <summary>
        /// Gets the code.
        /// </summary>
        /// <value> The code. </value>
        public int Code { get; private set; }

        /// <summary>
        /// Gets the short name.
        /// </summary>
        /// <value> The short name. </value>
        public string ShortName { get; private set; }

        /// <summary>
        /// Gets the long name.
        /// </summary>
        /// <value> The long name. </value>
        public string LongName { get; private set; }

        /// <summary>
        ///     Gets a value indicating whether this instance is processed.
        /// </summary>
        /// <value>
        ///     <c>true</c> if this instance is processed; otherwise, <c>false</c>.
        /// </value>
        public bool IsProcessed
        {
            get
            {
                // The stored status is read as FunctionStatus flags; Processed is the single bit
                // 32, so other status values never affect this test.
                return ((FunctionStatus)this._status).HasFlag(FunctionStatus.Processed);
            }
        }

        /// <summary>
        /// Gets a value indicating whether this instance is unlocked.
        /// </summary>
        /// <value> <c>true</c> if this instance is unlocked; otherwise, <c>false</c>. </value>
        public bool IsUnlocked
        {
            get
            {
                // Unlock is bit 128; the low values 1 to 8 are plain codes rather than single bits
                // and do not interfere with it.
                return ((FunctionStatus)this._status).HasFlag(FunctionStatus.Unlock);
            }
        }

        /// <summary>
        /// Gets Get all tables.
        /// </summary>
        public IEnumerable<Table> Tables { get; set; }

        /// <summary>
        /// Initializes a new instance of the <see cref="DesignFunction"/> class.
        /// </summary>
        /// <param name="row">Row from database with parameters</param>
        public DesignFunction(DataRow row)
        {
            // GetInt parses with the invariant culture and throws when the column is not an
            // integer, so a bad row fails construction.
            this._status = row.GetInt("Status");
            this.Code = row.GetInt("Code");
            this.ShortName = row["ShortName"].ToString();
            this.LongName = row["LongName"].ToString();
        }

        /// <summary>
        /// Get all tables for selected DF.
        /// </summary>
        /// <param name="ToT"><see cref="System.Data.DataTable"/>.</param>
        /// <returns>
        /// <see cref="IEnumerable{Table}"/> of <see cref="Table"/>.
        /// </returns>
        public IEnumerable<Table> GetAllTables(DataTable ToT)
        {
            if (ToT == null)
            {
                throw new ArgumentNullException("ToT");
            }

            var dataRows = ToT.Select();

            var tables = new List<Table>();

            // Matches tables whose PartOf text contains Code / 10 as a substring; for Code 32000
            // this is "3200", which also matches any PartOf entry that merely contains those
            // digits.
            foreach (var row in dataRows.Where(q => q["PartOf"].ToString().Contains((this.Code / 10).ToString())))
            {
                // The one-argument-plus-function constructor links each table back to this
                // function, which GetRank and the wizard checks rely on.
                tables.Add(new Table(row, this));
            }

            // Ordering is lazy and calls GetRank for each table; a table whose rank is missing
            // gets -1 and sorts first.
            return tables.OrderBy(t => t.GetRank(this));
        }

        /// <summary>
        /// Convert this instance <see cref="DesignFunction"/> to string.
        /// </summary>
        /// <returns> Return string. </returns>
        public override string ToString()
        {
            // Shows the code in ten-thousands to one decimal place, for example 32000 gives "DF
            // 3.2"; the comma replacement keeps a period under cultures that use a decimal comma.
            return "DF " + Math.Round((decimal)this.Code / 10000.0m, 1).ToString().Replace(",", ".");
        }
    }
}
