' Gives access to two MySQL databases that are meant to hold the same data. URL carries the four
' connection settings, Connection opens one MySqlConnection from them and tries to reopen it on
' demand, and Commands runs whole-table reads, writes, table creation and table listing against
' one Connection. DualDB holds two Connections: its constructor can first overwrite one database's
' rows with the other's, writes then go to each database that answers a ping, and reads go to one
' database chosen by DefaultDB. Each DualDB call works out the combined status again from fresh
' pings and reports it through the StatusChanged event.
Imports MySql.Data.MySqlClient
Imports System.Windows.Forms

Public Class Database


    ''' <summary>
    ''' Plain holder for the settings that Connection passes to the connection string builder;
    ''' nothing is checked here.
    ''' </summary>
    Public Class URL
        Public Server As String
        Public User As String
        Public Password As String
        Public Database As String
        Public Sub New(Server As String,User As String, Password As String,Database As String)
            Me.Server = Server
            Me.User = User
            Me.Password = Password
            Me.Database = Database
        End Sub
    End Class
    ''' <summary>
    ''' Owns one MySqlConnection for its whole life; callers reach it through GetConnection, which
    ''' first tries to revive it.
    ''' </summary>
    Public Class Connection
        Private conn As MySqlConnection
        Private FTIsOpen As Boolean = False
        ''' <summary>
        ''' Liveness comes from a ping on every read, not from the flag set in the constructor, so a
        ''' connection that dropped later also reads as closed.
        ''' </summary>
        Public ReadOnly Property IsOpen As Boolean
            Get
                Return conn.Ping
            End Get
        End Property
        Public Sub New(ByVal URL As Database.URL)
            If conn IsNot Nothing Then
                conn.Close()
            End If
            ' The builder quotes each value, so a password containing a semicolon or an equals
            ' sign stays one setting in the connection string.
            Dim URL_STR = New MySqlConnectionStringBuilder With {.Server = URL.Server, .UserID = URL.User, .Password = URL.Password, .Database = URL.Database}.ConnectionString
            ' A failed open is swallowed; the object is still created, and IsOpen then reports
            ' false through Ping, which is how DualDB sees a missing database.
            Try
                conn = New MySqlConnection(URL_STR)
                conn.Open()
            FTIsOpen = True
            Catch ex As Exception
                FTIsOpen = False
            End Try
        End Sub
        ''' <summary>
        ''' Returns the same MySqlConnection every time, after one reopen attempt when the ping
        ''' fails and a second close-then-open attempt if that throws; all errors are swallowed, so
        ''' a caller may get a closed connection and only fail when its command runs.
        ''' </summary>
        Public Function GetConnection() As MySqlConnection
            Try
                If conn.Ping = False Then
                    conn.Open()
                End If
            Catch ex As Exception
                Try
                    conn.Close()
                    conn.Open()
                Catch
                End Try
            End Try
            Return conn
        End Function
    End Class
    ''' <summary>
    ''' Stateless helpers; each one takes a Connection and goes through GetConnection, so a dropped
    ''' link gets a reopen attempt before the statement runs.
    ''' </summary>
    Public Class Commands
        ''' <summary>
        ''' Loads every row and column of the named table, with the name pasted into the SQL as it
        ''' is, e.g. Table "items" gives "SELECT * FROM items".
        ''' </summary>
        Public Shared Function GetTable(ByVal Connection As Connection, ByVal Table As String) As DataTable
            Dim dt As New DataTable()
            Dim da As New MySqlDataAdapter("SELECT * FROM " & Table, Connection.GetConnection)
            Dim cmd As New MySqlCommandBuilder(da)

            ' Fill leaves the connection in the state it found it; GetConnection has already tried
            ' to open it.
            da.Fill(dt)
            Return dt
        End Function
        ''' <summary>
        ''' Only rows whose RowState is added, modified or deleted are written. The command builder
        ''' derives INSERT, UPDATE and DELETE from the SELECT, and that needs a primary key on the
        ''' table for updates and deletes. After Update the rows count as accepted, so passing the
        ''' same DataTable again writes nothing.
        ''' </summary>
        Public Shared Function SetTable(ByVal Connection As Connection, ByVal Table As String, ByVal DataTable As DataTable)
            Dim da As New MySqlDataAdapter("SELECT * FROM " & Table, Connection.GetConnection)
            Dim cmd As New MySqlCommandBuilder(da)
            da.Update(DataTable)
        End Function
        ''' <summary>
        ''' ColumnString is the raw list of column definitions, e.g. Table "items" and ColumnString
        ''' "id INT PRIMARY KEY, name TEXT" give "CREATE TABLE items(id INT PRIMARY KEY, name
        ''' TEXT)".
        ''' </summary>
        Public Shared Function CreateTable(ByVal Connection As Connection, ByVal Table As String, ByVal ColumnString As String)
            Dim MySQLString As String = "CREATE TABLE " & Table & "(" & ColumnString & ")"
            Dim MySQLCommand As New MySqlCommand(MySQLString, Connection.GetConnection)
            MySQLCommand.ExecuteNonQuery()
        End Function
        ''' <summary>
        ''' SHOW TABLES returns one row per table of the connection's current database, with the
        ''' name in column 0.
        ''' </summary>
        Public Shared Function GetTables(ByVal Connection As Connection) As List(Of String)
            Dim Reader As MySqlDataReader
            Dim TablesCommand As New MySqlCommand("SHOW TABLES", Connection.GetConnection)
            Dim ResultList As New List(Of String)
            Try
                Reader = TablesCommand.ExecuteReader
                While Reader.Read
                    ResultList.Add(Reader.GetString(0))
                End While
            Catch ex As MySqlException
                Throw
            Finally
                ' The reader must be closed before the connection runs anything else, because a
                ' MySQL connection allows only one open reader; the DualDB constructor sends
                ' DELETE and SELECT right after this.
                If Reader IsNot Nothing Then
                    Reader.Close()
                End If
            End Try
            Return ResultList
        End Function
    End Class
    ''' <summary>
    ''' Keeps two Connections that should mirror each other. Writes go to every open one, reads go
    ''' to one of them, and the status is worked out again from pings on each call.
    ''' </summary>
    Public Class DualDB
        ''' <summary>
        ''' A parameter name and its value, collected while the INSERT text is built and bound once
        ''' the text is complete.
        ''' </summary>
        Private Class MysqlArg
            Public Name As String
            Public Value As Object
        End Class
        Public Delegate Sub StatusChangedEventHandler(ByVal Status As DualDBStatus)
        ''' <summary>
        ''' Raised from inside every status check, so one public call can fire it several times in a
        ''' row, often with the same value.
        ''' </summary>
        Public Event StatusChanged As StatusChangedEventHandler
        ''' <summary>
        ''' Tells reads which connection to prefer; Auto picks at random when both answer.
        ''' </summary>
        Public Enum Database
            DB1
            DB2
            Auto
        End Enum
        ''' <summary>
        ''' Working is raised only around writes; the other three values are what GetDualDBStatus
        ''' returns.
        ''' </summary>
        Public Enum DualDBStatus
            DualDBModus
            Working
            OnlyOneDB
            NoDB
        End Enum
        ''' <summary>
        ''' Unknown means no Connection is stored; DefaultDB also means connected, and marks the
        ''' preferred database.
        ''' </summary>
        Public Enum DBStatus
            DefaultDB
            Connected
            Offline
            Unknown
        End Enum
        Private DB1 As Connection
        Private DB2 As Connection

        ''' <summary>
        ''' Set once in the constructor. The status getters compare against this copy, so a later
        ''' change to the DefaultDB property moves reads but not which database reports
        ''' DBStatus.DefaultDB.
        ''' </summary>
        Private CurrDefaultDB As Database = Database.Auto
        ''' <summary>
        ''' Set only by the constructor when a needed database does not answer; nothing here sets it
        ''' back, so GetDualDBStatus then reports NoDB whatever later pings say.
        ''' </summary>
        Private NoDB As Boolean = False

        ''' <summary>
        ''' Stores both connections and the default, then, depending on OptionString, checks that
        ''' both databases answer and, with Sync, copies the source database's rows into the other
        ''' one.
        ''' </summary>
        Public Sub New(ByVal DB1 As Connection, ByVal DB2 As Connection, _
                       ByVal DefaultDB As Database, _
                       ByVal OptionString As String, Optional ByVal Sync As Boolean = True)
            Me.DefaultDB = Database.Auto
            SetDB1(DB1)
            SetDB2(DB2)
            Me.DefaultDB = DefaultDB
            CurrDefaultDB = DefaultDB

            Try
                ' First case, DB1 is the source: if DB1 or DB2 is down, NoDB is set and nothing is
                ' copied; the copy runs only with both open and Sync true.
                Select Case OptionString
                    Case ""
                        If Not DB1.IsOpen Then
                            NoDB = True
                            Exit Select
                        End If
                        If DB2.IsOpen Then
                            If Sync Then
                                ' Works table by table over the names listed in DB2: each DB2
                                ' table is emptied, then filled from the DB1 table of the same
                                ' name. Tables that exist only in DB1 are not copied, and a DB2
                                ' table missing in DB1 makes GetTable throw into the catch below.
                                For Each Table As String In Commands.GetTables(DB2)
                                    Dim Command As New MySqlCommand("DELETE FROM " & Table, DB2.GetConnection)
                                    Command.ExecuteNonQuery()
                                    Dim TmpDT As DataTable = Commands.GetTable(DB1, Table)
                                    For Each Row As DataRow In TmpDT.Rows
                                        Dim MySQLQuery As String = "INSERT INTO " & Table & "(" 'Sorry
                                        For Each TheColumn As DataColumn In TmpDT.Columns
                                            ' The text still equals the bare prefix only before
                                            ' the first column, so only that column goes in
                                            ' without a leading comma.
                                            If MySQLQuery = "INSERT INTO " & Table & "(" Then
                                                MySQLQuery = MySQLQuery & TheColumn.ColumnName 'At the Beginning of the for loop, we add the next line to MySQLQuery
                                            Else
                                                MySQLQuery = MySQLQuery & "," & TheColumn.ColumnName
                                            End If
                                        Next
                                        MySQLQuery = MySQLQuery & ") VALUES ("
                                        Dim rcounter = 0
                                        ' tfirst holds the text up to "VALUES (", so only the
                                        ' first placeholder goes in without a comma. Placeholders
                                        ' are numbered from 0 in column order, e.g. columns a, b,
                                        ' c give "INSERT INTO t(a,b,c) VALUES (@0,@1,@2)".
                                        Dim tfirst = MySQLQuery
                                        Dim ArgList As New List(Of MysqlArg)
                                        For Each TheColumn As DataColumn In TmpDT.Columns
                                            If tfirst = MySQLQuery Then
                                                MySQLQuery = MySQLQuery & "@" & rcounter.ToString  'At the Beginning of the for loop, we add the next line to MySQLQuery
                                            Else
                                                MySQLQuery = MySQLQuery & ",@" & rcounter.ToString
                                            End If
                                            Dim TheArg As New MysqlArg
                                            TheArg.Name = "@" & rcounter.ToString
                                            ' The value is read by column name from the DB1 row; a
                                            ' DBNull value is bound as SQL NULL.
                                            TheArg.Value = Row(TheColumn.ColumnName)
                                            ArgList.Add(TheArg)
                                            rcounter += 1
                                        Next
                                        MySQLQuery = MySQLQuery & ")"
                                        ' One command is run per row, so rows already inserted
                                        ' stay in DB2 if a later row fails.
                                        Dim InsertCommand As New MySqlCommand(MySQLQuery, DB2.GetConnection)
                                        For Each Arg As MysqlArg In ArgList
                                            InsertCommand.Parameters.AddWithValue(Arg.Name, Arg.Value)
                                        Next
                                        InsertCommand.ExecuteNonQuery()
                                    Next ' ROW
                                Next ' TABLE 
                            End If
                        Else
                            NoDB = True
                        End If
                    ' Same steps as the first case with the roles swapped: DB2 must answer, DB1's
                    ' tables are emptied and filled from DB2.
                    Case ""
                        If Not DB2.IsOpen Then
                            NoDB = True
                            Exit Select
                        End If
                        If DB1.IsOpen Then
                            If Sync Then
                                For Each Table As String In Commands.GetTables(DB1)
                                    Dim Command As New MySqlCommand("DELETE FROM " & Table, DB1.GetConnection)
                                    Command.ExecuteNonQuery()
                                    Dim TmpDT As DataTable = Commands.GetTable(DB2, Table)
                                    For Each Row As DataRow In TmpDT.Rows
                                        Dim MySQLQuery As String = "INSERT INTO " & Table & "(" 'Sorry
                                        For Each TheColumn As DataColumn In TmpDT.Columns
                                            If MySQLQuery = "INSERT INTO " & Table & "(" Then
                                                MySQLQuery = MySQLQuery & TheColumn.ColumnName 'At the Beginning of the for loop, we add the next line to MySQLQuery
                                            Else
                                                MySQLQuery = MySQLQuery & "," & TheColumn.ColumnName
                                            End If
                                        Next
                                        MySQLQuery = MySQLQuery & ") VALUES ("
                                        Dim rcounter = 0
                                        Dim tfirst = MySQLQuery
                                        Dim ArgList As New List(Of MysqlArg)
                                        For Each TheColumn As DataColumn In TmpDT.Columns
                                            If tfirst = MySQLQuery Then
                                                MySQLQuery = MySQLQuery & "@" & rcounter.ToString  'At the Beginning of the for loop, we add the next line to MySQLQuery
                                            Else
                                                MySQLQuery = MySQLQuery & ",@" & rcounter.ToString
                                            End If
                                            Dim TheArg As New MysqlArg
                                            TheArg.Name = "@" & rcounter.ToString
                                            TheArg.Value = Row(TheColumn.ColumnName)
                                            ArgList.Add(TheArg)
                                            rcounter += 1
                                        Next
                                        MySQLQuery = MySQLQuery & ")"
                                        Dim InsertCommand As New MySqlCommand(MySQLQuery, DB1.GetConnection)
                                        For Each Arg As MysqlArg In ArgList
                                            InsertCommand.Parameters.AddWithValue(Arg.Name, Arg.Value)
                                        Next
                                        InsertCommand.ExecuteNonQuery()
                                    Next ' ROW
                                Next ' TABLE
                            End If
                        Else
                            NoDB = True
                        End If
                End Select
            Catch ex As Exception
                ' Any error during the checks or the copy shows this message and ends the process
                ' at once with Kill, so no Finally blocks higher up and no form closing handlers
                ' run.
                MessageBox.Show("Datenübertragungsfehler ! Fataler Fehler, Programm wird geschlossen.", "Datenübertragungsfehler", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                System.Diagnostics.Process.GetCurrentProcess().Kill()
            End Try

        End Sub
        ''' <summary>
        ''' Maps the combined status, and in the one-database case which database is offline, to a
        ''' fixed settings string. Each check calls GetDualDBStatus again and so raises
        ''' StatusChanged again.
        ''' </summary>
        Public Function GetSettingsString() As String
            Dim SettingsString As String = ""
            If GetDualDBStatus() = DualDBStatus.DualDBModus Then
                SettingsString = ""
            ElseIf GetDualDBStatus() = DualDBStatus.OnlyOneDB Then
                If GetDB1Status() = DBStatus.Offline Then
                    SettingsString = ""
                Else
                    SettingsString = ""
                End If
            ElseIf GetDualDBStatus() = DualDBStatus.NoDB Then
                SettingsString = "JŬɆ̓"
            End If
            Return SettingsString
        End Function
        ''' <summary>
        ''' Replaces the stored connection without any check; after Nothing is passed, the status
        ''' getters report Unknown.
        ''' </summary>
        Public Function SetDB1(ByVal Connection As Connection)
            DB1 = Connection
        End Function
        Public Function SetDB2(ByVal Connection As Connection)
            DB2 = Connection
        End Function
        Public Property DefaultDB As Database
        ''' <summary>
        ''' Unknown without a Connection, Offline when the ping fails, otherwise DefaultDB if DB1
        ''' was the constructor's default, else Connected.
        ''' </summary>
        Public Function GetDB1Status() As DBStatus
            If IsNothing(DB1) Then
                Return DBStatus.Unknown
            Else
                If DB1.IsOpen Then
                    If CurrDefaultDB = Database.DB1 Then
                        Return DBStatus.DefaultDB
                    End If
                    Return DBStatus.Connected
                Else
                    Return DBStatus.Offline
                End If
            End If
        End Function
        ''' <summary>
        ''' Same decision as for DB1, applied to DB2.
        ''' </summary>
        Public Function GetDB2Status() As DBStatus
            If IsNothing(DB2) Then
                Return DBStatus.Unknown
            Else
                If DB2.IsOpen Then
                    If CurrDefaultDB = Database.DB2 Then
                        Return DBStatus.DefaultDB
                    End If
                    Return DBStatus.Connected
                Else
                    Return DBStatus.Offline
                End If
            End If
        End Function
        ''' <summary>
        ''' DBStatus.DefaultDB counts the same as Connected, so only the number of answering
        ''' databases matters: two give DualDBModus, one gives OnlyOneDB, none gives NoDB. Each call
        ''' sends several pings and raises StatusChanged with the result.
        ''' </summary>
        Public Function GetDualDBStatus() As DualDBStatus
            If NoDB Then
                Return DualDBStatus.NoDB
            End If
            If GetDB1Status() = DBStatus.Connected Then
                If GetDB2Status() = DBStatus.Connected Then
                    RaiseEvent StatusChanged(DualDBStatus.DualDBModus)
                    Return DualDBStatus.DualDBModus
                ElseIf GetDB2Status() = DBStatus.DefaultDB Then
                    RaiseEvent StatusChanged(DualDBStatus.DualDBModus)
                    Return DualDBStatus.DualDBModus
                Else
                    RaiseEvent StatusChanged(DualDBStatus.OnlyOneDB)
                    Return DualDBStatus.OnlyOneDB
                End If
            ElseIf GetDB1Status() = DBStatus.DefaultDB Then
                If GetDB2Status() = DBStatus.Connected Then
                    RaiseEvent StatusChanged(DualDBStatus.DualDBModus)
                    Return DualDBStatus.DualDBModus
                ElseIf GetDB2Status() = DBStatus.DefaultDB Then
                    RaiseEvent StatusChanged(DualDBStatus.DualDBModus)
                    Return DualDBStatus.DualDBModus
                Else
                    RaiseEvent StatusChanged(DualDBStatus.OnlyOneDB)
                    Return DualDBStatus.OnlyOneDB
                End If
            ElseIf GetDB2Status() = DBStatus.Connected Then
                RaiseEvent StatusChanged(DualDBStatus.OnlyOneDB)
                Return DualDBStatus.OnlyOneDB
            ElseIf GetDB2Status() = DBStatus.DefaultDB Then
                RaiseEvent StatusChanged(DualDBStatus.OnlyOneDB)
                Return DualDBStatus.OnlyOneDB
            Else
                RaiseEvent StatusChanged(DualDBStatus.NoDB)
                Return DualDBStatus.NoDB
            End If
        End Function
        ''' <summary>
        ''' Reads from one database. With DB1 as default, DB1 is used if it answers, else DB2; the
        ''' DB2 default works the other way round. Returns Nothing when the status is NoDB or when
        ''' neither database answers.
        ''' </summary>
        Public Function GetTable(ByVal Table As String) As DataTable
            If GetDualDBStatus() = DualDBStatus.NoDB Then
                RaiseEvent StatusChanged(DualDBStatus.NoDB)
            Else
                If GetDualDBStatus() = DualDBStatus.DualDBModus Then
                    RaiseEvent StatusChanged(DualDBStatus.DualDBModus)
                Else
                    RaiseEvent StatusChanged(DualDBStatus.OnlyOneDB)
                End If
                If DefaultDB = Database.DB1 Then
                    If DB1.IsOpen Then
                        Return Commands.GetTable(DB1, Table)
                    ElseIf DB2.IsOpen Then
                        Return Commands.GetTable(DB2, Table)
                    End If
                ElseIf DefaultDB = Database.DB2 Then
                    If DB2.IsOpen Then
                        Return Commands.GetTable(DB2, Table)
                    ElseIf DB1.IsOpen Then
                        Return Commands.GetTable(DB1, Table)
                    End If
                Else
                    ' Auto: rgen.Next(0, 2) returns 0 or 1; 1 reads from DB2 and 0 from DB1, so
                    ' each is used about half the time, and a single open database is used
                    ' directly.
                    Dim rgen As New Random()
                    If DB1.IsOpen Then
                        If DB2.IsOpen Then
                            Dim wuerfel As Integer = rgen.Next(0, 2)
                            If wuerfel >= 1 Then
                                Return Commands.GetTable(DB2, Table)
                            Else
                                Return Commands.GetTable(DB1, Table)
                            End If
                        Else
                            Return Commands.GetTable(DB1, Table)
                        End If
                    ElseIf DB2.IsOpen Then
                        Return Commands.GetTable(DB2, Table)
                    End If
                End If
            End If
        End Function
        ''' <summary>
        ''' Applies the same pending changes to each open database, raising Working before the
        ''' writes and the resulting status after them.
        ''' </summary>
        Public Function SetTable(ByVal Table As String, ByVal DataTable As DataTable)
            If GetDualDBStatus() = DualDBStatus.NoDB Then
                RaiseEvent StatusChanged(DualDBStatus.NoDB)
            Else
                RaiseEvent StatusChanged(DualDBStatus.Working)
                ' The first Update accepts the rows' changes, so DB2 gets a copy that keeps the
                ' row states and still sees the rows as added, modified or deleted. With only one
                ' database open, the original is used. The caller's table is the one written to
                ' DB1 and is accepted afterwards.
                Dim DB2Table As DataTable = DataTable
                If DB1.IsOpen AndAlso DB2.IsOpen Then
                    DB2Table = DataTable.Copy()
                End If
                If DB1.IsOpen Then
                    Commands.SetTable(DB1, Table, DataTable)
                End If
                If DB2.IsOpen Then
                    Commands.SetTable(DB2, Table, DB2Table)
                End If
                If GetDualDBStatus() = DualDBStatus.DualDBModus Then
                    RaiseEvent StatusChanged(DualDBStatus.DualDBModus)
                Else
                    RaiseEvent StatusChanged(DualDBStatus.OnlyOneDB)
                End If
            End If
        End Function
        ''' <summary>
        ''' Runs the same command object on each open database in turn by switching its Connection.
        ''' Its parameters stay bound, so both databases get the same statement. An exception on DB1
        ''' stops the call before DB2 is written.
        ''' </summary>
        Public Function MySQLWriteCommand(ByVal Command As MySqlCommand)
            If GetDualDBStatus() = DualDBStatus.NoDB Then
                RaiseEvent StatusChanged(DualDBStatus.NoDB)
            Else
                RaiseEvent StatusChanged(DualDBStatus.Working)
                If DB1.IsOpen Then
                    Command.Connection = DB1.GetConnection()
                    Command.ExecuteNonQuery()
                End If
                If DB2.IsOpen Then
                    Command.Connection = DB2.GetConnection()
                    Command.ExecuteNonQuery()
                End If
                If GetDualDBStatus() = DualDBStatus.DualDBModus Then
                    RaiseEvent StatusChanged(DualDBStatus.DualDBModus)
                Else
                    RaiseEvent StatusChanged(DualDBStatus.OnlyOneDB)
                End If
            End If
        End Function
        ''' <summary>
        ''' Chooses the database by the same rules as GetTable, then fills a new DataTable from the
        ''' caller's command. Returns Nothing when the status is NoDB or no database answers.
        ''' </summary>
        Public Function MySQLReadCommand(ByVal Command As MySqlCommand) As DataTable
            If GetDualDBStatus() = DualDBStatus.NoDB Then
                RaiseEvent StatusChanged(DualDBStatus.NoDB)
            Else
                If GetDualDBStatus() = DualDBStatus.DualDBModus Then
                    RaiseEvent StatusChanged(DualDBStatus.DualDBModus)
                Else
                    RaiseEvent StatusChanged(DualDBStatus.OnlyOneDB)
                End If
                If DefaultDB = Database.DB1 Then
                    If DB1.IsOpen Then
                        Command.Connection = DB1.GetConnection()
                        ' The adapter runs the command as its SELECT, on whichever connection was
                        ' just assigned to the command.
                        Dim da As New MySqlDataAdapter(Command)
                        Dim dt As New DataTable()
                        da.Fill(dt)
                        Return dt
                    ElseIf DB2.IsOpen Then
                        Command.Connection = DB2.GetConnection()
                        Dim da As New MySqlDataAdapter(Command)
                        Dim dt As New DataTable()
                        da.Fill(dt)
                        Return dt
                    End If
                ElseIf DefaultDB = Database.DB2 Then
                    If DB2.IsOpen Then
                        Command.Connection = DB2.GetConnection()
                        Dim da As New MySqlDataAdapter(Command)
                        Dim dt As New DataTable()
                        da.Fill(dt)
                        Return dt
                    ElseIf DB1.IsOpen Then
                        Command.Connection = DB1.GetConnection()
                        Dim da As New MySqlDataAdapter(Command)
                        Dim dt As New DataTable()
                        da.Fill(dt)
                        Return dt
                    End If
                Else
                    ' Same coin toss as in GetTable: 1 reads from DB2, 0 from DB1.
                    Dim rgen As New Random()
                    If DB1.IsOpen Then
                        If DB2.IsOpen Then
                            Dim wuerfel As Integer = rgen.Next(0, 2)
                            If wuerfel >= 1 Then
                                Command.Connection = DB2.GetConnection()
                                Dim da As New MySqlDataAdapter(Command)
                                Dim dt As New DataTable()
                                da.Fill(dt)
                                Return dt
                            Else
                                Command.Connection = DB1.GetConnection()
                                Dim da As New MySqlDataAdapter(Command)
                                Dim dt As New DataTable()
                                da.Fill(dt)
                                Return dt
                            End If
                        Else
                            Command.Connection = DB1.GetConnection()
                            Dim da As New MySqlDataAdapter(Command)
                            Dim dt As New DataTable()
                            da.Fill(dt)
                            Return dt
                        End If
                    ElseIf DB2.IsOpen Then
                        Command.Connection = DB2.GetConnection()
                        Dim da As New MySqlDataAdapter(Command)
                        Dim dt As New DataTable()
                        da.Fill(dt)
                        Return dt
                    End If
                End If
            End If
        End Function
    End Class

End Class
