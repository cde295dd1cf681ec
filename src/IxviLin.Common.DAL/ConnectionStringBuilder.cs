/*
 * Builds OLE DB and SQLite connection strings for Jet, SQLite and Excel files from a path, a
 * database kind and a password selector. The selector is held in mutable state, so a call to
 * ChangePasswordState changes what every later Build or BuildExclusive returns. When a password
 * applies, Build gets it from a native lookup, and the path is quoted before it is put into a
 * template.
 */
using System;
using System.Text;
using IxviLin.Common.DAL.Enums;

namespace IxviLin.Common.DAL
{
	public class ConnectionStringBuilder
	{
		/// <summary>
		/// Slot 0 takes the quoted path and slot 1 takes the password; the Excel template has only
		/// the path slot.
		/// </summary>
		private const string _jetConnString_ = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};Jet OLEDB:Database Password={1};";
		private const string _sqlConnString_ = "Data Source={0};Version=3;Password={1};";
		private const string _xlsConnString_	="Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};Extended Properties='Excel 8.0;HDR=NO;IMEX=1';";

		private readonly string _path;
		private readonly DbType _use;
		private Passwords _index;

		// For Jet & SQLite
		public ConnectionStringBuilder(string path, DbType dbType, Passwords index)
		{
			_path = path;
			_use = dbType;
			_index = index;
		}

		// For Excel only
		public ConnectionStringBuilder(string path, DbType dbType)
		{
			_path = path;
			_use = dbType;
			_index = Passwords.NotApplicable;
		}


		public void ChangePasswordState(Passwords index)
		{
			_index = index;
		}

		public string Build()
		{
			var password = "";
			// The password is looked up only when a selector applies, so Excel builders never call
			// the native lookup.
			if (_index != Passwords.NotApplicable)
			{
				password = ForDbPassword((int)_index);
			}

			switch (_use)
			{
				case DbType.Jet:
					return string.Format(_jetConnString_, SqlFormat(_path), password);
				case DbType.SQLite:
					return string.Format(_sqlConnString_, SqlFormat(_path), password);
				// Excel, and any other DbType value, ends up here with no password.
				default:
					return string.Format(_xlsConnString_, SqlFormat(_path));
			}
		}

		public string BuildExclusive()
		{
			var result = Build();

			if (_use == DbType.Jet)
			{
				// Only Jet strings get exclusive mode; the SQLite and Excel strings come back the
				// same as from Build.
				result += "Mode=Share Exclusive;";
			}

			return result;
		}

		private string ForDbPassword(int number)
		{
			// This is the buffer the native call writes into, with a capacity of 20 characters; a
			// nonzero return code is turned into an exception.
			var pass = new StringBuilder(20);
			var retCode = NativeMethods.FDbPassword(ref number, pass);

			if (retCode != 0)
			{
				throw new ApplicationException("Unable to get password!" + Environment.NewLine + "FDbPassword() error code: " + retCode) { Source = "DbUpdate.ForDbPassword()" };
			}

			return pass.ToString();
		}

		private static string SqlFormat(string orig)
		{
			if(orig == null)
				return "NULL";

			if(orig == "")
				return "NULL";

			// Whitespace is trimmed first, then leading and trailing quotes and semicolons, and
			// inner apostrophes are doubled. For example, " C:\a'b.mdb; " becomes 'C:\a''b.mdb'.
			orig = orig.Trim();
			orig = orig.Trim(new char[] {'\'', ';'});
			return "'" + orig.Replace("'", "''") + "'";
		}
	}
}
