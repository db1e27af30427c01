Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Xml.Linq
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

<CollectionDefinition("web script")>
Public Class WebScriptCollection
    Implements ICollectionFixture(Of WebScript)
End Class

' Starts the web script's stand-in from stubs/ on a free port with data that the tests write,
' and runs the built program against it as a user would: a process a job, with its own HOME.
Public Class WebScript
    Implements IDisposable

    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "filesender-script-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Proxy As String
    Private ReadOnly server As Process

    Public Sub New()
        Directory.CreateDirectory(Folder)
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Proxy = "http://127.0.0.1:" & port & "/"
        Answer("2.1.0.0", 3)
        server = Mono("webscript.exe", port & " """ & Path.Combine(Folder, "script.txt") & """", Folder)
        WaitFor(Function()
                    Try
                        Using client As New TcpClient("127.0.0.1", port)
                            Return True
                        End Using
                    Catch ex As SocketException
                        Return False
                    End Try
                End Function)
        WebRequest.DefaultWebProxy = New WebProxy(Proxy)
    End Sub

    ' The script's data: its newest version, so many info links, its fingerprint secret and the setup file it sends.
    Public Sub Answer(ByVal version As String, ByVal links As Integer, Optional ByVal secret As String = "YOUR_FINGERPRINT_SECRET",
                      Optional ByVal setupFile As String = "setup.exe")
        Dim data As New List(Of String) From {"version=" & version, "setup=http://webscript.test/files/Setup_fise.exe",
            "setupfile=" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, setupFile), "site=http://site.test/",
            "support=http://site.test/support", "infolink=http://site.test/info?id=", "secret=" & secret}
        For i As Integer = 1 To links
            data.Add("link=" & i & "|Link " & i)
        Next
        File.WriteAllLines(Path.Combine(Folder, "script.txt"), data)
        File.Delete(Path.Combine(Folder, "requests.log"))
    End Sub

    ' The requests that the script logged: loc, scn, fv, pcid, ul, info.
    Public Function Requests() As String()()
        Dim log As String = Path.Combine(Folder, "requests.log")
        If Not File.Exists(log) Then Return New String()() {}
        Return File.ReadAllLines(log).Select(Function(line) line.Split(vbTab).Skip(1).ToArray()).ToArray()
    End Function

    ' Starts the built program with its word, for a user whose HOME (registry) and temp folder is home.
    Public Function Run(ByVal home As String, ByVal word As String) As Process
        Directory.CreateDirectory(home)
        Return Mono("filesender.exe", word, home)
    End Function

    Private Function Mono(ByVal program As String, ByVal arguments As String, ByVal home As String) As Process
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, program) & """ " & arguments)
        info.UseShellExecute = False
        info.EnvironmentVariables("HOME") = home
        info.EnvironmentVariables("TMPDIR") = home
        info.EnvironmentVariables("http_proxy") = Proxy
        Return Process.Start(info)
    End Function

    ' The command lines of the running processes whose HOME begins with home, by process id.
    Public Function Processes(ByVal home As String) As Dictionary(Of Integer, String)
        Dim found As New Dictionary(Of Integer, String)
        For Each folder As String In Directory.GetDirectories("/proc")
            Dim id As Integer
            If Not Integer.TryParse(Path.GetFileName(folder), id) Then Continue For
            Try
                If (vbNullChar & File.ReadAllText(folder & "/environ")).Contains(vbNullChar & "HOME=" & home) Then
                    found(id) = File.ReadAllText(folder & "/cmdline").Replace(vbNullChar, " ")
                End If
            Catch ex As Exception
                ' The process has ended meanwhile.
            End Try
        Next
        Return found
    End Function

    ' A value that the program saved in the registry of home: Mono keeps each key, in lower case, in files there.
    Public Function Saved(ByVal home As String, ByVal key As String, ByVal name As String) As String
        Dim values As String = Path.Combine(home, ".mono/registry/CurrentUser", key, "values.xml")
        If Not File.Exists(values) Then Return Nothing
        Return XDocument.Load(values).Root.Elements("value").Where(Function(v) v.@name = name).Select(Function(v) v.Value).FirstOrDefault()
    End Function

    ' Clicks a point of the program's window, as a user would.
    Public Sub Click(ByVal x As Integer, ByVal y As Integer)
        Xdotool("search --sync --name ""^File Sender$"" mousemove --window %1 " & x & " " & y & " click 1")
    End Sub

    ' Whether a window of that name (a regular expression) shows.
    Public Function Shown(ByVal name As String) As Boolean
        Return Xdotool("search --onlyvisible --name """ & name & """") = 0
    End Function

    ' Runs xdotool on the test display and returns its exit code; what it prints is dropped.
    Private Function Xdotool(ByVal arguments As String) As Integer
        Dim info As New ProcessStartInfo("xdotool", arguments)
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        Dim tool As Process = Process.Start(info)
        tool.WaitForExit()
        Return tool.ExitCode
    End Function

    Public Shared Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        For i As Integer = 1 To 300
            If condition() Then Return True
            Thread.Sleep(50)
        Next
        Return False
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Kill()
        Directory.Delete(Folder, True)
    End Sub

End Class
