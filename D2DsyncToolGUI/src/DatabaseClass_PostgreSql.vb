' Runs caller-built SQL text against PostgreSQL through a single PgSqlConnection and turns each
' outcome into a plain value: True or False for statements, an integer key for inserts, or a
' number, string, joined list or formatted date or time for lookups. The constructor opens the
' connection and records whether that worked, and isConnOpen and isConnOpen_ErrorMsg expose that
' result. Most methods open the connection when needed and close it before returning, so callers
' need no open call between them. Failures are mostly caught and mapped to fallback return values
' instead of being thrown, and CloseClassConnection ends the object's use.
Option Strict Off
Option Explicit On

Imports Devart.Data.PostgreSql

''' <summary>
''' Wraps one PostgreSQL connection shared by every method. Each statement runner closes it after
''' use, and every method reopens it when it is not open.
''' </summary>
Public Class DatabaseClass_PostgreSql
    ''' <summary>
    ''' Holds the connection string given to the constructor; here it is only copied into
    ''' conn.ConnectionString.
    ''' </summary>
    Protected SQLConnect As String
    Protected conn As New PgSqlConnection
    ''' <summary>
    ''' Set only by the constructor; later opens and closes by the runners do not update it, so
    ''' isConnOpen reports the first connect attempt, not the current state.
    ''' </summary>
    Dim locVer_isDatabaseConnected As Boolean
    ''' <summary>
    ''' Shared last-error text written by the constructor, the non-query runners, the identity
    ''' insert and GET_isTableExist; the GET_ValueFromTable_* readers leave it untouched.
    ''' </summary>
    Dim locVer_isDatabaseConnected_ErrorMsg As String
    Public connectionSetring_4pgsql As String
    Public connectionSetring_4sqlDataSource As String

    ''' <summary>
    ''' Never throws on a bad connection string or unreachable server; the caller must read
    ''' isConnOpen and isConnOpen_ErrorMsg to learn whether the open succeeded.
    ''' </summary>
    Sub New(LOC_ConnectionName As String)
        SQLConnect = LOC_ConnectionName
        conn.ConnectionString = SQLConnect

        Try
            ' Closing a connection that was never opened normally does nothing; any error text
            ' lands in the message field and is overwritten if the open below also fails.
            conn.Close()
        Catch ex As Exception
            locVer_isDatabaseConnected_ErrorMsg = Err.Description
        End Try

        Try
            conn.Open()
            locVer_isDatabaseConnected = True
        Catch ex As Exception
            locVer_isDatabaseConnected_ErrorMsg = Err.Description
            locVer_isDatabaseConnected = False
        End Try
    End Sub


    ''' <summary>
    ''' The setter discards assignments, so the value always comes from the constructor.
    ''' </summary>
    Public Property isConnOpen As Boolean
        Get
            Return locVer_isDatabaseConnected
        End Get
        Set(value As Boolean)

        End Set
    End Property
    Public Property isConnOpen_ErrorMsg As String
        Get
            Return locVer_isDatabaseConnected_ErrorMsg
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' Success means only that no exception was raised; the affected-row count is ignored, so a
    ''' statement matching zero rows still returns True. Global_ExecuteNonQueryReturnSTATUS,
    ''' Global_UpdateReturnSTATUS and Global_DeleteReturnTrueFalse follow the same steps.
    ''' </summary>
    Public Function Global_InsertReturnSTATUS(LOCsqlStat_For_Insert As String) As Boolean
        Dim cmd As PgSqlCommand = New PgSqlCommand(LOCsqlStat_For_Insert, conn)

        Try
            If conn.State <> ConnectionState.Open Then
                conn.Open()
            End If
            cmd.ExecuteNonQuery()
            ' Closing after each statement is what makes the next call's open check reopen the
            ' connection.
            conn.Close()
            Return True
        Catch ex As Exception
            locVer_isDatabaseConnected_ErrorMsg = Err.Description
            conn.Close()
            Return False
        End Try

    End Function
    Public Function Global_ExecuteNonQueryReturnSTATUS(LOCsqlStat_For_Insert As String) As Boolean
        Dim cmd As PgSqlCommand = New PgSqlCommand(LOCsqlStat_For_Insert, conn)

        Try
            If conn.State <> ConnectionState.Open Then
                conn.Open()
            End If
            cmd.ExecuteNonQuery()
            conn.Close()
            Return True
        Catch ex As Exception
            locVer_isDatabaseConnected_ErrorMsg = Err.Description
            conn.Close()
            Return False
        End Try
    End Function
    ''' <summary>
    ''' conn is set to Nothing, so this instance cannot run any further statement; create a new
    ''' instance instead.
    ''' </summary>
    Public Function CloseClassConnection() As Boolean
        Try
            conn.Close()
            conn.Dispose()
            conn = Nothing
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    Public Function Global_UpdateReturnSTATUS(LOCsqlStat_For_Update As String) As Boolean
        Dim cmd As PgSqlCommand = New PgSqlCommand(LOCsqlStat_For_Update, conn)
        Try
            If conn.State <> ConnectionState.Open Then
                conn.Open()
            End If
            cmd.ExecuteNonQuery()
            conn.Close()
            Return True
        Catch ex As Exception
            locVer_isDatabaseConnected_ErrorMsg = Err.Description
            conn.Close()
            Return False
        End Try
    End Function

    Public Function Global_InsertReturnIDENTITY(LOCsqlStat_For_Insert As String, locsqlReturn As String) As Integer
        ' For example, "INSERT INTO t(a) VALUES (1)" with "pk" becomes "INSERT INTO t(a) VALUES
        ' (1) RETURNING pk INTO :id". An empty column name leaves the text as given.
        If locsqlReturn <> "" Then
            LOCsqlStat_For_Insert = LOCsqlStat_For_Insert & " RETURNING " & locsqlReturn & " INTO :id"
        End If

        Dim command As PgSqlCommand = New PgSqlCommand(LOCsqlStat_For_Insert, conn)

        Try
            If conn.State <> ConnectionState.Open Then
                conn.Open()
            End If
            ' The output parameter named id binds to the :id placeholder appended above; its Int32
            ' type fixes the returned key's range.
            Dim parameter As PgSqlParameter
            parameter = New PgSqlParameter
            parameter.ParameterName = "id" 'seems like doesnt need to have the :
            parameter.DbType = DbType.Int32
            parameter.Direction = ParameterDirection.Output
            command.Parameters.Add(parameter)

            command.ExecuteNonQuery()

            ' The function name is assigned and then returned. Any failure returns 0, so callers
            ' cannot tell a failure from a real key of 0.
            Global_InsertReturnIDENTITY = Convert.ToInt32(command.Parameters("id").Value)

            conn.Close()

            Return Global_InsertReturnIDENTITY

        Catch ex As Exception
            locVer_isDatabaseConnected_ErrorMsg = Err.Description
            conn.Close()
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Only the first column of the first row is read: NULL gives 0, no rows give 0. The early
    ''' returns close the reader but leave the connection open, and the next method's open check
    ''' accepts that.
    ''' </summary>
    Public Function GET_ValueFromTable_Number(loc_strSQL As String) As Long
        Dim Value As Long = 0

        Dim Cmd As New PgSqlCommand
        Dim reader As PgSqlDataReader

        If conn.State <> ConnectionState.Open Then
            conn.Open()
        End If

        Cmd.Connection = conn
        Cmd.CommandText = loc_strSQL
        reader = Cmd.ExecuteReader()

        Try
            While reader.Read
                If Not IsDBNull(reader(0)) Then
                    ' Val parses leading numeric text and returns a Double, which is then narrowed
                    ' to Long; for example "42abc" gives 42 and "12.7" gives 13.
                    Value = Val(reader(0))
                    reader.Close()
                    Return Value
                Else
                    Value = 0
                    reader.Close()
                    Return Value
                End If
            End While
            reader.Close()
            conn.Close()
            Return Value
        Catch ex As Exception
            conn.Close()
            reader.Close()
            Return 0
        End Try

    End Function
    ''' <summary>
    ''' Returns the first column of the first row. A NULL value or an empty result gives
    ''' loc_ReturnThisIfNull, while a failure to run the query returns the fixed error text below
    ''' instead of the fallback.
    ''' </summary>
    Public Function GET_ValueFromTable_String(loc_strSQL As String, loc_ReturnThisIfNull As String) As String
        Dim Value As String = loc_ReturnThisIfNull
        Dim reader As PgSqlDataReader

        If conn.State <> ConnectionState.Open Then
            conn.Open()
        End If

        Dim Cmd As New PgSqlCommand
        Cmd.Connection = conn
        Cmd.CommandText = loc_strSQL
        Try
            reader = Cmd.ExecuteReader()
        Catch ex As Exception
            Return "error-Table or view not found in DB!."
        End Try


        Try
            While reader.Read
                If Not IsDBNull(reader(0)) Then
                    Value = reader(0)
                    reader.Close()
                    conn.Close()
                    Return Value
                Else
                    Value = loc_ReturnThisIfNull
                    reader.Close()
                    conn.Close()
                    Return Value
                End If
            End While
            reader.Close()
            conn.Close()
            Return loc_ReturnThisIfNull
        Catch ex As Exception
            reader.Close()
            conn.Close()
            Return loc_ReturnThisIfNull
        End Try

    End Function
    ''' <summary>
    ''' Joins the first column of each row with "@" and stops at the first NULL. For example, rows
    ''' 3, 5, NULL, 9 give "3@5". A query that fails to run gives "".
    ''' </summary>
    Public Function GET_ValueFromTable_List_Numbers(loc_strSQL As String) As String
        Dim Value As String = ""
        Dim reader As PgSqlDataReader
        Dim Cmd As New PgSqlCommand

        If conn.State <> ConnectionState.Open Then
            conn.Open()
        End If

        Cmd.Connection = conn
        Cmd.CommandText = loc_strSQL
        Try
            reader = Cmd.ExecuteReader()
        Catch ex As Exception
            Return ""
        End Try


        Dim LOCcount As Integer = 0
        Try
            While reader.Read
                If Not IsDBNull(reader(0)) Then
                    If Value = "" Then
                        Value = reader(0)
                    Else
                        Value = Value & "@" & reader(0)
                    End If
                    LOCcount = LOCcount + 1
                Else
                    reader.Close()
                    conn.Close()
                    Return Value
                End If
            End While
            reader.Close()
            conn.Close()
            Return Value
        Catch ex As Exception
            reader.Close()
            conn.Close()
            Return Value
        End Try

    End Function
    ''' <summary>
    ''' The default is either the current date and time, converted to text by the current culture,
    ''' or the fixed literal. The loop does not return early, so with several rows the last row's
    ''' value wins.
    ''' </summary>
    Public Function GET_ValueFromTable_Date(loc_strSQL As String, loc_ReturnNowIfNull As Boolean) As String
        Dim Value As String

        If loc_ReturnNowIfNull = True Then
            Value = Date.Now()
        Else
            Value = "01/01/1990"
        End If

        Dim Cmd As New PgSqlCommand
        Dim reader As PgSqlDataReader

        If conn.State <> ConnectionState.Open Then
            conn.Open()
        End If

        Cmd.Connection = conn
        Cmd.CommandText = loc_strSQL
        reader = Cmd.ExecuteReader()

        Try
            While reader.Read
                If Not IsDBNull(reader(0)) Then
                    ' Non-NULL values are reformatted as day/month/year, so the caller receives a
                    ' different text layout than the culture-formatted current-time fallback.
                    Value = Format(Convert.ToDateTime(reader(0)), "dd/MM/yyyy")
                Else
                    If loc_ReturnNowIfNull = True Then
                        Value = Date.Now()
                    Else
                        Value = "01/01/1990"
                    End If
                End If
            End While
            conn.Close()
            Return Value
        Catch ex As Exception
            conn.Close()
            ' An error while reading returns the current date and time whatever
            ' loc_ReturnNowIfNull says.
            Return Date.Now()
        End Try

    End Function
    ''' <summary>
    ''' A non-NULL value gives only HH:mm:ss, while NULL, no rows or an error give the full
    ''' culture-formatted current date and time. With several rows the last row wins.
    ''' </summary>
    Public Function GET_ValueFromTable_Time(loc_strSQL As String) As String
        Dim Value As String = Date.Now()

        Dim Cmd As New PgSqlCommand
        Dim reader As PgSqlDataReader

        If conn.State <> ConnectionState.Open Then
            conn.Open()
        End If

        Cmd.Connection = conn
        Cmd.CommandText = loc_strSQL
        reader = Cmd.ExecuteReader()

        Try
            While reader.Read
                If Not IsDBNull(reader(0)) Then
                    Value = Format(Convert.ToDateTime(reader(0)), "HH:mm:ss")
                Else
                    Value = Date.Now()
                End If
            End While
            conn.Close()
            Return Value
        Catch ex As Exception
            conn.Close()
            Return Date.Now()
        End Try

    End Function
    Public Function Global_DeleteReturnTrueFalse(LOCsqlStat_For_Delete As String) As Boolean
        Dim cmd As PgSqlCommand = New PgSqlCommand(LOCsqlStat_For_Delete, conn)

        Try
            If conn.State <> ConnectionState.Open Then
                conn.Open()
            End If
            cmd.ExecuteNonQuery()
            conn.Close()
            Return True
        Catch ex As Exception
            locVer_isDatabaseConnected_ErrorMsg = Err.Description
            conn.Close()
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Trims each non-NULL first-column value and joins the values with loc_Spliter, or with a
    ''' comma when it is empty. NULL rows are skipped, not treated as a stop as in
    ''' GET_ValueFromTable_List_Numbers. For example, rows " a", NULL, "b " give "a,b".
    ''' </summary>
    Public Function GET_ValueFromTable_String_FromLoop(loc_strSQL As String, loc_ReturnThisIfNull As String, Optional loc_Spliter As String = "") As String
        Dim Value As String = ""
        Dim reader As PgSqlDataReader

        If conn.State <> ConnectionState.Open Then
            conn.Open()
        End If

        Dim Cmd As New PgSqlCommand
        Cmd.Connection = conn
        Cmd.CommandText = loc_strSQL
        Try
            reader = Cmd.ExecuteReader()
        Catch ex As Exception
            Return "error-Table or view not found in DB!."
        End Try


        Try
            While reader.Read
                If Not IsDBNull(reader(0)) Then
                    ' Because an empty Value means nothing has been collected yet, blank leading
                    ' values are dropped. For example, rows "", "x" give "x" with no leading
                    ' separator.
                    If Value = "" Then
                        Value = Trim(reader(0))
                    Else
                        If loc_Spliter = "" Then
                            Value = Value & "," & Trim(reader(0))
                        Else
                            Value = Value & loc_Spliter & Trim(reader(0))
                        End If
                    End If
                End If
            End While
            reader.Close()
            conn.Close()
            ' When nothing non-blank was collected, the caller's fallback is returned instead of
            ' "".
            If Value = "" Then
                Return loc_ReturnThisIfNull
            Else
                Return Value
            End If
        Catch ex As Exception
            reader.Close()
            conn.Close()
            Return loc_ReturnThisIfNull
        End Try

    End Function

    Dim strSQL As String

    ''' <summary>
    ''' Returns True whenever the query runs without an exception, whatever rows it yields, so the
    ''' caller's SQL must fail when the table is absent. The message is cleared first, so after a
    ''' False result it describes this call. The connection is left open on both paths.
    ''' </summary>
    Public Function GET_isTableExist(loc_strSQL As String) As Boolean
        locVer_isDatabaseConnected_ErrorMsg = ""
        Dim reader As PgSqlDataReader
        Dim Cmd As New PgSqlCommand

        Cmd.Connection = conn
        Cmd.CommandText = loc_strSQL
        Try
            If conn.State <> ConnectionState.Open Then
                conn.Open()
            End If
            reader = Cmd.ExecuteReader()
            reader.Close()
        Catch ex As Exception
            locVer_isDatabaseConnected_ErrorMsg = Err.Description
            Return False
        End Try

        Return True
    End Function

End Class
