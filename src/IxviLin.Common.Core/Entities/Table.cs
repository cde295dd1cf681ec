namespace IxviLin.Common.Core.Entities
{
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Linq;
    using IxviLin.Common.Core.Extensions;

    /// <summary>
    /// Class for working with the tables.
    /// </summary>
    public class Table
    {
        #region Fields

        /// <summary>
        /// IO type.
        /// </summary>
        private readonly char _ioType;

        /// <summary>
        /// Status.
        /// </summary>
        private readonly string _status;

        /// <summary>
        /// ProgModule.
        /// </summary>
        private string _progModule;

        /// <summary>
        /// RcoActual.
        /// </summary>
        private readonly string _rcoActual;

        /// <summary>
        /// Part Of Function.
        /// </summary>
        private readonly IList<int> _partOfFunctions;

        /// <summary>
        /// Ranks.
        /// </summary>
        private readonly IList<int> _ranks;

        #endregion

        #region Properties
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
        /// Gets a value indicating whether this instance is output table.
        /// </summary>
        /// <value> <c>true</c> if this instance is output table; otherwise, <c>false</c>. </value>
        public bool IsOutputTable
        {
            get
            {
                // Only an upper-case 'O' as the first IoType character marks an output table.
                return this._ioType.Equals('O');
            }
        }

        /// <summary>
        /// Gets a value indicating whether this instance is locked with data.
        /// </summary>
        /// <value> <c>true</c> if this instance is locked with data; otherwise, <c>false</c>. </value>
        public bool IsLockedWithData
        {
            get
            {
                // Requires the letters "D" and "L" adjacent in that order; "LD" or "D" alone does
                // not count.
                return this._status.Contains("DL");
            }
        }

        /// <summary>
        /// Gets Status.
        /// </summary>
        /// <value> Status. </value>
        public string Status
        {
            get
            {
                // Returns a new string with the same characters; the field itself is not exposed.
                return new string(this._status.ToCharArray());
            }
        }

        /// <summary>
        /// Gets a value indicating whether this instance is unavailable or illegal.
        /// </summary>
        /// <value> <c>true</c> if this instance is unavailable or illegal; otherwise, <c>false</c>. </value>
        public bool IsUnavailableOrIllegal
        {
            get
            {
                // Any one of the letters "U", "V" or "X" in RcoActual marks the table as
                // unavailable or illegal.
                return this._rcoActual.Contains("U") | this._rcoActual.Contains("V") | this._rcoActual.Contains("X");
            }
        }

        /// <summary>
        /// Gets the condition.
        /// </summary>
        /// <value> The condition. </value>
        public string Condition
        {
            get
            {
                return new string(this._rcoActual.ToCharArray());
            }
        }
        
        /// <summary>
        /// Gets or sets Get all Table <see cref="Column"/>.
        /// </summary>
        public IEnumerable<Column> Columns { get; set; }

        /// <summary>
        /// Gets design function.
        /// </summary>
        public DesignFunction DesignFunction { get; private set; }

        /// <summary>
        /// Name of the Table.
        /// </summary>
        public string Name
        {
            get
            {
                return UserSettings.GlobalSettings.Instance.UseShortNames ? this.ShortName : this.LongName;
            }
        }
        #endregion

        /// <summary>
        /// Initializes a new instance of the <see cref="Table"/> class.
        /// </summary>
        /// <param name="row">Row from database with parameters.</param>
        public Table(DataRow row)
        {
            this._status = row["Status"].ToString();
            // First throws if IoType is empty, so every row must carry at least one character
            // there.
            this._ioType = row["IoType"].ToString().First();
            this._progModule = row["ModuleID"].ToString().ToLowerInvariant();
            this._rcoActual = row["RcoActual"].ToString();
            // PartOf and Rank are comma lists read in parallel: the entry at index i of Rank
            // belongs to the function at index i of PartOf. Any entry that is not an integer makes
            // int.Parse throw.
            this._partOfFunctions =
                Array.ConvertAll(
                    row["PartOf"].ToString().Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries), int.Parse);
            this._ranks =
                Array.ConvertAll(
                    row["Rank"].ToString().Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries), int.Parse);
            this.ShortName = row["ShortName"].ToString();
            this.LongName = row["LongName"].ToString();
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Table"/> class.
        /// </summary>
        /// <param name="row">Row from database with parameters.</param>
        /// <param name="df">The design function.</param>
        public Table(DataRow row, DesignFunction df) : this(row)
        {
            this.DesignFunction = df;
        }

        /// <summary>
        /// Получить все колонки для таблицы.
        /// </summary>
        /// <param name="headerTable">
        /// <see cref="System.Data.DataTable"/>.
        /// </param>
        /// <returns>
        /// <see cref="IEnumerable{Column}"/> of <see cref="Column"/>.
        /// </returns>
        public IEnumerable<Column> GetAllColumns(DataTable headerTable)
        {
            if (headerTable == null)
            {
                throw new ArgumentNullException("headerTable");
            }

            var x = new List<Column>();
            // Columns are ordered by their numeric Id so that the first column, which the ELEM,
            // NODE and ANGLE checks read, is the lowest Id.
            foreach (var row in headerTable.Select().OrderBy(t => t.GetInt("Id")))
            {
                x.Add(new Column(row, this));
            }

            return x;
        }

        #region Service Public methods
        /// <summary>
        /// Gets Is Element or Node.
        /// </summary>
        /// <value> The status is <c>true</c> if node or element. </value>
        public bool IsElementOrNode
        {
            get
            {
                if (Columns == null)
                {
                    return false;
                }

                // First throws on an empty but non-null column list; only null is treated as
                // false.
                var first = Columns.First();
                return first.ShortName == "ELEM" || first.ShortName == "NODE";
            }
        }

        /// <summary>
        /// Gets Is element table.
        /// </summary>
        /// <value> The status is <c>true</c> if element. </value>
        public bool IsElement
        {
            get
            {
                if (Columns == null)
                {
                    return false;
                }

                var first = Columns.First();
                return first.ShortName == "ELEM";
            }
        }

        /// <summary>
        /// Gets Is Node table.
        /// </summary>
        /// <value> The status is <c>true</c> if node. </value>
        public bool IsNode
        {
            get
            {
                if (Columns == null)
                {
                    return false;
                }

                var first = Columns.First();
                return first.ShortName == "NODE";
            }
        }

        /// <summary>
        /// Gets Is angle table.
        /// </summary>
        /// <value> The status is <c>true</c> if angle. </value>
        public bool IsAngle
        {
            get
            {
                if (Columns == null)
                {
                    return false;
                }

                var first = Columns.First();
                return first.ShortName == "ANGLE";
            }
        }

        /// <summary>
        /// Get table rank.
        /// </summary>
        /// <param name="designFunction">
        /// <see cref="DesignFunction"/>.
        /// </param>
        /// <returns>
        /// Return int rank.
        /// </returns>
        public int GetRank(DesignFunction designFunction)
        {
            if (designFunction == null)
            {
                throw new ArgumentNullException("designFunction");
            }

            var partOfIndex = this.GetPartOfIndex(designFunction);

            // If Rank has fewer entries than PartOf, the function has no rank and -1 is returned.
            if (this._ranks.Count > partOfIndex)
            {
                // A PartOf entry of more than four digits carries a group digit at the end, which
                // lifts the rank by hundreds; for example PartOf 32002 with rank 5 gives 205.
                if (this._partOfFunctions[partOfIndex].ToString().Length > 4)
                {
                    return (100 * (this._partOfFunctions[partOfIndex] % 10)) + this._ranks[partOfIndex];
                }

                return this._ranks[partOfIndex];
            }

            return -1;
        }

        ///  <summary>
        /// Is table hidden.
        ///  </summary>
        /// <param name="designFunction">
        /// <see cref="DesignFunction"/>.
        /// </param>
        /// <returns>
        /// Return bool status ((code % 10 == 7) || (code % 10 == 8)).True if hidden.
        /// </returns>
        public bool IsHidden(DesignFunction designFunction)
        {
            if (designFunction == null)
            {
                throw new ArgumentNullException("designFunction");
            }

            var partOfIndex = this.GetPartOfIndex(designFunction);

            // The count comparison can only be true for a negative index, which GetPartOfIndex
            // never returns; a final digit of 7 or 8 marks the table hidden. An index past the end
            // of PartOf throws.
            return this._ranks.Count < partOfIndex - 1 || this._partOfFunctions[partOfIndex] % 10 == 7
                   || this._partOfFunctions[partOfIndex] % 10 == 8;
        }

        /// <summary>
        /// Is wizard input or output.
        /// </summary>
        /// <param name="designFunction">
        /// <see cref="DesignFunction"/>.
        /// </param>
        /// <returns>
        /// Return bool status true if wizard input or output.
        /// </returns>
        public bool IsWizard(DesignFunction designFunction)
        {
            if (designFunction == null)
            {
                throw new ArgumentNullException("designFunction");
            }

            // Only the functions with code 31000 or 32000 have wizard tables; all others return
            // false at once.
            if (designFunction.Code != 32000 && designFunction.Code != 31000)
            {
                return false;
            }

            var partOfIndex = this.GetPartOfIndex(designFunction);

            // A final digit of 3 or 8 marks a wizard table, so a digit of 8 is both wizard and
            // hidden.
            return this._ranks.Count < partOfIndex - 1 || this._partOfFunctions[partOfIndex] % 10 == 3
                   || this._partOfFunctions[partOfIndex] % 10 == 8;
        }

        /// <summary>
        /// Gets part of index.
        /// </summary>
        /// <param name="designFunction">
        /// <see cref="DesignFunction"/>.
        /// </param>
        /// <returns> The part of index. </returns>
        private int GetPartOfIndex(DesignFunction designFunction)
        {
            // Finds the first PartOf entry whose first four digits match those of the function
            // code; First throws when none matches, so the table must belong to the function.
            // IndexOf then returns the first position of that value, which matters only for
            // duplicate entries.
            return this._partOfFunctions.IndexOf(
              this._partOfFunctions.First(q => string.Compare(designFunction.Code.ToString(), 0, q.ToString(), 0, 4) == 0));
        }

        /// <summary>
        /// Convert this instance <see cref="Table"/> to string.
        /// </summary>
        /// <returns> Return string. </returns>
        public override string ToString()
        {
            return this.Name;
        }

        #endregion
    }
}
