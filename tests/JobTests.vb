Imports System.IO
Imports System.Net
Imports System.Threading
Imports Xunit

' One test a job of ../shared/JOBS.md, the built program started with its word.
<Collection("web script")>
Public Class JobTests
    Implements IDisposable

    Private ReadOnly script As WebScript
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets a fresh folder; Dispose kills
    ''' the processes whose HOME begins with it and deletes it, which also covers the "installed"
    ''' HOME made below.
    ''' </summary>
    Private ReadOnly user As String = Path.Combine(Path.GetTempPath(), "filesender-user-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly home As String = Path.Combine(user, "home")

    ''' <summary>
    ''' xUnit injects the one WebScript shared by the "web script" collection, so its server and
    ''' data carry over between tests, which run one at a time.
    ''' </summary>
    Public Sub New(ByVal script As WebScript)
        Me.script = script
    End Sub

    <Fact>
    Public Sub VisualUpdateDownloadsTheNewVersionAndStartsItsSetup()
        script.Answer("2.2.0.0", 0)
        Dim program As Process = script.Run(home, "netProtocol1")
        ' Answer cleared requests.log, so one logged request means the program has done its check;
        ' the sleep gives the window time to draw before the click.
        Assert.True(WebScript.WaitFor(Function() script.Requests().Length = 1))
        Thread.Sleep(2000)
        script.Click(505, 370) ' Install
        Assert.True(program.WaitForExit(30000))
        ' With TMPDIR set to home, the setup is saved there as Update_fise.exe, and the setup stub
        ' writes its own path into Update_fise.exe.ran.
        Assert.Contains(Path.Combine(home, "Update_fise.exe"), File.ReadAllText(Path.Combine(home, "Update_fise.exe.ran")))

        ' A failed download is told of, and the file from before is not run.
        File.Delete(Path.Combine(home, "Update_fise.exe.ran"))
        ' The script cannot read missing.exe, so the setup request fails with status 500 and the
        ' download fails.
        script.Answer("2.2.0.0", 0, setupFile:="missing.exe")
        script.Run(home, "netProtocol1")
        Assert.True(WebScript.WaitFor(Function() script.Requests().Length = 1))
        Thread.Sleep(2000)
        script.Click(505, 370)
        ' The failure shows a window titled exactly "OK", found by xdotool.
        Assert.True(WebScript.WaitFor(Function() script.Shown("^OK$")))
        ' Update_fise.exe from the first half is still in home, so this shows the old file was not
        ' started.
        Assert.False(File.Exists(Path.Combine(home, "Update_fise.exe.ran")))
    End Sub

    <Fact>
    Public Sub InfoLinkStartsTheProgramAgainWithItsId()
        script.Answer("2.1.0.0", 3)
        ' The install report saves the script's answer with three links, from which the update
        ' window takes its info links.
        script.Run(home, "netProtocol5").WaitForExit(30000) ' the install report saves the script's links
        script.Run(home, "netProtocol1")
        Assert.True(WebScript.WaitFor(Function() script.Requests().Length = 2))
        Thread.Sleep(2000)
        script.Click(40, 266) ' the second info link
        ' The second link is "2|Link 2", so its id 2 is passed to the program started again with
        ' netProtocol2.
        Assert.True(WebScript.WaitFor(Function() script.Processes(home).Values.Any(Function(line) line.Contains("filesender.exe netProtocol2 2 "))))
    End Sub

    ' netProtocol2, 6 and 7 hand the address to the browser, which Mono 6.8 never starts.
    <Fact>
    Public Sub InfoSiteAndSupportAddressesAreSignedForTheScript()
        For Each page As String() In {({"infolink", "&info=2", "http://site.test/info?id=2"}),
                                      ({"site", "", "http://site.test/"}), ({"support", "", "http://site.test/support"})}
            Dim request As HttpWebRequest = WebRequest.Create(net3protocolSettings.net3getURL(page(0), page(1)))
            ' The redirect is not followed, so the script's own Location header can be checked;
            ' the request reaches the stub through the DefaultWebProxy that WebScript set.
            request.AllowAutoRedirect = False
            Using response As WebResponse = request.GetResponse()
                Assert.Equal(page(2), response.Headers("Location"))
            End Using
        Next
    End Sub

    <Fact>
    Public Sub StartUpCheckStartsTheVisualUpdateForANewVersion()
        script.Answer("2.2.0.0", 0)
        ' A fresh HOME has no saved check time, so net3mayIrun allows the check and the newer
        ' version starts the update window as a new process.
        Assert.True(script.Run(home, "netProtocol3").WaitForExit(30000))
        Assert.Contains(script.Processes(home).Values, Function(line) line.Contains("filesender.exe netProtocol1"))
    End Sub

    <Fact>
    Public Sub NewMajorVersionIsOfferedOnlyWhereItWasNeverInstalled()
        script.Answer("3.0.0.0", 0)
        Dim installed As String = Path.Combine(user, "installed")
        ' Mono keeps the registry as files under HOME, with key names in lower case; this makes
        ' version 3 look installed for this user only.
        Directory.CreateDirectory(Path.Combine(installed, ".mono/registry/CurrentUser/software/file sender 3/main"))
        File.WriteAllText(Path.Combine(installed, ".mono/registry/CurrentUser/software/file sender 3/main/values.xml"),
            "<values><value name=""InstalledVersion"" type=""string"">3</value></values>")
        Assert.True(script.Run(installed, "netProtocol3").WaitForExit(30000))
        Assert.True(script.Run(home, "netProtocol3").WaitForExit(30000))
        Assert.DoesNotContain(script.Processes(installed).Values, Function(line) line.Contains("netProtocol1"))
        Assert.Contains(script.Processes(home).Values, Function(line) line.Contains("filesender.exe netProtocol1"))
    End Sub

    <Fact>
    Public Sub UninstallIsReported()
        script.Answer("2.1.0.0", 0)
        Assert.True(script.Run(home, "netProtocol4").WaitForExit(30000))
        Dim request As String() = Assert.Single(script.Requests())
        ' The logged fields start with loc, scn and fv, and the pcid follows as 32 lower-case hex
        ' characters from net3PCID.
        Assert.Equal({"uninstall", "fise", "2.1.0.0"}, request.Take(3))
        Assert.Matches("^[0-9a-f]{32}$", request(3))
    End Sub

    <Fact>
    Public Sub InstallIsReportedWithTheComputersInfoAndSaved()
        script.Answer("2.1.0.0", 3)
        Assert.True(script.Run(home, "netProtocol5").WaitForExit(30000))
        Dim request As String() = Assert.Single(script.Requests())
        Assert.Equal("install", request(0))
        ' The info field joins name~value pairs with "*", holding the OS, screen size, bitness,
        ' RAM, DPI, processor maker and culture.
        Assert.Matches("^os~[\d.]+\*screen~\d+x\d+\*is64~.*\*ram~\d+\*.*\*dpi~.*\*manproc~.*\*culture~", request(5))
        Assert.Equal("2", script.Saved(home, "software/file sender 2/main", "InstalledVersion"))
        Assert.StartsWith("OKAY|2.1.0.0|", script.Saved(home, "software/file sender 2/main", "RecentCheckForUpdates-Result"))
        ' Ten digits fit the current Unix time in seconds.
        Assert.Matches("^\d{10}$", script.Saved(home, "software/file sender 2/main", "RecentCheckForUpdates-Time"))
    End Sub

    ' What a job left running (a window, a program it started) ends with its test.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' This includes windows and programs that the jobs started, since they inherit HOME.
        For Each id As Integer In script.Processes(user).Keys
            Process.GetProcessById(id).Kill()
        Next
        If Directory.Exists(user) Then Directory.Delete(user, True)
    End Sub

End Class
