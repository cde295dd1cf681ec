Imports System.Data
Imports System.Data.Common
Imports System.Data.OleDb
Imports System.IO
Imports IxviLin.Common.Core
Imports IxviLin.Common.DAL
Imports IxviLin.Common.DAL.Enums
Imports IxviLin.Common.DAL.Extensions
Imports Enums = IxviLin.Common.DAL.Enums

''' <summary>
''' The open project: one SQLite file (*.plex). Its tables are held in a DataSet while it is open;
''' the jobs change them there and Save writes them back to the file.
''' </summary>
Public Class Project

    Public Const Extension As String = ".plex"

    Private ReadOnly _fullPath As String
    Private ReadOnly _tables As New DataSet("Project")

    Private Sub New(ByVal path As String)
        _fullPath = IO.Path.GetFullPath(path)
    End Sub

    Public ReadOnly Property FullPath As String
        Get
            Return _fullPath
        End Get
    End Property

    Public ReadOnly Property Name As String
        Get
            Return IO.Path.GetFileNameWithoutExtension(_fullPath)
        End Get
    End Property

    ''' <summary>The project's tables, loaded when it was opened.</summary>
    Public ReadOnly Property Tables As DataSet
        Get
            Return _tables
        End Get
    End Property

    Public ReadOnly Property ConnectionString As String
        Get
            Return New ConnectionStringBuilder(_fullPath, Enums.DbType.Jet, Passwords.NotApplicable).Build()
        End Get
    End Property

    Public ReadOnly Property HasChanges As Boolean
        Get
            Return _tables.HasChanges()
        End Get
    End Property

    ''' <summary>Creates the project file from the schema that ships with the program, and opens it.</summary>
    Public Shared Function Create(ByVal path As String) As Project
        If File.Exists(path) Then File.Delete(path)
        Dim project As New Project(path)
        Using reader As New StreamReader(GetType(Project).Assembly.GetManifestResourceStream("Project.sql"))
            project.Execute(reader.ReadToEnd())
        End Using
        project.Load()
        Return project
    End Function

    Public Shared Function Open(ByVal path As String) As Project
        If Not File.Exists(path) Then Throw New FileNotFoundException("Project not found", path)
        Dim project As New Project(path)
        project.Load()
        Return project
    End Function

    Private Sub Execute(ByVal script As String)
        Using connection As New OleDbConnection(ConnectionString)
            connection.Open()
            Using command As DbCommand = connection.CreateCommand()
                command.CommandText = script
                command.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>Reads every table of the file, with its primary key, into Tables.</summary>
    Private Sub Load()
        _tables.Clear()
        _tables.Tables.Clear()
        Using connection As New OleDbConnection(ConnectionString)
            connection.Open()
            For Each tableName As String In TableNames(connection)
                Using command As DbCommand = connection.CreateCommand()
                    command.CommandText = "SELECT * FROM [" & tableName & "]"
                    Using reader As DbDataReader = command.ExecuteReader(CommandBehavior.KeyInfo)
                        _tables.Tables.Add(tableName).Load(reader)
                    End Using
                End Using
            Next
        End Using
        _tables.AcceptChanges()
    End Sub

    Private Shared Function TableNames(ByVal connection As DbConnection) As List(Of String)
        Dim names As New List(Of String)
        Using command As DbCommand = connection.CreateCommand()
            command.CommandText = "SELECT name FROM sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite_%' ORDER BY name"
            Using reader As DbDataReader = command.ExecuteReader()
                While reader.Read()
                    names.Add(reader.GetString(0))
                End While
            End Using
        End Using
        Return names
    End Function

    ''' <summary>Reads the named tables again from the file (after a wizard wrote to it directly).</summary>
    Public Sub Reload()
        Load()
    End Sub

    ''' <summary>Writes every changed table back to the file: its rows replace the stored ones.</summary>
    Public Sub Save()
        Using connection As New OleDbConnection(ConnectionString)
            connection.Open()
            Using transaction As DbTransaction = connection.BeginTransaction()
                For Each table As DataTable In _tables.Tables
                    If table.GetChanges() Is Nothing Then Continue For
                    Using command As DbCommand = connection.CreateCommand()
                        command.Transaction = transaction
                        command.CommandText = "DELETE FROM [" & table.TableName & "]"
                        command.ExecuteNonQuery()
                        command.CommandText = "INSERT INTO [" & table.TableName & "] (" &
                            String.Join(", ", table.Columns.Cast(Of DataColumn)().Select(Function(c) "[" & c.ColumnName & "]")) & ") VALUES (" &
                            String.Join(", ", table.Columns.Cast(Of DataColumn)().Select(Function(c) "?")) & ")"
                        For Each row As DataRow In table.Rows
                            If row.RowState = DataRowState.Deleted Then Continue For
                            command.Parameters.Clear()
                            For Each value As Object In row.ItemArray
                                Dim parameter As DbParameter = command.CreateParameter()
                                parameter.Value = value
                                command.Parameters.Add(parameter)
                            Next
                            command.ExecuteNonQuery()
                        Next
                    End Using
                Next
                transaction.Commit()
            End Using
        End Using
        _tables.AcceptChanges()
    End Sub

    ''' <summary>The project's table that a TableOfTables row names: its short name after di_ for an input table (IoType I), else do_.</summary>
    Public Shared Function TableNameOf(ByVal tableOfTablesRow As DataRow) As String
        Dim shortName As String = CStr(tableOfTablesRow("ShortName"))
        Return If(CStr(tableOfTablesRow("IoType")) = "I", shortName.ToInputTableName(), shortName.ToOutputTableName())
    End Function

    ''' <summary>The project's length unit (Info.L_UNIT).</summary>
    Public ReadOnly Property LengthUnit As String
        Get
            Return _tables.Tables("Info").Rows(0)("L_UNIT").ToString()
        End Get
    End Property

    ''' <summary>The project's force unit (Info.F_UNIT).</summary>
    Public ReadOnly Property ForceUnit As String
        Get
            Return _tables.Tables("Info").Rows(0)("F_UNIT").ToString()
        End Get
    End Property

    ''' <summary>The short summary of the project that the visualisation parts take.</summary>
    Public Function Info() As ProjectInfoShort
        Return New ProjectInfoShort With {.ProjectName = Name, .ProjectFullPath = _fullPath, .LengthUnits = LengthUnit}
    End Function

End Class
