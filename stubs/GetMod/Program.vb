' Stand-in for the GetMod web service, which registers a mod author's components and hands players
' their download addresses. It keeps its state in memory and answers by path whatever the host, so
' that all the program's hosts reach it through http_proxy.
' Usage: GetMod.exe <port> <user>:<password> [<user>:<password> ...]
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Web.Script.Serialization

Module Program
    Class UrlEntry
        Public url As String
        Public enabled As Integer
        Public downloads As String = "0"
    End Class

    Class Registration
        Public sig, description, category, version As String
        Public urls As New List(Of UrlEntry)
    End Class

    Class Account
        Public password As String
        Public registrations As New Dictionary(Of String, Registration)
        Public log As New List(Of Dictionary(Of String, String))
    End Class

    ReadOnly accounts As New Dictionary(Of String, Account)
    ReadOnly js As New JavaScriptSerializer

    Sub Main(ByVal args As String())
        For Each login As String In args.Skip(1)
            accounts(login.Split(":"c)(0)) = New Account With {.password = login.Substring(login.IndexOf(":"c) + 1)}
        Next
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://*:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("GetMod stand-in listening on port " & args(0))
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Try
                Answer(context)
            Catch ex As Exception
                Console.WriteLine(ex.ToString)
                context.Response.StatusCode = 500
            End Try
            context.Response.Close()
        Loop
    End Sub

    Sub Answer(ByVal context As HttpListenerContext)
        Dim request As HttpListenerRequest = context.Request
        Dim q = request.QueryString
        Dim path As String = request.Url.AbsolutePath
        Console.WriteLine(request.HttpMethod & " " & request.Url.ToString)

        If path.StartsWith("/dl/") Then
            Dim owner As Account = Nothing
            Dim reg As Registration = Nothing
            If accounts.TryGetValue(Uri.UnescapeDataString(path.Substring(4)), owner) AndAlso q("sig") IsNot Nothing AndAlso owner.registrations.TryGetValue(q("sig"), reg) Then
                Dim chosen As UrlEntry = reg.urls.Where(Function(u) u.enabled = 1).OrderBy(Function(u) CInt(u.downloads)).FirstOrDefault()
                If chosen IsNot Nothing Then
                    chosen.downloads = (CInt(chosen.downloads) + 1).ToString
                    owner.log.Add(New Dictionary(Of String, String) From {
                        {"timestamp", DateTime.UtcNow.ToString("yyyy-MM-dd HH:mm:ss")}, {"ip", request.RemoteEndPoint.Address.ToString},
                        {"browser", request.UserAgent}, {"sig", reg.sig}, {"url", chosen.url}})
                    context.Response.Redirect(chosen.url)
                    Return
                End If
            End If
            context.Response.StatusCode = 404
            Return
        End If

        Dim user As String = q("user")
        Dim account As Account = Nothing
        If Not path.StartsWith("/json/") Then
            context.Response.StatusCode = 404
            Return
        ElseIf user Is Nothing OrElse Not accounts.TryGetValue(user, account) OrElse account.password <> q("pass") Then
            Send(context, "bad auth")
            Return
        End If

        Dim sig As String = q("sig")
        Select Case path
            Case "/json/lookupurl.php"
                Send(context, "http://" & request.Url.Host & "/dl/" & user)
            Case "/json/listwithver.php"
                Send(context, js.Serialize(account.registrations.Values.Select(Function(r) New Dictionary(Of String, String) From {
                    {"sig", r.sig}, {"url", "http://" & request.Url.Host & "/dl/" & user}, {"username", user}, {"description", r.description},
                    {"downloads", r.urls.Sum(Function(u) CInt(u.downloads)).ToString}, {"category", r.category}, {"version", r.version}}).ToList))
            Case "/json/listurls.php"
                Dim reg As Registration = Nothing
                Send(context, js.Serialize(If(account.registrations.TryGetValue(sig, reg), reg.urls, New List(Of UrlEntry))))
            Case "/json/updatereg.php"
                Dim reg As Registration = Nothing
                If Not account.registrations.TryGetValue(sig, reg) Then
                    reg = New Registration With {.sig = sig, .description = "", .category = ""}
                    account.registrations(sig) = reg
                End If
                If q("desc") <> "" Then reg.description = q("desc")
                If q("cat") <> "" Then reg.category = q("cat")
                If q("version") IsNot Nothing Then reg.version = q("version")
                Using reader As New StreamReader(request.InputStream, Encoding.UTF8)
                    reg.urls = js.Deserialize(Of List(Of UrlEntry))(reader.ReadToEnd)
                End Using
                Send(context, "ok")
            Case "/json/unreg.php"
                account.registrations.Remove(sig)
                Send(context, "ok")
            Case "/json/log.php"
                Send(context, js.Serialize(account.log))
            Case Else
                context.Response.StatusCode = 404
        End Select
    End Sub

    Sub Send(ByVal context As HttpListenerContext, ByVal text As String)
        Dim body As Byte() = Encoding.UTF8.GetBytes(text)
        context.Response.ContentType = "text/plain; charset=utf-8"
        context.Response.OutputStream.Write(body, 0, body.Length)
    End Sub
End Module
