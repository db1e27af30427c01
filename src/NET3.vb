Imports System.Net
Imports System.ComponentModel
Imports System.IO
Imports System.Threading
Imports System.Management
Imports System.Security.Cryptography
Imports System.Text.RegularExpressions
Imports Microsoft.Win32

''' <summary>
''' A single form works as a command-line helper: the first argument, netProtocol1 to netProtocol7,
''' picks one mode in NET3_Load. Some modes open a URL and exit. Others ping the server at install
''' or uninstall, run a quiet update check at Windows startup, or walk the user through an update.
''' The update flow moves through the panels in order: in progress, then new version or not found,
''' then downloading, then running the installer. update_urlOfSetupFile carries the installer URL
''' from the timer tick to the download button. Several paths relaunch the program itself with a
''' mode argument instead of calling the code directly.
''' </summary>
Public Class NET3


    ''' <summary>
    ''' Set only by startVisualUpdate_Tick when the check answers "Yes", and read by Button4_Click,
    ''' so the download needs the new-version panel to have been reached first.
    ''' </summary>
    Dim update_urlOfSetupFile As String
    ''' <summary>
    ''' Path.GetTempPath ends with a separator, so this becomes a file named Update_ plus SCN plus
    ''' .exe in the temp folder; the download writes here and the installer is run from here.
    ''' </summary>
    Dim update_path2tempFile As String = Path.GetTempPath & "Update_" & net3protocolSettings.SCN & ".exe"


    Private Sub NET3_Load(sender As Object, e As EventArgs) Handles Me.Load
        net3protocol.net3windowCaptionAndIcon(Me)
        Me.interfaceTranslation()
        ' All four panels start hidden so that only the one chosen by the mode below shows.
        net3protocol.net3panelHide(Me.PanelUpdateNotFound, Me)
        net3protocol.net3panelHide(Me.PanelUpdateNewVersion, Me)
        net3protocol.net3panelHide(Me.PanelUpdateInProgress, Me)
        net3protocol.net3panelHide(Me.PanelUpdateDownloadingNewVersion, Me)


        ' The modes are separate If blocks, not ElseIf; modes 2, 6 and 7 end the process here, and
        ' modes 3, 4 and 5 end inside their methods, while mode 1 returns and leaves the form
        ' open.
        If Environment.GetCommandLineArgs(1) = "netProtocol1" Then
            Me.updates_startVisualUpdates()
        End If


        If Environment.GetCommandLineArgs(1) = "netProtocol2" Then
            ' The second argument is the link tag passed by the infoLink handlers when they
            ' relaunch the program in this mode.
            System.Diagnostics.Process.Start(net3protocolSettings.net3getURL("infolink", "&info=" & Environment.GetCommandLineArgs(2)))
            End
        End If


        If Environment.GetCommandLineArgs(1) = "netProtocol3" Then
            Me.other_windowsStartup()
        End If

        If Environment.GetCommandLineArgs(1) = "netProtocol4" Then
            Me.other_uninstallRequest()
        End If

        If Environment.GetCommandLineArgs(1) = "netProtocol5" Then
            Me.other_installRequest()
        End If

        If Environment.GetCommandLineArgs(1) = "netProtocol6" Then
            System.Diagnostics.Process.Start(net3protocolSettings.net3getURL("site", ""))
            End
        End If

        If Environment.GetCommandLineArgs(1) = "netProtocol7" Then
            System.Diagnostics.Process.Start(net3protocolSettings.net3getURL("support", ""))
            End
        End If

    End Sub


    ''' <summary>
    ''' Fills control texts from the "NET3" translation entries, applies the configured colours and
    ''' sets up up to three info links.
    ''' </summary>
    Private Sub interfaceTranslation()
        Label2.Text = net3protocol.net3getTranslation("NET3", "5")
        Label9.Text = net3protocol.net3getTranslation("NET3", "16")
        Label4.Text = net3protocol.net3getTranslation("NET3", "7")
        Label6.Text = net3protocol.net3getTranslation("NET3", "8")
        Label3.Text = net3protocol.net3getTranslation("NET3", "9")
        Label7.Text = net3protocol.net3getTranslation("NET3", "10")
        Label5.Text = net3protocol.net3getTranslation("NET3", "11")
        Button5.Text = net3protocol.net3getTranslation("NET3", "12")
        Button4.Text = net3protocol.net3getTranslation("NET3", "13")
        Button3.Text = net3protocol.net3getTranslation("NET3", "14")
        Label10.Text = net3protocol.net3getTranslation("NET3", "17")
        net3protocol.net3changeProgBarColor(ProgressBar2, net3protocol.ProgressBarColor.Yellow)


        ' Colors
        Me.BackColor = net3protocolSettings.net3formColorizatorColorFormBackground
        Label2.ForeColor = net3protocolSettings.net3formColorizatorColorHeaders
        Label5.ForeColor = net3protocolSettings.net3formColorizatorColorHeaders
        Label3.ForeColor = net3protocolSettings.net3formColorizatorColorHeaders
        Label10.ForeColor = net3protocolSettings.net3formColorizatorColorHeaders
        Label4.ForeColor = net3protocolSettings.net3formColorizatorColorHeaders
        Panel1.BackColor = net3protocolSettings.net3formColorizatorColorBottomPanel
        Panel2.BackColor = net3protocolSettings.net3formColorizatorColorBottomPanel
        Panel3.BackColor = net3protocolSettings.net3formColorizatorColorBottomPanel
        Panel4.BackColor = net3protocolSettings.net3formColorizatorColorBottomPanel

        ' The array is read in pairs: even indices hold a link's tag and odd indices its caption,
        ' so six entries give three links, and a link stays hidden when its tag is empty.
        Dim links() As String = net3protocol.net3get3InfoLink()
        infoLink1.Visible = False
        infoLink2.Visible = False
        infoLink3.Visible = False
        If Len(links(0)) > 0 Then
            infoLink1.Tag = links(0)
            infoLink1.Text = links(1)
            infoLink1.Visible = True
        End If

        If Len(links(2)) > 0 Then
            infoLink2.Tag = links(2)
            infoLink2.Text = links(3)
            infoLink2.Visible = True
        End If

        If Len(links(4)) > 0 Then
            infoLink3.Tag = links(4)
            infoLink3.Text = links(5)
            infoLink3.Visible = True
        End If

        ' The links header is hidden only when the first link is empty, even if the second or
        ' third has a tag.
        If Len(links(0)) = 0 Then
            Label10.Visible = False
        End If

    End Sub

    Private Sub infoLink1_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles infoLink1.LinkClicked
        ' A new copy of the program is started in netProtocol2 mode, which opens the info URL and
        ' exits, while this form stays open.
        Process.Start(Application.ExecutablePath, "netProtocol2 " & infoLink1.Tag)
    End Sub
    Private Sub infoLink2_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles infoLink2.LinkClicked
        Process.Start(Application.ExecutablePath, "netProtocol2 " & infoLink2.Tag)
    End Sub
    Private Sub infoLink3_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles infoLink3.LinkClicked
        Process.Start(Application.ExecutablePath, "netProtocol2 " & infoLink3.Tag)
    End Sub


#Region "Other"
    Private Sub other_windowsStartup()

        ' The interval passed is five days, 5 × 86400 = 432000 seconds, tied to the
        ' RecentCheckForUpdates-Time setting.
        If net3protocol.net3mayIrun("Main", "RecentCheckForUpdates-Time", 5 * 86400) = True Then
            Dim i As Integer = 0
            Dim info() As String
            ' Up to five attempts; after a failed attempt i it sleeps 60000·i ms, so the waits are
            ' 1, 2, 3 and 4 minutes (10 minutes at most), and the fifth failure exits without
            ' sleeping.
            Do
                i = i + 1
                info = net3protocol.net3HiddenUpdatesCheck()
                If info(0) <> "Error" Then Exit Do
                If i >= 5 Then Exit Do
                Threading.Thread.Sleep(60000 * i)  'wait before next check
                Windows.Forms.Application.DoEvents()
            Loop

            ' If every attempt answered "Error", nothing is launched and the process just ends.
            If info(0) = "Yes" Then
                ' There is new version to update

                Dim newVersion() As String = info(1).Split(".")
                ' The first dot-separated part of the offered version is compared with this
                ' build's value; e.g. with an offer of 4.1 it checks the registry key "<title>
                ' 4\Main" and starts the visual update only if that copy has no InstalledVersion
                ' yet.
                If newVersion(0) <> net3protocol.net3getApplicationVersion(False) Then
                    Dim regValue As String
                    regValue = Registry.GetValue("HKEY_CURRENT_USER\Software\" & net3protocolSettings.softwareTitle & " " & newVersion(0) & "\Main", "InstalledVersion", "")
                    If Len(regValue) = 0 Then
                        ' It appears that there is the first run
                        Process.Start(Application.ExecutablePath, "netProtocol1")
                    End If
                Else
                    ' Everything is okay
                    Process.Start(Application.ExecutablePath, "netProtocol1")
                End If
            End If
        End If
        End
    End Sub

    Private Sub other_uninstallRequest()
        Dim url As String = net3protocolSettings.net3getURL("uninstall", "")
        Dim client As New WebClient
        Dim doc As String
        Try
            doc = client.DownloadString(url)
        Catch ex As Exception
            doc = ""
        End Try
        ' The reply is not used: both branches are empty and the process ends either way.
        If doc.IndexOf("OKAY") = -1 Then
            ' Nothing to do, you can not use php script on your server
        Else
            ' Everything is okay, nobody care about result. It is just statistic data
        End If
        End
    End Sub

    Private Sub other_installRequest()
        ' The computer info string from collectComputerInfo rides along as the info parameter of
        ' the install URL.
        Dim url As String = net3protocolSettings.net3getURL("install", "&info=" & collectComputerInfo())
        Dim client As New WebClient
        Dim doc As String
        Dim newVersionInfo As String
        Try
            doc = client.DownloadString(url)
        Catch ex As Exception
            doc = ""
        End Try
        If doc.IndexOf("OKAY") = -1 Then
            ' Nothing to do, you can not use php script on your server
        Else


            ' The reply is split on "|", and field 1 is taken as the server's current version, so
            ' a reply containing OKAY must also have at least two fields.
            Dim answer() As String = doc.Split("|")
            If net3protocol.net3getApplicationVersion(True) <> answer(1) Then
                ' There is a new version to update
                If Len(net3protocol.net3getSet("Main", "RecentCheckForUpdates-Time")) = 0 Then
                    ' The message template has placeholders KLTT (installed version) and ZZNT
                    ' (server version); it is shown only when no earlier check time is stored.
                    newVersionInfo = net3protocol.net3getTranslation("NET3", "2")
                    newVersionInfo = newVersionInfo.Replace("KLTT", net3protocol.net3getApplicationVersion(True))
                    newVersionInfo = newVersionInfo.Replace("ZZNT", answer(1))
                    ' call MsgBox method and pass messages and buttons.
                    MsgBox(newVersionInfo, MsgBoxStyle.Exclamation, net3protocolSettings.softwareTitle)

                End If
            Else
                ' Everything is okay
                ' Nobody care about result. It is just statistic data
                net3protocol.net3saveSet("Main", "RecentCheckForUpdates-Time", net3protocol.net3getUnixTime(DateTime.UtcNow))
                ' The check time and the raw reply are stored only when the versions match.
                net3protocol.net3saveSet("Main", "RecentCheckForUpdates-Result", doc)
            End If
        End If

        net3protocol.net3saveSet("Main", "InstalledVersion", net3protocol.net3getApplicationVersion(False))

        'Look for installed copies of this program and show messsage
        Dim x As Integer
        Dim version As String
        Dim found_versions As String = ""
        ' Probes the keys "<title> 0" to "<title> 2030" and lists each InstalledVersion found that
        ' differs from this build, one per line.
        For x = 0 To 2030
            version = Registry.GetValue("HKEY_CURRENT_USER\Software\" & net3protocolSettings.softwareTitle & " " & x & "\Main", "InstalledVersion", "")
            If Len(version) > 0 Then
                If version <> net3protocol.net3getApplicationVersion(False) Then
                    found_versions &= net3protocolSettings.softwareTitle & " " & version & vbNewLine
                End If
            End If
        Next x

        If Len(found_versions) > 0 Then
            MsgBox(net3protocol.net3getTranslation("NET3", "6") & vbNewLine & vbNewLine & found_versions, MsgBoxStyle.Information, net3protocolSettings.softwareTitle)
        End If

        End
    End Sub

    ' Function return "*" separated computer info in "key~value" pairs 
    Private Function collectComputerInfo() As String
        Dim midle As String = "*"
        Dim result As String = ""
        ' Each pair ends with "*", so the result also has a trailing separator, e.g.
        ' "os~10.0*screen~1920x1080*...".
        result &= "os~" & Environment.OSVersion.Version.Major.ToString & "." & Environment.OSVersion.Version.Minor.ToString & midle
        result &= "screen~" & Screen.PrimaryScreen.Bounds.Width & "x" & Screen.PrimaryScreen.Bounds.Height & midle
        ' Int of a VB Boolean gives -1 for True, so a 64-bit system is sent as "is64~-1" and a
        ' 32-bit one as "is64~0".
        result &= "is64~" & Int(Environment.Is64BitOperatingSystem) & midle
        result &= "ram~" & My.Computer.Info.TotalPhysicalMemory & midle
        ' The UTC offset is sent in seconds; e.g. UTC+2 gives 7200.
        result &= "timezone~" & TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).TotalSeconds & midle
        result &= "iso2~" & LCase(System.Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName) & midle

        Dim localDpiX As Single
        Dim localDpiY As Single
        ' The DPI is read from a Graphics made for this form, and the Using block disposes it.
        Using formGraphics As Graphics = CreateGraphics()
            ' get the current dpi value 
            localDpiX = formGraphics.DpiX
            localDpiY = formGraphics.DpiY
        End Using

        result &= "dpi~" & localDpiX & "x" & localDpiY & midle
        ' The regex keeps the first run of letters and spaces, then the spaces are removed; e.g.
        ' "Some Vendor Inc." becomes "SomeVendorInc".
        result &= "manproc~" & Replace(Regex.Match(net3protocol.net3pcidGeneratorHelper("Manufacturer", "Win32_Processor"), "([A-Za-z\ ]+)", RegexOptions.IgnoreCase).ToString, " ", "") & midle
        result &= "manboard~" & Replace(Regex.Match(net3protocol.net3pcidGeneratorHelper("Manufacturer", "Win32_BaseBoard"), "([A-Za-z\ ]+)", RegexOptions.IgnoreCase).ToString, " ", "") & midle
        ' Parentheses are also kept here, e.g. "English (United States)" becomes
        ' "English(UnitedStates)".
        result &= "culture~" & Replace(Regex.Match(System.Globalization.CultureInfo.CurrentCulture.EnglishName, "([A-Za-z\ \(\)]+)", RegexOptions.IgnoreCase).ToString, " ", "") & midle

        Return result
    End Function

#End Region

#Region "Updates"

    ''' <summary>
    ''' The check is started from a timer rather than inline, so Load can finish and the in-progress
    ''' panel can appear before the network call blocks.
    ''' </summary>
    Private Sub updates_startVisualUpdates()
        net3protocol.net3panelShow(Me.PanelUpdateInProgress, Me)
        startVisualUpdate.Enabled = True
    End Sub


    Private Sub startVisualUpdate_Tick(sender As System.Object, e As System.EventArgs) Handles startVisualUpdate.Tick
        ' The timer is turned off first so the check runs only once.
        startVisualUpdate.Enabled = False
        Dim info() As String = net3protocol.net3HiddenUpdatesCheck()

        If info(0) = "Error" Then
            ' Error
            MsgBox(net3protocol.net3getTranslation("NET3", "4"), MsgBoxStyle.Exclamation, net3protocolSettings.softwareTitle)
            End
        End If

        net3protocol.net3panelHide(Me.PanelUpdateInProgress, Me)
        If info(0) = "Yes" Then
            ' Update is required
            update_urlOfSetupFile = info(2)
            ' KLTT in the panel texts is replaced with the offered version held in field 1; field
            ' 2 is the installer URL.
            Me.Label4.Text = Me.Label4.Text.Replace("KLTT", info(1))
            Me.Label6.Text = Me.Label6.Text.Replace("KLTT", info(1))
            net3protocol.net3panelShow(Me.PanelUpdateNewVersion, Me)

        Else
            ' Info to the user that version is up to date
            net3protocol.net3panelShow(Me.PanelUpdateNotFound, Me)

        End If
    End Sub


    ''' <summary>
    ''' Closing from the up-to-date panel ends the whole process.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        End
    End Sub

    ''' <summary>
    ''' Declining the update ends the process without downloading.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        End
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        net3protocol.net3panelHide(Me.PanelUpdateNewVersion, Me)
        net3protocol.net3panelShow(Me.PanelUpdateDownloadingNewVersion, Me)

        Dim client As New WebClient
        AddHandler client.DownloadProgressChanged, AddressOf client_ProgressChanged
        AddHandler client.DownloadFileCompleted, AddressOf client_DownloadCompleted
        ' The download runs asynchronously; progress and completion come back through the two
        ' handlers added above.
        client.DownloadFileAsync(New Uri(Me.update_urlOfSetupFile), Me.update_path2tempFile)
    End Sub

    Private Sub client_ProgressChanged(ByVal sender As Object, ByVal e As DownloadProgressChangedEventArgs)
        Dim bytesIn As Double = e.BytesReceived
        Dim totalBytes As Double = e.TotalBytesToReceive
        ' TotalBytesToReceive is -1 when the server sends no length, so the bar is left unchanged
        ' and only the byte label updates; e.g. 512000 of 1024000 gives 50.
        If totalBytes > 0 Then
            Dim percentage As Double = bytesIn / totalBytes * 100

            ProgressBar2.Value = CInt(Math.Truncate(percentage))
        End If
        Me.Label8.Text = e.BytesReceived & " / " & e.TotalBytesToReceive
    End Sub


    Private Sub client_DownloadCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        If e.Error IsNot Nothing OrElse e.Cancelled Then
            ' The setup file is missing or partial: never run it
            MsgBox(net3protocol.net3getTranslation("NET3", "18"), MsgBoxStyle.Exclamation, net3protocolSettings.softwareTitle)
            End
        End If
        ' The bar is set to full on completion, whatever the last progress event showed.
        Me.ProgressBar2.Maximum = 100
        Me.ProgressBar2.Value = 100
        Me.Label8.Text = net3protocol.net3getTranslation("NET3", "15")
        Windows.Forms.Application.DoEvents()

        Dim index As Integer = 0
        ' 101 passes of 10 ms with DoEvents make about a one-second pause in which the finished
        ' text is painted and stays visible.
        For index = 0 To 100
            Threading.Thread.Sleep(10)
            Windows.Forms.Application.DoEvents()
        Next index

        Me.Hide()

        ' The downloaded installer is started elevated, and the process ends straight after.
        net3protocol.net3runAppAsAdministrator(Me.update_path2tempFile, "", ProcessWindowStyle.Normal)

        End

    End Sub

#End Region


End Class
