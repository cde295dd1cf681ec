/*
 * Keeps a relative table and an absolute copy in step for tables whose X and Y columns hold
 * offsets. When switching is enabled, the constructor reads two switchable headers, deep-clones
 * the relative table, converts the copy to absolute values and subscribes to its change events, so
 * edits to the absolute copy are converted back into Relative. GetDataSource selects the table a
 * view binds to and records the mode that GetHeader and GetHeaderExtensions then read. Any failure
 * during setup turns switching off and leaves only the relative table in use.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using IxviLin.Common.Core.Entities;
using IxviLin.Common.Core.Extensions;
using IxviLin.Common.DAL;
using IxviLin.Common.DAL.Extensions;

namespace IxviLin.Common.Core
{
    public class TableDataInterceptor
    {
        private readonly System.Data.DataTable _absolute;

        private string _tableName;

        private Point3D _originPoint;

        /// <summary>
        /// Static, so conversions are serialised across all instances.
        /// </summary>
        private static readonly object TableUpdateLock = new object();

        private readonly List<SwitchingColumn> _switchableColumns;

        /// <summary>
        /// Zero-based column indices of the X and Y values; all other columns are copied unchanged.
        /// </summary>
        private const int XColumn = 2;

        private const int YColumn = 3;

        public System.Data.DataTable Relative { get; set; }

        public bool IsTableSupportingSwitching { get; set; }

        public System.Data.DataTable Headers { get; private set; }

        public bool IsRelative { get; set; }

        public bool IsAbsolute
        {
            get { return !IsRelative && IsTableSupportingSwitching; }
        }

        public bool IsAbsoluteSwitchSetOn { get; set; }

        public bool IsTriggeringDisabled { get; set; }

        /// <summary>
        /// Returns the origin's X for the X column and its Y for every other index, and
        /// SwitchValues uses only the X and Y results.
        /// </summary>
        private readonly Func<int, Point3D, double> _mapIndexToOrigin = (i, p) => i == XColumn ? p.X : p.Y;

        public TableDataInterceptor(System.Data.DataTable relative, bool isEnabled, System.Data.DataTable headers, Point3D originPoint)
        {
            Relative = relative;
            _tableName = relative.TableName;
            _originPoint = originPoint;
            IsTableSupportingSwitching = isEnabled;
            Headers = headers;
            IsRelative = true;
            if (IsTableSupportingSwitching)
            {
                try
                {
                    // Throws if the header table has fewer than three rows, and the catch below
                    // then disables switching.
                    _switchableColumns = ReadHeaders(headers);

                    // For tables named like the Condi table, the first character of both relative
                    // short names becomes a fixed Unicode character; the absolute names were
                    // already derived from the original text.
                    if (relative.TableName.EndsWith(TableName.Condi.ToCapitalizedString()))
                    {
                        _switchableColumns[0].RelativeShortName = char.ConvertFromUtf32(8710) +
                                                                  _switchableColumns[0].RelativeShortName.Substring(1);
                        _switchableColumns[1].RelativeShortName = char.ConvertFromUtf32(8710) +
                                                                  _switchableColumns[1].RelativeShortName.Substring(1);
                    }

                    // The clone keeps the columns and rows, and SwitchValues then overwrites its X
                    // and Y cells with absolute values.
                    _absolute = ObjectCopier.DeepClone(Relative);
                    _absolute = SwitchValues(Relative, _absolute);
                    // Accepting changes before subscribing leaves every absolute row Unchanged and
                    // keeps these setup writes from triggering a sync.
                    _absolute.AcceptChanges();

                    AssignSyncEvents();
                }
                catch (Exception)
                {
                    // The absolute table may stay null here, and the data sources then return only
                    // Relative.
                    IsTableSupportingSwitching = false;
                }
            }
            else
            {
                ClearSyncEvents();
            }
        }

        public string GetHeader(int row, bool isShort)
        {
            if (row < 0)
            {
                return string.Empty;
            }

            // Header rows are 1-based in this lookup: positions not covered by a switchable column
            // read Headers row row-1, using column 1 for the short name and column 2 for the long
            // name.
            if (IsTableSupportingSwitching &&
                _switchableColumns.Any(c => c.Position == row))
            {
                return _switchableColumns.First(c => c.Position == row).GetApplicableName(IsRelative, isShort);
            }

            if (isShort)
            {
                return Headers.Rows[row - 1][1].ToString();
            }

            return Headers.Rows[row - 1][2].ToString();
        }

        private static List<SwitchingColumn> ReadHeaders(System.Data.DataTable headers)
        {
            // Header rows 1 and 2 supply column 0 as position, 1 as short name and 2 as long name;
            // the absolute short name drops the first character and the absolute long name drops "
            // difference", so "dX" and "X difference" give "X" and "X".
            return Enumerable.Range(1, 2).Select(i => new SwitchingColumn(headers.Rows[i][0].GetInt(),
                headers.Rows[i][1].ToString(),
                headers.Rows[i][2].ToString(),
                headers.Rows[i][1].ToString().Substring(1),
                headers.Rows[i][2].ToString().Replace(" difference", string.Empty))).ToList();
        }

        public System.Data.DataTable GetDataSource(bool isRelative)
        {
            // The mode is recorded even when switching is off, which affects GetHeaderExtensions
            // only through IsTableSupportingSwitching.
            IsRelative = isRelative;
            if (IsTableSupportingSwitching && !isRelative)
            {
                return _absolute;
            }

            return Relative;
        }

        private System.Data.DataTable SwitchValues(System.Data.DataTable from, System.Data.DataTable to)
        {
            lock (TableUpdateLock)
            {
                // The direction comes from reference equality: writing into Relative subtracts,
                // and writing into any other table adds.
                bool isToRelative = to == Relative;
                // Deleted source rows are skipped, so source and target are matched by position
                // among live rows.
                var fromRows = @from.AsEnumerable().Where(r => r.RowState != DataRowState.Deleted).ToList();

                for (int i = 0; i < from.Columns.Count; i++)
                {
                    // The running origin restarts at the origin point for every column.
                    double origin = _mapIndexToOrigin.Invoke(i, _originPoint);
                    int currentTo = 0;
                    for (int j = 0; j < fromRows.Count; j++)
                    {
                        // Skips deleted target rows, and appends a row when the target runs out.
                        currentTo = FindDestinationRow(@from, to, currentTo, j);
                        if (i == XColumn || i == YColumn)
                        {
                            double? switched = fromRows[j].GetDoubleOrNull(i);
                            if (!switched.HasValue)
                            {
                                // A null cell is copied as it is and does not advance the origin,
                                // so the next offset is taken from the last non-null value.
                                to.Rows[currentTo][i] = fromRows[j][i];
                            }
                            else
                            {
                                // The values accumulate row by row: with origin X 100 and relative
                                // X 5 then 3, the absolute values are 105 then 108, and converting
                                // back gives 105-100=5 and 108-105=3.
                                double dif = isToRelative ? switched.Value - origin : switched.Value + origin;
                                to.Rows[currentTo][i] = dif;
                                origin = isToRelative ? switched.Value : dif;
                            }
                        }
                        else
                        {
                            to.Rows[currentTo][i] = fromRows[j][i];
                        }

                        currentTo++;
                    }
                }
            }

            return to;
        }

        private static int FindDestinationRow(System.Data.DataTable from, System.Data.DataTable to, int currentToIndex, int j)
        {
            // Find the right destination row
            while (to.Rows.Count > currentToIndex && to.Rows[currentToIndex].RowState == DataRowState.Deleted)
            {
                currentToIndex++;
            }

            bool thereAreMoreToRows = to.Rows.Count > currentToIndex;

            if (!thereAreMoreToRows)
            {
                // The appended row copies the source table's row at index j; its index equals the
                // old row count, which is the value returned.
                to.Rows.Add(ObjectCopier.DeepClone(@from.Rows[j].ItemArray));
            }

            return currentToIndex;
        }

        public string GetHeaderExtensions()
        {
            if (!IsTableSupportingSwitching)
            {
                return null;
            }

            if (!IsRelative)
            {
                return "absolute";
            }

            return "relative";
        }

        public void SetNewOrigin(Point3D newOrigin, System.Data.DataTable relTable)
        {
            // With no previous origin or no rows to adjust, the new origin is only stored.
            if (_originPoint == null || relTable == null || relTable.Rows.Count == 0)
            {
                _originPoint = newOrigin;
                return;
            }

            // The first relative row is shifted by old minus new origin so its absolute position
            // stays fixed: old X 100, new X 90 and relative 5 become relative 15, still absolute
            // 105.
            if (IsAbsoluteSwitchSetOn)
            {
                double offsetX = _originPoint.X - newOrigin.X;
                double offsetY = _originPoint.Y - newOrigin.Y;
                double x = relTable.Rows[0][XColumn].ToDoubleOrDefault() + offsetX;
                double y = relTable.Rows[0][YColumn].ToDoubleOrDefault() + offsetY;

                relTable.Rows[0][XColumn] = x;
                relTable.Rows[0][YColumn] = y;
            }

            _originPoint.X = newOrigin.X;
            _originPoint.Y = newOrigin.Y;
        }

        public void SyncFromAbsolute()
        {
            if (!IsTableSupportingSwitching || IsTriggeringDisabled)
            {
                return;
            }

            // Accepting first removes rows marked deleted and resets row states before the
            // conversion writes into Relative.
            _absolute.AcceptChanges();
            Relative = SwitchValues(_absolute, Relative);
        }

        private void AbsoluteColumnChanged(object sender, object e)
        {
            SyncFromAbsolute();
        }

        private void ClearSyncEvents()
        {
            if (_absolute != null)
            {
                _absolute.ColumnChanged -= AbsoluteColumnChanged;
                _absolute.RowDeleting -= AbsoluteRowDeleting;
                _absolute.RowDeleted -= AbsoluteColumnChanged;
            }
        }

        private void AssignSyncEvents()
        {
            _absolute.ColumnChanged += AbsoluteColumnChanged;

            _absolute.RowDeleting += AbsoluteRowDeleting;

            _absolute.RowDeleted += AbsoluteColumnChanged;
        }

        private void AbsoluteRowDeleting(object sender, DataRowChangeEventArgs e)
        {
            if (IsTriggeringDisabled)
            {
                return;
            }

            // RowDeleting fires before the row is removed, so its Id can still be read; an Id that
            // is not a boxed int gives null and nothing is deleted.
            var id = _absolute.Rows[_absolute.Rows.IndexOf(e.Row)]["Id"] as int?;
            if (id.HasValue)
            {
                // Only the first relative row with a matching Id is deleted.
                var rowToDelete = Relative.Select($"{"Id"} = '{id}'").FirstOrDefault();
                rowToDelete?.Delete();
            }
        }

        public bool AddAbsoluteRowIfMissing()
        {
            // Applies only in absolute mode, when every absolute row is deleted or there are none,
            // and then adds a single row with ID 1.
            if (IsAbsolute &&
                _absolute.AsEnumerable().All(r => r.RowState == DataRowState.Deleted))
            {
                var absoluteRow = _absolute.NewRow();
                absoluteRow["ID"] = 1;
                _absolute.Rows.Add(absoluteRow);
                _absolute.AcceptChanges();
                return true;
            }

            return false;
        }

        /// <summary>
        /// Adds a blank row without checking existing rows, and always returns true.
        /// </summary>
        public bool AddAbsoluteRowWithoutIdIfMissing()
        {
            var absoluteRow = _absolute.NewRow();
            _absolute.Rows.Add(absoluteRow);
            _absolute.AcceptChanges();
            return true;
        }
    }
}
