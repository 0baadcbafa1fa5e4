Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Net.Sockets

''' <summary>
''' Starts the site as start.sh does, on a fresh copy of src/ (and so of the database) and free
''' loopback ports, and stops it when the tests end.
''' </summary>
Public Class SiteFixture
    Implements IDisposable

    ''' <summary>
    ''' The folder holding start.sh, found by climbing from the test output folder one parent per
    ''' loop pass.
    ''' </summary>
    Public ReadOnly Root As String
    Public ReadOnly Site As String
    Public ReadOnly BaseUrl As String
    Private ReadOnly _server As Process

    Public Sub New()
        Root = AppContext.BaseDirectory
        While Not File.Exists(Path.Combine(Root, "start.sh"))
            Root = Path.GetDirectoryName(Root.TrimEnd("/"c))
        End While
        ' A new GUID-named temp folder for each fixture, so runs never share copied files or data.
        Site = Path.Combine(Path.GetTempPath(), "emr-site-" & Guid.NewGuid().ToString("N"))
        CopyFolder(Path.Combine(Root, "src"), Site)
        File.Delete(Path.Combine(Site, "App_Data", "EMR.db"))
        Dim port As Integer = FreePort(), fcgiPort As Integer = FreePort()
        BaseUrl = "http://127.0.0.1:" & port
        ' setsid puts bash in its own session and process group, which lets Dispose signal
        ' start.sh and everything it launched through that group.
        Dim info As New ProcessStartInfo("setsid", "bash start.sh")
        info.WorkingDirectory = Root
        info.UseShellExecute = False
        info.EnvironmentVariables("PORT") = port.ToString()
        info.EnvironmentVariables("FCGI_PORT") = fcgiPort.ToString()
        info.EnvironmentVariables("SITE") = Site
        info.EnvironmentVariables("BUILD") = "0"
        _server = Process.Start(info)
        Using client As New HttpClient()
            ' Polls Login.aspx up to 240 times, 500 ms apart (about 120 seconds), and returns on
            ' the first 200 reply; errors such as a refused connection before the server listens
            ' are swallowed and the loop retries.
            For i As Integer = 1 To 240
                Try
                    If client.GetAsync(BaseUrl & "/Login.aspx").Result.StatusCode = HttpStatusCode.OK Then Return
                Catch ex As Exception
                End Try
                Threading.Thread.Sleep(500)
            Next
        End Using
        Throw New Exception("The site did not start at " & BaseUrl)
    End Sub

    ''' <summary>Runs SQL against the site's database through the sqlite3 command and returns its output.</summary>
    Public Function Sql(ByVal statements As String) As String
        ' "-separator |" makes multi-column results come back pipe-separated; the path is quoted
        ' so a space in it stays one argument.
        Dim info As New ProcessStartInfo("sqlite3", "-separator | """ & Path.Combine(Site, "App_Data", "EMR.db") & """")
        info.UseShellExecute = False
        info.RedirectStandardInput = True
        info.RedirectStandardOutput = True
        Using p As Process = Process.Start(info)
            ' Makes sqlite3 wait up to 5000 ms on a locked database instead of failing at once,
            ' since the running site uses the same file.
            p.StandardInput.WriteLine(".timeout 5000")
            p.StandardInput.WriteLine(statements)
            ' Closing stdin ends sqlite3's input so it exits; the output is read to the end before
            ' WaitForExit so a full pipe cannot block the child.
            p.StandardInput.Close()
            Dim output As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return output.Trim()
        End Using
    End Function

    Public Function NewClient() As PageClient
        Return New PageClient(BaseUrl)
    End Function

    ''' <summary>
    ''' Binding to port 0 makes the OS choose a free loopback port, which is then released so
    ''' start.sh can bind it.
    ''' </summary>
    Private Shared Function FreePort() As Integer
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Return port
    End Function

    Private Shared Sub CopyFolder(ByVal source As String, ByVal target As String)
        Directory.CreateDirectory(target)
        For Each f As String In Directory.GetFiles(source)
            File.Copy(f, Path.Combine(target, Path.GetFileName(f)))
        Next
        For Each d As String In Directory.GetDirectories(source)
            ' obj folders are skipped and not copied.
            If Path.GetFileName(d) <> "obj" Then CopyFolder(d, Path.Combine(target, Path.GetFileName(d)))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The minus before the id makes kill signal the whole process group, not only setsid's
        ' process; the wait of up to 10 s lets it end before its folder is deleted.
        Process.Start("kill", "-TERM -- -" & _server.Id).WaitForExit()
        _server.WaitForExit(10000)
        Directory.Delete(Site, True)
    End Sub
End Class

''' <summary>
''' Ties the "Site" collection name to a single SiteFixture, built before its first test and
''' disposed after its last.
''' </summary>
<CollectionDefinition("Site")>
Public Class SiteCollection
    Implements ICollectionFixture(Of SiteFixture)
End Class
