' Wraps one MySqlConnection built from the connection string given to the constructor, which opens
' it at once and records whether that worked. The result and the latest error text are read back
' through isConnOpen and isConnOpen_ErrorMsg. Each other method runs the SQL text it is given on
' the shared connection, opening it first if needed and usually closing it afterwards. They report
' the outcome as a Boolean, a new identity, or a value read from the first column of the result.
' CloseClassConnection disposes the connection and sets it to Nothing, so it must be the last call
' made on an instance.
Imports MySql.Data
Imports MySql.Data.MySqlClient

Public Class DatabaseClass_MySql

    ''' <summary>
    ''' Set only by the constructor and used just to fill the connection's ConnectionString.
    ''' </summary>
    Protected SQLConnect As String
    ''' <summary>
    ''' Shared by every method, so calls on one instance use the same connection and each call finds
    ''' it open or closed depending on the previous call.
    ''' </summary>
    Protected conn As New MySqlClient.MySqlConnection

    ''' <summary>
    ''' Written only by the constructor, so it reflects the open attempt made at construction and
    ''' not the current connection state.
    ''' </summary>
    Private locVer_isDatabaseConnected As Boolean
    ''' <summary>
    ''' Holds Err.Description from the most recent failure. Most methods overwrite it on failure but
    ''' leave it unchanged on success; only GET_isTableExist clears it.
    ''' </summary>
    Private locVer_isDatabaseConnected_ErrorMsg As String
    Private strSQL As String


    ''' <summary>
    ''' On success the connection is left open, so the first later call skips its own Open and then
    ''' closes it.
    ''' </summary>
    Public Sub New(ByVal LOC_ConnectionName As String)
        SQLConnect = LOC_ConnectionName
        conn.ConnectionString = SQLConnect
        Try
            ' The Close runs on a connection that has not been opened yet. Any message it records
            ' is replaced if the Open below fails.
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

    Public Property isConnOpen() As Boolean
        Get
            Return locVer_isDatabaseConnected
        End Get
        Set(value As Boolean)
        End Set
    End Property


    ''' <summary>
    ''' Returns the last failure text written by the constructor or by one of the statement methods.
    ''' </summary>
    Public Property isConnOpen_ErrorMsg() As String
        Get
            Return locVer_isDatabaseConnected_ErrorMsg
        End Get
        Set(value As String)
        End Set
    End Property

    Public Function Global_InsertReturnSTATUS(ByVal LOCsqlStat_For_Insert As String) As Boolean
        ' This opens the connection when it is not open. It is closed afterwards whether the
        ' statement succeeds or fails.
        Dim objCommand As New MySqlClient.MySqlCommand(LOCsqlStat_For_Insert, conn)
        Try
            If conn.State <> ConnectionState.Open Then conn.Open()
            objCommand.ExecuteNonQuery()
            conn.Close()
            Global_InsertReturnSTATUS = True
        Catch ex As Exception
            locVer_isDatabaseConnected_ErrorMsg = Err.Description
            conn.Close()
            Global_InsertReturnSTATUS = False
        End Try

    End Function

    ''' <summary>
    ''' Same flow as Global_InsertReturnSTATUS. True means only that no exception was thrown, not
    ''' that any rows were affected.
    ''' </summary>
    Public Function Global_ExecuteNonQueryReturnSTATUS(ByVal LOCsqlStat_For_Insert As String) As Boolean
        Dim objCommand As New MySqlClient.MySqlCommand(LOCsqlStat_For_Insert, conn)

        Try
            If conn.State <> ConnectionState.Open Then conn.Open()
            objCommand.ExecuteNonQuery()
            conn.Close()
            Global_ExecuteNonQueryReturnSTATUS = True
        Catch ex As Exception
            locVer_isDatabaseConnected_ErrorMsg = Err.Description
            conn.Close()
            Global_ExecuteNonQueryReturnSTATUS = False
        End Try
    End Function

    ''' <summary>
    ''' Returns False if Close or Dispose throws, and in that case conn is not set to Nothing.
    ''' </summary>
    Public Function CloseClassConnection() As Boolean
        Try

            conn.Close()
            conn.Dispose()

            conn = Nothing
            CloseClassConnection = True
        Catch ex As Exception
            CloseClassConnection = False
        End Try


    End Function


    ''' <summary>
    ''' The affected-row count from ExecuteNonQuery is not read, so an UPDATE that matches no rows
    ''' still returns True.
    ''' </summary>
    Public Function Global_UpdateReturnSTATUS(ByVal LOCsqlStat_For_Update As String) As Boolean
        Dim objCommand As New MySqlClient.MySqlCommand(LOCsqlStat_For_Update, conn)
        Try
            If conn.State <> ConnectionState.Open Then conn.Open()
            objCommand.ExecuteNonQuery()
            conn.Close()
            Global_UpdateReturnSTATUS = True
        Catch ex As Exception
            locVer_isDatabaseConnected_ErrorMsg = Err.Description
            conn.Close()
            Global_UpdateReturnSTATUS = False
        End Try

    End Function

    Public Function Global_InsertReturnIDENTITY(ByVal LOCsqlStat_For_Insert As String, ByVal locsqlReturn As String) As Int32

        ' MySQL takes no RETURNING clause, so the statement runs as given whatever locsqlReturn
        ' names, and the new identity is the command's LastInsertedId.
        Dim objCommand As New MySqlClient.MySqlCommand(LOCsqlStat_For_Insert, conn)
        Try
            If conn.State <> ConnectionState.Open Then conn.Open()
            objCommand.ExecuteNonQuery()
            ' LastInsertedId is 64-bit. An identity above Int32.MaxValue makes Convert.ToInt32
            ' throw, which the Catch turns into a return of 0, the same value used for a failed
            ' statement.
            Global_InsertReturnIDENTITY = Convert.ToInt32(objCommand.LastInsertedId)
            conn.Close()
        Catch ex As Exception
            locVer_isDatabaseConnected_ErrorMsg = Err.Description
            conn.Close()
            Global_InsertReturnIDENTITY = 0
        End Try

    End Function

    ''' <summary>
    ''' Returns the first column of the first row passed through Val, so text such as "42abc" yields
    ''' 42. Val gives a Double, and the implicit conversion to Int64 uses banker's rounding, so 2.5
    ''' becomes 2 and 3.5 becomes 4. No rows, or a null value, returns 0.
    ''' </summary>
    Public Function GET_ValueFromTable_Number(ByVal loc_strSQL As String) As Int64
        Dim MyDataReader As MySqlDataReader
        Dim objCommand As New MySqlCommand
        Dim ret_value As Int64 = 0

        ' The Open and the ExecuteReader below sit outside the Try, so a connection or SQL error
        ' here reaches the caller as an exception instead of a 0.
        If conn.State <> ConnectionState.Open Then conn.Open()

        objCommand.Connection = conn
        objCommand.CommandText = loc_strSQL
        MyDataReader = objCommand.ExecuteReader

        Try
            ' Both branches leave on the first row, so any further rows are never read.
            While MyDataReader.Read()
                If Not IsDBNull(MyDataReader(0)) Then
                    ret_value = Val(MyDataReader(0))
                    MyDataReader.Close()
                    GET_ValueFromTable_Number = ret_value
                    Exit Function
                Else
                    ret_value = 0
                    MyDataReader.Close()
                    GET_ValueFromTable_Number = ret_value
                    Exit Function
                End If
            End While
            MyDataReader.Close()
            conn.Close()
            GET_ValueFromTable_Number = ret_value
        Catch ex As Exception
            conn.Close()
            MyDataReader.Close()
            GET_ValueFromTable_Number = 0
        End Try

    End Function

    ''' <summary>
    ''' Returns the first column of the first row as text. A null value or an empty result returns
    ''' loc_ReturnThisIfNull, while a failure to run the query returns the fixed error text below.
    ''' </summary>
    Public Function GET_ValueFromTable_String(ByVal loc_strSQL As String, ByVal loc_ReturnThisIfNull As String) As String
        Dim ret_value As String = loc_ReturnThisIfNull

        If conn.State <> ConnectionState.Open Then conn.Open()

        Dim objCommand As New MySqlCommand
        objCommand.Connection = conn
        objCommand.CommandText = loc_strSQL

        Dim MyDataReader As MySqlDataReader

        Try
            MyDataReader = objCommand.ExecuteReader()
        Catch ex As Exception
            ' This text is returned for any ExecuteReader exception, including syntax errors, so
            ' callers that need to tell failure from data must compare against this exact string.
            GET_ValueFromTable_String = "error-Table or view not found in DB!."
            Exit Function
        End Try

        Try

            While MyDataReader.Read()
                If Not IsDBNull(MyDataReader(0)) Then
                    ret_value = CStr(MyDataReader(0))
                    MyDataReader.Close()
                    conn.Close()
                    GET_ValueFromTable_String = ret_value
                    Exit Function
                Else
                    ret_value = loc_ReturnThisIfNull
                    MyDataReader.Close()
                    conn.Close()
                    GET_ValueFromTable_String = ret_value
                    Exit Function
                End If
            End While
            MyDataReader.Close()
            conn.Close()
            GET_ValueFromTable_String = loc_ReturnThisIfNull
        Catch ex As Exception
            MyDataReader.Close()
            conn.Close()
            GET_ValueFromTable_String = loc_ReturnThisIfNull
        End Try

    End Function

    ''' <summary>
    ''' Joins the first-column values of the rows with "@" in read order. For rows 3, 7, null, 9 the
    ''' result is "3@7".
    ''' </summary>
    Public Function GET_ValueFromTable_List_Numbers(ByVal loc_strSQL As String) As String
        Dim MyDataReader As MySqlDataReader
        Dim objCommand As New MySqlCommand
        Dim ret_value As String = ""


        If conn.State <> ConnectionState.Open Then conn.Open()

        objCommand.Connection = conn
        objCommand.CommandText = loc_strSQL

        Try
            ' A query that cannot run returns "", the same value as a query that returns no rows.
            MyDataReader = objCommand.ExecuteReader

        Catch ex As Exception
            GET_ValueFromTable_List_Numbers = ""
            Exit Function
        End Try


        Try
            Dim RowCount As Int32 = 0
            While MyDataReader.Read()
                If Not IsDBNull(MyDataReader(0)) Then
                    If ret_value = "" Then
                        ret_value = CStr(MyDataReader(0))
                    Else
                        ret_value = ret_value & "@" & MyDataReader(0)
                    End If
                    RowCount = RowCount + 1
                Else
                    ' A null value stops the read and returns the values collected so far.
                    MyDataReader.Close()
                    conn.Close()
                    GET_ValueFromTable_List_Numbers = ret_value
                    Exit Function
                End If
            End While
            MyDataReader.Close()
            conn.Close()
            GET_ValueFromTable_List_Numbers = ret_value
        Catch ex As Exception
            MyDataReader.Close()
            conn.Close()
            GET_ValueFromTable_List_Numbers = ret_value
        End Try

    End Function


    ''' <summary>
    ''' Every row is read, so the formatted value of the last row wins. The fallback from
    ''' CStr(Date.Now) uses the current culture's full date and time form rather than dd/MM/yyyy.
    ''' </summary>
    Public Function GET_ValueFromTable_Date(ByVal loc_strSQL As String, ByVal loc_ReturnNowIfNull As Boolean) As String
        Dim ret_value As String
        Dim MyDataReader As MySqlDataReader


        If loc_ReturnNowIfNull = True Then
            ret_value = CStr(Date.Now)
        Else
            ret_value = "01/01/1990"
        End If


        Dim objCommand As New MySqlCommand
        If conn.State <> ConnectionState.Open Then conn.Open()

        objCommand.Connection = conn
        objCommand.CommandText = loc_strSQL

        MyDataReader = objCommand.ExecuteReader

        Try
            While MyDataReader.Read()
                If Not IsDBNull(MyDataReader(0)) Then
                    ret_value = Format(Convert.ToDateTime(MyDataReader(0)), "dd/MM/yyyy")
                Else
                    ' A null in the last row resets the result to the fallback even if earlier
                    ' rows held dates.
                    If loc_ReturnNowIfNull = True Then
                        ret_value = CStr(Date.Now)
                    Else
                        ret_value = "01/01/1990"
                    End If

                End If
            End While

            conn.Close()

            GET_ValueFromTable_Date = ret_value
        Catch ex As Exception
            conn.Close()
            ' Any failure, including a value that cannot convert to DateTime, returns the current
            ' time text whatever loc_ReturnNowIfNull says.
            GET_ValueFromTable_Date = CStr(Date.Now)
        End Try


    End Function


    ''' <summary>
    ''' Like GET_ValueFromTable_Date, the last row wins and the value is formatted on a 24-hour
    ''' clock. The null and no-row fallback is CStr(Date.Now), which carries the date as well as the
    ''' time.
    ''' </summary>
    Public Function GET_ValueFromTable_Time(ByVal loc_strSQL As String) As String
        Dim MyDataReader As MySqlDataReader
        Dim objCommand As New MySqlCommand
        Dim ret_value As String = CStr(Date.Now)


        If conn.State <> ConnectionState.Open Then conn.Open()

        objCommand.Connection = conn
        objCommand.CommandText = loc_strSQL
        MyDataReader = objCommand.ExecuteReader

        Try
            While MyDataReader.Read()
                If Not IsDBNull(MyDataReader(0)) Then
                    ret_value = Format(Convert.ToDateTime(MyDataReader(0)), "HH:mm:ss")
                Else
                    ret_value = CStr(Date.Now)
                End If
            End While
            conn.Close()

            GET_ValueFromTable_Time = ret_value
        Catch ex As Exception
            conn.Close()
            GET_ValueFromTable_Time = CStr(Date.Now)
        End Try

    End Function


    ''' <summary>
    ''' True means only that the DELETE ran without an exception; deleting zero rows still returns
    ''' True.
    ''' </summary>
    Public Function Global_DeleteReturnTrueFalse(ByVal LOCsqlStat_For_Delete As String) As Boolean
        Dim objCommand As New MySqlClient.MySqlCommand(LOCsqlStat_For_Delete, conn)
        Try
            If conn.State <> ConnectionState.Open Then conn.Open()
            objCommand.ExecuteNonQuery()
            conn.Close()
            Global_DeleteReturnTrueFalse = True
        Catch ex As Exception
            locVer_isDatabaseConnected_ErrorMsg = Err.Description
            conn.Close()
            Global_DeleteReturnTrueFalse = False
        End Try

    End Function


    ''' <summary>
    ''' Null values are skipped rather than ending the read. Each value is trimmed, and the
    ''' separator is a comma when loc_Spliter is empty. For rows " a", null, "b " with "|" the
    ''' result is "a|b".
    ''' </summary>
    Public Function GET_ValueFromTable_String_FromLoop(ByVal loc_strSQL As String, ByVal loc_ReturnThisIfNull As String, Optional ByVal loc_Spliter As String = "") As String
        '---RUN Return a list of string values from the Query
        Dim MyDataReader As MySqlDataReader
        Dim ret_value As String = ""
        Dim objCommand As New MySqlCommand

        If conn.State <> ConnectionState.Open Then conn.Open()

        objCommand.Connection = conn
        objCommand.CommandText = loc_strSQL

        Try
            MyDataReader = objCommand.ExecuteReader
        Catch ex As Exception
            GET_ValueFromTable_String_FromLoop = "error-Table or view not found in DB!."
            Exit Function
        End Try

        Try
            While MyDataReader.Read()

                If Not IsDBNull(MyDataReader(0)) Then
                    ' A value that trims to "" leaves ret_value empty, so the next value is taken
                    ' as the first one and gets no leading separator. For example, rows "" and "x"
                    ' give "x".
                    If ret_value = "" Then
                        ret_value = Trim(CStr(MyDataReader(0)))
                    Else

                        If loc_Spliter = "" Then
                            ret_value = ret_value & "," & Trim(CStr(MyDataReader(0)))
                        Else
                            ret_value = ret_value & loc_Spliter & Trim(CStr(MyDataReader(0)))
                        End If

                    End If
                End If

            End While

            MyDataReader.Close()
            conn.Close()

            ' When there are no rows, or every value was null or blank, the caller's fallback is
            ' returned instead of "".
            If ret_value = "" Then
                GET_ValueFromTable_String_FromLoop = loc_ReturnThisIfNull
                Exit Function
            End If

            GET_ValueFromTable_String_FromLoop = ret_value
        Catch ex As Exception
            MyDataReader.Close()
            conn.Close()
            GET_ValueFromTable_String_FromLoop = loc_ReturnThisIfNull
        End Try


    End Function

    ''' <summary>
    ''' Returns True when the given statement executes at all, so the SQL text decides which table
    ''' is probed. The reader is closed at once, but the connection is left open for the next call.
    ''' </summary>
    Public Function GET_isTableExist(ByVal loc_strSQL As String) As Boolean
        Dim objCommand As New MySqlCommand
        ' Cleared first so that after a True result isConnOpen_ErrorMsg reads "" and after a False
        ' result it holds this probe's error.
        locVer_isDatabaseConnected_ErrorMsg = ""

        objCommand.Connection = conn
        objCommand.CommandText = loc_strSQL

        Try
            If conn.State <> ConnectionState.Open Then conn.Open()
            objCommand.ExecuteReader().Close()
        Catch ex As Exception
            locVer_isDatabaseConnected_ErrorMsg = Err.Description
            GET_isTableExist = False
            Exit Function
        End Try

        GET_isTableExist = True


    End Function

End Class
