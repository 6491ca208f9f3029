''' <summary>
''' Example caller of the helper library:
'''   D2DsyncToolExample.exe MYSQL|POSTGRESQL|SQLSERVER "connection string" ["SQL" ...]
''' Opens the helper class for the type, prints isConnOpen and isConnOpen_ErrorMsg, then runs each
''' SQL: a SELECT through every reader, anything else through Global_ExecuteNonQueryReturnSTATUS.
''' </summary>
Module Program

    Function Main(args() As String) As Integer
        If args.Length < 2 Then
            Console.WriteLine("usage: D2DsyncToolExample.exe MYSQL|POSTGRESQL|SQLSERVER ""connection string"" [""SQL"" ...]")
            Return 2
        End If

        Dim db As Object = Open(args(0), args(1))
        Console.WriteLine("isConnOpen: " & db.isConnOpen)
        Console.WriteLine("isConnOpen_ErrorMsg: " & db.isConnOpen_ErrorMsg)
        If Not db.isConnOpen Then Return 1
        db.CloseClassConnection()

        For Each sql As String In args.Skip(2)
            Console.WriteLine("SQL: " & sql)
            ' Each call gets its own instance: the helpers close their connection when done.
            If sql.TrimStart().StartsWith("SELECT", StringComparison.OrdinalIgnoreCase) Then
                Show("Number", Function() Open(args(0), args(1)).GET_ValueFromTable_Number(sql))
                Show("String", Function() Open(args(0), args(1)).GET_ValueFromTable_String(sql, "(null)"))
                Show("Date", Function() Open(args(0), args(1)).GET_ValueFromTable_Date(sql, False))
                Show("Time", Function() Open(args(0), args(1)).GET_ValueFromTable_Time(sql))
                Show("List_Numbers", Function() Open(args(0), args(1)).GET_ValueFromTable_List_Numbers(sql))
                Show("String_FromLoop", Function() Open(args(0), args(1)).GET_ValueFromTable_String_FromLoop(sql, "(null)"))
            Else
                Dim statement As Object = Open(args(0), args(1))
                Console.WriteLine("  ExecuteNonQuery: " & statement.Global_ExecuteNonQueryReturnSTATUS(sql))
                If statement.isConnOpen_ErrorMsg <> "" Then Console.WriteLine("  Error: " & statement.isConnOpen_ErrorMsg)
            End If
        Next
        Return 0
    End Function

    ''' <summary>Some readers let a failing query's exception through: it is printed.</summary>
    Private Sub Show(label As String, read As Func(Of Object))
        Try
            Console.WriteLine("  " & label & ": " & CStr(read()))
        Catch ex As Exception
            Console.WriteLine("  " & label & " failed: " & ex.Message)
        End Try
    End Sub

    Private Function Open(type As String, connection As String) As Object
        Select Case type.ToUpperInvariant()
            Case "MYSQL" : Return New DatabaseClass_MySql(connection)
            Case "POSTGRESQL" : Return New DatabaseClass_PostgreSql(connection)
            Case "SQLSERVER", "SQL SERVER" : Return New DatabaseClass_SQLSERVER(connection)
            Case Else : Throw New ArgumentException("unknown type " & type)
        End Select
    End Function
End Module
