Imports System.Security.Cryptography

''' <summary>
''' Runs the built service as its host does: a copy of the program in a fresh folder with its own
''' config.ini and a one-second SyncOUT_Interval, started by mono-service and stopped by its lock
''' file.
''' </summary>
Public Class ServiceRun
    Implements IDisposable

    ''' <summary>
    ''' Each instance gets its own folder under the temp path, named from a new GUID. The lock file
    ''' sits next to that folder, not inside it, so `Dispose` has to delete it on its own.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "d2dsync-run-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly lockFile As String = Folder & ".lock"

    ''' <summary>
    ''' The service is set up before it starts. The DLLs and service executable are copied from the
    ''' test output folder, its application config and config.ini are written, and then mono-service
    ''' is launched. `WaitForExit` waits only for the mono-service command. The service itself is
    ''' found later through the process id in the lock file.
    ''' </summary>
    Public Sub New(sourceType As String, sourceTable As String, targetType As String, targetTable As String, ParamArray settings() As String)
        Directory.CreateDirectory(Folder)
        Dim bin As String = AppDomain.CurrentDomain.BaseDirectory
        ' `Concat` adds the service executable to the list of DLLs, so everything is copied in one
        ' loop.
        For Each file As String In Directory.GetFiles(bin, "*.dll").Concat({Path.Combine(bin, "D2DsyncToolService.exe")})
            IO.File.Copy(file, Path.Combine(Folder, Path.GetFileName(file)))
        Next
        ' The application config sets `SyncOUT_Interval` to 1000, so runs follow each other about
        ' one second apart.
        IO.File.WriteAllText(Path.Combine(Folder, "D2DsyncToolService.exe.config"),
            "<?xml version=""1.0""?><configuration><configSections><sectionGroup name=""applicationSettings"" type=""System.Configuration.ApplicationSettingsGroup, System""><section name=""D2DsyncToolService.My.MySettings"" type=""System.Configuration.ClientSettingsSection, System"" /></sectionGroup></configSections>" &
            "<applicationSettings><D2DsyncToolService.My.MySettings><setting name=""SyncOUT_Interval"" serializeAs=""String""><value>1000</value></setting></D2DsyncToolService.My.MySettings></applicationSettings></configuration>")
        ' config.ini is written before the process starts, so the first run already reads these
        ' settings.
        WriteConfig(sourceType, sourceTable, targetType, targetTable, settings)
        Dim start As New ProcessStartInfo("mono-service", "-l:" & lockFile & " -d:" & Folder & " D2DsyncToolService.exe") With {.UseShellExecute = False}
        ' `MONO_IOMAP=all` lets Mono match file paths without regard to case or slash direction.
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        Process.Start(start).WaitForExit()
    End Sub

    Public ReadOnly Property LogPath As String
        Get
            ' The path is rebuilt from today's date on every read, so after midnight it points at
            ' the new day's folder.
            Return Path.Combine(Folder, "log", Date.Now.ToString("ddMMyyyy"), "log_SYNCOUT.txt")
        End Get
    End Property

    ''' <summary>The log's entries, each run's lines together, a run starting at "PROCESS - Started".</summary>
    Public Function Runs() As List(Of List(Of String))
        ' A missing or unreadable log gives an empty list, because the `IOException` is swallowed
        ' and the text stays empty.
        Dim result As New List(Of List(Of String))
        Dim text As String = ""
        Try
            text = IO.File.ReadAllText(LogPath)
        Catch ex As IOException
        End Try
        For Each line In text.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            ' A new group starts at each started line. Lines before the first one get a group of
            ' their own. For example, lines S,a,b,S,c give [[S,a,b],[S,c]].
            If line.Contains("# PROCESS - Started") OrElse result.Count = 0 Then result.Add(New List(Of String))
            result.Last().Add(line)
        Next
        Return result
    End Function

    ''' <summary>Waits until run number count (from 1) is over, that is until run count + 1 starts.</summary>
    Public Function WaitForRuns(count As Integer) As List(Of List(Of String))
        ' A run only counts as over once the next one has started, so this polls every 200 ms
        ' until more than `count` groups exist. It gives up after 60 seconds, and then may return
        ' fewer than `count`.
        Dim deadline As Date = Date.Now.AddSeconds(60)
        While Runs().Count <= count AndAlso Date.Now < deadline
            Threading.Thread.Sleep(200)
        End While
        Return Runs().Take(count).ToList()
    End Function

    Public Function Config(section As String, key As String) As String
        Dim ini As New IniFile()
        ' The file is read fresh, so it shows what the service saved, such as an updated Last
        ' Sequence.
        ini.Load(Path.Combine(Folder, "config.ini"), False)
        Return ini.GetKeyValue(section, key)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            ' A missing lock file, a bad process id or an already ended process is ignored, so the
            ' folder is still removed.
            Dim service = Process.GetProcessById(CInt(IO.File.ReadAllText(lockFile).Trim()))
            service.Kill()
            service.WaitForExit(10000)
        Catch ex As Exception
        End Try
        IO.File.Delete(lockFile)
        Directory.Delete(Folder, True)
    End Sub

    ''' <summary>
    ''' config.ini for one source and one target table on the local servers, code and name mapped to
    ''' code and name; "Section|Key=Value" settings change or add keys.
    ''' </summary>
    Private Sub WriteConfig(sourceType As String, sourceTable As String, targetType As String, targetTable As String, settings() As String)
        ' Both sections get the same credentials and a plain password. Any type other than MYSQL
        ' or POSTGRESQL gets port 1433.
        Dim ini As New IniFile()
        Dim sections = New String() {"Source Database 01", "Target Database 01"}
        Dim types = New String() {sourceType, targetType}
        For i As Integer = 0 To 1
            Dim section = ini.AddSection(sections(i))
            section.AddKey("Type").Value = types(i)
            section.AddKey("Server").Value = "127.0.0.1"
            section.AddKey("Port Number").Value = If(types(i) = "MYSQL", "3306", If(types(i) = "POSTGRESQL", "5432", "1433"))
            section.AddKey("Username").Value = "d2dsync"
            section.AddKey("Password").Value = "d2dsync"
            section.AddKey("Database").Value = "d2dsync"
            section.AddKey("Table").Value = If(i = 0, sourceTable, targetTable)
            ini.AddSection(sections(i) & " Fields").AddKey("Field 01").Value = "code"
            ini.AddSection(sections(i) & " Fields").AddKey("Field 02").Value = "name"
        Next
        ' Naming a section that already exists adds keys to that section, as the IniFile test
        ' shows.
        ini.AddSection("Source Database 01").AddKey("Sequence Field").Value = "seq"
        ini.AddSection("Source Database 01").AddKey("Last Sequence").Value = "0"
        ini.AddSection("Source Database 01").AddKey("Active").Value = "1"
        ini.AddSection("Target Database 01").AddKey("Skip if exists").Value = "0"
        For Each line As String In settings
            ' For "Source Database 01|Password=abc==", the section is "Source Database 01" and the
            ' key is "Password". The value is everything after the first "=", so "abc==" keeps its
            ' padding.
            Dim key = line.Split("|"c)(1).Split("="c)(0)
            ini.AddSection(line.Split("|"c)(0)).AddKey(key).Value = line.Substring(line.IndexOf("=") + 1)
        Next
        ini.Save(Path.Combine(Folder, "config.ini"))
    End Sub

    ''' <summary>The Base64 text that SecurityClass.DecryptData turns back into plainText.</summary>
    Public Shared Function Encrypt(plainText As String, key As String) As String
        ' The key is the SHA-1 hash of the UTF-16 key text. Its 20 bytes are extended by `ReDim
        ' Preserve` with zeros to the 24 that TripleDES takes. The IV is the first 8 bytes of a
        ' hash of empty text, so it is the same on every call.
        Dim sha As New SHA1CryptoServiceProvider
        Dim keyHash = sha.ComputeHash(System.Text.Encoding.Unicode.GetBytes(key))
        Dim ivHash = sha.ComputeHash(System.Text.Encoding.Unicode.GetBytes(""))
        ReDim Preserve keyHash(23)
        ReDim Preserve ivHash(7)
        Dim data = System.Text.Encoding.Unicode.GetBytes(plainText)
        Return Convert.ToBase64String(New TripleDESCryptoServiceProvider().CreateEncryptor(keyHash, ivHash).TransformFinalBlock(data, 0, data.Length))
    End Function
End Class
