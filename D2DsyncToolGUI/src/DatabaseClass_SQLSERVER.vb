' Runs caller-built SQL text against SQL Server through one shared SqlConnection held in conn. The
' constructor tries to open it once and records the outcome in a flag that isConnOpen reports.
' Each later method opens conn if its state is not Open, runs its command, and closes it on most
' finishing paths. Statement methods report success as a Boolean or a new identity value, and keep
' the failure text for isConnOpen_ErrorMsg. Reader methods take the first column of the result and
' return it as a number, a string, a joined list, or a formatted date or time, or a fallback when
' nothing is read.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports System.Data.SqlTypes


''' <summary>
''' Wraps one SqlConnection that the constructor opens. The statement methods close it after each
''' call, and every method reopens it when it is closed.
''' </summary>
Public Class DatabaseClass_SQLSERVER

    ''' <summary>
    ''' SQLConnect keeps the connection string passed to the constructor, and conn is the single
    ''' connection that every method's commands run on, so all calls on one instance share it.
    ''' </summary>
    Protected SQLConnect As String
    Protected conn As New SqlConnection

    ''' <summary>
    ''' Only the constructor's open attempt sets this, and later opens and closes leave it alone, so
    ''' it tells whether the first open succeeded, not what conn.State is now.
    ''' </summary>
    Private locVer_isDatabaseConnected As Boolean
    ''' <summary>
    ''' Holds the last error text. The constructor, the statement methods and GET_isTableExist write
    ''' it; the GET_ValueFromTable methods never do.
    ''' </summary>
    Private locVer_isDatabaseConnected_ErrorMsg As String

    Public connectionSetring_4ole As String
    Public connectionSetring_4sqlDataSource As String

    Private strSQL As String

    Public Sub New(ByVal LOC_ConnectionName As String)
        SQLConnect = LOC_ConnectionName
        conn.ConnectionString = SQLConnect
        ' The connection is closed before the Open below. An error here is recorded but does not
        ' stop the open attempt.
        Try
            conn.Close()
        Catch ex As Exception
            locVer_isDatabaseConnected_ErrorMsg = Err.Description
        End Try

        ' A failed open is not thrown. It sets the flag to False and keeps the message, so a
        ' caller learns of it only through isConnOpen and isConnOpen_ErrorMsg.
        Try
            conn.Open()
            locVer_isDatabaseConnected = True
        Catch ex As Exception
            locVer_isDatabaseConnected_ErrorMsg = Err.Description
            locVer_isDatabaseConnected = False
        End Try

    End Sub

    ''' <summary>
    ''' The setter ignores its value, so assigning this property changes nothing.
    ''' </summary>
    Public Property isConnOpen() As Boolean
        Get
            Return locVer_isDatabaseConnected
        End Get
        Set(value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' As with isConnOpen, assigning does nothing; the text changes only when a method stores an
    ''' error.
    ''' </summary>
    Public Property isConnOpen_ErrorMsg() As String
        Get
            Return locVer_isDatabaseConnected_ErrorMsg
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' True means ExecuteNonQuery did not throw, not that any row changed, since the affected-row
    ''' count is discarded. Global_ExecuteNonQueryReturnSTATUS, Global_UpdateReturnSTATUS and
    ''' Global_DeleteReturnTrueFalse follow the same steps.
    ''' </summary>
    Public Function Global_InsertReturnSTATUS(ByVal LOCsqlStat_For_Insert As String) As Boolean
        Dim MyCommand = New SqlCommand(LOCsqlStat_For_Insert, conn)
        Try
            If conn.State <> ConnectionState.Open Then
                conn.Open()
            End If
            MyCommand.ExecuteNonQuery()
            conn.Close()
            Global_InsertReturnSTATUS = True
        Catch ex As Exception
            locVer_isDatabaseConnected_ErrorMsg = Err.Description
            ' conn is closed on failure as well, so the next call finds it closed and opens it
            ' again.
            conn.Close()
            Global_InsertReturnSTATUS = False
        End Try
    End Function
    
    ''' <summary>
    ''' The statement kind is not checked, so any statement that returns no rows can go through
    ''' here.
    ''' </summary>
    Public Function Global_ExecuteNonQueryReturnSTATUS(ByVal LOCsqlStat_For_Insert As String) As Boolean
        Dim MyCommand = New SqlCommand(LOCsqlStat_For_Insert, conn)
        Try
            If conn.State <> ConnectionState.Open Then
                conn.Open()
            End If
            MyCommand.ExecuteNonQuery()
            conn.Close()
            Global_ExecuteNonQueryReturnSTATUS = True
        Catch ex As Exception
            locVer_isDatabaseConnected_ErrorMsg = Err.Description
            conn.Close()
            Global_ExecuteNonQueryReturnSTATUS = False
        End Try
    End Function

    ''' <summary>
    ''' No other method gives conn a new SqlConnection after it is set to Nothing here, so this call
    ''' belongs at the end of an instance's use.
    ''' </summary>
    Public Function CloseClassConnection() As Boolean
        ' close connection and destroy it in program memory
        Try
            conn.Close()
            conn.Dispose()
            conn = Nothing
            CloseClassConnection = True
        Catch ex As Exception
            CloseClassConnection = False
        End Try
    End Function

    Public Function Global_UpdateReturnSTATUS(ByVal LOCsqlStat_For_Update As String) As Boolean
        Dim MyCommand = New SqlCommand(LOCsqlStat_For_Update, conn)
        Try
            If conn.State <> ConnectionState.Open Then
                conn.Open()
            End If
            MyCommand.ExecuteNonQuery()
            conn.Close()
            Global_UpdateReturnSTATUS = True
        Catch ex As Exception
            locVer_isDatabaseConnected_ErrorMsg = Err.Description
            conn.Close()
            Global_UpdateReturnSTATUS = False
        End Try
    End Function

    Public Function Global_InsertReturnIDENTITY(ByVal LOCsqlStat_For_Insert As String, ByVal locsqlReturn As String) As Integer
        ' SQL Server takes no RETURNING clause, so the statement runs as given whatever locsqlReturn
        ' names, and the new identity is read with @@Identity below.
        Dim MyCommand = New SqlCommand(LOCsqlStat_For_Insert, conn)

        Try
            If conn.State <> ConnectionState.Open Then
                conn.Open()
            End If
            MyCommand.ExecuteNonQuery()

            ' @@Identity gives the last identity value made in this session, including by
            ' triggers, so it must run on the same connection before the Close below. If the
            ' insert made none, the result is DBNull, and converting it to Integer throws into the
            ' catch, which returns 0.
            MyCommand.CommandText = "Select @@Identity"
            Dim loc_return_id = MyCommand.ExecuteScalar()

            conn.Close()

            ' The scalar comes back as a Decimal and is converted to Integer here; for example, 42
            ' becomes 42, while a value above the Integer range throws and the function returns 0.
            Global_InsertReturnIDENTITY = loc_return_id

        Catch ex As Exception
            locVer_isDatabaseConnected_ErrorMsg = Err.Description
            conn.Close()
            Global_InsertReturnIDENTITY = 0
        End Try

    End Function

    ''' <summary>
    ''' Val reads a leading number from the value's text, so "12abc" gives 12 and text with no
    ''' leading digits gives 0. A NULL value or no rows give 0 as well.
    ''' </summary>
    Public Function GET_ValueFromTable_Number(loc_strSQL As String) As Long

        GET_ValueFromTable_Number = 0
        Dim MyCommand = New SqlCommand
        MyCommand.Connection = conn
        MyCommand.CommandText = loc_strSQL
        ' ExecuteReader is outside the Try, so a failing query throws to the caller instead of
        ' returning 0.
        If conn.State <> ConnectionState.Open Then
            conn.Open()
        End If
        Dim reader As SqlDataReader = MyCommand.ExecuteReader()

        Try
            ' Only the first row is looked at, since both branches exit. Those exits close the
            ' reader but leave conn open, and the next call then reuses the open connection.
            While reader.Read()
                If Not (IsDBNull(reader(0))) Then
                    GET_ValueFromTable_Number = Val(reader(0))
                    reader.Close()
                    Exit Function
                Else
                    GET_ValueFromTable_Number = 0
                    reader.Close()
                    Exit Function
                End If
            End While
            ' Reached only when the query returned no rows, leaving the 0 set above.
            reader.Close()
            conn.Close()
        Catch ex As Exception
            conn.Close()
            reader.Close()
            GET_ValueFromTable_Number = 0
        End Try

    End Function
    Public Function GET_ValueFromTable_String(loc_strSQL As String, loc_ReturnThisIfNull As String) As String

        GET_ValueFromTable_String = loc_ReturnThisIfNull
        ' The open is outside any Try, so a failed open throws to the caller instead of returning
        ' the fallback.
        If conn.State <> ConnectionState.Open Then
            conn.Open()
        End If
        Dim MyCommand = New SqlCommand
        MyCommand.Connection = conn
        MyCommand.CommandText = loc_strSQL

        Dim reader As SqlDataReader

        Try
            reader = MyCommand.ExecuteReader()
        Catch ex As Exception
            ' Execution failure returns this fixed text rather than loc_ReturnThisIfNull, so a
            ' caller can tell a failed query from an empty one. conn is left open on this path.
            GET_ValueFromTable_String = "error-Table or view not found in DB!."
            Exit Function
        End Try

        Try


            While reader.Read()
                If Not (IsDBNull(reader(0))) Then
                    ' Only the first row is used; its value is converted to text, so a number 5
                    ' comes back as "5".
                    GET_ValueFromTable_String = reader(0)
                    reader.Close()
                    conn.Close()
                    Exit Function
                Else
                    GET_ValueFromTable_String = loc_ReturnThisIfNull
                    reader.Close()
                    conn.Close()
                    Exit Function
                End If
            End While
            reader.Close()
            conn.Close()
            GET_ValueFromTable_String = loc_ReturnThisIfNull

        Catch ex As Exception
            reader.Close()
            conn.Close()
            GET_ValueFromTable_String = loc_ReturnThisIfNull
        End Try

    End Function

    ''' <summary>
    ''' Joins the first column of each row with "@", so rows 3, 7, 9 give "3@7@9", and no rows or a
    ''' failed execute give "". A NULL row stops the loop and returns what was joined so far, so 3,
    ''' NULL, 9 gives "3".
    ''' </summary>
    Public Function GET_ValueFromTable_List_Numbers(loc_strSQL As String) As String

        Dim ReturnAsLoop = ""
        If conn.State <> ConnectionState.Open Then
            conn.Open()
        End If
        Dim MyCommand = New SqlCommand
        MyCommand.Connection = conn
        MyCommand.CommandText = loc_strSQL

        Dim reader As SqlDataReader

        Try
            reader = MyCommand.ExecuteReader()
        Catch ex As Exception
            GET_ValueFromTable_List_Numbers = ""
            Exit Function
        End Try

        Try
            Dim RowCount As Integer = 0

            While reader.Read()
                If Not (IsDBNull(reader(0))) Then
                    ' Whether to add "@" is decided by the result still being empty, so a leading
                    ' empty-text value adds nothing and the next value gets no separator.
                    If ReturnAsLoop = "" Then
                        ReturnAsLoop = reader(0)
                    Else
                        ReturnAsLoop = ReturnAsLoop & "@" & reader(0)
                    End If

                    RowCount = RowCount + 1
                Else
                    reader.Close()
                    conn.Close()
                    GET_ValueFromTable_List_Numbers = ReturnAsLoop
                    Exit Function
                End If
            End While

            reader.Close()
            conn.Close()
            GET_ValueFromTable_List_Numbers = ReturnAsLoop

        Catch ex As Exception
            reader.Close()
            conn.Close()
            GET_ValueFromTable_List_Numbers = ReturnAsLoop
        End Try

    End Function

    ''' <summary>
    ''' The fallback is the current date and time or the fixed text, depending on the flag. Because
    ''' the return type is String, Date.Now is turned into text in the current culture's format,
    ''' including the time, unlike the dd/MM/yyyy form of a value read from the table.
    ''' </summary>
    Public Function GET_ValueFromTable_Date(loc_strSQL As String, loc_ReturnNowIfNull As Boolean) As String
        If loc_ReturnNowIfNull = True Then
            GET_ValueFromTable_Date = Date.Now
        Else
            GET_ValueFromTable_Date = "01/01/1990"
        End If

        Dim MyCommand = New SqlCommand
        MyCommand.Connection = conn
        MyCommand.CommandText = loc_strSQL

        If conn.State <> ConnectionState.Open Then
            conn.Open()
        End If
        Dim reader As SqlDataReader = MyCommand.ExecuteReader()

        Try
            ' Every row is read and each one overwrites the result, so the last row decides the
            ' value, and a NULL last row gives the fallback.
            While reader.Read()
                If Not (IsDBNull(reader(0))) Then
                    ' Convert.ToDateTime accepts date values and text it can parse. Anything else
                    ' throws into the catch, which returns Date.Now whatever the flag says.
                    Dim fieldValue As Date = Convert.ToDateTime(reader(0))
                    GET_ValueFromTable_Date = Format(fieldValue, "dd/MM/yyyy")
                Else

                    If loc_ReturnNowIfNull = True Then
                        GET_ValueFromTable_Date = Date.Now()
                    Else
                        GET_ValueFromTable_Date = "01/01/1990"
                    End If
                End If
            End While
            conn.Close()
        Catch ex As Exception
            conn.Close()
            GET_ValueFromTable_Date = Date.Now
        End Try
    End Function

    ''' <summary>
    ''' Works like GET_ValueFromTable_Date with a 24-hour "HH:mm:ss" format, so a value at half past
    ''' two in the afternoon gives "14:30:00". A NULL, no rows, or an error give Date.Now as
    ''' culture-formatted text.
    ''' </summary>
    Public Function GET_ValueFromTable_Time(loc_strSQL As String) As String
        GET_ValueFromTable_Time = Date.Now

        Dim MyCommand = New SqlCommand
        MyCommand.Connection = conn
        MyCommand.CommandText = loc_strSQL

        If conn.State <> ConnectionState.Open Then
            conn.Open()
        End If
        Dim reader As SqlDataReader = MyCommand.ExecuteReader()

        Try
            While reader.Read()
                If Not (IsDBNull(reader(0))) Then
                    Dim fieldValue As DateTime = Convert.ToDateTime(reader(0))
                    GET_ValueFromTable_Time = Format(fieldValue, "HH:mm:ss")
                Else
                    GET_ValueFromTable_Time = Date.Now()
                End If
            End While
            conn.Close()
        Catch ex As Exception
            conn.Close()
            GET_ValueFromTable_Time = Date.Now
        End Try
    End Function

    Public Function Global_DeleteReturnTrueFalse(ByVal LOCsqlStat_For_Delete As String) As Boolean
        Dim MyCommand = New SqlCommand(LOCsqlStat_For_Delete, conn)

        Try
            If conn.State <> ConnectionState.Open Then
                conn.Open()
            End If
            MyCommand.ExecuteNonQuery()
            conn.Close()
            Global_DeleteReturnTrueFalse = True
        Catch ex As Exception
            locVer_isDatabaseConnected_ErrorMsg = Err.Description
            conn.Close()
            Global_DeleteReturnTrueFalse = False
        End Try
    End Function

    ''' <summary>
    ''' Joins the trimmed first-column value of each non-NULL row, using a comma unless loc_Spliter
    ''' is given. NULL rows are skipped rather than ending the loop, so " a ", NULL, "b" gives
    ''' "a,b".
    ''' </summary>
    Public Function GET_ValueFromTable_String_FromLoop(loc_strSQL As String, loc_ReturnThisIfNull As String, Optional loc_Spliter As String = "") As String

        GET_ValueFromTable_String_FromLoop = ""
        If conn.State <> ConnectionState.Open Then
            conn.Open()
        End If
        Dim MyCommand = New SqlCommand
        MyCommand.Connection = conn
        MyCommand.CommandText = loc_strSQL

        Dim reader As SqlDataReader

        Try
            reader = MyCommand.ExecuteReader()
        Catch ex As Exception
            GET_ValueFromTable_String_FromLoop = "error-Table or view not found in DB!."
            Exit Function
        End Try

        Try

            While reader.Read()
                If Not (IsDBNull(reader(0))) Then
                    ' The first-value test looks at the result being empty, so values that trim to
                    ' "" before any real value are dropped: "", "b" gives "b".
                    If GET_ValueFromTable_String_FromLoop = "" Then
                        GET_ValueFromTable_String_FromLoop = Trim$(reader(0))
                    Else
                        If loc_Spliter = "" Then
                            GET_ValueFromTable_String_FromLoop = GET_ValueFromTable_String_FromLoop & "," & Trim$(reader(0))
                        Else
                            GET_ValueFromTable_String_FromLoop = GET_ValueFromTable_String_FromLoop & loc_Spliter & Trim$(reader(0))
                        End If
                    End If
                End If

            End While
            reader.Close()
            conn.Close()

            ' If nothing usable was read, the caller's fallback is returned in place of "".
            If GET_ValueFromTable_String_FromLoop = "" Then
                GET_ValueFromTable_String_FromLoop = loc_ReturnThisIfNull
                Exit Function
            End If

        Catch ex As Exception
            reader.Close()
            conn.Close()
            GET_ValueFromTable_String_FromLoop = loc_ReturnThisIfNull
        End Try

    End Function
    ''' <summary>
    ''' Treats the query as a probe. It returns True whenever the query executes, whatever rows it
    ''' gives, and False with the message stored when opening or executing throws, such as for a
    ''' missing table. conn stays open after a True result.
    ''' </summary>
    Public Function GET_isTableExist(loc_strSQL As String) As Boolean
        ' Cleared first so that a message left by an earlier call is not taken for this call's
        ' result.
        locVer_isDatabaseConnected_ErrorMsg = ""

        Dim MyCommand = New SqlCommand
        MyCommand.Connection = conn
        MyCommand.CommandText = loc_strSQL

        Try
            If conn.State <> ConnectionState.Open Then
                conn.Open()
            End If
            Dim reader As SqlDataReader = MyCommand.ExecuteReader()
            reader.Close()
        Catch ex As Exception
            locVer_isDatabaseConnected_ErrorMsg = Err.Description
            GET_isTableExist = False
            Exit Function
        End Try

        GET_isTableExist = True

    End Function
End Class
