Imports System.Data.OleDb
''' <summary>
''' Syncs one source table to one target table, with up to ten mapped fields.
''' </summary>
Public Class MainService

    ''' <summary>
    ''' Guards against overlapping runs. loopTimer_Tick sets it True before a run, and
    ''' DoProcessSetDataFromSource01 or the tick's Catch sets it back to False. A tick that finds it
    ''' True does nothing, so a run that lasts longer than the timer interval makes later ticks skip
    ''' instead of starting a second run over the same shared arrays.
    ''' </summary>
    Dim isSyncout_DB01_Started As Boolean

    ''' <summary>
    ''' Type picks the branch in SetDataFromSource01 and doInsertNow_TargetDB_01 by exact text:
    ''' ORACLE, SQL SERVER, MYSQL, POSTGRESQL or ACTIVE DIRECTORY (LDAP). loadConfigFileValues fills
    ''' every source setting here once from the "Source Database 01" section of config.ini, and
    ''' nothing rereads them while the service runs.
    ''' </summary>
    Dim global_SourceDB_01_Type As String = ""
    Dim global_SourceDB_01_Server As String = ""
    ''' <summary>
    ''' Kept as text and only ever joined into a connection string. No numeric check is made, so a
    ''' value such as "abc" reaches the driver unchanged and the open fails there.
    ''' </summary>
    Dim global_SourceDB_01_PortNumber As String = ""
    Dim global_SourceDB_01_Username As String = ""
    ''' <summary>
    ''' Holds the decrypted password after loadConfigFileValues, or the raw config.ini text if
    ''' decryption threw.
    ''' </summary>
    Dim global_SourceDB_01_Password As String = ""
    Dim global_SourceDB_01_DatabaseName As String = ""
    ''' <summary>
    ''' Joined as written into both the COUNT(*) check and the batch SELECT, so any schema prefix or
    ''' quoting in the setting is sent to the database exactly as written.
    ''' </summary>
    Dim global_SourceDB_01_TableName As String = ""
    ''' <summary>
    ''' Read only by the MYSQL and POSTGRESQL source connection strings, and added there only when
    ''' it is non-blank after Trim.
    ''' </summary>
    Dim global_SourceDB_01_CharSet As String = ""
    ''' <summary>
    ''' This column is selected first, compared with &gt; against the saved sequence and used in
    ''' ORDER BY. Its value for each row goes to tmp_FieldName_00, and the insert step turns that
    ''' text into a Long with CLng(Val(...)). The column is therefore expected to hold numbers that
    ''' grow with each new row.
    ''' </summary>
    Dim global_SourceDB_01_SequenceField As String = ""
    ''' <summary>
    ''' Kept as the text read from config.ini; every use goes through Val.
    ''' </summary>
    Dim global_SourceDB_01_LastSequence As String = ""
    ''' <summary>
    ''' Checked on every tick before any other work. It is True only when config.ini's Active key
    ''' reads as 1 through Val.
    ''' </summary>
    Dim global_SourceDB_01_Active As Boolean = False
    ''' <summary>
    ''' Source column names for slots 01 to 10, read from "Source Database 01 Fields". Slot 01 gates
    ''' the whole read: when it is blank, no row is kept. The other blank slots are simply left out
    ''' of the SELECT list.
    ''' </summary>
    Dim global_SourceDB_01_FieldName_01 As String = ""
    Dim global_SourceDB_01_FieldName_02 As String = ""
    Dim global_SourceDB_01_FieldName_03 As String = ""
    Dim global_SourceDB_01_FieldName_04 As String = ""
    Dim global_SourceDB_01_FieldName_05 As String = ""
    Dim global_SourceDB_01_FieldName_06 As String = ""
    Dim global_SourceDB_01_FieldName_07 As String = ""
    Dim global_SourceDB_01_FieldName_08 As String = ""
    Dim global_SourceDB_01_FieldName_09 As String = ""
    Dim global_SourceDB_01_FieldName_10 As String = ""

    ''' <summary>
    ''' Target settings read from "Target Database 01". doInsertNow_TargetDB_01 checks them again
    ''' for every row, so a missing required value makes the first row of each batch fail and the
    ''' batch stop there.
    ''' </summary>
    Dim global_TargetDB_01_Type As String = ""
    Dim global_TargetDB_01_Server As String = ""
    Dim global_TargetDB_01_PortNumber As String = ""
    Dim global_TargetDB_01_Username As String = ""
    Dim global_TargetDB_01_Password As String = ""
    Dim global_TargetDB_01_DatabaseName As String = ""
    ''' <summary>
    ''' Required by doInsertNow_TargetDB_01. It is joined into the COUNT(*) existence check and the
    ''' INSERT exactly as written.
    ''' </summary>
    Dim global_TargetDB_01_TableName As String = ""
    ''' <summary>
    ''' Used the same way as the source CharSet: only by the MYSQL and POSTGRESQL target connection
    ''' strings, and only when non-blank.
    ''' </summary>
    Dim global_TargetDB_01_CharSet As String = ""
    ''' <summary>
    ''' When True, each row is first looked up in the target by all mapped values and is not
    ''' inserted if found.
    ''' </summary>
    Dim global_TargetDB_01_Skipifexists As Boolean
    ''' <summary>
    ''' Target column names. Slot NN receives the value read from source slot NN. A blank target
    ''' slot is dropped from the column list, the VALUES list and the WHERE text alike, which keeps
    ''' the three lists in step.
    ''' </summary>
    Dim global_TargetDB_01_FieldName_01 As String = ""
    Dim global_TargetDB_01_FieldName_02 As String = ""
    Dim global_TargetDB_01_FieldName_03 As String = ""
    Dim global_TargetDB_01_FieldName_04 As String = ""
    Dim global_TargetDB_01_FieldName_05 As String = ""
    Dim global_TargetDB_01_FieldName_06 As String = ""
    Dim global_TargetDB_01_FieldName_07 As String = ""
    Dim global_TargetDB_01_FieldName_08 As String = ""
    Dim global_TargetDB_01_FieldName_09 As String = ""
    Dim global_TargetDB_01_FieldName_10 As String = ""

    ''' <summary>
    ''' Slot 00 holds the sequence value and slots 01 to 10 hold source fields 01 to 10. The array
    ''' index is the row's position in the current batch. Declared with bound -1, so each array
    ''' starts with length 0.
    ''' </summary>
    Dim tmp_FieldName_00(-1) As String
    ''' <summary>
    ''' The read loop grows all eleven arrays together, one row at a time. For any index below the
    ''' batch length, every array therefore has a slot, and the insert helpers index them all with
    ''' the same row number.
    ''' </summary>
    Dim tmp_FieldName_01(-1) As String
    Dim tmp_FieldName_02(-1) As String
    Dim tmp_FieldName_03(-1) As String
    Dim tmp_FieldName_04(-1) As String
    Dim tmp_FieldName_05(-1) As String
    Dim tmp_FieldName_06(-1) As String
    Dim tmp_FieldName_07(-1) As String
    Dim tmp_FieldName_08(-1) As String
    Dim tmp_FieldName_09(-1) As String
    Dim tmp_FieldName_10(-1) As String

    ''' <summary>
    ''' Loads config.ini once and starts the repeating timer that drives each sync run.
    ''' </summary>
    Protected Overrides Sub OnStart(ByVal args() As String)
        ' Only this local variable refers to the timer. OnStop does not reach it, so stopping the
        ' service does not disable it from there.
        Dim loopTimer As Timers.Timer

        ' With status 999 no key is changed. The call only loads config.ini and saves it back, and
        ' it returns False if the file is missing.
        actionsOnConfigFile_UpdateSEQ(999)

        ' On a load failure the service waits 10 seconds and still starts the timer. Active is
        ' read near the end of loading, so a failure before that point leaves it False and every
        ' tick does nothing.
        If loadConfigFileValues() = False Then
            ' The sleep blocks OnStart itself. When loading fails, the service takes at least ten
            ' seconds to report that it has started.
            Threading.Thread.Sleep(10000)
        End If

        ' Timers.Timer rejects an Interval of zero or less with an ArgumentException. Such a
        ' SyncOUT_Interval value makes OnStart throw before the handler is attached and before the
        ' timer is enabled.
        loopTimer = New Timers.Timer
        ' Interval is in milliseconds, taken from application settings; 60000 means one minute.
        ' Elapsed keeps firing because AutoReset defaults to True.
        loopTimer.Interval = My.Settings.SyncOUT_Interval
        ' Elapsed is raised on a thread-pool thread. A run started from it does not hold up the
        ' service's own thread, and it can still be running when the next interval passes;
        ' isSyncout_DB01_Started is what makes those later ticks do nothing.
        AddHandler loopTimer.Elapsed, AddressOf loopTimer_Tick
        ' Enabling starts the first interval, so the first sync runs one full interval after
        ' OnStart, not at once.
        loopTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' Stopping does no work here. A run in progress is neither waited for nor cancelled, and the
    ''' timer created in OnStart is not disabled.
    ''' </summary>
    Protected Overrides Sub OnStop()
    End Sub

    ''' <summary>
    ''' Runs one sync per tick, only when the source is marked Active. Errors that reach here are
    ''' logged.
    ''' </summary>
    Private Sub loopTimer_Tick(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)

        ' Settings, including Active, are read only in OnStart, so edits to config.ini take effect
        ' after a restart. The Last Sequence key is rewritten after each batch that moves it
        ' forward, which replaces a manual edit made while the service runs.
        If global_SourceDB_01_Active = True Then

            Try
                ' Read here and set to True two lines below. Until the run clears it, later ticks
                ' fall straight through this If.
                If isSyncout_DB01_Started = False Then
                    ' The shared arrays are cleared before every run so the previous batch is not
                    ' inserted again. Array.Clear keeps each array's length and sets every slot to
                    ' Nothing.
                    doClearReadArray()
                    ' This must stay after doClearReadArray, because that method sets the flag to
                    ' False as its first step and would otherwise undo this line.
                    isSyncout_DB01_Started = True
                    ' Runs synchronously on this timer thread. The read, the one-second pause,
                    ' every insert and the config.ini update all finish before the call returns.
                    DoProcessSetDataFromSource01()
                End If
            Catch ex As Exception
                Try
                    ' DoProcessSetDataFromSource01 swallows exceptions from the run itself. An
                    ' exception logged here therefore comes from doClearReadArray or the lines
                    ' around the call.
                    actionsLogFile("SYNCOUT", ex.Message)
                Catch ex2 As Exception
                    ' If even logging fails, this timer thread waits ten seconds before the flag
                    ' below is released.
                    Threading.Thread.Sleep(10000)
                End Try

                ' Releasing the flag lets the next tick start a new run. Without this line, every
                ' later tick would skip after the first exception.
                isSyncout_DB01_Started = False
            End Try

        End If

    End Sub


    ''' <summary>
    ''' Resets the shared batch arrays before a run.
    ''' </summary>
    Private Sub doClearReadArray()
        '## CLEAR ALL ARRAYS VALUES ##
        isSyncout_DB01_Started = False
        ' Clear keeps each array's length. After a 1000-row batch, every array still has 1000
        ' slots, all Nothing. The next read loop resizes them starting from index 0, and the
        ' insert loop treats Nothing in slot 00 as the end of the batch.
        Array.Clear(tmp_FieldName_00, 0, tmp_FieldName_00.Length)
        Array.Clear(tmp_FieldName_01, 0, tmp_FieldName_01.Length)
        Array.Clear(tmp_FieldName_02, 0, tmp_FieldName_02.Length)
        Array.Clear(tmp_FieldName_03, 0, tmp_FieldName_03.Length)
        Array.Clear(tmp_FieldName_04, 0, tmp_FieldName_04.Length)
        Array.Clear(tmp_FieldName_05, 0, tmp_FieldName_05.Length)
        Array.Clear(tmp_FieldName_06, 0, tmp_FieldName_06.Length)
        Array.Clear(tmp_FieldName_07, 0, tmp_FieldName_07.Length)
        Array.Clear(tmp_FieldName_08, 0, tmp_FieldName_08.Length)
        Array.Clear(tmp_FieldName_09, 0, tmp_FieldName_09.Length)
        Array.Clear(tmp_FieldName_10, 0, tmp_FieldName_10.Length)
        '## CLEAR ALL ARRAYS VALUES ##
    End Sub

    '## DO SYNCOUT FROM DB 01 ##
    Private Function DoProcessSetDataFromSource01() As Boolean
        ' Exceptions from the run are discarded and True is returned whatever happens. The result
        ' of SetDataFromSource01 is not used.
        Try
            ' SetDataFromSource01 catches and logs most errors itself. This Catch is a last layer
            ' that discards anything still thrown, with no log entry.
            SetDataFromSource01()
        Catch ex As Exception

        End Try
        ' Reset after the Try, so the flag is released whether the run finished, returned early or
        ' threw.
        isSyncout_DB01_Started = False
        ' loopTimer_Tick never reads this result.
        Return True
    End Function

    '## READ FROM SOURCE DB 01 ##
    Private Function SetDataFromSource01() As Boolean
        ' Marks the start of the whole run; used for the total time in the finish log line.
        Dim StartDateTime As Date = Date.Now()

        ' Logged before the settings are checked, so a run that stops on a missing setting leaves
        ' only this line.
        actionsLogFile("SYNCOUT", " >> # PROCESS - Started")

        ' Type, Server, Username and Password are required for every type. Port Number and
        ' Database are required only for ORACLE, SQL SERVER, MYSQL and POSTGRESQL. Each missing
        ' value returns False with no log entry.
        If Trim(global_SourceDB_01_Type) = "" Then
            ' Early returns here come after the Started log line and before any connection is
            ' made. DoProcessSetDataFromSource01 discards the False result, so in the log this
            ' shows only as a Started line with no Finished line after it.
            Return False
        End If

        If Trim(global_SourceDB_01_Server) = "" Then
            Return False
        End If

        If Trim(global_SourceDB_01_PortNumber) = "" Then
            ' The blank test trims Type, but this Select compares the untrimmed text. " ORACLE"
            ' with a leading space passes the blank test, matches no Case here or in the main
            ' Select below, and the run ends with True having read nothing.
            Select Case global_SourceDB_01_Type
                Case "ORACLE"
                    Return False

                Case "SQL SERVER"
                    Return False

                Case "MYSQL"
                    Return False

                Case "POSTGRESQL"
                    Return False

                ' The empty case lets ACTIVE DIRECTORY (LDAP) pass without a port.
                Case "ACTIVE DIRECTORY (LDAP)"

            End Select

        End If

        ' Username and Password are required even for ACTIVE DIRECTORY (LDAP), although that
        ' branch below reads nothing.
        If Trim(global_SourceDB_01_Username) = "" Then
            Return False
        End If

        If Trim(global_SourceDB_01_Password) = "" Then
            Return False
        End If

        ' A Type that is not listed here passes with a blank Database, as it does in the port
        ' check above.
        If Trim(global_SourceDB_01_DatabaseName) = "" Then
            Select Case global_SourceDB_01_Type
                Case "ORACLE"
                    Return False

                Case "SQL SERVER"
                    Return False

                Case "MYSQL"
                    Return False

                Case "POSTGRESQL"
                    Return False


            End Select

        End If


        ' Each database branch takes the same steps. It opens a connection, returns False if the
        ' table is empty, reads up to 1000 rows above the saved sequence into the tmp_FieldName
        ' arrays, closes the source, calls doFunctionInsertNowTargetDB_01, then logs the total
        ' time. The branches differ only in driver classes, connection-string format and how the
        ' 1000-row cap is written.
        Select Case global_SourceDB_01_Type
            Case "ORACLE"
                '## oracle ##
                Dim myConnString_OLE_SOURCE_DB_01 As String = "Provider=OraOLEDB.Oracle.1;Connection Timeout=900;Max Pool Size=1000;Data Source=(DESCRIPTION=(ADDRESS_LIST=(ADDRESS=(PROTOCOL=TCP)(HOST=" & global_SourceDB_01_Server & ")(PORT=" & global_SourceDB_01_PortNumber & ")))(CONNECT_DATA=(SERVICE_NAME=" & global_SourceDB_01_DatabaseName & ")));User Id=" & global_SourceDB_01_Username & ";Password=" & global_SourceDB_01_Password & "; providerName='System.Data.OleDb'"

                ' Connection Timeout is 900 seconds and the pool is capped at 1,000 connections.
                ' Host, port and service name come straight from config.ini.
                Try
                    ' The driver objects for the OLE DB provider named in the connection string.
                    ' They are local to this branch, and the close block below releases them
                    ' before any insert.
                    Dim myConnection As System.Data.OleDb.OleDbConnection
                    Dim mySQL As String
                    Dim myCommand As System.Data.OleDb.OleDbCommand
                    Dim myReader As System.Data.OleDb.OleDbDataReader
                    ' Counts the rows kept so far in this batch and serves as the upper bound for
                    ' each ReDim Preserve. Starting at 0 means the first kept row makes every
                    ' array exactly one slot long.
                    Dim locRowIndex As Integer = 0

                    '## OPEN SOURCE DB 01 ##
                    myConnection = New System.Data.OleDb.OleDbConnection
                    ' myConnection carries only the batch SELECT. The COUNT(*) check below goes
                    ' through a separate DatabaseClass_OLE built from the same connection string.
                    myConnection.ConnectionString = myConnString_OLE_SOURCE_DB_01
                    Try
                        ' Close is called on a connection object that was just created. Any error
                        ' is ignored, and Open runs next regardless.
                        myConnection.Close()
                    Catch ex As Exception

                    End Try
                    Try
                        ' A failed open returns False without a log entry, so only the "PROCESS -
                        ' Started" line appears for that run.
                        myConnection.Open()
                    Catch ex As Exception
                        Return False
                    End Try

                    '## ## CHECK IF SOURCE TABLE IS EMPTY ## 
                    Dim connX_OLE_SOURCE_DB_01 As New DatabaseClass_OLE(myConnString_OLE_SOURCE_DB_01)
                    ' If isConnOpen is not True, the row count is skipped and the run goes
                    ' straight on to the batch SELECT over myConnection.
                    If connX_OLE_SOURCE_DB_01.isConnOpen = True Then
                        '## ## CHECK IF SOURCE TABLE IS EMPTY ## 
                        If CInt(connX_OLE_SOURCE_DB_01.GET_ValueFromTable_Number("SELECT COUNT(*) FROM " & global_SourceDB_01_TableName)) = 0 Then
                            ' An empty table ends the run with False. The log shows nothing beyond
                            ' the Started line.
                            connX_OLE_SOURCE_DB_01.CloseClassConnection()
                            Return False
                        End If
                    End If
                    ' Reached both after a non-empty count and when isConnOpen was not True, so
                    ' the helper is closed on both paths.
                    connX_OLE_SOURCE_DB_01.CloseClassConnection()
                    '## ## CHECK IF SOURCE TABLE IS EMPTY ##

                    mySQL = "SELECT " & global_SourceDB_01_SequenceField & "," & getFieldsSQL_01_SourceDB() & " FROM " & global_SourceDB_01_TableName & " WHERE " & global_SourceDB_01_SequenceField & ">" & Val(global_SourceDB_01_LastSequence) & " AND ROWNUM <= 1000" & " ORDER BY " & global_SourceDB_01_SequenceField

                    ' The Oracle query caps the batch with ROWNUM <= 1000 in its WHERE clause. Val
                    ' turns the saved sequence text into a number, so a missing or non-numeric
                    ' Last Sequence reads as 0. The first run then asks, for example, SELECT
                    ' id,a,c FROM t WHERE id>0 AND ROWNUM <= 1000 ORDER BY id.
                    myCommand = New System.Data.OleDb.OleDbCommand
                    ' CommandTimeout is in seconds: 2000 is about 33 minutes per query.
                    myCommand.CommandTimeout = 2000
                    myCommand.Connection = myConnection
                    myCommand.CommandText = mySQL
                    ' The reader stays open on myConnection until the close block below. Every row
                    ' is copied into the arrays before any target work starts.
                    myReader = myCommand.ExecuteReader()
                    ' With no rows, the read block is skipped and the arrays keep the lengths and
                    ' Nothing slots that doClearReadArray left. The insert step then stops at
                    ' index 0 and writes nothing.
                    If myReader.HasRows Then
                        ' Times only the read loop. StartDateTime, set at the top of the method,
                        ' times the whole run.
                        Dim StartDateTime_01 As Date = Date.Now()

                        actionsLogFile("SYNCOUT", "Read Data From Source Database Started")

                        ' Rows arrive in sequence order, and locRowIndex gives each kept row the
                        ' next array slot, so array order matches sequence order. The insert step
                        ' relies on this when it saves the sequence of the last successful row.
                        While myReader.Read
                            ' A failure outside the per-column Try blocks, for example while
                            ' resizing below, is logged and the loop moves on to the next row.
                            Try
                                ' A row is kept only when source Field 01 is configured. If it is
                                ' blank, no row is stored even though the query still runs with
                                ' the other fields, and the insert step finds nothing to do.
                                If Trim(global_SourceDB_01_FieldName_01) <> "" Then
                                    '## ADD EMPTY ARRAYS ##
                                    ReDim Preserve tmp_FieldName_00(locRowIndex)
                                    ' Slot 00 starts as "" rather than Nothing. It keeps "" if the
                                    ' sequence cannot be read, and the insert loop stops at such a
                                    ' row.
                                    tmp_FieldName_00(locRowIndex) = ""
                                    ' ReDim Preserve with upper bound locRowIndex gives length
                                    ' locRowIndex + 1 and keeps earlier slots; index 4, for
                                    ' example, gives five slots. When the previous batch was
                                    ' longer, the ReDim at index 0 shrinks the array to one slot,
                                    ' so after this loop the length equals the rows kept in this
                                    ' batch.
                                    ReDim Preserve tmp_FieldName_01(locRowIndex)
                                    ' Each field slot starts as Nothing. It keeps Nothing when its
                                    ' source slot is blank or the column is NULL;
                                    ' getValuesSQL_DB01Target then writes null, and the WHERE
                                    ' builder writes "is null".
                                    tmp_FieldName_01(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_02(locRowIndex)
                                    tmp_FieldName_02(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_03(locRowIndex)
                                    tmp_FieldName_03(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_04(locRowIndex)
                                    tmp_FieldName_04(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_05(locRowIndex)
                                    tmp_FieldName_05(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_06(locRowIndex)
                                    tmp_FieldName_06(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_07(locRowIndex)
                                    tmp_FieldName_07(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_08(locRowIndex)
                                    tmp_FieldName_08(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_09(locRowIndex)
                                    tmp_FieldName_09(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_10(locRowIndex)
                                    tmp_FieldName_10(locRowIndex) = Nothing
                                    '## ADD EMPTY ARRAYS ##

                                    Try
                                        If Trim(global_SourceDB_01_SequenceField) <> "" Then
                                            ' A NULL sequence leaves "" in slot 00. That ends the
                                            ' insert loop at this row for the current run.
                                            If IsDBNull(myReader.Item(global_SourceDB_01_SequenceField)) = False Then
                                                ' Item is looked up by the configured name, so the
                                                ' sequence field and each field must be plain column
                                                ' names as the reader reports them. An expression or
                                                ' alias fails the lookup, is logged, and leaves the
                                                ' slot empty.
                                                ' Trim converts the value to a string and drops
                                                ' leading and trailing spaces, so numbers and dates
                                                ' are stored in their string form and padded text
                                                ' loses its padding.
                                                tmp_FieldName_00(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_SequenceField))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        ' The row is still kept after this error, with "" in slot
                                        ' 00, so the insert loop stops when it reaches this row.
                                        actionsLogFile("SYNCOUT", "ERROR SequenceField:  [ " & ex.Message & " ]")
                                    End Try

                                    ' Each column has its own Try. One failing column logs an
                                    ' error and leaves Nothing (written as null) for that column
                                    ' only; the row is still kept, counted and inserted.
                                    Try
                                        If Trim(global_SourceDB_01_FieldName_01) <> "" Then
                                            ' DBNull leaves the Nothing set during the resize. A
                                            ' NULL source column therefore reaches the target as
                                            ' null, not as an empty string.
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_01)) = False Then
                                                ' An empty or all-space text value becomes "" here.
                                                ' "" is not Nothing, so it is written as N'' rather
                                                ' than null.
                                                tmp_FieldName_01(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_01))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        ' The message names the slot number, not the configured
                                        ' column name. Matching it to a column means reading Field
                                        ' 01 in config.ini.
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_01:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_02) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_02)) = False Then
                                                tmp_FieldName_02(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_02))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_02:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_03) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_03)) = False Then
                                                tmp_FieldName_03(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_03))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_03:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_04) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_04)) = False Then
                                                tmp_FieldName_04(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_04))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_04:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_05) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_05)) = False Then
                                                tmp_FieldName_05(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_05))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_05:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_06) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_06)) = False Then
                                                tmp_FieldName_06(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_06))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_06:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_07) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_07)) = False Then
                                                tmp_FieldName_07(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_07))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_07:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_08) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_08)) = False Then
                                                tmp_FieldName_08(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_08))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_08:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_09) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_09)) = False Then
                                                tmp_FieldName_09(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_09))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_09:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_10) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_10)) = False Then
                                                tmp_FieldName_10(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_10))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_10:  [ " & ex.Message & " ]")
                                    End Try

                                    ' The index advances only for rows that passed the Field 01
                                    ' check, so after the loop each array's length equals the
                                    ' number of rows kept.
                                    locRowIndex += 1
                                End If
                            Catch ex As Exception
                                ' Slots filled before the error stay in the arrays. locRowIndex is
                                ' not advanced, so the next row reuses the same index and
                                ' overwrites them.
                                actionsLogFile("SYNCOUT", "ERROR:  [ " & ex.Message & " ]")
                            End Try

                        End While

                        ' The count comes from the array length, which the resizes above keep
                        ' equal to the rows kept in this run.
                        Dim locRecordsNumber As Integer = tmp_FieldName_01.Length
                        ' End time for the read phase only. The whole-run time is measured
                        ' separately at the end of the method.
                        Dim StopDateTime_01 As Date = Now()
                        Dim TotalTime_01 As TimeSpan = StopDateTime_01.Subtract(StartDateTime_01)

                        ' An example entry reads "Total records found in the source database is
                        ' (250) in (0.42 Seconds )". The number is the rows kept in this batch, at
                        ' most 1000, not the size of the table.
                        actionsLogFile("SYNCOUT", "Read Data From Source Database Finished, Total records found in the source database is (" & locRecordsNumber & ") in (" & TotalTime_01.TotalSeconds.ToString & " Seconds )")

                    End If

                    ' The reader and the source connection are closed before any write. The batch
                    ' is held in the tmp_FieldName arrays, so the source is not kept open across
                    ' the inserts. Errors while closing are ignored.
                    Try
                        ' Closing the reader first releases the SELECT before the connection
                        ' closes. Errors are ignored, so the inserts still run.
                        myReader.Close()
                        myCommand.Dispose()
                        myConnection.Close()
                    Catch ex As Exception

                    End Try

                    ' Pauses this timer thread for one second between closing the source and the
                    ' first insert. The pause counts toward the run's total time.
                    Threading.Thread.Sleep(1000)
                    ' This is also True when this run kept no rows but the arrays still have the
                    ' previous batch's length. The insert loop then stops at index 0.
                    If tmp_FieldName_01.Length > 0 Then
                        Try
                            '## INSERT NOW INTO TARGET DB
                            doFunctionInsertNowTargetDB_01()

                        Catch ex As Exception
                            ' doFunctionInsertNowTargetDB_01 catches and logs its own errors, so
                            ' this Catch sees only what escapes it.
                            actionsLogFile("SYNCOUT", "ERROR:  [ " & ex.Message & " ]")
                        End Try

                    End If

                    '## END FUNCTION ##
                    Dim StopDateTime As Date = Now()
                    ' Measured from StartDateTime at the top, so it covers the read, the
                    ' one-second pause and every insert. A run that reaches this line reports at
                    ' least one second.
                    Dim TotalTime As TimeSpan = StopDateTime.Subtract(StartDateTime)

                    actionsLogFile("SYNCOUT", " >> # PROCESS - Finished, Total process time is (" & TotalTime.TotalSeconds.ToString & " Seconds )")

                    ' Returns True even when some inserts failed; each failed row is logged by
                    ' doInsertNow_TargetDB_01.
                    Return True

                Catch ex As Exception
                    ' Catches exceptions from ExecuteReader, a malformed query or the COUNT
                    ' conversion. The log names the source table, and the caller discards the
                    ' False result.
                    actionsLogFile("SYNCOUT", "ERROR: " & global_SourceDB_01_TableName & " [ " & ex.Message & " ]")
                    Return False
                End Try


                '## oracle ##
            Case "SQL SERVER"
                '## SQL SERVER ##
                Dim myConnString_SQL_SOURCE_DB_01 As String = "Data Source=" & global_SourceDB_01_Server & ";Initial Catalog=" & global_SourceDB_01_DatabaseName & ";Connection Timeout=900;Max Pool Size=1000; uid=" & global_SourceDB_01_Username & "; password=" & global_SourceDB_01_Password & ""
                ' Port Number is required above but is not part of this SQL Server connection
                ' string. Connection Timeout is 900 seconds and the pool is capped at 1,000
                ' connections.
                Try
                    ' Same steps as the ORACLE branch, using SqlClient classes. The differences
                    ' are the connection-string format, the DatabaseClass_SQLSERVER helper for the
                    ' row count, and TOP 1000 for the cap.
                    Dim myConnection As System.Data.SqlClient.SqlConnection
                    Dim mySQL As String
                    Dim myCommand As System.Data.SqlClient.SqlCommand
                    Dim myReader As System.Data.SqlClient.SqlDataReader
                    Dim locRowIndex As Integer = 0

                    '## OPEN SOURCE DB ##
                    myConnection = New System.Data.SqlClient.SqlConnection
                    myConnection.ConnectionString = myConnString_SQL_SOURCE_DB_01
                    Try
                        myConnection.Close()
                    Catch ex As Exception

                    End Try
                    Try
                        myConnection.Open()
                    Catch ex As Exception
                        ' A failed open returns False with nothing logged, as in the ORACLE
                        ' branch.
                        Return False
                    End Try

                    '## ## CHECK IF SOURCE TABLE IS EMPTY ## 
                    Dim connX_SQL_SOURCE_DB_01 As New DatabaseClass_SQLSERVER(myConnString_SQL_SOURCE_DB_01)
                    ' Same helper pattern as the ORACLE branch: the count is skipped when the
                    ' helper is not open, and the helper is closed either way.
                    If connX_SQL_SOURCE_DB_01.isConnOpen = True Then
                        '## ## CHECK IF SOURCE TABLE IS EMPTY ## 
                        If CInt(connX_SQL_SOURCE_DB_01.GET_ValueFromTable_Number("SELECT COUNT(*) FROM " & global_SourceDB_01_TableName)) = 0 Then
                            connX_SQL_SOURCE_DB_01.CloseClassConnection()
                            Return False
                        End If
                    End If
                    connX_SQL_SOURCE_DB_01.CloseClassConnection()
                    '## ## CHECK IF SOURCE TABLE IS EMPTY ##

                    mySQL = "SELECT TOP 1000 " & global_SourceDB_01_SequenceField & "," & getFieldsSQL_01_SourceDB() & " FROM " & global_SourceDB_01_TableName & " WHERE " & global_SourceDB_01_SequenceField & ">" & Val(global_SourceDB_01_LastSequence) & " ORDER BY " & global_SourceDB_01_SequenceField
                    ' TOP 1000 together with ORDER BY returns the 1,000 lowest sequence values
                    ' above the saved one.
                    myCommand = New System.Data.SqlClient.SqlCommand
                    ' A per-query limit of 2000 seconds, matching the other branches.
                    myCommand.CommandTimeout = 2000
                    myCommand.Connection = myConnection
                    myCommand.CommandText = mySQL
                    ' With a saved sequence of 1500, for example, this runs SELECT TOP 1000 id,a,c
                    ' FROM t WHERE id>1500 ORDER BY id.
                    myReader = myCommand.ExecuteReader()
                    ' No rows leaves the arrays as doClearReadArray left them, and the insert loop
                    ' stops at index 0.
                    If myReader.HasRows Then
                        Dim StartDateTime_01 As Date = Date.Now()

                        actionsLogFile("SYNCOUT", "Read Data From Source Database Started")

                        While myReader.Read
                            Try
                                ' Same gate as the ORACLE branch: rows are kept only when source
                                ' Field 01 is set.
                                If Trim(global_SourceDB_01_FieldName_01) <> "" Then
                                    '## ADD EMPTY ARRAYS ##
                                    ReDim Preserve tmp_FieldName_00(locRowIndex)
                                    ' The sequence slot starts as "", so an unreadable or NULL
                                    ' sequence stops the insert loop at this row.
                                    tmp_FieldName_00(locRowIndex) = ""
                                    ReDim Preserve tmp_FieldName_01(locRowIndex)
                                    tmp_FieldName_01(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_02(locRowIndex)
                                    tmp_FieldName_02(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_03(locRowIndex)
                                    tmp_FieldName_03(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_04(locRowIndex)
                                    tmp_FieldName_04(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_05(locRowIndex)
                                    tmp_FieldName_05(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_06(locRowIndex)
                                    tmp_FieldName_06(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_07(locRowIndex)
                                    tmp_FieldName_07(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_08(locRowIndex)
                                    tmp_FieldName_08(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_09(locRowIndex)
                                    tmp_FieldName_09(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_10(locRowIndex)
                                    tmp_FieldName_10(locRowIndex) = Nothing
                                    '## ADD EMPTY ARRAYS ##

                                    Try
                                        If Trim(global_SourceDB_01_SequenceField) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_SequenceField)) = False Then
                                                ' Numbers become their string form here; an int
                                                ' sequence of 2499 becomes "2499", and the insert
                                                ' step turns it back into 2499 with CLng(Val(...)).
                                                tmp_FieldName_00(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_SequenceField))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR SequenceField:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_01) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_01)) = False Then
                                                ' A failure on this column logs under FieldName_01
                                                ' and leaves Nothing, so the row is still inserted
                                                ' with null in that target column.
                                                tmp_FieldName_01(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_01))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_01:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_02) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_02)) = False Then
                                                tmp_FieldName_02(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_02))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_02:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_03) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_03)) = False Then
                                                tmp_FieldName_03(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_03))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_03:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_04) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_04)) = False Then
                                                tmp_FieldName_04(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_04))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_04:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_05) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_05)) = False Then
                                                tmp_FieldName_05(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_05))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_05:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_06) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_06)) = False Then
                                                tmp_FieldName_06(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_06))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_06:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_07) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_07)) = False Then
                                                tmp_FieldName_07(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_07))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_07:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_08) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_08)) = False Then
                                                tmp_FieldName_08(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_08))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_08:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_09) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_09)) = False Then
                                                tmp_FieldName_09(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_09))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_09:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_10) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_10)) = False Then
                                                tmp_FieldName_10(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_10))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_10:  [ " & ex.Message & " ]")
                                    End Try

                                    ' Advanced only after all eleven columns have been tried, so
                                    ' each kept row fills exactly one index in every array.
                                    locRowIndex += 1
                                End If
                            Catch ex As Exception
                                actionsLogFile("SYNCOUT", "ERROR:  [ " & ex.Message & " ]")
                            End Try

                        End While

                        ' The number of rows kept in this batch, taken from the array length, for
                        ' the log line.
                        Dim locRecordsNumber As Integer = tmp_FieldName_01.Length
                        Dim StopDateTime_01 As Date = Now()
                        Dim TotalTime_01 As TimeSpan = StopDateTime_01.Subtract(StartDateTime_01)

                        ' Logged only when the SELECT returned rows. A run with no new rows shows
                        ' just Started and Finished.
                        actionsLogFile("SYNCOUT", "Read Data From Source Database Finished, Total records found in the source database is (" & locRecordsNumber & ") in (" & TotalTime_01.TotalSeconds.ToString & " Seconds )")

                    End If

                    Try
                        myReader.Close()
                        myCommand.Dispose()
                        myConnection.Close()
                    Catch ex As Exception

                    End Try

                    ' One-second pause before inserting, as in the other branches.
                    Threading.Thread.Sleep(1000)
                    ' This is also True after an empty read when the previous batch left longer
                    ' arrays. The insert loop then stops at index 0.
                    If tmp_FieldName_01.Length > 0 Then
                        Try
                            '## INSERT NOW INTO TARGET DB
                            doFunctionInsertNowTargetDB_01()

                        Catch ex As Exception
                            actionsLogFile("SYNCOUT", "ERROR:  [ " & ex.Message & " ]")
                        End Try

                    End If

                    '## END FUNCTION ##
                    Dim StopDateTime As Date = Now()
                    Dim TotalTime As TimeSpan = StopDateTime.Subtract(StartDateTime)

                    actionsLogFile("SYNCOUT", " >> # PROCESS - Finished, Total process time is (" & TotalTime.TotalSeconds.ToString & " Seconds )")

                    ' Returns True even when rows failed to insert. The caller does not read the
                    ' result.
                    Return True

                Catch ex As Exception
                    ' Logs the source table name with the exception message. The caller does not
                    ' read the False result.
                    actionsLogFile("SYNCOUT", "ERROR: " & global_SourceDB_01_TableName & " [ " & ex.Message & " ]")
                    Return False
                End Try



            ' MySql.Data client branch. It takes the same steps as the others, caps the batch with
            ' LIMIT 1000 after ORDER BY, and adds CharSet only when it is set.
            Case "MYSQL"
                '## MYSQL ##
                Dim myConnString_MY_SOURCE_DB_01 As String = "server=" & global_SourceDB_01_Server & IIf(Trim(global_SourceDB_01_CharSet) <> "", ";CharSet=" & Trim(global_SourceDB_01_CharSet), "") & ";PORT=" & global_SourceDB_01_PortNumber & ";uid=" & global_SourceDB_01_Username & ";pwd=" & global_SourceDB_01_Password & ";database=" & global_SourceDB_01_DatabaseName

                ' CharSet is added to the connection string only when the setting is non-blank.
                Try
                    ' Local driver objects; the close block below releases them before the target
                    ' inserts begin.
                    Dim myConnection As MySql.Data.MySqlClient.MySqlConnection
                    Dim mySQL As String
                    Dim myCommand As MySql.Data.MySqlClient.MySqlCommand
                    Dim myReader As MySql.Data.MySqlClient.MySqlDataReader
                    Dim locRowIndex As Integer = 0

                    '## OPEN SOURCE DB ##
                    myConnection = New MySql.Data.MySqlClient.MySqlConnection
                    ' With CharSet utf8, for example, the string gains ";CharSet=utf8" right after
                    ' the server part. With a blank CharSet that part is left out.
                    myConnection.ConnectionString = myConnString_MY_SOURCE_DB_01
                    Try
                        myConnection.Close()
                    Catch ex As Exception

                    End Try
                    Try
                        myConnection.Open()
                    Catch ex As Exception
                        ' A failed open returns False with no log entry.
                        Return False
                    End Try

                    '## ## CHECK IF SOURCE TABLE IS EMPTY ## 
                    Dim connX_MySQL_SOURCE_DB_01 As New DatabaseClass_MySql(myConnString_MY_SOURCE_DB_01)
                    ' The row count runs through DatabaseClass_MySql with the same connection
                    ' string, and only when the helper reports open.
                    If connX_MySQL_SOURCE_DB_01.isConnOpen = True Then
                        '## ## CHECK IF SOURCE TABLE IS EMPTY ## 
                        If CInt(connX_MySQL_SOURCE_DB_01.GET_ValueFromTable_Number("SELECT COUNT(*) FROM " & global_SourceDB_01_TableName)) = 0 Then
                            connX_MySQL_SOURCE_DB_01.CloseClassConnection()
                            Return False
                        End If
                    End If
                    connX_MySQL_SOURCE_DB_01.CloseClassConnection()
                    '## ## CHECK IF SOURCE TABLE IS EMPTY ##

                    mySQL = "SELECT " & global_SourceDB_01_SequenceField & "," & getFieldsSQL_01_SourceDB() & " FROM " & global_SourceDB_01_TableName & " WHERE " & global_SourceDB_01_SequenceField & ">" & Val(global_SourceDB_01_LastSequence) & " ORDER BY " & global_SourceDB_01_SequenceField & " LIMIT 1000"

                    ' LIMIT 1000 after ORDER BY returns the 1,000 lowest sequence values above the
                    ' saved one.
                    myCommand = New MySql.Data.MySqlClient.MySqlCommand
                    ' The timeout is in seconds, as in the other branches.
                    myCommand.CommandTimeout = 2000
                    myCommand.Connection = myConnection
                    myCommand.CommandText = mySQL
                    ' On a first run with no saved sequence, this is for example SELECT id,a,c
                    ' FROM t WHERE id>0 ORDER BY id LIMIT 1000.
                    myReader = myCommand.ExecuteReader()
                    If myReader.HasRows Then
                        Dim StartDateTime_01 As Date = Date.Now()

                        actionsLogFile("SYNCOUT", "Read Data From Source Database Started")

                        While myReader.Read
                            Try
                                ' Same Field 01 gate as the other branches. Without it, no row is
                                ' kept even though the SELECT runs.
                                If Trim(global_SourceDB_01_FieldName_01) <> "" Then
                                    '## ADD EMPTY ARRAYS ##
                                    ReDim Preserve tmp_FieldName_00(locRowIndex)
                                    tmp_FieldName_00(locRowIndex) = ""
                                    ReDim Preserve tmp_FieldName_01(locRowIndex)
                                    tmp_FieldName_01(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_02(locRowIndex)
                                    tmp_FieldName_02(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_03(locRowIndex)
                                    tmp_FieldName_03(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_04(locRowIndex)
                                    tmp_FieldName_04(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_05(locRowIndex)
                                    tmp_FieldName_05(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_06(locRowIndex)
                                    tmp_FieldName_06(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_07(locRowIndex)
                                    tmp_FieldName_07(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_08(locRowIndex)
                                    tmp_FieldName_08(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_09(locRowIndex)
                                    tmp_FieldName_09(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_10(locRowIndex)
                                    tmp_FieldName_10(locRowIndex) = Nothing
                                    '## ADD EMPTY ARRAYS ##

                                    Try
                                        If Trim(global_SourceDB_01_SequenceField) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_SequenceField)) = False Then
                                                ' Stored as trimmed text, as in the other branches,
                                                ' for CLng(Val(...)) to read back in the insert
                                                ' step.
                                                tmp_FieldName_00(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_SequenceField))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR SequenceField:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_01) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_01)) = False Then
                                                ' A failure here logs the slot number and leaves
                                                ' Nothing, which becomes null in the target.
                                                tmp_FieldName_01(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_01))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_01:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_02) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_02)) = False Then
                                                tmp_FieldName_02(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_02))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_02:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_03) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_03)) = False Then
                                                tmp_FieldName_03(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_03))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_03:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_04) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_04)) = False Then
                                                tmp_FieldName_04(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_04))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_04:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_05) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_05)) = False Then
                                                tmp_FieldName_05(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_05))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_05:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_06) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_06)) = False Then
                                                tmp_FieldName_06(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_06))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_06:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_07) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_07)) = False Then
                                                tmp_FieldName_07(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_07))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_07:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_08) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_08)) = False Then
                                                tmp_FieldName_08(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_08))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_08:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_09) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_09)) = False Then
                                                tmp_FieldName_09(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_09))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_09:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_10) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_10)) = False Then
                                                tmp_FieldName_10(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_10))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_10:  [ " & ex.Message & " ]")
                                    End Try

                                    ' The index moves on only after every column of this row has
                                    ' been tried.
                                    locRowIndex += 1
                                End If
                            Catch ex As Exception
                                actionsLogFile("SYNCOUT", "ERROR:  [ " & ex.Message & " ]")
                            End Try

                        End While

                        ' The count of rows kept, taken from the array length.
                        Dim locRecordsNumber As Integer = tmp_FieldName_01.Length
                        Dim StopDateTime_01 As Date = Now()
                        Dim TotalTime_01 As TimeSpan = StopDateTime_01.Subtract(StartDateTime_01)

                        actionsLogFile("SYNCOUT", "Read Data From Source Database Finished, Total records found in the source database is (" & locRecordsNumber & ") in (" & TotalTime_01.TotalSeconds.ToString & " Seconds )")

                    End If

                    Try
                        myReader.Close()
                        myCommand.Dispose()
                        myConnection.Close()
                    Catch ex As Exception

                    End Try

                    Threading.Thread.Sleep(1000)
                    ' Also True when this read kept nothing but the previous batch left longer
                    ' arrays. The insert loop then ends at index 0.
                    If tmp_FieldName_01.Length > 0 Then
                        Try
                            '## INSERT NOW INTO TARGET DB
                            doFunctionInsertNowTargetDB_01()

                        Catch ex As Exception
                            actionsLogFile("SYNCOUT", "ERROR:  [ " & ex.Message & " ]")
                        End Try

                    End If

                    '## END FUNCTION ##
                    Dim StopDateTime As Date = Now()
                    Dim TotalTime As TimeSpan = StopDateTime.Subtract(StartDateTime)

                    actionsLogFile("SYNCOUT", " >> # PROCESS - Finished, Total process time is (" & TotalTime.TotalSeconds.ToString & " Seconds )")

                    ' True is returned whether or not every row was inserted.
                    Return True

                Catch ex As Exception
                    actionsLogFile("SYNCOUT", "ERROR: " & global_SourceDB_01_TableName & " [ " & ex.Message & " ]")
                    Return False
                End Try
            ' Devart PostgreSQL client branch, taking the same steps as the MYSQL branch: LIMIT
            ' 1000 after ORDER BY, and CharSet only when set.
            Case "POSTGRESQL"
                '## POSTGRESQL ##
                Dim myConnString_PGSQL_SOURCE_DB_01 As String = "server=" & global_SourceDB_01_Server & IIf(Trim(global_SourceDB_01_CharSet) <> "", ";CharSet=" & Trim(global_SourceDB_01_CharSet), "") & ";PORT=" & global_SourceDB_01_PortNumber & ";uid=" & global_SourceDB_01_Username & ";pwd=" & global_SourceDB_01_Password & ";database=" & global_SourceDB_01_DatabaseName

                ' The PostgreSQL connection string uses the same keys and CharSet rule as the
                ' MYSQL branch.
                Try
                    ' Local Devart driver objects, closed in the block below before any insert.
                    Dim myConnection As Devart.Data.PostgreSql.PgSqlConnection
                    Dim mySQL As String
                    Dim myCommand As Devart.Data.PostgreSql.PgSqlCommand
                    Dim myReader As Devart.Data.PostgreSql.PgSqlDataReader
                    Dim locRowIndex As Integer = 0

                    '## OPEN SOURCE DB ##
                    myConnection = New Devart.Data.PostgreSql.PgSqlConnection
                    ' The connection string uses the same server, CharSet, PORT, uid, pwd and
                    ' database keys as the MYSQL branch.
                    myConnection.ConnectionString = myConnString_PGSQL_SOURCE_DB_01
                    Try
                        myConnection.Close()
                    Catch ex As Exception

                    End Try
                    Try
                        myConnection.Open()
                    Catch ex As Exception
                        ' A failed open returns False without a log entry.
                        Return False
                    End Try

                    '## ## CHECK IF SOURCE TABLE IS EMPTY ## 
                    Dim connX_PGSQL_SOURCE_DB_01 As New DatabaseClass_PostgreSql(myConnString_PGSQL_SOURCE_DB_01)
                    ' DatabaseClass_PostgreSql does the row count only when its connection reports
                    ' open.
                    If connX_PGSQL_SOURCE_DB_01.isConnOpen = True Then
                        '## ## CHECK IF SOURCE TABLE IS EMPTY ## 
                        If CInt(connX_PGSQL_SOURCE_DB_01.GET_ValueFromTable_Number("SELECT COUNT(*) FROM " & global_SourceDB_01_TableName)) = 0 Then
                            connX_PGSQL_SOURCE_DB_01.CloseClassConnection()
                            Return False
                        End If
                    End If
                    connX_PGSQL_SOURCE_DB_01.CloseClassConnection()
                    '## ## CHECK IF SOURCE TABLE IS EMPTY ##

                    mySQL = "SELECT " & global_SourceDB_01_SequenceField & "," & getFieldsSQL_01_SourceDB() & " FROM " & global_SourceDB_01_TableName & " WHERE " & global_SourceDB_01_SequenceField & ">" & Val(global_SourceDB_01_LastSequence) & " ORDER BY " & global_SourceDB_01_SequenceField & " LIMIT 1000"

                    ' LIMIT 1000 after ORDER BY returns the 1,000 lowest sequence values above the
                    ' saved one.
                    myCommand = New Devart.Data.PostgreSql.PgSqlCommand
                    ' Per-query timeout in seconds, the same value as the other branches.
                    myCommand.CommandTimeout = 2000
                    myCommand.Connection = myConnection
                    myCommand.CommandText = mySQL
                    ' With a saved sequence of 2499, for example, this runs SELECT id,a,c FROM t
                    ' WHERE id>2499 ORDER BY id LIMIT 1000.
                    myReader = myCommand.ExecuteReader()
                    If myReader.HasRows Then
                        Dim StartDateTime_01 As Date = Date.Now()

                        actionsLogFile("SYNCOUT", "Read Data From Source Database Started")

                        While myReader.Read
                            Try
                                ' Rows are kept only when source Field 01 is set, as in every
                                ' branch.
                                If Trim(global_SourceDB_01_FieldName_01) <> "" Then
                                    '## ADD EMPTY ARRAYS ##
                                    ReDim Preserve tmp_FieldName_00(locRowIndex)
                                    tmp_FieldName_00(locRowIndex) = ""
                                    ReDim Preserve tmp_FieldName_01(locRowIndex)
                                    tmp_FieldName_01(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_02(locRowIndex)
                                    tmp_FieldName_02(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_03(locRowIndex)
                                    tmp_FieldName_03(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_04(locRowIndex)
                                    tmp_FieldName_04(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_05(locRowIndex)
                                    tmp_FieldName_05(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_06(locRowIndex)
                                    tmp_FieldName_06(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_07(locRowIndex)
                                    tmp_FieldName_07(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_08(locRowIndex)
                                    tmp_FieldName_08(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_09(locRowIndex)
                                    tmp_FieldName_09(locRowIndex) = Nothing
                                    ReDim Preserve tmp_FieldName_10(locRowIndex)
                                    tmp_FieldName_10(locRowIndex) = Nothing
                                    '## ADD EMPTY ARRAYS ##

                                    Try
                                        If Trim(global_SourceDB_01_SequenceField) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_SequenceField)) = False Then
                                                ' Stored as trimmed text for the insert step, which
                                                ' stops at the first row whose slot is "".
                                                tmp_FieldName_00(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_SequenceField))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR SequenceField:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_01) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_01)) = False Then
                                                ' Nothing stays in this slot if the read fails or
                                                ' the column is NULL, and the target then gets null.
                                                tmp_FieldName_01(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_01))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_01:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_02) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_02)) = False Then
                                                tmp_FieldName_02(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_02))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_02:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_03) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_03)) = False Then
                                                tmp_FieldName_03(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_03))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_03:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_04) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_04)) = False Then
                                                tmp_FieldName_04(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_04))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_04:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_05) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_05)) = False Then
                                                tmp_FieldName_05(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_05))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_05:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_06) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_06)) = False Then
                                                tmp_FieldName_06(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_06))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_06:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_07) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_07)) = False Then
                                                tmp_FieldName_07(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_07))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_07:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_08) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_08)) = False Then
                                                tmp_FieldName_08(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_08))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_08:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_09) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_09)) = False Then
                                                tmp_FieldName_09(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_09))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_09:  [ " & ex.Message & " ]")
                                    End Try

                                    Try
                                        If Trim(global_SourceDB_01_FieldName_10) <> "" Then
                                            If IsDBNull(myReader.Item(global_SourceDB_01_FieldName_10)) = False Then
                                                tmp_FieldName_10(locRowIndex) = Trim(myReader.Item(global_SourceDB_01_FieldName_10))
                                            End If
                                        End If
                                    Catch ex As Exception
                                        actionsLogFile("SYNCOUT", "ERROR FieldName_10:  [ " & ex.Message & " ]")
                                    End Try

                                    ' Advanced only for rows that passed the Field 01 gate.
                                    locRowIndex += 1
                                End If
                            Catch ex As Exception
                                actionsLogFile("SYNCOUT", "ERROR:  [ " & ex.Message & " ]")
                            End Try

                        End While

                        ' Kept-row count for the log line.
                        Dim locRecordsNumber As Integer = tmp_FieldName_01.Length
                        Dim StopDateTime_01 As Date = Now()
                        Dim TotalTime_01 As TimeSpan = StopDateTime_01.Subtract(StartDateTime_01)

                        actionsLogFile("SYNCOUT", "Read Data From Source Database Finished, Total records found in the source database is (" & locRecordsNumber & ") in (" & TotalTime_01.TotalSeconds.ToString & " Seconds )")

                    End If

                    Try
                        myReader.Close()
                        myCommand.Dispose()
                        myConnection.Close()
                    Catch ex As Exception

                    End Try

                    Threading.Thread.Sleep(1000)
                    ' Also True after an empty read when earlier arrays were longer; the insert
                    ' loop then stops at index 0.
                    If tmp_FieldName_01.Length > 0 Then
                        Try
                            '## INSERT NOW INTO TARGET DB
                            doFunctionInsertNowTargetDB_01()

                        Catch ex As Exception
                            actionsLogFile("SYNCOUT", "ERROR:  [ " & ex.Message & " ]")
                        End Try

                    End If

                    '## END FUNCTION ##
                    Dim StopDateTime As Date = Now()
                    Dim TotalTime As TimeSpan = StopDateTime.Subtract(StartDateTime)

                    actionsLogFile("SYNCOUT", " >> # PROCESS - Finished, Total process time is (" & TotalTime.TotalSeconds.ToString & " Seconds )")

                    ' True even if some rows failed. Failed rows are logged by
                    ' doInsertNow_TargetDB_01.
                    Return True

                Catch ex As Exception
                    actionsLogFile("SYNCOUT", "ERROR: " & global_SourceDB_01_TableName & " [ " & ex.Message & " ]")
                    Return False
                End Try

            ' This case is empty: no connection, no read and no insert call.
            ' doFunctionInsertNowTargetDB_01 does not run for this type.
            Case "ACTIVE DIRECTORY (LDAP)"
                '## ACTIVE DIRECTORY (LDAP) ##


        End Select

        ' ACTIVE DIRECTORY (LDAP) and any type not named above read nothing and return True. The
        ' arrays keep what doClearReadArray left: Nothing in every slot.
        Return True
    End Function


    '## INSERT NOW INTO TARGET DB ##
    Private Function doInsertNow_TargetDB_01(locFieldsSQL As String, locValuesSQL As String, locValuesSQL_Where As String) As Boolean

        ' Any missing required setting returns False without a log entry. The caller counts the
        ' row as failed and moves on, so every row of the batch stops here. Unlike the source
        ' side, the table name is required.
        If Trim(global_TargetDB_01_Type) = "" Then
            ' doFunctionInsertNowTargetDB_01 calls this once per row and ends the batch on False.
            ' A missing setting therefore stops the batch at its first row, and no sequence is
            ' saved.
            Return False
        End If

        ' Server is needed by every database case below, since each one builds its own connection
        ' string per call.
        If Trim(global_TargetDB_01_Server) = "" Then
            Return False
        End If

        ' The port check compares the untrimmed Type in this Select, as on the source side. A Type
        ' with extra spaces matches no case and ends with True.
        If Trim(global_TargetDB_01_PortNumber) = "" Then
            Select Case global_TargetDB_01_Type
                Case "ORACLE"
                    Return False

                Case "SQL SERVER"
                    Return False

                Case "MYSQL"
                    Return False

                Case "POSTGRESQL"
                    Return False

            End Select
        End If

        ' Required even for ACTIVE DIRECTORY (LDAP), whose case below writes nothing.
        If Trim(global_TargetDB_01_Username) = "" Then
            Return False
        End If

        If Trim(global_TargetDB_01_Password) = "" Then
            Return False
        End If

        ' Database is required only for the four listed types. Any other Type passes with it
        ' blank.
        If Trim(global_TargetDB_01_DatabaseName) = "" Then
            Select Case global_TargetDB_01_Type
                Case "ORACLE"
                    Return False

                Case "SQL SERVER"
                    Return False

                Case "MYSQL"
                    Return False

                Case "POSTGRESQL"
                    Return False

            End Select
        End If

        If Trim(global_TargetDB_01_TableName) = "" Then
            Return False
        End If

        ' Each database case builds its connection string on every call, creates a helper
        ' connection, runs the existence check when Skip if exists is on, then runs the INSERT.
        ' The helper is closed before every return inside each case.
        Select Case global_TargetDB_01_Type
            ' The Oracle target connection string has the same format as the source one, built
            ' from the target settings.
            Case "ORACLE"
                '## oracle ##
                Dim myConnString_OLE_TARGET_DB_01 As String = "Provider=OraOLEDB.Oracle.1;Connection Timeout=900;Max Pool Size=1000;Data Source=(DESCRIPTION=(ADDRESS_LIST=(ADDRESS=(PROTOCOL=TCP)(HOST=" & global_TargetDB_01_Server & ")(PORT=" & global_TargetDB_01_PortNumber & ")))(CONNECT_DATA=(SERVICE_NAME=" & global_TargetDB_01_DatabaseName & ")));User Id=" & global_TargetDB_01_Username & ";Password=" & global_TargetDB_01_Password & "; providerName='System.Data.OleDb'"

                ' A new DatabaseClass_OLE is created for every row and closed before every return,
                ' including the not-open path.
                Dim connX_OLE_TARGET_DB_01 As New DatabaseClass_OLE(myConnString_OLE_TARGET_DB_01)
                ' When the helper does not report open, the row fails with False and nothing is
                ' logged.
                If connX_OLE_TARGET_DB_01.isConnOpen = True Then
                    Try
                        ' Only this ORACLE branch also requires a non-blank WHERE text before
                        ' checking; UCase does not change whether it is blank. The other branches
                        ' run the check whenever Skip if exists is on. A match returns True
                        ' without inserting, and the caller counts that as success, so the saved
                        ' sequence moves past that row.
                        If global_TargetDB_01_Skipifexists = True And UCase(locValuesSQL_Where) <> "" Then
                            ' For a WHERE text of code=N'A1' AND name is null, for example, this
                            ' runs SELECT COUNT(*) FROM tgt WHERE code=N'A1' AND name is null, and
                            ' any count above 0 skips the insert.
                            If CInt(connX_OLE_TARGET_DB_01.GET_ValueFromTable_Number("SELECT COUNT(*) FROM " & global_TargetDB_01_TableName & " WHERE " & locValuesSQL_Where)) > 0 Then
                                connX_OLE_TARGET_DB_01.CloseClassConnection()
                                Return True
                            End If
                        End If

                        ' For example, INSERT INTO tgt (code,name) VALUES(N'A1',null). Every value
                        ' is sent as a quoted text literal or null, so the target database does
                        ' any conversion to the column type.
                        If connX_OLE_TARGET_DB_01.Global_InsertReturnSTATUS("INSERT INTO " & global_TargetDB_01_TableName & " (" & locFieldsSQL & ") VALUES(" & locValuesSQL & ")") = True Then
                            connX_OLE_TARGET_DB_01.CloseClassConnection()
                            Return True
                        Else
                            ' The log line names the target table and column list, with the
                            ' helper's isConnOpen_ErrorMsg as the reason. The row's values are not
                            ' logged.
                            actionsLogFile("SYNCOUT", global_TargetDB_01_TableName & " / " & locFieldsSQL & " [ " & connX_OLE_TARGET_DB_01.isConnOpen_ErrorMsg & " ]")
                            connX_OLE_TARGET_DB_01.CloseClassConnection()
                            Return False
                        End If

                    Catch ex As Exception
                        ' Exceptions, including one from the CInt on the count, are logged in the
                        ' same form and fail the row.
                        actionsLogFile("SYNCOUT", global_TargetDB_01_TableName & " / " & locFieldsSQL & " [ " & ex.Message & " ]")
                        connX_OLE_TARGET_DB_01.CloseClassConnection()
                        Return False
                    End Try
                Else
                    ' A helper that did not open is still closed before the row is reported as
                    ' failed.
                    connX_OLE_TARGET_DB_01.CloseClassConnection()
                    Return False
                End If

                '## oracle ##

            Case "SQL SERVER"
                '## SQL SERVER ##
                Dim myConnString_SQL_TARGET_DB_01 As String = "Data Source=" & global_TargetDB_01_Server & ";Initial Catalog=" & global_TargetDB_01_DatabaseName & ";Connection Timeout=900;Max Pool Size=1000; uid=" & global_TargetDB_01_Username & "; password=" & global_TargetDB_01_Password & ""

                ' Port Number is required above but is not part of this SQL Server connection
                ' string. A new DatabaseClass_SQLSERVER is created for every row.
                Dim connX_SQL_TARGET_DB_01 As New DatabaseClass_SQLSERVER(myConnString_SQL_TARGET_DB_01)
                ' Same flow as the ORACLE case, through DatabaseClass_SQLSERVER.
                If connX_SQL_TARGET_DB_01.isConnOpen = True Then
                    Try

                        ' Unlike the ORACLE case, the WHERE text is not tested for blank here. It
                        ' holds one condition for each non-blank target slot.
                        If global_TargetDB_01_Skipifexists = True Then
                            ' A match returns True without inserting, so the caller counts the row
                            ' as done and may save its sequence.
                            If CInt(connX_SQL_TARGET_DB_01.GET_ValueFromTable_Number("SELECT COUNT(*) FROM " & global_TargetDB_01_TableName & " WHERE " & locValuesSQL_Where)) > 0 Then
                                connX_SQL_TARGET_DB_01.CloseClassConnection()
                                Return True
                            End If
                        End If

                        ' The INSERT uses the column list built once per batch and the VALUES list
                        ' built for this row.
                        If connX_SQL_TARGET_DB_01.Global_InsertReturnSTATUS("INSERT INTO " & global_TargetDB_01_TableName & " (" & locFieldsSQL & ") VALUES(" & locValuesSQL & ")") = True Then
                            connX_SQL_TARGET_DB_01.CloseClassConnection()
                            Return True
                        Else
                            ' The failure reason comes from the helper's isConnOpen_ErrorMsg. The
                            ' caller then ends the batch at this row.
                            actionsLogFile("SYNCOUT", global_TargetDB_01_TableName & " / " & locFieldsSQL & " [ " & connX_SQL_TARGET_DB_01.isConnOpen_ErrorMsg & " ]")
                            connX_SQL_TARGET_DB_01.CloseClassConnection()
                            Return False
                        End If

                    Catch ex As Exception
                        actionsLogFile("SYNCOUT", global_TargetDB_01_TableName & " / " & locFieldsSQL & " [ " & ex.Message & " ]")
                        connX_SQL_TARGET_DB_01.CloseClassConnection()
                        Return False
                    End Try
                Else
                    ' Not open: the row fails with no log entry and the batch stops at it.
                    connX_SQL_TARGET_DB_01.CloseClassConnection()
                    Return False
                End If
                '## SQL SERVER ##

            Case "MYSQL"
                '## MYSQL ##
                Dim myConnString_MY_TARGET_DB_01 As String = "server=" & global_TargetDB_01_Server & IIf(Trim(global_TargetDB_01_CharSet) <> "", ";CharSet=" & Trim(global_TargetDB_01_CharSet), "") & ";PORT=" & global_TargetDB_01_PortNumber & ";uid=" & global_TargetDB_01_Username & ";pwd=" & global_TargetDB_01_Password & ";database=" & global_TargetDB_01_DatabaseName

                ' A new DatabaseClass_MySql is created for every row and closed before every
                ' return.
                Dim connX_MySQL_TARGET_DB_01 As New DatabaseClass_MySql(myConnString_MY_TARGET_DB_01)
                ' Same flow as the other cases, through DatabaseClass_MySql, with a new helper for
                ' every row.
                If connX_MySQL_TARGET_DB_01.isConnOpen = True Then
                    Try

                        ' Runs the existence check whenever Skip if exists is on. The WHERE text
                        ' was built only in that case.
                        If global_TargetDB_01_Skipifexists = True Then
                            If CInt(connX_MySQL_TARGET_DB_01.GET_ValueFromTable_Number("SELECT COUNT(*) FROM " & global_TargetDB_01_TableName & " WHERE " & locValuesSQL_Where)) > 0 Then
                                connX_MySQL_TARGET_DB_01.CloseClassConnection()
                                Return True
                            End If
                        End If

                        ' Values are quoted N'...' literals or null, as in the other cases.
                        If connX_MySQL_TARGET_DB_01.Global_InsertReturnSTATUS("INSERT INTO " & global_TargetDB_01_TableName & " (" & locFieldsSQL & ") VALUES(" & locValuesSQL & ")") = True Then
                            connX_MySQL_TARGET_DB_01.CloseClassConnection()
                            Return True

                        Else
                            ' The log line holds the table, the column list and the helper's error
                            ' text. The caller then stops the batch here.
                            actionsLogFile("SYNCOUT", global_TargetDB_01_TableName & " / " & locFieldsSQL & " [ " & connX_MySQL_TARGET_DB_01.isConnOpen_ErrorMsg & " ]")
                            connX_MySQL_TARGET_DB_01.CloseClassConnection()
                            Return False
                        End If

                    Catch ex As Exception
                        actionsLogFile("SYNCOUT", global_TargetDB_01_TableName & " / " & locFieldsSQL & " [ " & ex.Message & " ]")
                        connX_MySQL_TARGET_DB_01.CloseClassConnection()
                        Return False
                    End Try
                Else
                    connX_MySQL_TARGET_DB_01.CloseClassConnection()
                    Return False
                End If

                '## MYSQL ##

            Case "POSTGRESQL"
                '## POSTGRESQL ##
                Dim myConnString_PGSQL_TARGET_DB_01 As String = "server=" & global_TargetDB_01_Server & IIf(Trim(global_TargetDB_01_CharSet) <> "", ";CharSet=" & Trim(global_TargetDB_01_CharSet), "") & ";PORT=" & global_TargetDB_01_PortNumber & ";uid=" & global_TargetDB_01_Username & ";pwd=" & global_TargetDB_01_Password & ";database=" & global_TargetDB_01_DatabaseName

                ' A new DatabaseClass_PostgreSql is created for every row and closed before every
                ' return.
                Dim connX_PGSQL_TARGET_DB_01 As New DatabaseClass_PostgreSql(myConnString_PGSQL_TARGET_DB_01)
                ' Same flow through DatabaseClass_PostgreSql, opened and closed once per row.
                If connX_PGSQL_TARGET_DB_01.isConnOpen = True Then
                    Try

                        ' Existence check whenever Skip if exists is on; a count above 0 counts as
                        ' success without writing.
                        If global_TargetDB_01_Skipifexists = True Then
                            If CInt(connX_PGSQL_TARGET_DB_01.GET_ValueFromTable_Number("SELECT COUNT(*) FROM " & global_TargetDB_01_TableName & " WHERE " & locValuesSQL_Where)) > 0 Then
                                connX_PGSQL_TARGET_DB_01.CloseClassConnection()
                                Return True
                            End If
                        End If

                        ' The INSERT text has the same shape as in the other cases.
                        If connX_PGSQL_TARGET_DB_01.Global_InsertReturnSTATUS("INSERT INTO " & global_TargetDB_01_TableName & " (" & locFieldsSQL & ") VALUES(" & locValuesSQL & ")") = True Then
                            connX_PGSQL_TARGET_DB_01.CloseClassConnection()
                            Return True

                        Else
                            ' A failed INSERT is logged with the helper's error text, and False
                            ' makes the caller end the batch.
                            actionsLogFile("SYNCOUT", global_TargetDB_01_TableName & " / " & locFieldsSQL & " [ " & connX_PGSQL_TARGET_DB_01.isConnOpen_ErrorMsg & " ]")
                            connX_PGSQL_TARGET_DB_01.CloseClassConnection()
                            Return False
                        End If

                    Catch ex As Exception
                        actionsLogFile("SYNCOUT", global_TargetDB_01_TableName & " / " & locFieldsSQL & " [ " & ex.Message & " ]")
                        connX_PGSQL_TARGET_DB_01.CloseClassConnection()
                        Return False
                    End Try
                Else
                    connX_PGSQL_TARGET_DB_01.CloseClassConnection()
                    Return False
                End If

                '## POSTGRESQL ##

            Case "ACTIVE DIRECTORY (LDAP)"
                '## ACTIVE DIRECTORY (LDAP) ##

                Return True
        End Select


        ' A type that matches none of the cases, like ACTIVE DIRECTORY (LDAP) above, ends here
        ' with True and nothing written. The caller treats that as an inserted row and advances
        ' the saved sequence.
        Return True
    End Function


    '## CONFIG SEQ ##
    Private Function actionsOnConfigFile_UpdateSEQ(locStatus As Integer, Optional loc_ValueArgument As String = "") As Boolean

        Try
            ' config.ini is looked up in the executable's directory, taken from
            ' My.Application.Info.DirectoryPath, not in the process's current directory.
            Dim locLocalDirectory As String = My.Application.Info.DirectoryPath
            Dim locOutFileName As String = "config.ini"
            ' IniFile holds the parsed file in memory; the change made below reaches disk only at
            ' Save.
            Dim ini As New IniFile()

            ' A missing or unloadable config.ini returns False before anything is saved.
            If System.IO.File.Exists(locLocalDirectory & "\" & locOutFileName) = True Then
                Try
                    ini.Load(locLocalDirectory & "\" & locOutFileName, False)
                Catch ex As Exception
                    ' A load error returns False, so doFunctionInsertNowTargetDB_01 leaves the
                    ' in-memory sequence unchanged.
                    Return False
                End Try
            Else
                Return False
            End If

            ' Statuses 0, 1 and 999, and any value other than 2, change no key. For them the call
            ' only loads the file and saves it back.
            Select Case locStatus
                '## CASE 2 UPDATE LAST SEQUENCE ##
                Case 2
                    ' Val keeps only the leading numeric part, so the stored value is a plain
                    ' number such as 2499.
                    ini.AddSection("Source Database 01").AddKey("Last Sequence").Value = Val(loc_ValueArgument)
                    '## CASE 2 UPDATE LAST SEQUENCE ##

                Case 0

                Case 1

                Case 999

            End Select

            ' The whole file is saved, with other sections as they were loaded at the start of
            ' this call.
            ini.Save(locLocalDirectory & "\" & locOutFileName)

        Catch ex As Exception
            ' Any exception, including a failed save, is reported as True, so callers cannot tell
            ' it apart from success.
            Return True
        End Try

        ' Reached after a successful save, and also for every status that changes no key.
        Return True
    End Function

    '## ACTION LOG FILE ##
    Private Function actionsLogFile(locFileName As String, loc_ValueArgument As String) As Boolean
        ' Called from many Catch blocks as well as normal paths. It returns True on every path, so
        ' callers never learn whether the entry was written.
        Try
            ' Replaced below with the day folder when that folder exists or can be created.
            Dim locLocalDirectory As String = My.Application.Info.DirectoryPath

            Try
                ' Logs go into one folder per day under log, named in ddMMyyyy form. Every call
                ' with the same locFileName that day appends to the same file.
                If System.IO.Directory.Exists(locLocalDirectory & "\log\" & DateTime.Now.ToString("ddMMyyyy")) = False Then
                    System.IO.Directory.CreateDirectory(locLocalDirectory & "\log\" & DateTime.Now.ToString("ddMMyyyy"))
                End If
                ' Reached only when the day folder exists or was just created. If creating it
                ' throws, the log file is written in the application directory.
                locLocalDirectory = locLocalDirectory & "\log\" & DateTime.Now.ToString("ddMMyyyy")
            Catch ex As Exception

            End Try

            ' Every call in this class passes "SYNCOUT", so all entries go to log_SYNCOUT.txt in
            ' that day's folder.
            Dim locOutFileName As String = "log_" & locFileName & ".txt"

            ' The path is either inside the day folder or directly in the application directory,
            ' depending on the folder step above.
            Dim locPathFile As String = locLocalDirectory & "\" & locOutFileName
            ' The first entry of a new file uses "-" as separator and later entries use " >> ".
            ' Each entry starts with CRLF, so the file begins with an empty line. Date.Now is
            ' formatted by the current culture.
            If System.IO.File.Exists(locPathFile) = True Then
                ' Append mode adds the entry to the end of the existing file.
                Dim outputFile As New System.IO.StreamWriter(locPathFile, True)
                outputFile.Write(vbCrLf & Date.Now & " >> " & loc_ValueArgument)
                ' Each entry opens, writes and closes the file, so nothing stays open between log
                ' calls.
                outputFile.Close()
            Else
                ' With append off, the writer creates the file, and this first entry uses the "-"
                ' separator.
                Dim outputFile As New System.IO.StreamWriter(locPathFile, False)
                outputFile.Write(vbCrLf & Date.Now & "-" & loc_ValueArgument)
                outputFile.Close()
            End If

        Catch ex As Exception
            ' Every failure in here is swallowed and reported as True.
            Return True
        End Try

        ' Reached after a successful write; the Catch above also returns True.
        Return True
    End Function

    '## READ CONFIG FILE ##
    Private Function loadConfigFileValues() As Boolean
        ' An exception stops loading at that key and returns False. Fields already assigned keep
        ' their new values, and the rest keep their earlier ones.
        Try
            Dim locLocalDirectory As String = My.Application.Info.DirectoryPath
            Dim locOutFileName As String = "config.ini"
            Dim ini As New IniFile()

            ' Both branches load the same path, so a missing file is handled by IniFile.Load. Any
            ' exception makes the method return False and keeps the values read up to that point.
            If System.IO.File.Exists(locLocalDirectory & "\" & locOutFileName) = True Then
                ini.Load(locLocalDirectory & "\" & locOutFileName, False)
            Else
                ini.Load(locLocalDirectory & "\" & locOutFileName, False)
            End If

            '## READ SOURCE DATABASE 01 ##
            global_SourceDB_01_Type = ini.GetKeyValue("Source Database 01", "Type")
            ' GetKeyValue is called by section and key name, and each result is stored as
            ' returned, with no trimming.
            global_SourceDB_01_Server = ini.GetKeyValue("Source Database 01", "Server")
            global_SourceDB_01_PortNumber = ini.GetKeyValue("Source Database 01", "Port Number")
            global_SourceDB_01_Username = ini.GetKeyValue("Source Database 01", "Username")
            Try
                ' The raw value is assigned before decryption, so if DecryptData throws, the
                ' password stays as written in config.ini.
                global_SourceDB_01_Password = ini.GetKeyValue("Source Database 01", "Password")
                ' Each password is decrypted with a SecurityClass built from
                ' FingerPrint.APP_SYS_EncryptionPassword_DBPSED. The target password below goes
                ' through the same steps.
                Dim locSecurityClass As New SecurityClass(FingerPrint.APP_SYS_EncryptionPassword_DBPSED)
                global_SourceDB_01_Password = locSecurityClass.DecryptData(global_SourceDB_01_Password)
            Catch ex As Exception

            End Try
            ' Database, Table and CharSet are read as raw text. The required checks in
            ' SetDataFromSource01 trim them only for the blank test.
            global_SourceDB_01_DatabaseName = ini.GetKeyValue("Source Database 01", "Database")
            global_SourceDB_01_TableName = ini.GetKeyValue("Source Database 01", "Table")
            global_SourceDB_01_CharSet = ini.GetKeyValue("Source Database 01", "CharSet")
            global_SourceDB_01_SequenceField = ini.GetKeyValue("Source Database 01", "Sequence Field")
            global_SourceDB_01_LastSequence = ini.GetKeyValue("Source Database 01", "Last Sequence")
            ' Only a value that Val reads as 1 turns the source on; "1" and "1.0" both do. Any
            ' other value, such as 2 or "yes", leaves it off.
            global_SourceDB_01_Active = IIf(Val(ini.GetKeyValue("Source Database 01", "Active")) = 1, True, False)

            ' Slot 01 must be set for any row to be kept. Slots 02 to 10 may be left blank.
            global_SourceDB_01_FieldName_01 = ini.GetKeyValue("Source Database 01 Fields", "Field 01")
            global_SourceDB_01_FieldName_02 = ini.GetKeyValue("Source Database 01 Fields", "Field 02")
            global_SourceDB_01_FieldName_03 = ini.GetKeyValue("Source Database 01 Fields", "Field 03")
            global_SourceDB_01_FieldName_04 = ini.GetKeyValue("Source Database 01 Fields", "Field 04")
            global_SourceDB_01_FieldName_05 = ini.GetKeyValue("Source Database 01 Fields", "Field 05")
            global_SourceDB_01_FieldName_06 = ini.GetKeyValue("Source Database 01 Fields", "Field 06")
            global_SourceDB_01_FieldName_07 = ini.GetKeyValue("Source Database 01 Fields", "Field 07")
            global_SourceDB_01_FieldName_08 = ini.GetKeyValue("Source Database 01 Fields", "Field 08")
            global_SourceDB_01_FieldName_09 = ini.GetKeyValue("Source Database 01 Fields", "Field 09")
            global_SourceDB_01_FieldName_10 = ini.GetKeyValue("Source Database 01 Fields", "Field 10")

            ' For a String, = Nothing matches both Nothing and "", so a missing key leaves "" in
            ' the field.
            If global_SourceDB_01_FieldName_01 = Nothing Then global_SourceDB_01_FieldName_01 = ""
            If global_SourceDB_01_FieldName_02 = Nothing Then global_SourceDB_01_FieldName_02 = ""
            If global_SourceDB_01_FieldName_03 = Nothing Then global_SourceDB_01_FieldName_03 = ""
            If global_SourceDB_01_FieldName_04 = Nothing Then global_SourceDB_01_FieldName_04 = ""
            If global_SourceDB_01_FieldName_05 = Nothing Then global_SourceDB_01_FieldName_05 = ""
            If global_SourceDB_01_FieldName_06 = Nothing Then global_SourceDB_01_FieldName_06 = ""
            If global_SourceDB_01_FieldName_07 = Nothing Then global_SourceDB_01_FieldName_07 = ""
            If global_SourceDB_01_FieldName_08 = Nothing Then global_SourceDB_01_FieldName_08 = ""
            If global_SourceDB_01_FieldName_09 = Nothing Then global_SourceDB_01_FieldName_09 = ""
            If global_SourceDB_01_FieldName_10 = Nothing Then global_SourceDB_01_FieldName_10 = ""

            '## READ TARGET DATABASE ##
            global_TargetDB_01_Type = ini.GetKeyValue("Target Database 01", "Type")
            ' Target settings are read in the same order as the source ones.
            global_TargetDB_01_Server = ini.GetKeyValue("Target Database 01", "Server")
            global_TargetDB_01_PortNumber = ini.GetKeyValue("Target Database 01", "Port Number")
            global_TargetDB_01_Username = ini.GetKeyValue("Target Database 01", "Username")
            Try
                ' The raw value is assigned before decryption, so if DecryptData throws, the
                ' password stays as written in config.ini.
                global_TargetDB_01_Password = ini.GetKeyValue("Target Database 01", "Password")
                ' Decrypted with the same kind of SecurityClass as the source password. If this
                ' throws, the raw text stays.
                Dim locSecurityClass As New SecurityClass(FingerPrint.APP_SYS_EncryptionPassword_DBPSED)
                global_TargetDB_01_Password = locSecurityClass.DecryptData(global_TargetDB_01_Password)
            Catch ex As Exception

            End Try
            ' The target table is required for every row insert, unlike the source table, which
            ' has no blank check.
            global_TargetDB_01_DatabaseName = ini.GetKeyValue("Target Database 01", "Database")
            global_TargetDB_01_TableName = ini.GetKeyValue("Target Database 01", "Table")
            global_TargetDB_01_CharSet = ini.GetKeyValue("Target Database 01", "CharSet")
            ' Same rule as Active: only a value that Val reads as 1 turns the existence check on.
            global_TargetDB_01_Skipifexists = IIf(Val(ini.GetKeyValue("Target Database 01", "Skip if exists")) = 1, True, False)


            ' Target slots pair with source slots by number: target Field NN receives the value
            ' read for source Field NN. A blank target slot drops that source value. A target slot
            ' whose source slot is blank receives "" from the read loop. Target fields are not
            ' normalised like the source fields above, but the Trim checks later treat Nothing as
            ' "".
            global_TargetDB_01_FieldName_01 = ini.GetKeyValue("Target Database 01 Fields", "Field 01")
            ' Read like slot 01. A blank slot drops the value read for the same source slot.
            global_TargetDB_01_FieldName_02 = ini.GetKeyValue("Target Database 01 Fields", "Field 02")
            global_TargetDB_01_FieldName_03 = ini.GetKeyValue("Target Database 01 Fields", "Field 03")
            global_TargetDB_01_FieldName_04 = ini.GetKeyValue("Target Database 01 Fields", "Field 04")
            global_TargetDB_01_FieldName_05 = ini.GetKeyValue("Target Database 01 Fields", "Field 05")
            global_TargetDB_01_FieldName_06 = ini.GetKeyValue("Target Database 01 Fields", "Field 06")
            global_TargetDB_01_FieldName_07 = ini.GetKeyValue("Target Database 01 Fields", "Field 07")
            global_TargetDB_01_FieldName_08 = ini.GetKeyValue("Target Database 01 Fields", "Field 08")
            global_TargetDB_01_FieldName_09 = ini.GetKeyValue("Target Database 01 Fields", "Field 09")
            global_TargetDB_01_FieldName_10 = ini.GetKeyValue("Target Database 01 Fields", "Field 10")


        Catch ex As Exception
            Return False
        End Try
        ' True only when every key was read without an exception. OnStart uses False only to wait
        ' ten seconds before starting the timer.
        Return True
    End Function

    ''' <summary>
    ''' Builds the SELECT column list from the source field settings.
    ''' </summary>
    Private Function getFieldsSQL_01_SourceDB() As String
        ' SetDataFromSource01 places this list after the sequence field in every source query.
        Dim locSQL As String = ""

        ' Joins non-blank source slots with commas in slot order, skipping gaps: Field 01 "a",
        ' Field 02 blank and Field 03 "c" give "a,c". Blankness is tested on the trimmed value,
        ' but the untrimmed value is appended.
        If Trim(global_SourceDB_01_FieldName_01) <> "" Then
            ' With Field 01 "code" and Field 02 "name", for example, the list is "code,name".
            locSQL = global_SourceDB_01_FieldName_01
        End If
        If Trim(global_SourceDB_01_FieldName_02) <> "" Then
            If locSQL <> "" Then
                locSQL = locSQL & "," & global_SourceDB_01_FieldName_02
            Else
                locSQL = global_SourceDB_01_FieldName_02
            End If
        End If
        If Trim(global_SourceDB_01_FieldName_03) <> "" Then
            If locSQL <> "" Then
                locSQL = locSQL & "," & global_SourceDB_01_FieldName_03
            Else
                locSQL = global_SourceDB_01_FieldName_03
            End If
        End If
        If Trim(global_SourceDB_01_FieldName_04) <> "" Then
            If locSQL <> "" Then
                locSQL = locSQL & "," & global_SourceDB_01_FieldName_04
            Else
                locSQL = global_SourceDB_01_FieldName_04
            End If
        End If
        If Trim(global_SourceDB_01_FieldName_05) <> "" Then
            If locSQL <> "" Then
                locSQL = locSQL & "," & global_SourceDB_01_FieldName_05
            Else
                locSQL = global_SourceDB_01_FieldName_05
            End If
        End If
        If Trim(global_SourceDB_01_FieldName_06) <> "" Then
            If locSQL <> "" Then
                locSQL = locSQL & "," & global_SourceDB_01_FieldName_06
            Else
                locSQL = global_SourceDB_01_FieldName_06
            End If
        End If
        If Trim(global_SourceDB_01_FieldName_07) <> "" Then
            If locSQL <> "" Then
                locSQL = locSQL & "," & global_SourceDB_01_FieldName_07
            Else
                locSQL = global_SourceDB_01_FieldName_07
            End If
        End If
        If Trim(global_SourceDB_01_FieldName_08) <> "" Then
            If locSQL <> "" Then
                locSQL = locSQL & "," & global_SourceDB_01_FieldName_08
            Else
                locSQL = global_SourceDB_01_FieldName_08
            End If
        End If
        If Trim(global_SourceDB_01_FieldName_09) <> "" Then
            If locSQL <> "" Then
                locSQL = locSQL & "," & global_SourceDB_01_FieldName_09
            Else
                locSQL = global_SourceDB_01_FieldName_09
            End If
        End If
        If Trim(global_SourceDB_01_FieldName_10) <> "" Then
            If locSQL <> "" Then
                locSQL = locSQL & "," & global_SourceDB_01_FieldName_10
            Else
                locSQL = global_SourceDB_01_FieldName_10
            End If
        End If

        ' The SELECT prepends the sequence field, so "code,name" becomes SELECT id,code,name, and
        ' the sequence is the first column of the query.
        Return locSQL
    End Function

    ''' <summary>
    ''' Builds the INSERT column list from the target slots. doFunctionInsertNowTargetDB_01 calls it
    ''' once per batch.
    ''' </summary>
    Private Function getFieldsSQL_01_TargetDB() As String
        Dim locSQL As String = ""

        ' Joins non-blank target slots in slot order. The INSERT pairs this list position by
        ' position with getValuesSQL_DB01Target, which skips the same blank slots.
        If Trim(global_TargetDB_01_FieldName_01) <> "" Then
            locSQL = global_TargetDB_01_FieldName_01
        End If
        If Trim(global_TargetDB_01_FieldName_02) <> "" Then
            If locSQL <> "" Then
                locSQL = locSQL & "," & global_TargetDB_01_FieldName_02
            Else
                locSQL = global_TargetDB_01_FieldName_02
            End If
        End If
        If Trim(global_TargetDB_01_FieldName_03) <> "" Then
            If locSQL <> "" Then
                locSQL = locSQL & "," & global_TargetDB_01_FieldName_03
            Else
                locSQL = global_TargetDB_01_FieldName_03
            End If
        End If
        If Trim(global_TargetDB_01_FieldName_04) <> "" Then
            If locSQL <> "" Then
                locSQL = locSQL & "," & global_TargetDB_01_FieldName_04
            Else
                locSQL = global_TargetDB_01_FieldName_04
            End If
        End If
        If Trim(global_TargetDB_01_FieldName_05) <> "" Then
            If locSQL <> "" Then
                locSQL = locSQL & "," & global_TargetDB_01_FieldName_05
            Else
                locSQL = global_TargetDB_01_FieldName_05
            End If
        End If
        If Trim(global_TargetDB_01_FieldName_06) <> "" Then
            If locSQL <> "" Then
                locSQL = locSQL & "," & global_TargetDB_01_FieldName_06
            Else
                locSQL = global_TargetDB_01_FieldName_06
            End If
        End If
        If Trim(global_TargetDB_01_FieldName_07) <> "" Then
            If locSQL <> "" Then
                locSQL = locSQL & "," & global_TargetDB_01_FieldName_07
            Else
                locSQL = global_TargetDB_01_FieldName_07
            End If
        End If
        If Trim(global_TargetDB_01_FieldName_08) <> "" Then
            If locSQL <> "" Then
                locSQL = locSQL & "," & global_TargetDB_01_FieldName_08
            Else
                locSQL = global_TargetDB_01_FieldName_08
            End If
        End If
        If Trim(global_TargetDB_01_FieldName_09) <> "" Then
            If locSQL <> "" Then
                locSQL = locSQL & "," & global_TargetDB_01_FieldName_09
            Else
                locSQL = global_TargetDB_01_FieldName_09
            End If
        End If
        If Trim(global_TargetDB_01_FieldName_10) <> "" Then
            If locSQL <> "" Then
                locSQL = locSQL & "," & global_TargetDB_01_FieldName_10
            Else
                locSQL = global_TargetDB_01_FieldName_10
            End If
        End If

        ' With target Field 01 "tcode", Field 02 blank and Field 03 "tname", for example, this
        ' gives "tcode,tname". The VALUES builder skips slot 02 too, so source slot 03's value
        ' goes to tname.
        Return locSQL
    End Function

    Private Function GetRandomNumber(Min As Integer, Max As Integer) As Integer
        ' Random.Next includes Min and excludes Max: Next(1, 10) gives 1 to 9. A Min greater than
        ' Max throws ArgumentOutOfRangeException.
        Return New Random().Next(Min, Max)
    End Function

    '## ESCAPE QUOTES IN SQL TEXT VALUES ##
    Private Function escapeSqlValue(locValue As String) As String
        ' Doubles every single quote so the value can sit inside a '...' literal: it's becomes
        ' it''s. No other character is changed.
        Return Replace(locValue, "'", "''")
    End Function

    '## INSERT INTO TARGET DB ##
    Private Function getValuesSQL_DB01Target_Where(locIndex As Integer) As String

        ' Builds the duplicate check from every non-blank target slot as col=N'value', joined with
        ' AND, for example code=N'A1' AND name=N'it''s'. A Nothing value, which is what the read
        ' loop holds for a NULL source column, gives "col is null".
        Dim locSQL As String = ""

        ' Each block tests only the target slot name. The row's source value then chooses between
        ' =N'...' and "is null".
        If Trim(global_TargetDB_01_FieldName_01) <> "" Then
            If locSQL <> "" Then
                ' The IsNothing test keeps Nothing away from escapeSqlValue. An empty value "" is
                ' not Nothing and gives =N''.
                If Not IsNothing(tmp_FieldName_01(locIndex)) Then
                    locSQL = locSQL & " AND " & global_TargetDB_01_FieldName_01 & "=N'" & escapeSqlValue(tmp_FieldName_01(locIndex)) & "'"
                Else
                    ' A source NULL, held as Nothing, matches only target rows where this column
                    ' is null.
                    locSQL = locSQL & " AND " & global_TargetDB_01_FieldName_01 & " is null"
                End If
            Else
                If Not IsNothing(tmp_FieldName_01(locIndex)) Then
                    locSQL = global_TargetDB_01_FieldName_01 & "=N'" & escapeSqlValue(tmp_FieldName_01(locIndex)) & "'"
                Else
                    locSQL = global_TargetDB_01_FieldName_01 & " is null"
                End If
            End If
        End If

        ' The same pattern repeats for each slot, joined with " AND ".
        If Trim(global_TargetDB_01_FieldName_02) <> "" Then
            If locSQL <> "" Then
                If Not IsNothing(tmp_FieldName_02(locIndex)) Then
                    locSQL = locSQL & " AND " & global_TargetDB_01_FieldName_02 & "=N'" & escapeSqlValue(tmp_FieldName_02(locIndex)) & "'"
                Else
                    locSQL = locSQL & " AND " & global_TargetDB_01_FieldName_02 & " is null"
                End If
            Else
                If Not IsNothing(tmp_FieldName_02(locIndex)) Then
                    locSQL = global_TargetDB_01_FieldName_02 & "=N'" & escapeSqlValue(tmp_FieldName_02(locIndex)) & "'"
                Else
                    locSQL = global_TargetDB_01_FieldName_02 & " is null"
                End If
            End If
        End If

        If Trim(global_TargetDB_01_FieldName_03) <> "" Then
            If locSQL <> "" Then
                If Not IsNothing(tmp_FieldName_03(locIndex)) Then
                    locSQL = locSQL & " AND " & global_TargetDB_01_FieldName_03 & "=N'" & escapeSqlValue(tmp_FieldName_03(locIndex)) & "'"
                Else
                    locSQL = locSQL & " AND " & global_TargetDB_01_FieldName_03 & " is null"
                End If
            Else
                If Not IsNothing(tmp_FieldName_03(locIndex)) Then
                    locSQL = global_TargetDB_01_FieldName_03 & "=N'" & escapeSqlValue(tmp_FieldName_03(locIndex)) & "'"
                Else
                    locSQL = global_TargetDB_01_FieldName_03 & " is null"
                End If
            End If
        End If

        If Trim(global_TargetDB_01_FieldName_04) <> "" Then
            If locSQL <> "" Then
                If Not IsNothing(tmp_FieldName_04(locIndex)) Then
                    locSQL = locSQL & " AND " & global_TargetDB_01_FieldName_04 & "=N'" & escapeSqlValue(tmp_FieldName_04(locIndex)) & "'"
                Else
                    locSQL = locSQL & " AND " & global_TargetDB_01_FieldName_04 & " is null"
                End If
            Else
                If Not IsNothing(tmp_FieldName_04(locIndex)) Then
                    locSQL = global_TargetDB_01_FieldName_04 & "=N'" & escapeSqlValue(tmp_FieldName_04(locIndex)) & "'"
                Else
                    locSQL = global_TargetDB_01_FieldName_04 & " is null"
                End If
            End If
        End If

        If Trim(global_TargetDB_01_FieldName_05) <> "" Then
            If locSQL <> "" Then
                If Not IsNothing(tmp_FieldName_05(locIndex)) Then
                    locSQL = locSQL & " AND " & global_TargetDB_01_FieldName_05 & "=N'" & escapeSqlValue(tmp_FieldName_05(locIndex)) & "'"
                Else
                    locSQL = locSQL & " AND " & global_TargetDB_01_FieldName_05 & " is null"
                End If
            Else
                If Not IsNothing(tmp_FieldName_05(locIndex)) Then
                    locSQL = global_TargetDB_01_FieldName_05 & "=N'" & escapeSqlValue(tmp_FieldName_05(locIndex)) & "'"
                Else
                    locSQL = global_TargetDB_01_FieldName_05 & " is null"
                End If
            End If
        End If

        If Trim(global_TargetDB_01_FieldName_06) <> "" Then
            If locSQL <> "" Then
                If Not IsNothing(tmp_FieldName_06(locIndex)) Then
                    locSQL = locSQL & " AND " & global_TargetDB_01_FieldName_06 & "=N'" & escapeSqlValue(tmp_FieldName_06(locIndex)) & "'"
                Else
                    locSQL = locSQL & " AND " & global_TargetDB_01_FieldName_06 & " is null"
                End If
            Else
                If Not IsNothing(tmp_FieldName_06(locIndex)) Then
                    locSQL = global_TargetDB_01_FieldName_06 & "=N'" & escapeSqlValue(tmp_FieldName_06(locIndex)) & "'"
                Else
                    locSQL = global_TargetDB_01_FieldName_06 & " is null"
                End If
            End If
        End If

        If Trim(global_TargetDB_01_FieldName_07) <> "" Then
            If locSQL <> "" Then
                If Not IsNothing(tmp_FieldName_07(locIndex)) Then
                    locSQL = locSQL & " AND " & global_TargetDB_01_FieldName_07 & "=N'" & escapeSqlValue(tmp_FieldName_07(locIndex)) & "'"
                Else
                    locSQL = locSQL & " AND " & global_TargetDB_01_FieldName_07 & " is null"
                End If
            Else
                If Not IsNothing(tmp_FieldName_07(locIndex)) Then
                    locSQL = global_TargetDB_01_FieldName_07 & "=N'" & escapeSqlValue(tmp_FieldName_07(locIndex)) & "'"
                Else
                    locSQL = global_TargetDB_01_FieldName_07 & " is null"
                End If
            End If
        End If

        If Trim(global_TargetDB_01_FieldName_08) <> "" Then
            If locSQL <> "" Then
                If Not IsNothing(tmp_FieldName_08(locIndex)) Then
                    locSQL = locSQL & " AND " & global_TargetDB_01_FieldName_08 & "=N'" & escapeSqlValue(tmp_FieldName_08(locIndex)) & "'"
                Else
                    locSQL = locSQL & " AND " & global_TargetDB_01_FieldName_08 & " is null"
                End If
            Else
                If Not IsNothing(tmp_FieldName_08(locIndex)) Then
                    locSQL = global_TargetDB_01_FieldName_08 & "=N'" & escapeSqlValue(tmp_FieldName_08(locIndex)) & "'"
                Else
                    locSQL = global_TargetDB_01_FieldName_08 & " is null"
                End If
            End If
        End If

        If Trim(global_TargetDB_01_FieldName_09) <> "" Then
            If locSQL <> "" Then
                If Not IsNothing(tmp_FieldName_09(locIndex)) Then
                    locSQL = locSQL & " AND " & global_TargetDB_01_FieldName_09 & "=N'" & escapeSqlValue(tmp_FieldName_09(locIndex)) & "'"
                Else
                    locSQL = locSQL & " AND " & global_TargetDB_01_FieldName_09 & " is null"
                End If
            Else
                If Not IsNothing(tmp_FieldName_09(locIndex)) Then
                    locSQL = global_TargetDB_01_FieldName_09 & "=N'" & escapeSqlValue(tmp_FieldName_09(locIndex)) & "'"
                Else
                    locSQL = global_TargetDB_01_FieldName_09 & " is null"
                End If
            End If
        End If

        If Trim(global_TargetDB_01_FieldName_10) <> "" Then
            If locSQL <> "" Then
                If Not IsNothing(tmp_FieldName_10(locIndex)) Then
                    locSQL = locSQL & " AND " & global_TargetDB_01_FieldName_10 & "=N'" & escapeSqlValue(tmp_FieldName_10(locIndex)) & "'"
                Else
                    locSQL = locSQL & " AND " & global_TargetDB_01_FieldName_10 & " is null"
                End If
            Else
                If Not IsNothing(tmp_FieldName_10(locIndex)) Then
                    locSQL = global_TargetDB_01_FieldName_10 & "=N'" & escapeSqlValue(tmp_FieldName_10(locIndex)) & "'"
                Else
                    locSQL = global_TargetDB_01_FieldName_10 & " is null"
                End If
            End If
        End If
        ' Returns "" when every target slot is blank.
        Return locSQL
    End Function

    ''' <summary>
    ''' Builds the VALUES list for the row at locIndex.
    ''' </summary>
    Private Function getValuesSQL_DB01Target(locIndex As Integer) As String

        ' Produces the VALUES list in the same slot order and with the same blank-slot skipping as
        ' getFieldsSQL_01_TargetDB, so the nth column gets the nth value. Example:
        ' N'A1',N'it''s',null. A source NULL arrives here as Nothing and is written as null.
        Dim locSQL As String = ""

        ' Same slot order and skipping as getFieldsSQL_01_TargetDB, so the nth value lands in the
        ' nth column.
        If Trim(global_TargetDB_01_FieldName_01) <> "" Then
            If locSQL <> "" Then
                ' The value it's, for example, becomes N'it''s'.
                If Not IsNothing(tmp_FieldName_01(locIndex)) Then
                    locSQL = locSQL & ",N'" & escapeSqlValue(tmp_FieldName_01(locIndex)) & "'"
                Else
                    ' A Nothing value is written as the bare keyword null, without quotes.
                    locSQL = locSQL & ",null"
                End If
            Else
                If Not IsNothing(tmp_FieldName_01(locIndex)) Then
                    locSQL = "N'" & escapeSqlValue(tmp_FieldName_01(locIndex)) & "'"
                Else
                    ' The first kept slot gets no leading comma, whether it holds a value or null.
                    locSQL = "null"
                End If
            End If
        End If

        If Trim(global_TargetDB_01_FieldName_02) <> "" Then
            If locSQL <> "" Then
                If Not IsNothing(tmp_FieldName_02(locIndex)) Then
                    locSQL = locSQL & ",N'" & escapeSqlValue(tmp_FieldName_02(locIndex)) & "'"
                Else
                    locSQL = locSQL & ",null"
                End If
            Else
                If Not IsNothing(tmp_FieldName_02(locIndex)) Then
                    locSQL = "N'" & escapeSqlValue(tmp_FieldName_02(locIndex)) & "'"
                Else
                    locSQL = "null"
                End If
            End If
        End If

        If Trim(global_TargetDB_01_FieldName_03) <> "" Then
            If locSQL <> "" Then
                If Not IsNothing(tmp_FieldName_03(locIndex)) Then
                    locSQL = locSQL & ",N'" & escapeSqlValue(tmp_FieldName_03(locIndex)) & "'"
                Else
                    locSQL = locSQL & ",null"
                End If
            Else
                If Not IsNothing(tmp_FieldName_03(locIndex)) Then
                    locSQL = "N'" & escapeSqlValue(tmp_FieldName_03(locIndex)) & "'"
                Else
                    locSQL = "null"
                End If
            End If
        End If

        If Trim(global_TargetDB_01_FieldName_04) <> "" Then
            If locSQL <> "" Then
                If Not IsNothing(tmp_FieldName_04(locIndex)) Then
                    locSQL = locSQL & ",N'" & escapeSqlValue(tmp_FieldName_04(locIndex)) & "'"
                Else
                    locSQL = locSQL & ",null"
                End If
            Else
                If Not IsNothing(tmp_FieldName_04(locIndex)) Then
                    locSQL = "N'" & escapeSqlValue(tmp_FieldName_04(locIndex)) & "'"
                Else
                    locSQL = "null"
                End If
            End If
        End If

        If Trim(global_TargetDB_01_FieldName_05) <> "" Then
            If locSQL <> "" Then
                If Not IsNothing(tmp_FieldName_05(locIndex)) Then
                    locSQL = locSQL & ",N'" & escapeSqlValue(tmp_FieldName_05(locIndex)) & "'"
                Else
                    locSQL = locSQL & ",null"
                End If
            Else
                If Not IsNothing(tmp_FieldName_05(locIndex)) Then
                    locSQL = "N'" & escapeSqlValue(tmp_FieldName_05(locIndex)) & "'"
                Else
                    locSQL = "null"
                End If
            End If
        End If

        If Trim(global_TargetDB_01_FieldName_06) <> "" Then
            If locSQL <> "" Then
                If Not IsNothing(tmp_FieldName_06(locIndex)) Then
                    locSQL = locSQL & ",N'" & escapeSqlValue(tmp_FieldName_06(locIndex)) & "'"
                Else
                    locSQL = locSQL & ",null"
                End If
            Else
                If Not IsNothing(tmp_FieldName_06(locIndex)) Then
                    locSQL = "N'" & escapeSqlValue(tmp_FieldName_06(locIndex)) & "'"
                Else
                    locSQL = "null"
                End If
            End If
        End If

        If Trim(global_TargetDB_01_FieldName_07) <> "" Then
            If locSQL <> "" Then
                If Not IsNothing(tmp_FieldName_07(locIndex)) Then
                    locSQL = locSQL & ",N'" & escapeSqlValue(tmp_FieldName_07(locIndex)) & "'"
                Else
                    locSQL = locSQL & ",null"
                End If
            Else
                If Not IsNothing(tmp_FieldName_07(locIndex)) Then
                    locSQL = "N'" & escapeSqlValue(tmp_FieldName_07(locIndex)) & "'"
                Else
                    locSQL = "null"
                End If
            End If
        End If

        If Trim(global_TargetDB_01_FieldName_08) <> "" Then
            If locSQL <> "" Then
                If Not IsNothing(tmp_FieldName_08(locIndex)) Then
                    locSQL = locSQL & ",N'" & escapeSqlValue(tmp_FieldName_08(locIndex)) & "'"
                Else
                    locSQL = locSQL & ",null"
                End If
            Else
                If Not IsNothing(tmp_FieldName_08(locIndex)) Then
                    locSQL = "N'" & escapeSqlValue(tmp_FieldName_08(locIndex)) & "'"
                Else
                    locSQL = "null"
                End If
            End If
        End If

        If Trim(global_TargetDB_01_FieldName_09) <> "" Then
            If locSQL <> "" Then
                If Not IsNothing(tmp_FieldName_09(locIndex)) Then
                    locSQL = locSQL & ",N'" & escapeSqlValue(tmp_FieldName_09(locIndex)) & "'"
                Else
                    locSQL = locSQL & ",null"
                End If
            Else
                If Not IsNothing(tmp_FieldName_09(locIndex)) Then
                    locSQL = "N'" & escapeSqlValue(tmp_FieldName_09(locIndex)) & "'"
                Else
                    locSQL = "null"
                End If
            End If
        End If

        If Trim(global_TargetDB_01_FieldName_10) <> "" Then
            If locSQL <> "" Then
                If Not IsNothing(tmp_FieldName_10(locIndex)) Then
                    locSQL = locSQL & ",N'" & escapeSqlValue(tmp_FieldName_10(locIndex)) & "'"
                Else
                    locSQL = locSQL & ",null"
                End If
            Else
                If Not IsNothing(tmp_FieldName_10(locIndex)) Then
                    locSQL = "N'" & escapeSqlValue(tmp_FieldName_10(locIndex)) & "'"
                Else
                    locSQL = "null"
                End If
            End If
        End If
        ' locIndex must be below the batch length. The insert loop guarantees this by iterating
        ' over tmp_FieldName_00.
        Return locSQL
    End Function

    ''' <summary>
    ''' Writes the buffered batch row by row into the target table, then records the sequence of the
    ''' last row that succeeded in config.ini and in memory.
    ''' </summary>
    Private Sub doFunctionInsertNowTargetDB_01()
        ' Builds the column list once, then for each row builds the WHERE text (when Skip if
        ' exists is on) and the VALUES text, and inserts through doInsertNow_TargetDB_01. It
        ' tracks the last successful sequence and saves it after the loop.
        Try

            ' The column list is built once per batch and used for every row.
            Dim locFieldsSQL As String = getFieldsSQL_01_TargetDB()
            ' Rebuilt for every row from that row's slots.
            Dim locValuesSQL As String = ""
            ' Stays "" when Skip if exists is off. The non-ORACLE target cases do not read it in
            ' that case.
            Dim locValuesSQL_Where As String = ""
            ' Starts at 0. A batch with no successful row leaves it at 0, which passes the
            ' comparison after the loop only when the saved sequence is negative.
            Dim locLastSequence As Long = 0

            Dim locX As Integer
            ' The upper bound comes from slot 00's array. All eleven arrays share its length.
            For locX = 0 To tmp_FieldName_00.Length - 1
                ' Scans the batch in array order and stops at the first slot whose sequence value
                ' is Nothing or "". The read loop stores "" when the sequence column is NULL or
                ' cannot be read, so rows after such a row are not attempted in this run. When a
                ' run kept no rows, the arrays still have the previous batch's length with every
                ' slot Nothing, so the loop ends at index 0 and nothing is written.
                If tmp_FieldName_00(locX) = Nothing OrElse tmp_FieldName_00(locX) = "" Then Exit For

                '## CREATE SQL WHERE CLAUSE FROM TMP FIELD NAME ##
                If global_TargetDB_01_Skipifexists = True Then
                    ' Rebuilt from this row's values, so each row checks for its own exact match
                    ' in the target.
                    locValuesSQL_Where = getValuesSQL_DB01Target_Where(locX)
                End If
                '## CREATE SQL WHERE CLAUSE FROM TMP FIELD NAME ##

                locValuesSQL = getValuesSQL_DB01Target(locX)
                ' Each call creates and closes its own target connection. A 1000-row batch opens
                ' up to 1000 of them, each with an extra COUNT when Skip if exists is on.
                If doInsertNow_TargetDB_01(locFieldsSQL, locValuesSQL, locValuesSQL_Where) = True Then
                    ' The saved sequence is the one from the last row that reported success. Rows
                    ' arrive ordered by the sequence column, so when every row succeeds this is
                    ' the batch maximum. CLng rounds to even, so "15.5" gives 16 and "14.5" gives
                    ' 14. A value outside the Long range throws, and the catch below logs it
                    ' without saving any sequence for the batch.
                    locLastSequence = CLng(Val(tmp_FieldName_00(locX)))
                Else
                    ' A failed row ends the batch, so the saved sequence stays below it and the
                    ' next run reads it and the rows after it again.
                    Exit For
                End If

            Next
            ' The sequence only moves forward. For example, if the saved value is "1500" and the
            ' batch's last successful row has sequence 2499, then 2499 is written and the next
            ' query asks for sequence > 2499. A zero here means no row succeeded, and the saved
            ' value stays as it was.
            If locLastSequence > Val(global_SourceDB_01_LastSequence) Then
                ' The config file is written first and the in-memory value follows only on a True
                ' result. actionsOnConfigFile_UpdateSEQ returns False only when config.ini is
                ' missing or fails to load. An exception while saving still returns True, so
                ' memory advances even when the file does not.
                If actionsOnConfigFile_UpdateSEQ(2, locLastSequence) = True Then
                    ' The Long is stored in the String field as its digits, so 2499 becomes
                    ' "2499", which the next query reads back through Val.
                    global_SourceDB_01_LastSequence = locLastSequence
                End If
            End If

        Catch ex As Exception
            ' An exception here ends the batch. A sequence reached earlier in the loop is not
            ' saved, because the save step comes after the loop.
            actionsLogFile("SYNCOUT", "ERROR: doFunctionInsertNowTargetDB_01  [ " & ex.Message & " ]")
        End Try
    End Sub

End Class
