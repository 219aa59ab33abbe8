Imports MySql.Data.MySqlClient

' Database.Connection, Commands and DualDB on the MariaDB that stubs/start.sh runs.
Public Class DatabaseTests

    ''' <summary>
    ''' The server and user are fixed; only the password and the database vary. The tests expect a
    ''' wrong password to give a connection whose IsOpen is False, not an exception from this call.
    ''' </summary>
    Private Shared Function Connect(ByVal Database As String, Optional ByVal Password As String = "<db-password>") As Database.Connection
        Return New Database.Connection(New Database.URL("127.0.0.1", "<db-user>", Password, Database))
    End Function

    ''' <summary>
    ''' A GUID prefix gives every run its own table name. The same table, with row 1 holding Value,
    ''' is created in each connection passed. Only the value is a parameter, because table names
    ''' can't be bound as parameters.
    ''' </summary>
    Private Shared Function NewTable(ByVal Value As String, ParamArray Connections() As Database.Connection) As String
        Dim Name As String = "T" & Guid.NewGuid().ToString("N").Substring(0, 12)
        For Each Connection As Database.Connection In Connections
            Database.Commands.CreateTable(Connection, Name, "ID INT PRIMARY KEY, Name VARCHAR(50)")
            Dim Insert As New MySqlCommand("INSERT INTO " & Name & " VALUES (1, @Name)", Connection.GetConnection())
            Insert.Parameters.AddWithValue("@Name", Value)
            Insert.ExecuteNonQuery()
        Next
        Return Name
    End Function

    <Fact>
    Public Sub ConnectionOpensStaysClosedOnAWrongAccountAndReopens()
        Dim Good As Database.Connection = Connect("FT.Ocelot")
        Assert.True(Good.IsOpen)
        ' Closing the underlying connection is meant to show that GetConnection reopens it, which
        ' the Ping after it checks.
        Good.GetConnection().Close()
        Assert.False(Good.IsOpen)
        Assert.True(Good.GetConnection().Ping())
        ' A connection with the wrong password is still constructed, but it reports closed.
        Assert.False(Connect("FT.Ocelot", "wrong").IsOpen)
    End Sub

    <Fact>
    Public Sub CommandsCreateListReadAndWriteTables()
        Dim Connection As Database.Connection = Connect("FT.Ocelot")
        Dim Name As String = NewTable("LF 20", Connection)
        ' Names are compared in lower case because the server may return table names in another
        ' case.
        Assert.Contains(Name.ToLower(), Database.Commands.GetTables(Connection).Select(Function(T) T.ToLower()))
        Dim Table As DataTable = Database.Commands.GetTable(Connection, Name)
        Table.Rows.Add(2, "DLK 23/12")
        ' SetTable writes the whole DataTable back, so the row added in memory reaches the server.
        Database.Commands.SetTable(Connection, Name, Table)
        ' The rows come back in key order: ID 1 from NewTable, then ID 2.
        Assert.Equal({"LF 20", "DLK 23/12"}, Database.Commands.GetTable(Connection, Name).Rows.Cast(Of DataRow).Select(Function(R) CStr(R("Name"))).ToArray())
    End Sub

    <Fact>
    Public Sub DualDBReportsItsStatus()
        Dim Statuses As New List(Of Database.DualDB.DualDBStatus)
        ' Both accounts are valid, DB1 is the default and the settings string is empty.
        Dim Both As New Database.DualDB(Connect("FT.Ocelot"), Connect("FT.Ocelot.Mirror"), Database.DualDB.Database.DB1, "", False)
        AddHandler Both.StatusChanged, Sub(Status) Statuses.Add(Status)
        Assert.Equal(Database.DualDB.DualDBStatus.DualDBModus, Both.GetDualDBStatus())
        ' The handler is added after construction, and Last throws on an empty list, so this also
        ' proves that GetDualDBStatus itself raises StatusChanged.
        Assert.Equal(Database.DualDB.DualDBStatus.DualDBModus, Statuses.Last())
        Assert.Equal("", Both.GetSettingsString())
        ' Only the second connection is refused, so the status drops to OnlyOneDB.
        Dim One As New Database.DualDB(Connect("FT.Ocelot"), Connect("FT.Ocelot", "wrong"), Database.DualDB.Database.DB1, "Languages", False)
        Assert.Equal(Database.DualDB.DualDBStatus.OnlyOneDB, One.GetDualDBStatus())
        ' The first connection is refused here; with it, the expected status is NoDB, GetTable
        ' gives Nothing and the settings string is no longer empty.
        Dim None As New Database.DualDB(Connect("FT.Ocelot", "wrong"), Connect("FT.Ocelot.Mirror"), Database.DualDB.Database.DB1, "", False)
        AddHandler None.StatusChanged, Sub(Status) Statuses.Add(Status)
        Assert.Equal(Database.DualDB.DualDBStatus.NoDB, None.GetDualDBStatus())
        Assert.Null(None.GetTable("Application"))
        Assert.Equal(Database.DualDB.DualDBStatus.NoDB, Statuses.Last())
        Assert.NotEqual("", None.GetSettingsString())
    End Sub

    <Fact>
    Public Sub DualDBReadsTheDefaultDatabaseAndFallsBackToTheOther()
        Dim A As Database.Connection = Connect("FT.Ocelot"), B As Database.Connection = Connect("FT.Ocelot.Mirror")
        Dim Name As String = NewTable("from A", A)
        ' B gets a table of the same name holding a different row, so each read shows which
        ' database answered.
        Dim Command As New MySqlCommand("CREATE TABLE " & Name & " (ID INT PRIMARY KEY, Name VARCHAR(50))", B.GetConnection())
        Command.ExecuteNonQuery()
        Command = New MySqlCommand("INSERT INTO " & Name & " VALUES (1, 'from B')", B.GetConnection())
        Command.ExecuteNonQuery()
        ' DB2 is the default here, so both the table read and the command read must come from B.
        Dim Dual As New Database.DualDB(A, B, Database.DualDB.Database.DB2, "", False)
        Assert.Equal("from B", Dual.GetTable(Name).Rows(0)("Name"))
        Assert.Equal("from B", Dual.MySQLReadCommand(New MySqlCommand("SELECT Name FROM " & Name)).Rows(0)(0))
        ' B is refused, so the same reads must fall back to A.
        Dim Fallback As New Database.DualDB(A, Connect("FT.Ocelot.Mirror", "wrong"), Database.DualDB.Database.DB2, "Languages", False)
        Assert.Equal("from A", Fallback.GetTable(Name).Rows(0)("Name"))
        Assert.Equal("from A", Fallback.MySQLReadCommand(New MySqlCommand("SELECT Name FROM " & Name)).Rows(0)(0))
    End Sub

    <Fact>
    Public Sub DualDBWritesToBothDatabases()
        Dim A As Database.Connection = Connect("FT.Ocelot"), B As Database.Connection = Connect("FT.Ocelot.Mirror")
        Dim Name As String = NewTable("LF 20", A, B)
        ' Both connections are valid, so every write must reach both databases.
        Dim Dual As New Database.DualDB(A, B, Database.DualDB.Database.DB1, "", False)
        Dim Table As DataTable = Dual.GetTable(Name)
        Table.Rows.Add(2, "RTW")
        Dual.SetTable(Name, Table)
        ' The command has no connection of its own; MySQLWriteCommand runs it against each
        ' database.
        Dim Insert As New MySqlCommand("INSERT INTO " & Name & " VALUES (3, @Name)")
        Insert.Parameters.AddWithValue("@Name", "NEF")
        Dual.MySQLWriteCommand(Insert)
        For Each Connection As Database.Connection In {A, B}
            ' The same three rows, in key order, must be in each database.
            Assert.Equal({"LF 20", "RTW", "NEF"}, Database.Commands.GetTable(Connection, Name).Rows.Cast(Of DataRow).Select(Function(R) CStr(R("Name"))).ToArray())
        Next
    End Sub

End Class
