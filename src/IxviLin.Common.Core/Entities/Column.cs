/*
 * Describes one table column read from a metadata row with Dimension, Type, ShortName and LongName
 * columns, and linked to its owning Table. Name returns the short or long name according to the
 * global setting. ToString adds the unit text in brackets once FormatDimension has filled it in. A
 * placeholder column with neither row nor table is made by EmptyColumn and recognised by its name.
 */
using System.Data;
using IxviLin.Common.Core.Extensions;
using IxviLin.Common.UserSettings;

namespace IxviLin.Common.Core.Entities
{
    public class Column
    {
        private int _type;
        private string _dimension;

        public string ShortName { get; private set; }

        public string LongName { get; private set; }

        public bool IsNumeric
        {
            // Numeric for types 1, 2 and 3, and for any type whose decimal text starts with 6,
            // such as 6, 61 or 600.
            get { return _type == 1 | _type == 2 | _type == 3 | _type.ToString().StartsWith("6"); }
        }

        public string Dimension
        {
            get { return _dimension; }
        }

        public string FormattedDimension { get; set; }

        public Table Table { get; private set; }

        public string Name
        {
            get { return GlobalSettings.Instance.UseShortNames ? ShortName : LongName; }
        }

        public bool IsEmptyColumn
        {
            // Any column whose ShortName equals this text counts as the placeholder, not only the
            // one made by EmptyColumn.
            get { return ShortName == "Pipeline graphical representation"; }
        }

        public static Column EmptyColumn()
        {
            return new Column { ShortName = "Pipeline graphical representation", LongName = "Pipeline graphical representation"};
        }

        private Column()
        {
        }

        private Column(DataRow row)
        {
            _dimension = row["Dimension"].ToString();
            _type = row.GetInt("Type");
            ShortName = row["ShortName"].ToString();
            LongName = row["LongName"].ToString();
        }

        public Column(DataRow row, Table table) : this(row)
        {
            Table = table;
        }

        public void FormatDimension(string lengthUnit, string forceUnit, string timeUnit)
        {
            // Replacements run in order on the upper-cased text, so "l/t" with "m", "kN", "s"
            // becomes "m/s"; an F or T inside the substituted length unit would itself be replaced
            // by the later steps.
            FormattedDimension = _dimension
                .ToUpper()
                .Replace("L", lengthUnit)
                .Replace("F", forceUnit)
                .Replace("T", timeUnit);
        }
        
        public override string ToString()
        {
            // FormattedDimension stays null until FormatDimension runs or a caller sets it, so the
            // plain name is returned until then.
            if (FormattedDimension != null)
            {
                return Name + " [" + FormattedDimension + "]";
            }

            return Name;
        }
    }
}
