Imports Xunit

' The rules that the jobs rest on, in the test run's own registry (tests.runsettings gives it a HOME).
<Collection("web script")>
Public Class RuleTests

    Private ReadOnly script As WebScript

    Public Sub New(ByVal script As WebScript)
        Me.script = script
    End Sub

    <Fact>
    Public Sub UpdateCheckAnswersNewVersionSameVersionOrError()
        ' These calls run inside the test process, against its own registry and through the proxy
        ' set by WebScript.
        script.Answer("2.2.0.0", 0)
        Assert.Equal({"Yes", "2.2.0.0", "http://webscript.test/files/Setup_fise.exe"}, net3protocol.net3HiddenUpdatesCheck())
        script.Answer("2.1.0.0", 0)
        Assert.Equal("No", net3protocol.net3HiddenUpdatesCheck()(0))
        script.Answer("2.2.0.0", 0, "another secret") ' the script refuses the fingerprint
        ' With another secret the script answers "WRONG FINGERPRINT", which lacks OKAY.
        Assert.Equal({"Error"}, net3protocol.net3HiddenUpdatesCheck())
    End Sub

    <Fact>
    Public Sub StartUpCheckWaitsFiveDaysFromTheLastCheck()
        Dim now As Long = net3protocol.net3getUnixTime(DateTime.UtcNow)
        net3protocol.net3saveSet("Main", "RecentCheckForUpdates-Time", now - 60)
        ' 60 seconds passed, far less than 432000.
        Assert.False(net3protocol.net3mayIrun("Main", "RecentCheckForUpdates-Time", 5 * 86400))
        net3protocol.net3saveSet("Main", "RecentCheckForUpdates-Time", now - 5 * 86400)
        ' Exactly five days passes, since net3mayIrun compares with >=.
        Assert.True(net3protocol.net3mayIrun("Main", "RecentCheckForUpdates-Time", 5 * 86400))
    End Sub

    <Fact>
    Public Sub FewerThanThreeInfoLinksLeaveTheOthersHidden()
        script.Answer("2.1.0.0", 1)
        ' The check saves an answer with one link, which net3get3InfoLink reads back as {"1","Link
        ' 1","","","",""}.
        net3protocol.net3HiddenUpdatesCheck()
        Using window As New NET3
            window.Show()
            net3protocol.net3panelShow(window.PanelUpdateNotFound, window)
            Assert.Equal({True, False, False}, {window.infoLink1.Visible, window.infoLink2.Visible, window.infoLink3.Visible})
            Assert.Equal("Link 1", window.infoLink1.Text)
            Assert.Equal("1", window.infoLink1.Tag)
            ' The label shows when at least one link exists and is hidden below with none.
            Assert.True(window.Label10.Visible)
        End Using
        script.Answer("2.1.0.0", 0)
        net3protocol.net3HiddenUpdatesCheck()
        Using window As New NET3
            window.Show()
            net3protocol.net3panelShow(window.PanelUpdateNotFound, window)
            Assert.False(window.Label10.Visible)
        End Using
    End Sub

End Class
