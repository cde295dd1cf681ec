using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using IxviLin.Common.DAL.Extensions;
using IxviLin.Common.Core.DataTable;
using IxviLin.Common.Core.Entities;
using IxviLin.Utils.PCF.Enums;
using IxviLin.Wizards.Core2;

namespace IxviLin.Utils.PCF
{
	/// <summary>
	/// Wizard interface for importing PCF data into the database
	/// </summary>
	public class PcfInterface : Wizard
	{
		#region member variables
		/// <summary>
		/// Tables the host passed in, stored by category and name; every category gets an empty
		/// entry in the constructor, so lookups by category never miss.
		/// </summary>
		private readonly Dictionary<TableCategories, Dictionary<string, DataTable>> _tableDictionaryPerCategory;
		#endregion

		#region private properties
		/// <summary>
		/// The names of the tables that are needed per category
		/// </summary>
		/// <param name="tableCategory">The table category</param>
		/// <returns></returns>
		private IEnumerable<string> TableNamesPerCategory(TableCategories tableCategory)
		{
			// The only place defining which tables each category needs; the queries and SetTables
			// all read from it.
			switch (tableCategory)
			{
				case TableCategories.Operational:
					return Enumerable.Empty<string>();
				case TableCategories.ResultToBeStoredInDb:
					return new[] { "di_ORIGIN", "di_POLYDIF", "di_DIAM" };
				case TableCategories.ResultNotToBeStoredInDb:
					return new[] { "TableOfTables" };
				case TableCategories.Internal:
					return Enumerable.Empty<string>();
				default:
					return Enumerable.Empty<string>();
			}
		}
		#endregion

		#region internal properties
		/// <summary>
		/// Gets TableOfTables
		/// </summary>
		internal DataTable TableOfTables
		{
			get
			{
				return _tableDictionaryPerCategory.ContainsKey(TableCategories.ResultNotToBeStoredInDb) && _tableDictionaryPerCategory[TableCategories.ResultNotToBeStoredInDb].ContainsKey("TableOfTables") ? _tableDictionaryPerCategory[TableCategories.ResultNotToBeStoredInDb]["TableOfTables"] : null;
			}
		}
		#endregion

		#region public properties
		/// <summary>
		/// Get or set the path and name of the PCF file
		/// </summary>
		public string PathFileName { get; set; }

		/// <summary>
		/// Get or set the path and names of the PCF file
		/// </summary>
		public string[] PathFileNames { get; set; }

		/// <summary>
		/// Gets the unit of length
		/// </summary>
		public UnitStructure UnitLength { get; private set; }

		/// <summary>
		/// Gets the unit of force
		/// </summary>
		public UnitStructure UnitForce { get; private set; }

		/// <summary>
		/// Sets the connection string (not used)
		/// </summary>
		public override string ConnectionString
		{
			set { }
		}

		/// <summary>
		/// Sets the project name (not used)
		/// </summary>
		public override string ProjectName
		{
			set { }
		}
		#endregion

		#region constructors
		/// <summary>
		/// Initializes a new instance of the <see cref="PcfInterface"></see> class
		/// </summary>
		public PcfInterface()
		{
			// Defaults of millimetres and newtons with factor 1 are kept until SetUnits passes
			// units with a positive factor.
			UnitLength = new UnitStructure(0, "Millimeter", "mm", 1.0);
			UnitForce = new UnitStructure(0, "Newton", "N", 1.0);
			// fill the dictionaries
			_tableDictionaryPerCategory = new Dictionary<TableCategories, Dictionary<string, DataTable>>();
			foreach (TableCategories category in Enum.GetValues(typeof(TableCategories)))
			{
				_tableDictionaryPerCategory.Add(category, new Dictionary<string, DataTable>());
			}
		}
		#endregion

		#region public methods
		/// <summary>
		/// Used to pass the data units to the wizard. Return what unit and what multiplication factor are needed
		/// </summary>
		/// <param name="unitsLength">The requested unit of length</param>
		/// <param name="unitsForce">The requested unit of force</param>
		/// <param name="unitsTime">The requested unit of time</param>
		public override void SetUnits(ref UnitStructure unitsLength, ref UnitStructure unitsForce, ref UnitStructure unitsTime)
		{
			// If either unit is null, neither default is replaced.
			if (unitsLength == null || unitsForce == null) return;
			// A zero or negative factor is ignored and keeps the previous unit.
			if (unitsLength.Factor > 0.0) UnitLength = unitsLength;
			if (unitsForce.Factor > 0.0) UnitForce = unitsForce;
		}

		/// <summary>
		/// Request what datatables must be passed to the interface
		/// </summary>
		/// <returns></returns>
		public override string[] WhatTablesAreNeeded()
		{
			var result = new List<string>();
			foreach (TableCategories category in Enum.GetValues(typeof(TableCategories)))
			{
				foreach (string tableName in TableNamesPerCategory(category))
				{
					// Only names not yet supplied are listed, so after SetTables this shrinks to
					// the missing ones.
					if (!_tableDictionaryPerCategory[category].ContainsKey(tableName))
					{
						result.Add(tableName);
					}
				}
			}
			return result.ToArray();
		}

		/// <summary>
		/// Used to pass the data tables to the interface
		/// </summary>
		/// <param name="dataTables">The needed tables (like color table)</param>
		public override void SetTables(ref DataTable[] dataTables)
		{
			if (dataTables == null) return;
			foreach (DataTable table in dataTables)
			{
				if (table == null) continue;
				// A table is filed under the first category listing its name; names not listed
				// anywhere are dropped.
				foreach (TableCategories category in Enum.GetValues(typeof(TableCategories)))
				{
					var unitTableNamesForCategory = new List<string>();
					unitTableNamesForCategory.AddRange(TableNamesPerCategory(category));
					if (!unitTableNamesForCategory.Contains(table.TableName)) continue;

					// Dictionary.Add throws if a table with the same name is passed twice, in one
					// call or across calls.
					_tableDictionaryPerCategory[category].Add(table.TableName, table);
					break;
				}
			}
		}

		/// <summary>
		/// Request what data is unacceptable, and return when there is some unacceptable data, per datatable
		/// </summary>
		/// <returns>Unacceptable data per table</returns>
		public override Dictionary<string, List<RequiredDataStatus>> WhatDataAreUnacceptable()
		{
			var result = new Dictionary<string, List<RequiredDataStatus>>();
			// In read-only mode nothing is written, so no table is reported and TableOfTables is
			// not needed.
			if (IsReadOnly) return result;

			if (TableOfTables == null)
			{
				throw new Exception("TableOfTables not available while data checking.");
			}
			if (TableOfTables.Rows.Count < 1)
			{
				throw new Exception("TableOfTables contains no data.");
			}

			foreach (string tableName in TableNamesPerCategory(TableCategories.ResultToBeStoredInDb))
			{
				// TableOfTables rows are matched on ShortName, so the name is reduced with
				// TableNameOnly first.
				string unitPath = tableName.TableNameOnly();

				// The name is put into the filter text as is; a quote in it would change the
				// expression.
				DataRow[] rows = TableOfTables.Select("ShortName='" + unitPath + "'");
				if (rows.GetUpperBound(0) < 0)
				{
					throw new Exception("Table " + unitPath + " not available while checking for unacceptable data.");
				}
				// Only the first matching row is checked; an L in its status marks the table as
				// locked.
				if (rows[0]["Status"].ToString().Contains("L"))
				{
					result.Add(unitPath, new List<RequiredDataStatus> { RequiredDataStatus.Locked });
				}
			}
			return result;
		}

		/// <summary>
		/// Request what data will eventually will over written when performing.
		/// </summary>
		/// <returns>Overwritable data per table</returns>
		public override Dictionary<string, List<int>> WhatDataWillBeOverwritten()
		{
			var result = new Dictionary<string, List<int>>();
			if (IsReadOnly) return result;

			if (TableOfTables == null)
			{
				throw new Exception("TableOfTables not available while data checking.");
			}
			if (TableOfTables.Rows.Count < 1)
			{
				throw new Exception("TableOfTables contains no data.");
			}

			foreach (string tableName in TableNamesPerCategory(TableCategories.ResultToBeStoredInDb))
			{
				string unitPath = tableName.TableNameOnly();

				DataRow[] rows = TableOfTables.Select("ShortName='" + unitPath + "'");
				if (rows.GetUpperBound(0) < 0)
				{
					throw new Exception("Table " + unitPath + " not available while data checking.");
				}
				// Unlike WhatDataAreUnacceptable, a locked table stops the check with an exception
				// here.
				if (rows[0]["Status"].ToString().Contains("L"))
				{
					throw new Exception("Table " + unitPath + " is locked, importing not possible.");
				}
				// A D in the status means the table already has data, which the import overwrites.
				if (rows[0]["Status"].ToString().Contains("D"))
				{
					result.Add(unitPath, new List<int> { 1 });
				}
			}
			return result;
		}

		/// <summary>
		/// Requesting which result tables are used
		/// </summary>
		/// <returns>Table names</returns>
		public override string[] WhatResultTablesAreUsed()
		{
			var result = new List<string>();
			foreach (string tableName in TableNamesPerCategory(TableCategories.ResultToBeStoredInDb))
			{
				// Lists the result tables that were passed in through SetTables for this category.
				if (_tableDictionaryPerCategory[TableCategories.ResultToBeStoredInDb].ContainsKey(tableName))
				{
					result.Add(tableName);
				}
			}
			return result.ToArray();
		}

		/// <summary>
		/// Requests what wizard tables that are available are used
		/// </summary>
		/// <returns>Table names</returns>
		public override string[] WhatWizardTablesAreUsed()
		{
			return null;
		}

		/// <summary>
		/// Requests what internal tables that are available are used
		/// </summary>
		/// <returns>Table names</returns>
		public override string[] WhatInternalTablesAreUsed()
		{
			return null;
		}

		/// <summary>
		/// Used to request if connection string is needed (e.g. by wizards)
		/// </summary>
		/// <returns>True if needed</returns>
		public override bool IsConnectionStringNeeded()
		{
			return false;
		}

		/// <summary>
		/// Used to request if project name is needed (e.g. by wizards)
		/// </summary>
		/// <returns>True if needed</returns>
		public override bool IsProjectNameNeeded()
		{
			return false;
		}

		/// <summary>
		/// Gets why the last run failed
		/// </summary>
		public string LastError { get; private set; }

		/// <summary>
		/// Imports the file(s), lets the user choose the pipelines, processes the route and
		/// writes its points to ORIGIN and POLYDIF and its diameters to DIAM.
		/// </summary>
		public override WizardResult RunWizard()
		{
			var data = new PcfData();
			bool multi = PathFileNames != null;
			var importer = multi ? new PcfImporter(data, PathFileNames) : new PcfImporter(data, PathFileName);
			if (importer.Import() != Results.Success) return Failed(importer);
			var selector = new PipelineSelector(data, multi);
			Results result = selector.Select();
			if (result == Results.UserAbort) return WizardResult.Cancelled;
			if (result != Results.Success) return Failed(selector);
			var processor = new PcfProcessor(data);
			result = processor.Process();
			if (result != Results.Success && result != Results.SuccessSkipped) return Failed(processor);
			FillTables(data.Idents);
			return WizardResult.Success;
		}

		private WizardResult Failed(PcfBase step)
		{
			LastError = step.LastError + " (" + step.LastErrorAdditional + ")";
			return WizardResult.Failure;
		}

		/// <summary>
		/// The first point is the origin. A bend's start point carries its radius to the
		/// intersection point after it, which becomes the route point; its end point, the ident
		/// after that, is left out. POLYDIF holds each point's DX and DY from the previous route
		/// point and its Z.
		/// </summary>
		private void FillTables(List<Ident> idents)
		{
			DataTable origin = GetResultTable("di_ORIGIN"), polydif = GetResultTable("di_POLYDIF"), diam = GetResultTable("di_DIAM");
			foreach (DataTable table in new[] { origin, polydif, diam })
			{
				foreach (DataRow row in table.Select()) row.Delete();
			}
			Point3D previous = null;
			double radius = 0.0;
			bool afterBend = false;
			foreach (Ident ident in idents)
			{
				if (ident.Type == PipeType.Bend)
				{
					radius = ident.Radius > 0.0 ? ident.Radius : 0.0;
					afterBend = false;
					if (previous != null) continue;
				}
				else if (afterBend && ident != idents[idents.Count - 1])
				{
					afterBend = false;
					continue;
				}
				Point3D p = ident.Coordinates;
				DataRow row = (previous == null ? origin : polydif).NewRow();
				row["IDENT"] = ident.Reference;
				if (previous == null)
				{
					row["X-S"] = p.X;
					row["Y-S"] = p.Y;
					row["Z-S"] = p.Z;
					origin.Rows.Add(row);
				}
				else
				{
					row["DX-N"] = p.X - previous.X;
					row["DY-N"] = p.Y - previous.Y;
					row["Z-N"] = p.Z;
					row["BENDRAD"] = radius;
					polydif.Rows.Add(row);
					afterBend = radius > 0.0;
					radius = 0.0;
				}
				DataRow diamRow = diam.NewRow();
				diamRow["IDENT"] = ident.Reference;
				diamRow["DOUT"] = ident.Diameter;
				diam.Rows.Add(diamRow);
				previous = p;
			}
			foreach (string tableName in TableNamesPerCategory(TableCategories.ResultToBeStoredInDb))
			{
				DataRow[] rows = TableOfTables?.Select("ShortName='" + tableName.TableNameOnly() + "'");
				if (rows != null && rows.Length > 0) rows[0]["Status"] = RequiredDataStatus.Data.ToKey();
			}
		}

		/// <summary>
		/// Gets a result table
		/// </summary>
		internal DataTable GetResultTable(string tableName)
		{
			return _tableDictionaryPerCategory.ContainsKey(TableCategories.ResultToBeStoredInDb) && _tableDictionaryPerCategory[TableCategories.ResultToBeStoredInDb].ContainsKey(tableName) ? _tableDictionaryPerCategory[TableCategories.ResultToBeStoredInDb][tableName] : null;
		}
		#endregion
	}
}
