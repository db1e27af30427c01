' Stand-in for the web script that net3protocolSettings addresses (net3protocolScriptOnTheWeb).
' The program reaches it with http_proxy pointing at it; it answers from a data file (script.txt)
' and appends the reports it gets to requests.log beside that file.
' Start: mono webscript.exe [port, 8080] [data file, script.txt]
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text

Module Program

    Sub Main(ByVal args() As String)
        Dim port As String = If(args.Length > 0, args(0), "8080")
        Dim dataFile As String = Path.GetFullPath(If(args.Length > 1, args(1), "script.txt"))
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://*:" & port & "/")
        listener.Start()
        Console.WriteLine("web script stand-in on port " & port & ", data in " & dataFile)
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Try
                Answer(context, dataFile)
            Catch ex As Exception
                Console.WriteLine(context.Request.RawUrl & ": " & ex.Message)
                context.Response.StatusCode = 500
            End Try
            context.Response.Close()
        Loop
    End Sub

    Private Sub Answer(ByVal context As HttpListenerContext, ByVal dataFile As String)
        ' One "key=value" line an entry; "link=id|title" up to three times.
        Dim data As New Dictionary(Of String, String)
        Dim links As New List(Of String)
        For Each line As String In File.ReadAllLines(dataFile)
            Dim pair() As String = line.Split(New Char() {"="c}, 2)
            If line.StartsWith("#") OrElse pair.Length < 2 Then Continue For
            If pair(0) = "link" Then links.Add(pair(1)) Else data(pair(0)) = pair(1)
        Next

        Dim request As HttpListenerRequest = context.Request
        Dim response As HttpListenerResponse = context.Response
        Dim body() As Byte
        If request.Url.AbsolutePath = New Uri(data("setup")).AbsolutePath Then
            body = File.ReadAllBytes(Path.Combine(Path.GetDirectoryName(dataFile), data("setupfile")))
        Else
            ' fp is the MD5 of the query before "&fp=", pcid and the secret that fpSW holds.
            Dim query As String = Uri.UnescapeDataString(request.RawUrl.Substring(request.RawUrl.IndexOf("?")))
            Dim signed As Integer = query.LastIndexOf("&fp=")
            Dim q As Specialized.NameValueCollection = request.QueryString
            Dim answer As String = "WRONG FINGERPRINT"
            If signed > 0 AndAlso q("fp") = MD5Hex(query.Substring(0, signed) & q("pcid") & data("secret")) Then
                Select Case q("loc")
                    Case "update", "install", "uninstall"
                        File.AppendAllText(Path.Combine(Path.GetDirectoryName(dataFile), "requests.log"),
                            String.Join(vbTab, {DateTime.UtcNow.ToString("s"), q("loc"), q("scn"), q("fv"), q("pcid"), q("ul"), q("info")}) & vbLf)
                        answer = String.Join("|", {"OKAY", data("version"), data("setup")}.Concat(links))
                    Case "site", "support"
                        response.Redirect(data(q("loc")))
                    Case "infolink"
                        response.Redirect(data("infolink") & q("info"))
                    Case Else
                        answer = "UNKNOWN LOC"
                End Select
            End If
            body = Encoding.UTF8.GetBytes(answer)
        End If
        response.ContentLength64 = body.Length
        response.OutputStream.Write(body, 0, body.Length)
    End Sub

    Private Function MD5Hex(ByVal text As String) As String
        Using md5 As MD5 = MD5.Create()
            Return BitConverter.ToString(md5.ComputeHash(Encoding.UTF8.GetBytes(text))).Replace("-", "").ToLower()
        End Using
    End Function

End Module
