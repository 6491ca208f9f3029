''' <summary>
''' The public calls of DatabaseClass_MySql, _PostgreSql and _SQLSERVER, each on a fresh instance
''' as MainService uses them, and all on one instance in a row.
''' </summary>
Public Class DatabaseClassTests

    ''' <summary>
    ''' Drops and recreates a table with id, code and d columns. Only the types differ: PostgreSQL
    ''' gets timestamp for d, and any type other than MYSQL or POSTGRESQL falls to the SQL Server
    ''' form with nvarchar.
    ''' </summary>
    Private Shared Sub MakeTable(type As String, table As String)
        Exec(type, "DROP TABLE IF EXISTS " & table)
        Select Case type
            Case "MYSQL" : Exec(type, "CREATE TABLE " & table & " (id int, code varchar(20), d datetime)")
            Case "POSTGRESQL" : Exec(type, "CREATE TABLE " & table & " (id int, code varchar(20), d timestamp)")
            Case Else : Exec(type, "CREATE TABLE " & table & " (id int, code nvarchar(20), d datetime)")
        End Select
    End Sub

    ''' <summary>
    ''' The SQL Server case aims at port 1 with a 3-second timeout, so Open fails within that time.
    ''' Its expected message is "", which Contains accepts for any text, so only the NotEmpty check
    ''' tests that a message was stored.
    ''' </summary>
    <Theory>
    <InlineData("MYSQL", "server=127.0.0.1;PORT=3306;uid=d2dsync;pwd=wrong;database=d2dsync", "Access denied")>
    <InlineData("POSTGRESQL", "server=127.0.0.1;PORT=5432;uid=d2dsync;pwd=wrong;database=d2dsync", "password authentication failed")>
    <InlineData("SQL SERVER", "Data Source=127.0.0.1,1;Initial Catalog=d2dsync;uid=sa;password=any;Connection Timeout=3", "")>
    Public Sub FailedOpenIsReportedNotThrown(type As String, connection As String, message As String)
        Dim db As Object = Open(type, connection)
        Assert.False(db.isConnOpen)
        Assert.Contains(message, CStr(db.isConnOpen_ErrorMsg))
        Assert.NotEmpty(CStr(db.isConnOpen_ErrorMsg))
        ' A fresh one-argument instance must still connect, so the failure above comes from the
        ' bad connection string alone.
        Assert.True(Open(type).isConnOpen)
    End Sub

    <Theory>
    <InlineData("MYSQL")>
    <InlineData("POSTGRESQL")>
    <InlineData("SQL SERVER")>
    Public Sub StatementsRunAndAFailingOneGivesItsError(type As String)
        ' The space is removed so the name is a valid identifier, for example "stmt_SQLSERVER".
        Dim table = "stmt_" & type.Replace(" ", "")
        MakeTable(type, table)
        ' Each call gets its own instance. After the insert, update and delete, only row 2 is left
        ' with code 'z', read back as id and code joined by "|".
        Assert.True(Open(type).Global_ExecuteNonQueryReturnSTATUS("INSERT INTO " & table & " (id, code) VALUES (1, 'a')"))
        Assert.True(Open(type).Global_InsertReturnSTATUS("INSERT INTO " & table & " (id, code) VALUES (2, 'b')"))
        Assert.True(Open(type).Global_UpdateReturnSTATUS("UPDATE " & table & " SET code = 'z' WHERE id = 2"))
        Assert.True(Open(type).Global_DeleteReturnTrueFalse("DELETE FROM " & table & " WHERE id = 1"))
        Assert.Equal({"2|z"}, Rows(type, "SELECT id, code FROM " & table))

        Dim db As Object = Open(type)
        ' Inserting into an unknown column fails. The stored message has to name that column.
        Assert.False(db.Global_InsertReturnSTATUS("INSERT INTO " & table & " (nothere) VALUES (1)"))
        Assert.Contains("nothere", CStr(db.isConnOpen_ErrorMsg))
        Assert.False(Open(type).Global_DeleteReturnTrueFalse("DELETE FROM no_such_table"))
    End Sub

    <Theory>
    <InlineData("MYSQL")>
    <InlineData("POSTGRESQL")>
    <InlineData("SQL SERVER")>
    Public Sub ReadsNumbersStringsDatesTimesAndLists(type As String)
        Dim table = "read_" & type.Replace(" ", "")
        MakeTable(type, table)
        ' Sets up three rows: id 3 with a padded code and a date, id 5 with both NULL, and id 7
        ' with 'b' and a NULL date. The return values are not checked.
        Open(type).Global_ExecuteNonQueryReturnSTATUS("INSERT INTO " & table & " (id, code, d) VALUES (3, ' a ', '2024-03-05 13:45:10')")
        Open(type).Global_ExecuteNonQueryReturnSTATUS("INSERT INTO " & table & " (id, code, d) VALUES (5, NULL, NULL)")
        Open(type).Global_ExecuteNonQueryReturnSTATUS("INSERT INTO " & table & " (id, code, d) VALUES (7, 'b', NULL)")

        ' COUNT gives 3. A query with no rows leaves the method's initial 0.
        Assert.Equal(3L, CLng(Open(type).GET_ValueFromTable_Number("SELECT COUNT(*) FROM " & table)))
        Assert.Equal(0L, CLng(Open(type).GET_ValueFromTable_Number("SELECT id FROM " & table & " WHERE id = 99")))
        Assert.Equal("b", Open(type).GET_ValueFromTable_String("SELECT code FROM " & table & " WHERE id = 7", "none"))
        Assert.Equal("none", Open(type).GET_ValueFromTable_String("SELECT code FROM " & table & " WHERE id = 5", "none"))
        ' The date of row 3, 5 March, formatted as dd/MM/yyyy gives "05/03/2024". This expects a
        ' culture whose date separator is "/".
        Assert.Equal("05/03/2024", Open(type).GET_ValueFromTable_Date("SELECT d FROM " & table & " WHERE id = 3", False))
        ' The NULL date with False gives the fixed fallback, not the current time.
        Assert.Equal("01/01/1990", Open(type).GET_ValueFromTable_Date("SELECT d FROM " & table & " WHERE id = 5", False))
        Assert.Equal("13:45:10", Open(type).GET_ValueFromTable_Time("SELECT d FROM " & table & " WHERE id = 3"))
        ' The id column has no NULLs, so all three values are joined.
        Assert.Equal("3@5@7", Open(type).GET_ValueFromTable_List_Numbers("SELECT id FROM " & table & " ORDER BY id"))
        ' The codes ' a ', NULL and 'b' are trimmed and the NULL is skipped, giving "a,b", or
        ' "a;b" with ";".
        Assert.Equal("a,b", Open(type).GET_ValueFromTable_String_FromLoop("SELECT code FROM " & table & " ORDER BY id", "none"))
        Assert.Equal("a;b", Open(type).GET_ValueFromTable_String_FromLoop("SELECT code FROM " & table & " ORDER BY id", "none", ";"))
        ' A NULL-only result gives the fallback.
        Assert.Equal("none", Open(type).GET_ValueFromTable_String_FromLoop("SELECT code FROM " & table & " WHERE id = 5", "none"))
    End Sub

    <Theory>
    <InlineData("MYSQL")>
    <InlineData("POSTGRESQL")>
    <InlineData("SQL SERVER")>
    Public Sub TableCheckAndFailingQueries(type As String)
        Dim table = "chk_" & type.Replace(" ", "")
        MakeTable(type, table)
        ' The new table is empty, yet the check is True because the query runs without error.
        Assert.True(Open(type).GET_isTableExist("SELECT * FROM " & table))
        Dim db As Object = Open(type)
        Assert.False(db.GET_isTableExist("SELECT * FROM no_such_table"))
        Assert.NotEmpty(CStr(db.isConnOpen_ErrorMsg))
        ' Failed reads give the fixed "error-" text instead of "none". The list method gives ""
        ' instead.
        Assert.Equal("error-Table or view not found in DB!.", Open(type).GET_ValueFromTable_String("SELECT x FROM no_such_table", "none"))
        Assert.Equal("error-Table or view not found in DB!.", Open(type).GET_ValueFromTable_String_FromLoop("SELECT x FROM no_such_table", "none"))
        Assert.Equal("", Open(type).GET_ValueFromTable_List_Numbers("SELECT x FROM no_such_table"))
    End Sub

    <Theory>
    <InlineData("MYSQL")>
    <InlineData("POSTGRESQL")>
    <InlineData("SQL SERVER")>
    Public Sub OneInstanceServesEveryCallAfterTheOneBefore(type As String)
        Dim table = "reuse_" & type.Replace(" ", "")
        MakeTable(type, table)
        ' One instance serves every call. Each statement method closes conn, and the next call
        ' reopens it.
        Dim db As Object = Open(type)
        Assert.True(db.Global_InsertReturnSTATUS("INSERT INTO " & table & " (id, code, d) VALUES (1, 'a', '2024-03-05 13:45:10')"))
        ' The second row has a NULL id. The update then changes its code from 'b' to 'c'.
        Assert.True(db.Global_ExecuteNonQueryReturnSTATUS("INSERT INTO " & table & " (code) VALUES ('b')"))
        Assert.True(db.Global_UpdateReturnSTATUS("UPDATE " & table & " SET code = 'c' WHERE id IS NULL"))
        Assert.Equal("05/03/2024", db.GET_ValueFromTable_Date("SELECT d FROM " & table & " WHERE id = 1", False))
        Assert.Equal(2L, CLng(db.GET_ValueFromTable_Number("SELECT COUNT(*) FROM " & table)))
        ' Ordered by code, 'a' gives id 1 and 'c' gives a NULL id. The list stops at the NULL, so
        ' only "1" is returned.
        Assert.Equal("1", db.GET_ValueFromTable_List_Numbers("SELECT id FROM " & table & " ORDER BY code"))
        Assert.True(db.GET_isTableExist("SELECT * FROM " & table))
        Assert.Equal("13:45:10", db.GET_ValueFromTable_Time("SELECT d FROM " & table & " WHERE id = 1"))
        Assert.True(db.Global_DeleteReturnTrueFalse("DELETE FROM " & table & " WHERE id = 1"))
        ' Deleting id 1 leaves the NULL-id row, which reads back as an empty id before "|c".
        Assert.Equal({"|c"}, Rows(type, "SELECT id, code FROM " & table))
    End Sub

    ''' <summary>
    ''' Each engine declares its auto-numbered id in its own way. The returning argument "id" is
    ''' passed to every engine, and the SQL Server class ignores it.
    ''' </summary>
    <Theory>
    <InlineData("POSTGRESQL", "id SERIAL PRIMARY KEY, code text", "id")>
    <InlineData("SQL SERVER", "id int IDENTITY(1,1) PRIMARY KEY, code nvarchar(20)", "id")>
    <InlineData("MYSQL", "id int AUTO_INCREMENT PRIMARY KEY, code varchar(20)", "id")>
    Public Sub InsertReturnsTheNewIdentity(type As String, columns As String, returning As String)
        Dim table = "ident_" & type.Replace(" ", "")
        Exec(type, "DROP TABLE IF EXISTS " & table)
        Exec(type, "CREATE TABLE " & table & " (" & columns & ")")
        ' The table is recreated, so the identities start at 1 and then 2.
        Assert.Equal(1, Open(type).Global_InsertReturnIDENTITY("INSERT INTO " & table & " (code) VALUES ('a')", returning))
        Assert.Equal(2, Open(type).Global_InsertReturnIDENTITY("INSERT INTO " & table & " (code) VALUES ('b')", returning))
        Dim db As Object = Open(type)
        ' A failing insert returns 0 and stores a message.
        Assert.Equal(0, db.Global_InsertReturnIDENTITY("INSERT INTO " & table & " (nothere) VALUES ('c')", returning))
        Assert.NotEmpty(CStr(db.isConnOpen_ErrorMsg))
    End Sub
End Class
