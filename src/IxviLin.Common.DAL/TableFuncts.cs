/*
 * Checks whether a DataTable holds any row with real data, ignoring deleted rows.
 */
using System.Data;

namespace IxviLin.Common.DAL
{
	public static class TableFuncts
	{
		#region public static bool IsTableEmpty(DataTable table)
		public static bool IsTableEmpty(DataTable table)
		{
			var result = true;

			if (table == null)
			{
				return true;
			}

			if (table.Rows.Count < 1)
			{
				return true;
			}

			foreach (DataRow row in table.Rows)
			{
				// Deleted rows are skipped, so a table whose rows are all deleted counts as empty.
				if (row.RowState != DataRowState.Deleted && !IsRowEmpty(row))
				{
					result = false;
					break;
				}
			}

			return result;
		}
		#endregion

		#region public static bool IsRowEmpty(DataRow row)
		public static bool IsRowEmpty(DataRow row)
		{
			// Only the middle columns are checked; the first and last are skipped. With 5 columns
			// the upper bound is 4, so indexes 1 to 3 are tested. A row with two or fewer columns
			// counts as empty.
			for (var i = 1; i <= row.ItemArray.GetUpperBound(0) - 1; i++)
			{
				if (row[i] != System.DBNull.Value)
					return false;
			}

			return true;
		}
		#endregion
	}
}
