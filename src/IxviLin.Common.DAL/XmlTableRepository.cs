/*
 * Reads result tables from an XML file and reads circumferential values from per-project XML
 * files. GetTables reads the same stream once for each listed table and keeps only the tables that
 * load. The static lookup deserializes key/value lists into a dictionary of absolute values, and
 * returns null on any failure.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Xml;
using System.Xml.Serialization;
using IxviLin.Common.DAL.Extensions;
using IxviLin.Common.Visualisation3d.Core.Coloring;

namespace IxviLin.Common.DAL
{
	public class XmlTableRepository
	{
		private readonly string _inputFileName;

		/// <summary>
		/// Only these tables are attempted by GetTables; the DataTable name given to each one is
		/// its do_ output name.
		/// </summary>
		private readonly TableName[] _tableNames = {
			TableName.Idents,
			TableName.Nodes,

			TableName.Elemnts,

			TableName.PipeDim,
			TableName.Loadata,

			TableName.Intfor,
			TableName.CstrMax,
			TableName.TstrMax,
			TableName.Displac,
			TableName.Profile,

			TableName.ShapeB,
			TableName.ShapeP,
			TableName.Condi,
			TableName.Condata
		};

		public XmlTableRepository(string inputFileName)
		{
			_inputFileName = inputFileName;
		}

		public Dictionary<TableName, DataTable> GetTables()
		{
			var result = new Dictionary<TableName, DataTable>();

			using (var inputFile = new FileStream(_inputFileName, FileMode.Open))
			{
				foreach(var tableName in _tableNames)
				{
					var newTable = new DataTable(tableName.GetDataOutputTableName());

					try
					{
						// A table that throws here is left out of the result, so callers must
						// check for missing keys.
						newTable.ReadXml(inputFile);
						result.Add(tableName, newTable);
					}
					catch(Exception)
					{
						// If it happens - it happens. Try and add the next one ... 
					}
					finally
					{
						// The reset runs even when ReadXml throws, so the next table reads from
						// the start of the stream.
						inputFile.Position = 0;
					}
				}
			}

			return result;
		}

		public DataTable GetTable(TableName name)
		{
			// Unlike GetTables, a read failure here reaches the caller.
			using (var inputFile = new FileStream(_inputFileName, FileMode.Open))
			{
				var newTable = new DataTable(name.GetDataOutputTableName());
				newTable.ReadXml(inputFile);

				return newTable;
			}
		}

		public static Dictionary<int, List<double?>> GetCircumferentialDataFromMyRep(string projectName, string table, string column)
		{
			var serializer = new XmlSerializer(typeof(List<KeyValueCircData>));

			Dictionary<int, List<double?>> result;

			try
			{
				// The file name is built from the project name, the table and the column.
				using (var reader = new XmlTextReader(string.Format(@"\\fileserver.example\Stortbak\Sample User\{0}\{1}_{2}.xml", projectName, table, column)))
				{
					// A missing file, bad XML or a duplicate key all end in the catch below and
					// give null.
					result = ((List<KeyValueCircData>)serializer.Deserialize(reader)).ToDictionary(k => k.Key, v => ToPositive(v.Value).ToList());
				}
			}
			catch(Exception)
			{
				return null;
			}

			return result;
		}

		private static IEnumerable<double?> ToPositive(IEnumerable<double?> value)
		{
			return value.Select(val =>
				                    {
					                    if(!val.HasValue)
					                    {
						                    return null;
					                    }

					                    // Negative values are made positive and nulls are kept, so
					                    // -2.5 becomes 2.5.
					                    return (double?)Math.Abs(val.Value);
				                    });
		}
	}
}
