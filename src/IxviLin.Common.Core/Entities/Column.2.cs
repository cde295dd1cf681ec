using System;
using System.Collections.Generic;
using System.Data;

namespace IxviLin.Common.Core.Entities
{
    /// <summary>
    /// Column Table currenttables (TT) or reference tables (RT).
    /// </summary>
    public class Column
    {
        /// <summary>
        /// Types which are editable in spreadsheet layout.
        /// </summary>
        private static readonly IList<string> Editable = new List<string>
            {
                "ID",
                "RT",
                "L",
                "R",
                "S",
                "C1D",
                "I",
                "C2D",
                "LL",
                "DF"
            };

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
        /// Gets a value indicating whether this Header is editable in spread view.
        /// </summary>
        /// <value> <c>true</c> if this Header is editable in spread view; otherwise, <c>false</c>. </value>
        public bool IsEditable
        {
            get
            {
                // The match is case-sensitive, but ShortName is upper-cased in the constructor, so
                // the list must stay in upper case.
                return Editable.Contains(this.ShortName);
            }
        }

        /// <summary>
        /// Gets the table.
        /// </summary>
        /// <value> The table. </value>
        public Table Table { get; private set; }

        /// <summary>
        /// Gets Type of the table column. String, long, float.
        /// </summary>
        public string Type { get; private set; }

        /// <summary>
        /// Name of the Header.
        /// </summary>
        public string Name
        {
            get
            {
                return IxviLin.Common.UserSettings.GlobalSettings.Instance.UseShortNames ? this.ShortName : this.LongName;
            }
        }

        /// <summary>
        /// Gets a value indicating whether the type of the header is string.
        /// </summary>
        public bool IsStringType
        {
            get
            {
                // Type is upper-cased on load, so "C" and "S" cover both letter cases from the
                // database.
                return "C".Equals(this.Type) || "S".Equals(this.Type);
            }
        }

        /// <summary>
        /// Gets a value indicating whether the type of the Header is long.
        /// </summary>
        public bool IsLongType
        {
            get { return "L".Equals(this.Type); }
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Column"/> class by the specific <paramref name="row"/>.
        /// </summary>
        /// <param name="row">
        /// Database row.
        /// </param>
        /// <param name="table">
        /// The table of the İnitializing header.
        /// </param>
        public Column(DataRow row, Table table)
        {
            // Every text field except Owner is upper-cased, so comparisons against ShortName or
            // Type must use upper-case literals.
            this.Type = row["Type"].ToString().ToUpperInvariant();
            this.ShortName = row["Sname"].ToString().ToUpperInvariant();
            this.LongName = row["Description"].ToString().ToUpperInvariant();
            this.InternalName = row["Name"].ToString().ToUpperInvariant();
            // Owner is kept as read, with no case change, because it holds the table number.
            this.Owner = row["Owner"].ToString();
            this.Table = table;
        }

        public string InternalName { get; set; }

        /// <summary>
        /// Gets or sets the Excel value.
        /// </summary>
        public string Excel { get; set; }

        /// <summary>
        /// Gets or sets Excel DataType.
        /// </summary>
        public string ExcelType { get; set; }

        /// <summary>
        /// Gets or sets Excel Format.
        /// </summary>
        public string ExcelFormat { get; set; }

        /// <summary>
        /// Gets or sets a value indicating weather the <see cref="Column"/> need to be save.
        /// Value true if save or else false.
        /// </summary>
        public bool Save { get; set; }

        /// <summary>
        /// Gets the table number.
        /// </summary>
        public string Owner { get; private set; }

        /// <summary>
        /// Convert this instance <see cref="Column"/> to string.
        /// </summary>
        /// <returns> Return string. </returns>
        public override string ToString()
        {
            return this.Name;
        }
    }
}
