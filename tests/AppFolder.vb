Imports System.Diagnostics
Imports System.Threading

''' <summary>
''' A fresh copy of the built program folder (out/) with new databases created from its schemas,
''' and a HOME of its own so that settings and the registry start empty.
''' </summary>
Public Class AppFolder
    Implements IDisposable
    Public ReadOnly Root As String
    Public ReadOnly Dir As String
    Public ReadOnly Home As String
    Public ReadOnly Env As New Dictionary(Of String, String)

    Public Shared ReadOnly Property TestDir As String
        Get
            Return Path.GetDirectoryName(New Uri(GetType(AppFolder).Assembly.CodeBase).LocalPath)
        End Get
    End Property

    Public Sub New()
        Root = Path.Combine(Path.GetTempPath(), "vxt-" & Guid.NewGuid.ToString("N").Substring(0, 8))
        Dir = Path.Combine(Root, "app")
        Home = Path.Combine(Root, "home")
        Directory.CreateDirectory(Home)
        Copy(Path.GetFullPath(Path.Combine(TestDir, "..", "..", "out")), Dir)
        For Each f As String In {"Tests.exe", "xunit.assert.dll", "xunit.core.dll", "xunit.abstractions.dll"}
            If File.Exists(Path.Combine(TestDir, f)) Then File.Copy(Path.Combine(TestDir, f), Path.Combine(Dir, f), True)
        Next
        ' As the build does: each database in DB/, hard-linked under the name OpenDB gives it.
        For Each sql As String In Directory.GetFiles(Path.Combine(Dir, "DB"), "*.sql")
            Dim n As String = Path.GetFileNameWithoutExtension(sql)
            Using cn As New SQLiteConnection("Data Source=" & Path.Combine(Dir, "DB", n & ".db")), cmd As New SQLiteCommand(File.ReadAllText(sql), cn)
                cn.Open()
                cmd.ExecuteNonQuery()
            End Using
            Tool("ln", "-f """ & Path.Combine(Dir, "DB", n & ".db") & """ """ & DbFile(n) & """")
        Next
    End Sub

    Private Shared Sub Copy(src As String, dst As String)
        Directory.CreateDirectory(dst)
        For Each f As String In Directory.GetFiles(src)
            Dim n As String = Path.GetFileName(f)
            If n.EndsWith(".log") OrElse n.EndsWith(".db") Then Continue For
            File.Copy(f, Path.Combine(dst, n))
        Next
        For Each d As String In Directory.GetDirectories(src)
            Copy(d, Path.Combine(dst, Path.GetFileName(d)))
        Next
    End Sub

    ''' <summary>The file name that OpenDB gives a database: the folder and name joined by backslashes.</summary>
    Public Function DbFile(name As String) As String
        Return Dir & "\DB\" & name & ".db"
    End Function

    ''' <summary>Opens BaseDb with the other databases attached, as OpenDB does.</summary>
    Public Function Open() As SQLiteConnection
        Dim cn As New SQLiteConnection("Data Source=" & DbFile("BaseDb"))
        cn.Open()
        For Each n As String In {"dbRA", "dbSE", "dbMaster", "dbKaisai", "dbHr", "dbTF"}
            Using cmd As New SQLiteCommand("attach '" & DbFile(n) & "' as " & n, cn)
                cmd.ExecuteNonQuery()
            End Using
        Next
        Return cn
    End Function

    Public Sub Exec(db As String, sql As String)
        Using cn As New SQLiteConnection("Data Source=" & DbFile(db))
            cn.Open()
            Using cmd As New SQLiteCommand(sql, cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>The first column of the first row of a query on BaseDb and its attachments.</summary>
    Public Function Scalar(sql As String) As Object
        Using cn As SQLiteConnection = Open(), cmd As New SQLiteCommand(sql, cn)
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' Runs a program of the folder under Mono, as the README starts it, and returns its exit
    ''' code. With boxTitle, Return is pressed every second on the windows of that title, which
    ''' answers a message box.
    ''' </summary>
    Public Function Run(exe As String, args As String, Optional timeoutSec As Integer = 120, Optional boxTitle As String = "") As Integer
        Using p As Process = Start(exe, args)
            Dim limit As DateTime = Now.AddSeconds(timeoutSec)
            Do Until p.WaitForExit(1000)
                If boxTitle <> "" Then Key(boxTitle, "Return")
                If Now > limit Then
                    p.Kill()
                    Throw New TimeoutException(exe & " " & args & " did not end")
                End If
            Loop
            Return p.ExitCode
        End Using
    End Function

    ''' <summary>Starts a program of the folder and leaves it running.</summary>
    Public Function Start(exe As String, args As String) As Process
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(Dir, exe) & """ " & args)
        psi.UseShellExecute = False
        psi.WorkingDirectory = Dir
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("HOME") = Home
        psi.EnvironmentVariables("XDG_DATA_HOME") = Path.Combine(Home, ".local", "share")
        psi.EnvironmentVariables("XDG_CONFIG_HOME") = Path.Combine(Home, ".config")
        For Each kv In Env
            psi.EnvironmentVariables(kv.Key) = kv.Value
        Next
        Return Process.Start(psi)
    End Function

    ''' <summary>
    ''' Waits up to timeoutSec for a window whose title matches the pattern title (xdotool matches ASCII titles only; Mono sets no
    ''' window pid, and the tests run one at a time).
    ''' </summary>
    Public Shared Function WaitWindow(p As Process, title As String, Optional timeoutSec As Integer = 60) As Boolean
        Dim limit As DateTime = Now.AddSeconds(timeoutSec)
        Do While Now < limit AndAlso Not p.HasExited
            If Tool("xdotool", "search --name """ & title & """").Trim <> "" Then Return True
            Thread.Sleep(500)
        Loop
        Return False
    End Function

    ''' <summary>Presses a key on every visible window whose title contains title.</summary>
    Public Shared Sub Key(title As String, key As String)
        For Each id As String In Tool("xdotool", "search --name """ & title & """").Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            Tool("xdotool", "key --window " & id & " " & key)
        Next
    End Sub

    Public Shared Function Tool(exe As String, args As String) As String
        Dim psi As New ProcessStartInfo(exe, args)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        Using p As Process = Process.Start(psi)
            Dim o As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return o
        End Using
    End Function

    Public Function ReadLog(apName As String) As String
        Dim f As String = Path.Combine(Dir, apName & ".log")
        If Not File.Exists(f) Then Return ""
        Return File.ReadAllText(f)
    End Function

    ''' <summary>
    ''' Starts the index server stand-in (README) on a free port, serving Root/ftp, and points the
    ''' copy's FtpUri at it. Returns the folder the index files go into.
    ''' </summary>
    Public Function Ftp() As String
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim port As Integer = DirectCast(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Dim d As String = Path.Combine(Root, "ftp", "www", "rpss", "newss")
        Directory.CreateDirectory(d)
        Server = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-m pyftpdlib -p " & port & " -u FTP_USER_PLACEHOLDER -P FTP_PASSWORD_PLACEHOLDER -d """ & Path.Combine(Root, "ftp") & """") With {.UseShellExecute = False, .RedirectStandardError = True})
        Server.BeginErrorReadLine()
        Dim cfg As String = Path.Combine(Dir, "VERTEX.exe.config")
        File.WriteAllText(cfg, File.ReadAllText(cfg).Replace("ftp://localhost:2121/www/", "ftp://localhost:" & port & "/www/"))
        For i As Integer = 1 To 50
            Try
                Using c As New Net.Sockets.TcpClient("localhost", port)
                End Using
                Exit For
            Catch ex As Exception
                Thread.Sleep(100)
            End Try
        Next
        Return d
    End Function
    Private Server As Process

    ''' <summary>
    ''' Runs the steps (see Driver) on VERTEX's forms through Tests.exe in the copy, with VERTEX's
    ''' settings, and returns what the driver wrote.
    ''' </summary>
    Public Function Drive(ParamArray steps() As String) As String
        File.WriteAllLines(Path.Combine(Dir, "steps.txt"), steps)
        File.Copy(Path.Combine(Dir, "VERTEX.exe.config"), Path.Combine(Dir, "Tests.exe.config"), True)
        Run("Tests.exe", "steps.txt", 90)
        Return File.ReadAllText(Path.Combine(Dir, "driver.out"))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Server IsNot Nothing Then Kill(Server)
    End Sub

    Public Shared Sub Kill(p As Process)
        Try
            If Not p.HasExited Then p.Kill()
            p.WaitForExit(5000)
        Catch ex As Exception
        End Try
    End Sub
End Class
