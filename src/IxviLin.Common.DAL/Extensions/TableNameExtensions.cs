/*
 * Turns table names into database table names: it uppercases them and replaces underscores with
 * hyphens, then adds a two-letter prefix with an underscore. The prefix marks data or
 * column-definition tables for input or output. TableNameOnly strips such a prefix back off.
 */
using System;

namespace IxviLin.Common.DAL.Extensions
{
	public static class TableNameExtensions
	{
		/// <summary>
		/// The prefixes are three characters long, including the underscore, which TableNameOnly
		/// relies on when it calls Substring(3).
		/// </summary>
		private const string _colsOutputTablePrefix_ = "co_";
		private const string _dataOutputTablePrefix_ = "do_";
		private const string _colsInputTablePrefix_ = "ci_";
		private const string _dataInputTablePrefix_ = "di_";
		
		public static string GetDataOutputTableName(this TableName tableName)
		{
			return _dataOutputTablePrefix_ + CapitalizeAndClean(tableName);
		}

		public static string GetDataInputTableName(this TableName tableName)
		{
			return _dataInputTablePrefix_ + CapitalizeAndClean(tableName);
		}

		public static string ToCapitalizedString(this TableName tableName)
		{
			return CapitalizeAndClean(tableName);
		}

		public static string CapitalizeAndClean(this TableName tableName)
		{
			// For example, TableName.S_Load gives "S-LOAD", so GetDataOutputTableName returns
			// "do_S-LOAD".
			return tableName.ToString().ToUpperInvariant().Replace("_", "-");
		}

		public static bool IsObsoleteTable(this string tableName)
		{
			// The match ignores case, so "weld" and "WELD" both count as obsolete.
			if (tableName.Equals(TableName.Airwght.ToString(), StringComparison.InvariantCultureIgnoreCase))
				return true;
			if (tableName.Equals(TableName.OutDiam.ToString(), StringComparison.InvariantCultureIgnoreCase))
				return true;
			if (tableName.Equals(TableName.Weld.ToString(), StringComparison.InvariantCultureIgnoreCase))
				return true;

			return false;
		}

		public static string ToOutputTableName(this string tableName)
		{
			return _dataOutputTablePrefix_ + CapitalizeAndClean(tableName);
		}

		public static string ToInputTableName(this string tableName)
		{
			return _dataInputTablePrefix_ + CapitalizeAndClean(tableName);
		}

		public static string ToOutputColumnsDefinitionName(this string tableName)
		{
			return _colsOutputTablePrefix_ + CapitalizeAndClean(tableName);
		}

		public static string ToInputColumnsDefinitionName(this string tableName)
		{
			return _colsInputTablePrefix_ + CapitalizeAndClean(tableName);
		}

		public static string ToCapitalizedString(this string tableName)
		{
			return CapitalizeAndClean(tableName);
		}

		public static string CapitalizeAndClean(this string tableName)
		{
			return tableName.ToUpperInvariant().Replace("_", "-");
		}

		public static string TableNameOnly(this string tableName)
		{
			// Strings shorter than three characters are returned unchanged, without uppercasing.
			if (tableName.Length < 3)
				return tableName;

			// The prefixes are matched as lowercase, so "DI_NODES" keeps its prefix and only gets
			// normalized.
			if (tableName.StartsWith(_dataInputTablePrefix_)
			    || tableName.StartsWith(_dataOutputTablePrefix_)
			    || tableName.StartsWith(_colsInputTablePrefix_)
			    || tableName.StartsWith(_colsOutputTablePrefix_))
			{
				// For example, "di_nodes" becomes "NODES".
				return tableName.Substring(3).CapitalizeAndClean();
			}

			return tableName.CapitalizeAndClean();
		}
	}
}
