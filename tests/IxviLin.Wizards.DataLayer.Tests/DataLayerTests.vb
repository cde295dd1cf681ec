Imports IxviLin.Common.DAL
Imports IxviLin.Wizards.DataLayer
Imports Xunit

''' <summary>DataLayer on a project file made from Project.sql, through the OleDb stand-in.</summary>
Public Class DataLayerTests

    ''' <summary>A new project plus three levels of test tables: Pipe, Segment, Point.</summary>
    Private Shared Function NewProject() As String
        ' A GUID-named file in the temp folder, so every test starts from an untouched database.
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".plex")
        Dim connectionString = New ConnectionStringBuilder(path, Enums.DbType.Jet, Enums.Passwords.NotApplicable).Build()
        ' The schema comes from the embedded Project.sql resource. The three test tables are
        ' appended and run as one command. Pipe 1 has segments 10 and 11, and pipe 2 has segment
        ' 20. Segment 10 holds points 100 and 101, segment 11 holds 110, and segment 20 holds 200.
        Using schema As New IO.StreamReader(GetType(DataLayerTests).Assembly.GetManifestResourceStream("Project.sql")),
              connection As New OleDbConnection(connectionString)
            connection.Open()
            Dim command = connection.CreateCommand()
            command.CommandText = schema.ReadToEnd() &
                "CREATE TABLE Pipe (PipeId INT PRIMARY KEY, Name TEXT); INSERT INTO Pipe VALUES (1, 'P1'), (2, 'P2');" &
                "CREATE TABLE Segment (SegId INT PRIMARY KEY, PipeId INT, Length DOUBLE); INSERT INTO Segment VALUES (10, 1, 5.5), (11, 1, 2), (20, 2, 1);" &
                "CREATE TABLE Point (PointId INT PRIMARY KEY, OnSeg INT, X DOUBLE); INSERT INTO Point VALUES (100, 10, 0), (101, 10, 1), (110, 11, 0), (200, 20, 0);"
            command.ExecuteNonQuery()
        End Using
        ' Returns the connection string, not the file path, as DataLayer needs it.
        Return connectionString
    End Function

    ''' <summary>All three test tables loaded whole, with keys and relations as the host sets them.</summary>
    Private Shared Function LoadAll(connectionString As String) As DataLayer
        Dim layer As New DataLayer(connectionString)
        For Each name In {"Pipe", "Segment", "Point"}
            layer.LoadMeData(name)
            ' A key on the first column makes Rows.Find work on the loaded tables.
            layer.GetMeData(name).PrimaryKey = {layer.GetMeData(name).Columns(0)}
        Next
        ' These relations are what the child, join and delete calls below walk.
        layer.DataSet.Relations.Add("PipeSegment", layer.GetMeData("Pipe").Columns("PipeId"), layer.GetMeData("Segment").Columns("PipeId"))
        layer.DataSet.Relations.Add("SegmentPoint", layer.GetMeData("Segment").Columns("SegId"), layer.GetMeData("Point").Columns("OnSeg"))
        Return layer
    End Function

    Private Shared Function Ids(table As DataTable) As Integer()
        ' Reads each row's first column, its id, in row order.
        Return table.Rows.Cast(Of DataRow).Select(Function(r) CInt(r(0))).ToArray()
    End Function

    <Fact>
    Public Sub LoadMeData_FiltersOnTheRowsColumnsAndOrders()
        Dim connectionString = NewProject()
        Dim all = LoadAll(connectionString)
        Assert.Equal({10, 11, 20}, Ids(all.GetMeData("Segment")))

        Dim layer As New DataLayer(connectionString) With {.OrderBy = "Length"}
        layer.LoadMeData("Segment", all.GetMeData("Pipe").Rows.Find(1), {all.GetMeData("Pipe").Columns("PipeId")})
        ' Pipe 1's segments ordered by Length: 11 (2) comes before 10 (5.5).
        Assert.Equal({11, 10}, Ids(layer.GetMeData("Segment")))
        layer.OrderBy = "NoSuchColumn"
        ' OrderBy goes into the query, so an unknown column fails in the database with a
        ' DbException.
        Assert.ThrowsAny(Of System.Data.Common.DbException)(Sub() layer.LoadMeData("Pipe"))
    End Sub

    <Fact>
    Public Sub LoadMeDataChildsAndJoin_LoadWhatLiesUnderAParent()
        Dim connectionString = NewProject()
        Dim all = LoadAll(connectionString)
        Dim pipe = all.GetMeData("Pipe").Rows.Find(1)
        Dim layer As New DataLayer(connectionString)
        layer.LoadMeData("Pipe", pipe, {all.GetMeData("Pipe").Columns("PipeId")})
        ' Loads the children of pipe 1 through the relation: segments 10 and 11.
        layer.LoadMeDataChilds(all.DataSet.Relations("PipeSegment"), pipe)
        Assert.Equal({10, 11}, Ids(layer.GetMeData("Segment")))

        ' The join walks from pipe 1 through its segments to their points. The row order is not
        ' fixed, so the ids are sorted before comparing.
        layer.LoadMeDataJoin("Point", {pipe}, {all.DataSet.Relations("SegmentPoint"), all.DataSet.Relations("PipeSegment")})
        Assert.Equal({100, 101, 110}, Ids(layer.GetMeData("Point")).OrderBy(Function(i) i))
        Dim points As New DataLayer(connectionString)
        points.LoadMeData("Point", all.GetMeData("Segment").Rows.Find(10), all.DataSet.Relations("SegmentPoint"))
        Assert.Equal({100, 101}, Ids(points.GetMeData("Point")))
        ' Segment is this relation's parent table, so the row filters Segment by its own SegId and
        ' only 10 comes back. The relation is built without constraints.
        points.LoadMeData("Segment", all.GetMeData("Segment").Rows.Find(10), New DataRelation("NoKeys", all.GetMeData("Segment").Columns("SegId"), all.GetMeData("Point").Columns("OnSeg"), False))
        Assert.Equal({10}, Ids(points.GetMeData("Segment")))
    End Sub

    <Fact>
    Public Sub SaveData_WritesInsertedChangedAndDeletedRows()
        Dim connectionString = NewProject()
        Dim layer As New DataLayer(connectionString)
        layer.LoadMeData("TableOfTables")
        Dim tables = layer.GetMeData("TableOfTables")
        ' Both rows are new, so the first save inserts them.
        Dim elements = tables.Rows.Add("TESTA", "Test A", "E", "", "I", "", "", "3200", "1", 0, 0, DBNull.Value)
        Dim nodes = tables.Rows.Add("TESTB", "Test B", "E", "", "I", "", "", "3200", "2", 0, 0, DBNull.Value)
        Assert.True(layer.SaveData("TableOfTables"))
        elements("Status") = "DL"
        ' Occurence goes from 0 to 1, the value the reread checks.
        elements("Occurence") += 1
        elements("LastChange") = New Date(2024, 5, 6, 7, 8, 9)
        ' Deleting a saved row marks it, and the next save removes it from the database.
        nodes.Delete()
        Assert.True(layer.SaveData("TableOfTables"))
        ' An unknown table makes SaveData return False rather than throw.
        Assert.False(layer.SaveData("NoSuchTable"))

        Dim reread As New DataLayer(connectionString)
        reread.LoadMeData("TableOfTables")
        Dim reTables = reread.GetMeData("TableOfTables").Rows.Cast(Of DataRow)
        Assert.Empty(reTables.Where(Function(r) r("ShortName").Equals("TESTB")))
        Dim row = reTables.Single(Function(r) r("ShortName").Equals("TESTA"))
        Assert.Equal({"TESTA", "DL"}, {row("ShortName"), row("Status")})
        Assert.Equal(1, row("Occurence"))
        Assert.Equal(New Date(2024, 5, 6, 7, 8, 9), row("LastChange"))
    End Sub

    <Fact>
    Public Sub DeleteChildRows_DeletesChildrenAndGrandchildren()
        Dim connectionString = NewProject()
        Dim all = LoadAll(connectionString)
        Assert.True(all.DeleteChildRows(all.GetMeData("Pipe").Rows.Find(1)))
        ' The deletes go to the database only. The loaded Segment table still holds all three
        ' rows.
        Assert.Equal({10, 11, 20}, Ids(all.GetMeData("Segment")))

        Dim reread = LoadAll(connectionString)
        Assert.Equal({1, 2}, Ids(reread.GetMeData("Pipe")))
        ' Pipe 1 itself stays. Its segments 10 and 11 and their points 100, 101 and 110 are gone.
        Assert.Equal({20}, Ids(reread.GetMeData("Segment")))
        Assert.Equal({200}, Ids(reread.GetMeData("Point")))
    End Sub

End Class
