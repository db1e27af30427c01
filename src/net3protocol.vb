Imports System.IO
Imports System.Management
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text
Imports Microsoft.Win32

Module net3protocol

    Public Enum ProgressBarColor
        Green
        Red
        Yellow
    End Enum

    ''' <summary>
    ''' Any value outside the three cases leaves ForeColor as it was, and Yellow is drawn as Gold
    ''' rather than Color.Yellow.
    ''' </summary>
    Public Sub net3changeProgBarColor(ByVal bar As ProgressBar, ByVal colour As ProgressBarColor)
        Select Case colour
            Case ProgressBarColor.Green
                bar.ForeColor = Color.Green
            Case ProgressBarColor.Red
                bar.ForeColor = Color.Red
            Case ProgressBarColor.Yellow
                bar.ForeColor = Color.Gold
        End Select
    End Sub

    ''' <summary>
    ''' The caption comes from net3protocolSettings.softwareTitle, and the icon is the one
    ''' associated with the running executable, so every form calling this gets the same title and
    ''' icon.
    ''' </summary>
    Public Sub net3windowCaptionAndIcon(ByVal form As Form)
        form.Text = net3protocolSettings.softwareTitle
        form.Icon = Icon.ExtractAssociatedIcon(Application.ExecutablePath)
    End Sub

    ' The designer keeps the 600x400 panels apart; the one shown covers the window.
    Public Sub net3panelShow(ByVal panel As Panel, ByVal form As Form)
        ' Moving the panel to the top-left corner and then BringToFront puts it above the other
        ' panels in the z-order, so showing one panel needs no hiding of the rest.
        panel.Location = New Point(0, 0)
        panel.Visible = True
        panel.BringToFront()
    End Sub

    Public Sub net3panelHide(ByVal panel As Panel, ByVal form As Form)
        panel.Visible = False
    End Sub

    ' The language file holds one "section.id=text" line a text.
    Public Function net3getTranslation(ByVal section As String, ByVal id As String) As String
        ' The "=" in the key keeps "Main.Title" from matching a line such as "Main.TitleLong=…".
        ' The first matching line wins, the whole file is read again on each call, and a missing
        ' id gives "".
        Dim key As String = section & "." & id & "="
        For Each line As String In File.ReadAllLines(Path.Combine(My.Application.Info.DirectoryPath, "languages", net3getLanguage() & ".txt"))
            If line.StartsWith(key) Then Return line.Substring(key.Length)
        Next
        Return ""
    End Function

    Public Function net3getLanguage() As String
        ' For a German interface the language is "de", so languages/de.txt is used if it exists,
        ' otherwise en.txt; if en.txt is missing too, File.ReadAllLines in net3getTranslation
        ' throws.
        Dim language As String = LCase(Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName)
        If File.Exists(Path.Combine(My.Application.Info.DirectoryPath, "languages", language & ".txt")) Then Return language
        Return "en"
    End Function

    Public Function net3getSet(ByVal section As String, ByVal key As String) As String
        Dim value As Object = Registry.GetValue("HKEY_CURRENT_USER\Software\" & net3protocolSettings.softwareTitle & " " & net3getApplicationVersion(False) & "\" & section, key, "")
        If value Is Nothing Then Return ""
        Return value.ToString
    End Function

    Public Sub net3saveSet(ByVal section As String, ByVal key As String, ByVal value As String)
        ' Registry.SetValue creates the key path if needed and stores the value as a string; the
        ' key path matches net3getSet's, so both must change together.
        Registry.SetValue("HKEY_CURRENT_USER\Software\" & net3protocolSettings.softwareTitle & " " & net3getApplicationVersion(False) & "\" & section, key, value)
    End Sub

    Public Function net3getApplicationVersion(ByVal full As Boolean) As String
        If full Then Return My.Application.Info.Version.ToString
        Return My.Application.Info.Version.Major.ToString
    End Function

    Public Function net3getUnixTime(ByVal time As DateTime) As Long
        ' DateTime subtraction ignores Kind, so callers pass a UTC time; a local time would shift
        ' the result by the UTC offset. Fractions of a second are floored.
        Return CLng(Math.Floor((time - New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)).TotalSeconds))
    End Function

    Public Function net3mayIrun(ByVal section As String, ByVal key As String, ByVal seconds As Long) As Boolean
        Dim saved As String = net3getSet(section, key)
        If Len(saved) = 0 Then Return True
        ' A saved time of now-60 with seconds = 432000 (five days) gives 60 >= 432000, so False; a
        ' text that is not a number makes CLng throw.
        Return net3getUnixTime(DateTime.UtcNow) - CLng(saved) >= seconds
    End Function

    ' Returns {"Error"}, or {"Yes" or "No", newest version, address of its setup file}.
    Public Function net3HiddenUpdatesCheck() As String()
        Dim client As New WebClient
        Dim doc As String
        Try
            ' Any download failure becomes an empty answer, which the OKAY test below turns into
            ' {"Error"}.
            doc = client.DownloadString(net3protocolSettings.net3getURL("update", ""))
        Catch ex As Exception
            doc = ""
        End Try
        If doc.IndexOf("OKAY") = -1 Then Return New String() {"Error"}

        ' The time and the raw answer are saved only after an answer containing OKAY, so a failed
        ' check neither restarts the wait of net3mayIrun nor replaces the links net3get3InfoLink
        ' reads.
        net3saveSet("Main", "RecentCheckForUpdates-Time", net3getUnixTime(DateTime.UtcNow))
        net3saveSet("Main", "RecentCheckForUpdates-Result", doc)
        Dim answer() As String = doc.Split("|")
        ' The answer splits as OKAY|version|setup address|links…; the version is compared as text
        ' with the full running version, so any difference, newer or older, gives "Yes".
        Return New String() {If(answer(1) <> net3getApplicationVersion(True), "Yes", "No"), answer(1), answer(2)}
    End Function

    ' Id and title of up to three info links from the last saved answer of the web script.
    Public Function net3get3InfoLink() As String()
        Dim answer() As String = net3getSet("Main", "RecentCheckForUpdates-Result").Split("|")
        Dim links(5) As String
        For i As Integer = 0 To 5
            links(i) = If(i + 3 < answer.Length, answer(i + 3), "")
        Next
        Return links
    End Function

    Public Function net3PCID() As String
        ' The id is the MD5 of the processor name followed by the board serial, in lower-case hex,
        ' so always 32 characters from 0-9a-f.
        Return LCase(net3getMD5string(net3pcidGeneratorHelper("Name", "Win32_Processor") & net3pcidGeneratorHelper("SerialNumber", "Win32_BaseBoard")))
    End Function

    Public Function net3pcidGeneratorHelper(ByVal wmiProperty As String, ByVal wmiClass As String) As String
        ' Only the first instance is read; a missing property value or a class with no instances
        ' gives "".
        For Each instance As ManagementObject In New ManagementClass(wmiClass).GetInstances()
            If instance(wmiProperty) Is Nothing Then Return ""
            Return instance(wmiProperty).ToString
        Next
        Return ""
    End Function

    Public Function net3getMD5string(ByVal text As String) As String
        Using md5 As MD5 = MD5.Create()
            ' BitConverter writes upper-case pairs joined by dashes such as "9E-10-7D"; removing
            ' the dashes leaves 32 hex characters.
            Return BitConverter.ToString(md5.ComputeHash(Encoding.UTF8.GetBytes(text))).Replace("-", "")
        End Using
    End Function

    Public Sub net3runAppAsAdministrator(ByVal path As String, ByVal arguments As String, ByVal windowStyle As ProcessWindowStyle)
        Dim info As New ProcessStartInfo(path, arguments)
        ' The "runas" verb asks Windows to start the program elevated, and verbs work only through
        ' the shell, hence UseShellExecute; if the user declines the prompt, Process.Start throws.
        info.Verb = "runas"
        info.UseShellExecute = True
        info.WindowStyle = windowStyle
        Process.Start(info)
    End Sub

End Module
