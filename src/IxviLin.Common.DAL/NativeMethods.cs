/*
 * Declares the table identifiers that name strings are derived from, the database kinds and
 * password selectors that ConnectionStringBuilder uses, and the native entry point that writes a
 * password for a numeric selector into a caller buffer.
 */
using System.Runtime.InteropServices;
using System.Text;

namespace IxviLin.Common.DAL
{
	public enum TableName
	{
		Idents,
		Nodes,
		Elemnts,
		Profile,
		Displac,
		CstrMax,
		TstrMax,
		PipeDim,
		PipeMat,
		PipePls,
		Loadata,
		Intfor,
		Info,
		TableOfTables,
		ShapeB,
		ShapeP,
		Condi,
		Condata,
		Origin,
		Polydif,
		S_Load,
		Journal,
		Status,
		Warning,
		Warnin2,
		Notices,
		GeomCtl,
		UserInfo,
		Airwght,
		OutDiam,
		Weld,
		Settlements,
		Conists,
		Clasect,
		Hangers,
		HgFace
	}
}


namespace IxviLin.Common.DAL.Enums
{
	public enum DbType
	{
		Jet,
		SQLite,
		Excel
	}

	public enum Passwords
	{
		/// <summary>
		/// NotApplicable tells ConnectionStringBuilder to skip the password lookup; the other
		/// values are passed to the native call as their integer value.
		/// </summary>
		NotApplicable = -1,
		SystemDb = 1,
		ProjectDb = 2,
		Obsolete = 3,
		Container = 4
	}
}

namespace IxviLin.Common.DAL
{
	internal static class NativeMethods
	{
		/// <summary>
		/// ANSI marshaling fills the StringBuilder; the caller treats a nonzero return as failure.
		/// </summary>
		[DllImport("PleComms.dll", EntryPoint = "DbPassword", SetLastError = true, CallingConvention = CallingConvention.StdCall, CharSet = CharSet.Ansi, ExactSpelling = true)]
		[return: MarshalAs(UnmanagedType.I4)]
		internal static extern int FDbPassword(ref int number, StringBuilder value);
	}
}
