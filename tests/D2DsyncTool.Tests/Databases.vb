Imports System.Data.Common

''' <summary>
''' The three servers that tests/start-servers.sh starts on loopback, and what the tests need of them.
''' </summary>
Public Module Databases
    Public Const MySqlConnection As String = "server=127.0.0.1;PORT=3306;uid=d2dsync;pwd=d2dsync;database=d2dsync"
    Public Const PostgreSqlConnection As String = "server=127.0.0.1;PORT=5432;uid=d2dsync;pwd=d2dsync;database=d2dsync"
    Public Const SqlServerConnection As String = "Data Source=127.0.0.1;Initial Catalog=d2dsync;uid=sa;password=any"

    Private Function Connect(type As String) As DbConnection
        Dim connection As DbConnection
        Select Case type
            Case "MYSQL" : connection = New MySql.Data.MySqlClient.MySqlConnection(MySqlConnection)
            Case "POSTGRESQL" : connection = New Npgsql.NpgsqlConnection("Host=127.0.0.1;Port=5432;Username=d2dsync;Password=d2dsync;Database=d2dsync")
            Case Else : connection = New System.Data.SqlClient.SqlConnection(SqlServerConnection)
        End Select
        connection.Open()
        Return connection
    End Function

    ''' <summary>Runs one statement, values passed as parameters @p0, @p1, ...</summary>
    Public Sub Exec(type As String, sql As String, ParamArray values() As Object)
        Using connection As DbConnection = Connect(type), command As DbCommand = connection.CreateCommand()
            command.CommandText = sql
            For i As Integer = 0 To values.Length - 1
                Dim parameter As DbParameter = command.CreateParameter()
                parameter.ParameterName = "@p" & i
                parameter.Value = values(i)
                command.Parameters.Add(parameter)
            Next
            command.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Every row of a query, each as its values joined with "|".</summary>
    Public Function Rows(type As String, sql As String) As List(Of String)
        Dim result As New List(Of String)
        Using connection As DbConnection = Connect(type), command As DbCommand = connection.CreateCommand()
            command.CommandText = sql
            Using reader As DbDataReader = command.ExecuteReader()
                While reader.Read()
                    Dim values(reader.FieldCount - 1) As Object
                    reader.GetValues(values)
                    result.Add(String.Join("|", values))
                End While
            End Using
        End Using
        Return result
    End Function

    ''' <summary>The project's own helper class for a source or target type.</summary>
    Public Function Open(type As String, Optional connection As String = Nothing) As Object
        Select Case type
            Case "MYSQL" : Return New DatabaseClass_MySql(If(connection, MySqlConnection))
            Case "POSTGRESQL" : Return New DatabaseClass_PostgreSql(If(connection, PostgreSqlConnection))
            Case Else : Return New DatabaseClass_SQLSERVER(If(connection, SqlServerConnection))
        End Select
    End Function

    ''' <summary>A fresh table: id, seq, code and name, as each server spells them.</summary>
    Public Sub CreateTable(type As String, table As String)
        Exec(type, "DROP TABLE IF EXISTS " & table)
        Dim text As String = If(type = "SQL SERVER", "nvarchar(50)", If(type = "POSTGRESQL", "text", "varchar(50)"))
        Exec(type, "CREATE TABLE " & table & " (id int, seq int, code " & text & ", name " & text & ")")
    End Sub

    ''' <summary>
    ''' Adds a row with parameters; the SQL Server stand-in takes plain batches only, so there the
    ''' values are written as literals.
    ''' </summary>
    Public Sub AddRow(type As String, table As String, seq As Integer, code As String, name As String)
        If type = "SQL SERVER" Then
            Exec(type, "INSERT INTO " & table & " (seq, code, name) VALUES (" & seq & ", N'" & code.Replace("'", "''") & "', N'" & name.Replace("'", "''") & "')")
        Else
            Exec(type, "INSERT INTO " & table & " (seq, code, name) VALUES (@p0, @p1, @p2)", seq, code, name)
        End If
    End Sub
End Module
