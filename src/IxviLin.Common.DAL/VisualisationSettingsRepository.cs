/*
 * Stores and reads named XML settings blobs in a table of the project's Jet database. The
 * connection string is built once, with the project-database password, and each method opens its
 * own short-lived connection through Dapper.
 */
using System.Collections.Generic;
using System.Data.OleDb;
using System.Linq;
using Dapper;
using IxviLin.Common.DAL.Enums;
using IxviLin.Common.SharedEntities;

namespace IxviLin.Common.DAL
{
	public class VisualisationSettingsRepository
	{
		private readonly string _connectionString;

		public VisualisationSettingsRepository(string path)
		{
			_connectionString = new ConnectionStringBuilder(path, DbType.Jet, Passwords.ProjectDb).Build();
		}
		
		public void Save(SerializedSettings data)
		{
			using (var connection = GetConnection())
			{
				connection.Execute("INSERT INTO x1_VisualisationSettings (SettingsName, XmlContent) VALUES (@Name, @XmlContent)", new
				{
					data.Name,
					data.XmlContent
				});
			}
		}
		
		public void Update(SerializedSettings data)
		{
			using (var connection = GetConnection())
			{
				// OleDb binds parameters by position, so the order of these members must match the
				// order of the placeholders in the SQL.
				connection.Execute("UPDATE x1_VisualisationSettings SET XmlContent = @aXmlContent WHERE SettingsName=@bName", new
				{
					aXmlContent = data.XmlContent,
					bName = data.Name
				});
			}
		}
		
		public IEnumerable<string> GetStoredSettings()
		{
			using (var connection = GetConnection())
			{
				// Dapper's Query buffers results by default, so the rows are already read before
				// the connection is disposed.
				var results = connection.Query<string>("SELECT SettingsName FROM x1_VisualisationSettings");
				
				return results;
			}
		}

		public SerializedSettings Load(string name)
		{
			using (var connection = GetConnection())
			{
				var results = connection.Query<SerializedSettings>("SELECT * FROM x1_VisualisationSettings WHERE SettingsName = @Name", new { Name = name });

				// If no setting has that name, the result is null.
				return results.FirstOrDefault();
			}
		}

		private OleDbConnection GetConnection()
		{
			return new OleDbConnection(_connectionString);
		}
	}
}
