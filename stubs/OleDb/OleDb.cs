// Stand-in for the System.Data.OleDb classes the code calls (Mono has no OleDb, and Jet can't be
// had here). Declared in the global namespace, so callers that import System.Data.OleDb bind to
// them. A project is one SQLite file: each class hands on to Mono.Data.Sqlite. The path comes from
// the Data Source of a Jet or SQLite connection string; provider and password are ignored.
using System.Data;
using System.Data.Common;
using Mono.Data.Sqlite;

public class OleDbConnection : DbConnection
{
    internal readonly SqliteConnection Inner;

    public OleDbConnection(string connectionString)
    {
        var given = new DbConnectionStringBuilder { ConnectionString = connectionString };
        Inner = new SqliteConnection(new DbConnectionStringBuilder { ["Data Source"] = given["Data Source"] }.ConnectionString);
    }

    public override string ConnectionString { get => Inner.ConnectionString; set => Inner.ConnectionString = value; }
    public override string Database => Inner.Database;
    public override string DataSource => Inner.DataSource;
    public override string ServerVersion => Inner.ServerVersion;
    public override ConnectionState State => Inner.State;
    public override void ChangeDatabase(string databaseName) => Inner.ChangeDatabase(databaseName);
    public override void Open() => Inner.Open();
    public override void Close() => Inner.Close();
    protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel) => Inner.BeginTransaction(isolationLevel);
    protected override DbCommand CreateDbCommand() => Inner.CreateCommand();
    protected override void Dispose(bool disposing) { if (disposing) Inner.Dispose(); base.Dispose(disposing); }
}

public class OleDbCommand : System.IDisposable
{
    internal readonly SqliteCommand Inner;

    public OleDbCommand(string commandText, OleDbConnection connection)
    {
        Inner = new SqliteCommand(commandText, connection.Inner);
        Parameters = new OleDbParameterCollection(Inner.Parameters);
    }

    public OleDbParameterCollection Parameters { get; }
    public int ExecuteNonQuery() => Inner.ExecuteNonQuery();
    public object ExecuteScalar() => Inner.ExecuteScalar();
    public void Dispose() => Inner.Dispose();
}

public class OleDbParameterCollection
{
    private readonly SqliteParameterCollection _inner;

    internal OleDbParameterCollection(SqliteParameterCollection inner) => _inner = inner;

    /// <summary>A name of "?" (OleDb's positional mark) binds by position: SQLite's own "?".</summary>
    public DbParameter AddWithValue(string parameterName, object value)
    {
        var parameter = new SqliteParameter { ParameterName = parameterName == "?" ? null : parameterName, Value = value };
        _inner.Add(parameter);
        return parameter;
    }
}

public class OleDbDataAdapter : System.IDisposable
{
    internal readonly SqliteDataAdapter Inner;

    public OleDbDataAdapter(string selectCommandText, string selectConnectionString)
    {
        SelectCommand = new OleDbCommand(selectCommandText, new OleDbConnection(selectConnectionString));
        Inner = new SqliteDataAdapter(SelectCommand.Inner);
    }

    public OleDbCommand SelectCommand { get; }
    public LoadOption FillLoadOption { get => Inner.FillLoadOption; set => Inner.FillLoadOption = value; }
    public int Fill(DataSet dataSet, string srcTable) => Inner.Fill(dataSet, srcTable);
    public int Fill(DataTable dataTable) => Inner.Fill(dataTable);
    public int Update(DataTable dataTable) => Inner.Update(dataTable);
    public int Update(DataRow[] dataRows) => Inner.Update(dataRows);
    public void Dispose() => Inner.Dispose();
}

/// <summary>Derives INSERT, UPDATE and DELETE for its adapter from the SELECT (key needed).</summary>
public class OleDbCommandBuilder
{
    private readonly SqliteCommandBuilder _inner;

    public OleDbCommandBuilder(OleDbDataAdapter adapter) => _inner = new SqliteCommandBuilder(adapter.Inner);

    public string QuotePrefix { get => _inner.QuotePrefix; set => _inner.QuotePrefix = value; }
    public string QuoteSuffix { get => _inner.QuoteSuffix; set => _inner.QuoteSuffix = value; }
}
