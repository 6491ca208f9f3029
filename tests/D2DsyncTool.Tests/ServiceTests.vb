''' <summary>
''' The service's jobs, run by mono-service against MariaDB, PostgreSQL and the SQL Server stand-in.
''' </summary>
<Collection("service")>
Public Class ServiceTests

    ''' <summary>
    ''' Each case pairs MYSQL with another server type or with itself, on the source side, the
    ''' target side or both.
    ''' </summary>
    <Theory>
    <InlineData("MYSQL", "MYSQL")>
    <InlineData("POSTGRESQL", "MYSQL")>
    <InlineData("MYSQL", "POSTGRESQL")>
    <InlineData("SQL SERVER", "MYSQL")>
    <InlineData("MYSQL", "SQL SERVER")>
    Public Sub RunCopiesRowsAboveLastSequenceAndSavesIt(sourceType As String, targetType As String)
        ' Spaces are removed from the table names, so "SQL SERVER" gives "src_SQLSERVER".
        Dim source = "src_" & sourceType.Replace(" ", "")
        Dim target = "tgt_" & targetType.Replace(" ", "")
        CreateTable(sourceType, source)
        CreateTable(targetType, target)
        ' Rows are added out of seq order. With Last Sequence at 1, only seq 2 to 4 should be
        ' copied, and they are expected in seq order.
        AddRow(sourceType, source, 4, "A4", "four")
        AddRow(sourceType, source, 1, "A1", "one")
        AddRow(sourceType, source, 3, "A3", "it's three")
        AddRow(sourceType, source, 2, "A2", "two")

        ' The source password is stored encrypted, the target's as written.
        Using service As New ServiceRun(sourceType, source, targetType, target, "Source Database 01|Last Sequence=1",
                "Source Database 01|Password=" & ServiceRun.Encrypt("d2dsync", FingerPrint.APP_SYS_EncryptionPassword_DBPSED))
            Dim log = service.WaitForRuns(1)(0)

            Assert.Equal({"A2|two", "A3|it's three", "A4|four"}, Rows(targetType, "SELECT code, name FROM " & target))
            ' The saved Last Sequence is the highest seq copied, 4.
            Assert.Equal("4", service.Config("Source Database 01", "Last Sequence"))
            ' The service's save must keep keys it does not change.
            Assert.Equal("code", service.Config("Target Database 01 Fields", "Field 01"))
            ' The four expected lines are: started, reading started, three records found,
            ' finished.
            Assert.Equal(4, log.Count)
            Assert.EndsWith("- >> # PROCESS - Started", log(0))
            Assert.EndsWith(" >> Read Data From Source Database Started", log(1))
            Assert.Contains("Total records found in the source database is (3)", log(2))
            Assert.Contains(" >>  >> # PROCESS - Finished, Total process time is (", log(3))

            ' A row added later arrives on a following tick, and none comes twice.
            AddRow(sourceType, source, 5, "A5", "five")
            ' Row 5 may arrive in the second or third run, so any run may report it. The target
            ' must still hold each code only once.
            Dim runs = service.WaitForRuns(3)
            Assert.Contains(runs, Function(r) r.Any(Function(l) l.Contains("source database is (1)")))
            Assert.Equal({"A2", "A3", "A4", "A5"}, Rows(targetType, "SELECT code FROM " & target))
            Assert.Equal("5", service.Config("Source Database 01", "Last Sequence"))
        End Using
    End Sub

    <Fact>
    Public Sub SkipIfExistsLeavesARowThatIsAlreadyInTheTarget()
        CreateTable("MYSQL", "skip_src")
        CreateTable("MYSQL", "skip_tgt")
        AddRow("MYSQL", "skip_src", 1, "B1", "one")
        AddRow("MYSQL", "skip_src", 2, "B2", "two")
        ' B1 is already in the target, with a different seq (7).
        AddRow("MYSQL", "skip_tgt", 7, "B1", "one")

        Using service As New ServiceRun("MYSQL", "skip_src", "MYSQL", "skip_tgt", "Target Database 01|Skip if exists=1")
            service.WaitForRuns(1)
            Assert.Equal({"B1|one", "B2|two"}, Rows("MYSQL", "SELECT code, name FROM skip_tgt ORDER BY code"))
            ' Last Sequence still moves past the skipped row, to 2.
            Assert.Equal("2", service.Config("Source Database 01", "Last Sequence"))
        End Using
    End Sub

    <Fact>
    Public Sub MissingRequiredSettingEndsTheRunAfterStarted()
        CreateTable("MYSQL", "miss_src")
        AddRow("MYSQL", "miss_src", 1, "C1", "one")

        ' An empty Username ends the run right after its first line. miss_tgt is never created and
        ' Last Sequence stays 0.
        Using service As New ServiceRun("MYSQL", "miss_src", "MYSQL", "miss_tgt", "Source Database 01|Username=")
            Dim log = service.WaitForRuns(1)(0)
            Assert.Single(log)
            Assert.EndsWith("# PROCESS - Started", log(0))
            Assert.Equal("0", service.Config("Source Database 01", "Last Sequence"))
        End Using
    End Sub

    <Fact>
    Public Sub FailingInsertIsLoggedWithTableFieldsAndError()
        CreateTable("MYSQL", "fail_src")
        Exec("MYSQL", "DROP TABLE IF EXISTS fail_tgt")
        ' The target has no name column, so the insert fails. The logged line must name the table
        ' and its fields.
        Exec("MYSQL", "CREATE TABLE fail_tgt (code varchar(50))")
        AddRow("MYSQL", "fail_src", 1, "D1", "one")

        Using service As New ServiceRun("MYSQL", "fail_src", "MYSQL", "fail_tgt")
            Dim log = service.WaitForRuns(1)(0)
            Assert.Contains(log, Function(l) l.Contains("fail_tgt / code,name [ ") AndAlso l.Contains("Unknown column 'name'"))
            ' A failed insert leaves Last Sequence unchanged.
            Assert.Equal("0", service.Config("Source Database 01", "Last Sequence"))
        End Using
    End Sub

    <Fact>
    Public Sub FailedRowIsReadAgainAndANullArrivesAsNull()
        CreateTable("MYSQL", "retry_src")
        Exec("MYSQL", "DROP TABLE IF EXISTS retry_tgt")
        ' code holds 2 characters, so E22 fails. E1 gets in first with a NULL name. Last Sequence
        ' stops at 1, so every later run reads seq 2 again and fails again, and E3 never arrives.
        Exec("MYSQL", "CREATE TABLE retry_tgt (code varchar(2), name varchar(50))")
        Exec("MYSQL", "INSERT INTO retry_src (seq, code, name) VALUES (1, 'E1', NULL), (2, 'E22', 'too long'), (3, 'E3', 'three')")

        Using service As New ServiceRun("MYSQL", "retry_src", "MYSQL", "retry_tgt")
            Dim runs = service.WaitForRuns(2)
            Assert.All(runs, Sub(r) Assert.Contains(r, Function(l) l.Contains("Data too long for column 'code'")))
            ' In MySQL, "name IS NULL" reads as 1, so "E1|1" shows the NULL stayed NULL.
            Assert.Equal({"E1|1"}, Rows("MYSQL", "SELECT code, name IS NULL FROM retry_tgt"))
            Assert.Equal("1", service.Config("Source Database 01", "Last Sequence"))
        End Using
    End Sub

    <Fact>
    Public Sub IniFileKeepsOtherSectionsAndKeysThroughLoadAndSave()
        Dim file = Path.GetTempFileName()
        ' The file has spaces around an "=" and a key with no value.
        IO.File.WriteAllText(file, "[One]" & vbCrLf & "a=1" & vbCrLf & "b = two words" & vbCrLf & "[Two]" & vbCrLf & "c=" & vbCrLf)
        Dim ini As New IniFile()
        ini.Load(file, False)
        ' Sections and keys are found regardless of case, so both calls return the same key
        ' object.
        Assert.Same(ini.AddSection("One").AddKey("a"), ini.AddSection("ONE").AddKey("A"))
        ini.AddSection("One").AddKey("a").Value = "9"
        ini.Save(file)

        Dim again As New IniFile()
        again.Load(file, False)
        IO.File.Delete(file)
        Assert.Equal("9", again.GetKeyValue("One", "a"))
        Assert.Equal("two words", again.GetKeyValue("One", "b"))
        ' A key with no value reads as empty text. A missing key or section reads as Nothing.
        Assert.Equal("", again.GetKeyValue("Two", "c"))
        Assert.Null(again.GetKeyValue("Two", "missing"))
        Assert.Null(again.GetKeyValue("Three", "a"))
    End Sub
End Class
