Imports System.Data.OleDb

''' <summary>
''' Wraps one OleDbConnection that is opened in the constructor. Most methods close it when they
''' finish, and every method opens it again when it is not open.
''' </summary>
Public Class DatabaseClass_OLE

#Region " CLASS NOTES - STATS - etc "
    '---------------------------------------------------------------------------------------------------
    'CLASS NOTES - STATS - etc
    '----------------------------------------------------
    'any open connection should be manually closed and code can`t close it automatically - connection persists.....
    'if you open a connection you need to close it before program exits otherwise it will persist for a time
    'http://msdn.microsoft.com/en-us/library/vstudio/system.data.sqlclient.sqlconnection_pooling%28v=vs.100%29.aspx?cs-save-lang=1&cs-lang=vb#code-snippet-2
    'SqlConnection.ClearPool (New Connection(...)) synchronously clears the connection pool associated with the connection string connectionString.
    'ClearPool clears that connection pool associated with connectionString; other 
    'connection pools are not cleared. To completely clear the pool, call ClearPool once for every different connection string used 
    'TO COMPLETELY CLEAR THE POOL, CALL CLEARPOOL ONCE FOR EVERY DIFFERENT CONNECTION STRING USED.
    '----------------------------------------------------
    '---------------------------------------------------------------------------------------------------
#End Region

#Region " Locals "
    Protected SQLConnect As String
    Protected conn As New Data.OleDb.OleDbConnection
    Private locVer_isDatabaseConnected As Boolean
    Private locVer_isDatabaseConnected_ErrorMsg As String
    Public connectionSetring_4ole As String
    Public connectionSetring_4sqlDataSource As String

    Private strSQL As String
#End Region

#Region " ReadOnly Properties "
    ''' <summary>
    ''' Reports only the result of the Open in the constructor; closes done by the methods below
    ''' never change it. Assigning to it does nothing.
    ''' </summary>
    Property isConnOpen() As Boolean
        Get
            isConnOpen = locVer_isDatabaseConnected
        End Get
        Set(ByVal value As Boolean)
            'do nothing
        End Set
    End Property
    ''' <summary>
    ''' Holds the last error text from the constructor, the insert, update, delete and non-query
    ''' methods, the identity insert and GET_isTableExist; the other methods leave it unchanged.
    ''' Assigning to it does nothing.
    ''' </summary>
    Property isConnOpen_ErrorMsg() As String
        Get
            isConnOpen_ErrorMsg = locVer_isDatabaseConnected_ErrorMsg
        End Get
        Set(ByVal value As String)
            'do nothing
        End Set
    End Property
#End Region

#Region " CLASS-CONSTRUCTOR(SUB NEW) "
    Public Sub New(ByVal LOC_ConnectionName As String)
        SQLConnect = LOC_ConnectionName
        conn.ConnectionString = SQLConnect 'set the connection string to the database
        Try
            conn.Close()
        Catch ex As Exception
            locVer_isDatabaseConnected_ErrorMsg = Err.Description
        End Try
        Try
            conn.Open()
            locVer_isDatabaseConnected = True
        Catch ex As Exception
            ' A failed Open is not rethrown, so callers have to check isConnOpen and
            ' isConnOpen_ErrorMsg.
            locVer_isDatabaseConnected_ErrorMsg = Err.Description
            locVer_isDatabaseConnected = False
        End Try
    End Sub

#End Region

#Region " class Methodes + Functions "
    Function Global_InsertReturnSTATUS(ByVal LOCsqlStat_For_Insert As String) As Boolean
        'RETURN TRUE IF INSERT-OK
        Dim loc_Command As Data.OleDb.OleDbCommand
        ' This opens conn when it is not open, and it closes conn on both paths.
        loc_Command = New Data.OleDb.OleDbCommand(LOCsqlStat_For_Insert, conn)
        Try
            If conn.State <> ConnectionState.Open Then
                conn.Open()
            End If
            loc_Command.ExecuteNonQuery()
            conn.Close()
            Return True
        Catch ex As Exception
            locVer_isDatabaseConnected_ErrorMsg = Err.Description
            conn.Close()
            Return False
        End Try
    End Function

    Function Global_ExecuteNonQueryReturnSTATUS(ByVal LOCsqlStat_For_Insert As String) As Boolean
        'RETURN TRUE IF INSERT-OK
        Dim loc_Command As Data.OleDb.OleDbCommand
        ' Same open/close rule as Global_InsertReturnSTATUS.
        loc_Command = New Data.OleDb.OleDbCommand(LOCsqlStat_For_Insert, conn)
        Try
            If conn.State <> ConnectionState.Open Then
                conn.Open()
            End If
            loc_Command.ExecuteNonQuery()
            conn.Close()
            Return True
        Catch ex As Exception
            locVer_isDatabaseConnected_ErrorMsg = Err.Description
            conn.Close()
            Return False
        End Try
    End Function

    Public Function CloseClassConnection() As Boolean
        Try
            conn.Close() 'try extra close
            conn.Dispose()
            ' After this the instance can't be reused, because every method dereferences conn.
            conn = Nothing 'set connection-class to nothiong IMPORTANT: thus we can remove all-slotes (used connections) in DB from "running list"(sessions in DB) GOOD IDEA!
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function Global_UpdateReturnSTATUS(ByVal LOCsqlStat_For_Update As String) As Boolean
        'return TRUE IF INSERT-OK
        Dim loc_Command As Data.OleDb.OleDbCommand
        ' Same open/close rule as Global_InsertReturnSTATUS.
        loc_Command = New Data.OleDb.OleDbCommand(LOCsqlStat_For_Update, conn)
        Try
            If conn.State <> ConnectionState.Open Then
                conn.Open()
            End If
            loc_Command.ExecuteNonQuery()
            conn.Close()
            Return True
        Catch ex As Exception
            locVer_isDatabaseConnected_ErrorMsg = Err.Description
            conn.Close()
            Return False
        End Try
    End Function

    Public Function Global_InsertReturnIDENTITY(ByVal LOCsqlStat_For_Insert As String, ByVal locsqlReturn As String) As Integer
        'locsqlReturn = The column name of the identity or primary key , you ANT to return....
        'returns the primary key id after insert.
        'will return 0 if failed for some reason
        '--------------------------------------------------------
        Dim iReturn As Integer
        If locsqlReturn <> "" Then
            ' Example: "INSERT INTO t (a) VALUES (1)" with "ID" becomes "INSERT INTO t (a) VALUES
            ' (1) RETURNING ID INTO :id", so the provider must accept that syntax. With an empty
            ' column name the parameter is still added.
            LOCsqlStat_For_Insert = LOCsqlStat_For_Insert & " RETURNING " & locsqlReturn & " INTO :id"
        End If

        Dim cmd As Data.OleDb.OleDbCommand
        cmd = New Data.OleDb.OleDbCommand(LOCsqlStat_For_Insert, conn)
        Try
            If conn.State <> ConnectionState.Open Then
                conn.Open()
            End If
            Dim pNewID As New Data.OleDb.OleDbParameter()
            pNewID.ParameterName = "id"
            pNewID.OleDbType = Data.OleDb.OleDbType.Integer
            pNewID.Direction = Data.ParameterDirection.Output
            cmd.Parameters.Add(pNewID)
            cmd.ExecuteNonQuery()

            ' The value is read back by the name "id". A DBNull value makes Convert.ToInt32 throw,
            ' which lands in the Catch and gives 0. Since 0 also means failure, a real key of 0
            ' can't be told apart from an error.
            iReturn = Convert.ToInt32(cmd.Parameters("id").Value)
            conn.Close()
        Catch ex As Exception
            locVer_isDatabaseConnected_ErrorMsg = Err.Description
            conn.Close()
            iReturn = 0
        End Try
        Return iReturn
    End Function

    Function GET_ValueFromTable_Number(ByVal loc_strSQL As String) As Long
        'MAKE SURE you pass in one field that is cast technically into a long or a number
        GET_ValueFromTable_Number = 0
        Dim reader As OleDbDataReader
        Dim oleCmd As OleDbCommand
        oleCmd = New OleDbCommand
        oleCmd.Connection = conn
        oleCmd.CommandText = loc_strSQL

        ' This is outside the Try, so a failing query throws to the caller.
        If conn.State <> ConnectionState.Open Then
            conn.Open()
        End If
        reader = oleCmd.ExecuteReader
        Try
            While reader.Read()
                If Not IsDBNull(reader.Item(0)) Then
                    ' Val reads the leading number with a period as the decimal mark ("12abc"
                    ' gives 12, "abc" gives 0). Its Double is rounded into the Long, so "3.7"
                    ' gives 4.
                    GET_ValueFromTable_Number = Val(reader.Item(0))
                    ' Only the reader is closed on the two first-row returns; conn stays open.
                    reader.Close()
                    Return GET_ValueFromTable_Number
                Else
                    GET_ValueFromTable_Number = 0
                    reader.Close()
                    Return GET_ValueFromTable_Number
                End If
            End While
            reader.Close()
            conn.Close()
            Return GET_ValueFromTable_Number
        Catch ex As Exception
            conn.Close()
            reader.Close()
            Return 0
        End Try
    End Function

    Function GET_ValueFromTable_String(ByVal loc_strSQL As String, ByVal loc_ReturnThisIfNull As String) As String
        GET_ValueFromTable_String = loc_ReturnThisIfNull
        If conn.State <> ConnectionState.Open Then
            conn.Open()
        End If
        Dim reader As OleDbDataReader
        Dim oleCmd As OleDbCommand
        oleCmd = New OleDbCommand
        oleCmd.Connection = conn
        oleCmd.CommandText = loc_strSQL
        Try
            reader = oleCmd.ExecuteReader
        Catch ex As Exception
            ' The caller gets this fixed text, not loc_ReturnThisIfNull, and conn is left open.
            Return "error-Table or view not found in DB!."
        End Try

        Try
            While reader.Read()
                If Not IsDBNull(reader.Item(0)) Then
                    ' Only the first row decides the result; later rows are never read.
                    GET_ValueFromTable_String = reader.Item(0)
                    reader.Close()
                    conn.Close()
                    Return GET_ValueFromTable_String
                Else
                    GET_ValueFromTable_String = loc_ReturnThisIfNull
                    reader.Close()
                    conn.Close()
                    Return GET_ValueFromTable_String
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


    '-----------------------------------------------------------------------------
    Function GET_ValueFromTable_List_Numbers(ByVal loc_strSQL As String) As String
        'MAKE SURE you pass in one field that is cast technically into a long or a number
        'THIS WILL RETURN SEPARATED BY @ since you cant tell what record of many you may want...ie? ids!
        'only returns when failed ""
        Dim loc_Return As String
        loc_Return = ""

        If conn.State <> ConnectionState.Open Then
            conn.Open()
        End If
        Dim reader As OleDbDataReader
        Dim oleCmd As OleDbCommand
        oleCmd = New OleDbCommand
        oleCmd.Connection = conn
        oleCmd.CommandText = loc_strSQL
        Try
            reader = oleCmd.ExecuteReader
        Catch ex As Exception
            Return ""
        End Try

        Try
            Dim counter As Integer
            counter = 0

            While reader.Read()
                If Not IsDBNull(reader.Item(0)) Then
                    If loc_Return = "" Then
                        loc_Return = reader.Item(0)
                    Else
                        ' Example: rows 5, 7, 9 give "5@7@9".
                        loc_Return = loc_Return & "@" & reader.Item(0)
                    End If
                    counter = counter + 1
                Else
                    ' A DBNull row ends the list here and returns what was gathered so far.
                    reader.Close()
                    conn.Close()
                    Return loc_Return 'exit the entire function now
                End If
            End While
            reader.Close()
            conn.Close()
            Return loc_Return
        Catch ex As Exception
            reader.Close()
            conn.Close()
            Return loc_Return 'exit the entire function now
        End Try
    End Function

    Function GET_ValueFromTable_Date(ByVal loc_strSQL As String, ByVal loc_ReturnNowIfNull As Boolean) As String
        'returns first filed from first record only only Date value   dd/MM/yyyy
        'need sql statement to extract just one record with one field for the wanted result????
        'should be date field in table when calling the function as this will convert to string on exit????
        'only returns a date dd/MM/yyyy
        If loc_ReturnNowIfNull = True Then
            ' Date.Now turned into a string follows the current culture and includes the time, so
            ' it is not in the dd/MM/yyyy shape.
            GET_ValueFromTable_Date = (Date.Now)
        Else
            GET_ValueFromTable_Date = "01/01/1990"
        End If
        Dim reader As OleDbDataReader
        Dim oleCmd As OleDbCommand
        oleCmd = New OleDbCommand
        oleCmd.Connection = conn
        oleCmd.CommandText = loc_strSQL
        ' This is outside the Try, so a failing query throws to the caller. The reader is never
        ' closed.
        If conn.State <> ConnectionState.Open Then
            conn.Open()
        End If
        reader = oleCmd.ExecuteReader
        Try
            ' Every row overwrites the result, so the last row wins, not the first.
            While reader.Read()
                If Not IsDBNull(reader.Item(0)) Then
                    ' In a .NET format string "/" is the culture's date separator, so some
                    ' cultures give dots or dashes instead of slashes.
                    GET_ValueFromTable_Date = Format(Convert.ToDateTime(reader.Item(0)), "dd/MM/yyyy")
                Else
                    If loc_ReturnNowIfNull = True Then
                        GET_ValueFromTable_Date = (Date.Now)
                    Else
                        GET_ValueFromTable_Date = "01/01/1990"
                    End If
                End If
            End While
            conn.Close()
        Catch ex As Exception
            conn.Close()
            GET_ValueFromTable_Date = (Date.Now)
        End Try
    End Function

    Function GET_ValueFromTable_Time(ByVal loc_strSQL As String) As String
        'only one value from the first record, and returns a string
        'returns only time   HH:mm:ss
        'MAKE SURE you pass in one field that is cast technically into text so not to lose formating!

        GET_ValueFromTable_Time = (Date.Now)
        Dim reader As OleDbDataReader
        Dim oleCmd As OleDbCommand
        oleCmd = New OleDbCommand
        oleCmd.Connection = conn
        oleCmd.CommandText = loc_strSQL
        ' This is outside the Try, so a failing query throws to the caller. The reader is never
        ' closed.
        If conn.State <> ConnectionState.Open Then
            conn.Open()
        End If
        reader = oleCmd.ExecuteReader
        Try
            While reader.Read()
                If Not IsDBNull(reader.Item(0)) Then
                    ' Text that can't be parsed as a date under the current culture throws and
                    ' falls to the Catch, giving Date.Now. In the format ":" is the culture's time
                    ' separator. Every row overwrites the result, so the last row wins.
                    GET_ValueFromTable_Time = Format(Convert.ToDateTime(reader.Item(0)), "HH:mm:ss")
                Else
                    GET_ValueFromTable_Time = (Date.Now)
                End If
            End While
            conn.Close()
        Catch ex As Exception
            conn.Close()
            GET_ValueFromTable_Time = (Date.Now)
        End Try
    End Function

    Function Global_DeleteReturnTrueFalse(ByVal LOCsqlStat_For_Delete As String) As Boolean
        'return TRUE IF DELETE-OK
        Dim loc_Command As Data.OleDb.OleDbCommand
        loc_Command = New Data.OleDb.OleDbCommand(LOCsqlStat_For_Delete, conn)
        Try
            If conn.State <> ConnectionState.Open Then
                conn.Open()
            End If
            loc_Command.ExecuteNonQuery()
            conn.Close()
            Return True
        Catch ex As Exception
            locVer_isDatabaseConnected_ErrorMsg = Err.Description
            conn.Close()
            Return False
        End Try
    End Function

    Function GET_ValueFromTable_String_FromLoop(ByVal loc_strSQL As String, ByVal loc_ReturnThisIfNull As String, Optional loc_Spliter As String = "") As String
        'pass in the sql-query  and get back a string SEPARATED BY a comma, or by loc_Spliter if given
        'function will return all records/value for that field
        'only one field value from the record
        'MAKE SURE you pass in one field thst is cast technically into text so not to lose formating!
        'if record not found return a specified "return value" that you pass in!
        Dim loc_Return As String
        loc_Return = ""
        If conn.State <> ConnectionState.Open Then
            conn.Open()
        End If
        Dim reader As OleDbDataReader
        Dim oleCmd As OleDbCommand
        oleCmd = New OleDbCommand
        oleCmd.Connection = conn
        oleCmd.CommandText = loc_strSQL

        Try
            reader = oleCmd.ExecuteReader
        Catch ex As Exception
            ' Same fixed error text as GET_ValueFromTable_String, not loc_ReturnThisIfNull.
            Return "error-Table or view not found in DB!."
        End Try

        Try
            While reader.Read()
                ' DBNull rows are skipped here, whereas GET_ValueFromTable_List_Numbers stops at
                ' the first one.
                If Not IsDBNull(reader.Item(0)) Then
                    If loc_Return = "" Then
                        ' A value that trims to "" while the result is still empty is dropped
                        ' without a separator.
                        loc_Return = Trim(reader.Item(0))
                    Else
                        If loc_Spliter = "" Then
                            ' Example: "a", "b" give "a,b"; with loc_Spliter "|" they give "a|b".
                            loc_Return = loc_Return & "," & Trim(reader.Item(0))
                        Else
                            loc_Return = loc_Return & loc_Spliter & Trim(reader.Item(0))
                        End If
                    End If
                End If
            End While
            reader.Close()
            conn.Close()
            If loc_Return = "" Then
                Return loc_ReturnThisIfNull
            End If
            GET_ValueFromTable_String_FromLoop = loc_Return
        Catch ex As Exception
            reader.Close()
            conn.Close()
            GET_ValueFromTable_String_FromLoop = loc_ReturnThisIfNull
        End Try
    End Function

    Function GET_isTableExist(ByVal loc_strSQL As String) As Boolean
        'pass in a sql like : SELECT * FROM db_DAILY_STATS_NEW WHERE ID=1 oe any TABLE NAME !
        '------------------------------------------------------
        'returns "true" if found/exist or false if NOT (not found)
        locVer_isDatabaseConnected_ErrorMsg = ""

        Dim oleCmd As OleDbCommand
        oleCmd = New OleDbCommand
        oleCmd.Connection = conn
        oleCmd.CommandText = loc_strSQL
        Try
            ' Any exception counts as "table missing", including a failed open of conn.
            If conn.State <> ConnectionState.Open Then
                conn.Open()
            End If
            oleCmd.ExecuteReader().Close()
        Catch ex As Exception
            'basically any error means table not exist or eror....
            locVer_isDatabaseConnected_ErrorMsg = Err.Description
            Return False
        End Try
        Return True
    End Function

#End Region

End Class
