Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports Mono.Data.Sqlite

''' <summary>
''' The site, started by start.sh as the README starts it, from a copy of site/ with a fresh
''' database, on free loopback ports, signed in as the given user.
''' </summary>
Public Class Site
    Implements IDisposable

    ''' <summary>
    ''' A GUID makes the folder distinct for each Site instance. Dispose deletes the whole folder.
    ''' </summary>
    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "polst-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly BaseUrl As String
    Private ReadOnly _server As Process

    ''' <summary>
    ''' xUnit builds the fixture with this constructor, signing in as user "clerk" with role
    ''' "clerk".
    ''' </summary>
    Public Sub New()
        Me.New("clerk", "clerk")
    End Sub

    Friend Sub New(userName As String, roles As String)
        ' Walks up from the test binaries until a folder holds start.sh. TrimEnd lets
        ' GetDirectoryName drop the last segment rather than only a trailing slash. If no ancestor
        ' holds start.sh, GetDirectoryName ends at Nothing and Path.Combine throws.
        Dim repo = AppDomain.CurrentDomain.BaseDirectory
        While Not File.Exists(Path.Combine(repo, "start.sh"))
            repo = Path.GetDirectoryName(repo.TrimEnd("/"c))
        End While
        Dim source = Path.Combine(repo, "site")
        For Each file In Directory.GetFiles(source, "*", SearchOption.AllDirectories)
            ' Slicing off the source prefix keeps each file's relative path under Root.
            Dim target = Root & file.Substring(source.Length)
            ' No .db file and nothing under a Mail folder is copied. Mails() therefore sees only
            ' mail written by this run.
            If target.EndsWith(".db") OrElse target.Contains("/Mail/") Then Continue For
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            IO.File.Copy(file, target)
        Next
        Dim config = Path.Combine(Root, "web.config")
        ' ${1} keeps the text up to the opening quote and replaces the old value up to the closing
        ' quote. The braces stop a user name that starts with a digit from being read as a group
        ' number.
        Dim text = Regex.Replace(IO.File.ReadAllText(config), "(key=""SignIn.UserName"" value="")[^""]*", "${1}" & userName)
        IO.File.WriteAllText(config, Regex.Replace(text, "(key=""SignIn.Roles"" value="")[^""]*", "${1}" & roles))

        Dim port = FreePort()
        BaseUrl = "http://127.0.0.1:" & port
        ' Output is redirected and read asynchronously below. This drains the pipes, since a full,
        ' unread pipe can block the script.
        Dim start As New ProcessStartInfo("bash", Path.Combine(repo, "start.sh")) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        ' start.sh gets two separate free ports, the copied folder and SKIP_BUILD set to "1".
        start.EnvironmentVariables("PORT") = port.ToString()
        start.EnvironmentVariables("FCGI_PORT") = FreePort().ToString()
        start.EnvironmentVariables("SITE_DIR") = Root
        start.EnvironmentVariables("SKIP_BUILD") = "1"
        _server = Process.Start(start)
        _server.BeginOutputReadLine()
        _server.BeginErrorReadLine()
        ' Polls every 500 ms until the start page answers 200. The exception filter swallows
        ' connection failures only until the two-minute deadline, after which the failure escapes
        ' and the constructor throws.
        Dim deadline = DateTime.Now.AddMinutes(2)
        Do
            Threading.Thread.Sleep(500)
            Try
                If New Browser(Me).Get("/Apps/Forms/NewRegistrant.aspx").Status = HttpStatusCode.OK Then Exit Do
            Catch ex As Exception When DateTime.Now < deadline
            End Try
        Loop
    End Sub

    Private Shared Function FreePort() As Integer
        ' Port 0 makes the OS pick an unused loopback port. The listener is stopped so the server
        ' can bind that port.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Return port
    End Function

    Public Function Scalar(sql As String, ParamArray args As Object()) As Object
        Using cn As New SqliteConnection("Data Source=" & Path.Combine(Root, "App_Data", "Polst.db"))
            cn.Open()
            Using cmd = cn.CreateCommand()
                cmd.CommandText = sql
                For i As Integer = 0 To args.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, args(i))
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Public Function Mails() As String()
        Dim folder = Path.Combine(Root, "App_Data", "Mail")
        ' Each mail is one file read whole. The result is an empty array until the Mail folder
        ' exists.
        Return If(Directory.Exists(folder), Directory.GetFiles(folder).Select(Function(f) IO.File.ReadAllText(f)).ToArray(), New String() {})
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Sends SIGTERM to the script, waits up to ten seconds for it to exit, then removes the
        ' copy.
        Process.Start("kill", "-TERM " & _server.Id).WaitForExit()
        _server.WaitForExit(10000)
        Directory.Delete(Root, True)
    End Sub
End Class

''' <summary>
''' Gives every class marked Collection("site") the same Site, created once and disposed after the
''' last of them.
''' </summary>
<CollectionDefinition("site")>
Public Class SiteCollection
    Implements ICollectionFixture(Of Site)
End Class

''' <summary>A browser without scripts: its own cookies, no redirects followed.</summary>
Public Class Browser
    Public ReadOnly Site As Site
    Private ReadOnly _client As HttpClient

    Public Sub New(site As Site)
        Me.Site = site
        ' With redirects off, tests read Location themselves. Each Browser has its own cookies and
        ' so its own session.
        _client = New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False, .CookieContainer = New CookieContainer()})
    End Sub

    Public Function [Get](path As String, Optional referer As String = Nothing) As WebPage
        Dim request As New HttpRequestMessage(HttpMethod.Get, New Uri(New Uri(Site.BaseUrl), path))
        If referer IsNot Nothing Then request.Headers.Referrer = New Uri(New Uri(Site.BaseUrl), referer)
        Return Send(request)
    End Function

    Public Function Send(request As HttpRequestMessage) As WebPage
        Dim response = _client.SendAsync(request).Result
        ' OriginalString keeps the header as the server sent it, usually a relative path such as
        ' "/Apps/Forms/Registrant.aspx?pid=7". Location is Nothing when the response is not a
        ' redirect.
        Return New WebPage(Me, request.RequestUri, response.StatusCode, response.Headers.Location?.OriginalString, response.Content.ReadAsStringAsync().Result)
    End Function
End Class

''' <summary>A page as served, with the values its form would post as they stand.</summary>
Public Class WebPage
    Public ReadOnly Browser As Browser
    Public ReadOnly Url As Uri
    Public ReadOnly Status As HttpStatusCode
    Public ReadOnly Location As String
    Public ReadOnly Html As String
    ''' <summary>
    ''' Maps each posted name to the value a browser would send for that field.
    ''' </summary>
    Public ReadOnly Fields As New Dictionary(Of String, String)

    Public Sub New(browser As Browser, url As Uri, status As HttpStatusCode, location As String, html As String)
        Me.Browser = browser : Me.Url = url : Me.Status = status : Me.Location = location : Me.Html = html
        ' Buttons are sent only when clicked, so they are skipped here. Unchecked checkboxes and
        ' radios are also skipped, and a checked checkbox without a value posts "on". An input
        ' with no type counts as text.
        For Each input As Match In Regex.Matches(html, "<input([^>]*)>")
            Dim name = Attribute(input.Value, "name"), type = If(Attribute(input.Value, "type"), "text")
            If name Is Nothing OrElse {"submit", "image", "button"}.Contains(type) Then Continue For
            If {"checkbox", "radio"}.Contains(type) AndAlso Not input.Value.Contains("checked") Then Continue For
            Fields(name) = If(Attribute(input.Value, "value"), If(type = "checkbox", "on", ""))
        Next
        ' The name must be the select's first attribute, and "selected" must come before "value"
        ' in the option. Without a selected option, the first option is used.
        For Each list As Match In Regex.Matches(html, "<select name=""([^""]*)""[^>]*>(.*?)</select>", RegexOptions.Singleline)
            Dim chosen = Regex.Match(list.Groups(2).Value, "<option selected=""selected"" value=""([^""]*)""")
            If Not chosen.Success Then chosen = Regex.Match(list.Groups(2).Value, "<option value=""([^""]*)""")
            If chosen.Success Then Fields(list.Groups(1).Value) = WebUtility.HtmlDecode(chosen.Groups(1).Value)
        Next
        For Each area As Match In Regex.Matches(html, "<textarea[^>]*name=""([^""]*)""[^>]*>(.*?)</textarea>", RegexOptions.Singleline)
            ' Leading line breaks are dropped, and tabs are trimmed from both ends.
            Fields(area.Groups(1).Value) = WebUtility.HtmlDecode(area.Groups(2).Value).TrimStart(ChrW(13), ChrW(10)).Trim(ChrW(9))
        Next
    End Sub

    Private Shared Function Attribute(tag As String, name As String) As String
        ' Needs a space before the attribute and double quotes around its value. The value is
        ' HTML-decoded, and the result is Nothing when the attribute is absent.
        Dim found = Regex.Match(tag, " " & name & "=""([^""]*)""", RegexOptions.IgnoreCase)
        Return If(found.Success, WebUtility.HtmlDecode(found.Groups(1).Value), Nothing)
    End Function

    ''' <summary>The full name of the control whose ID is given.</summary>
    Public Function Name(id As String) As String
        ' Names like __EVENTTARGET are posted as they stand. Any other ID takes the $-prefix of a
        ' name in the page ending with it. For example, "ddlState" becomes
        ' "ctl00$contentplaceholder1$ddlState", which is also the fallback prefix when nothing
        ' matches.
        If id.StartsWith("__") Then Return id
        Dim found = Regex.Match(Html, "name=""([^""]*\$)?" & Regex.Escape(id) & """")
        Return If(found.Success, found.Groups(1).Value & id, "ctl00$contentplaceholder1$" & id)
    End Function

    ''' <summary>Posts the form with the given ID/value pairs set (Nothing unsets), to its action or to path.</summary>
    Public Function Post(values As String(), Optional path As String = Nothing) As WebPage
        ' Works on a copy, so this page's Fields stay as served. values holds flat pairs of an ID
        ' followed by its value.
        Dim data As New Dictionary(Of String, String)(Fields)
        For i As Integer = 0 To values.Length - 1 Step 2
            If values(i + 1) Is Nothing Then data.Remove(Name(values(i))) Else data(Name(values(i))) = values(i + 1)
        Next
        ' Uses the first form's action, decoded so "&amp;" becomes "&", and resolved against this
        ' page's URL.
        Dim action = WebUtility.HtmlDecode(Regex.Match(Html, "<form[^>]*action=""([^""]*)""").Groups(1).Value)
        Dim request As New HttpRequestMessage(HttpMethod.Post, New Uri(Url, If(path, action)))
        request.Content = New StringContent(String.Join("&", data.Select(Function(f) Uri.EscapeDataString(f.Key) & "=" & Uri.EscapeDataString(f.Value))),
                                            System.Text.Encoding.UTF8, "application/x-www-form-urlencoded")
        Return Browser.Send(request)
    End Function

    ''' <summary>Clicks a link button, an AutoPostBack control or a stand-in combo box button.</summary>
    Public Function PostBack(target As String, Optional argument As String = "", Optional values As String() = Nothing) As WebPage
        ' ASP.NET reads the event's source from __EVENTTARGET and __EVENTARGUMENT. Any extra pairs
        ' are appended after them.
        Return Post({"__EVENTTARGET", Name(target), "__EVENTARGUMENT", argument}.Concat(If(values, {})).ToArray())
    End Function

    ''' <summary>The text inside the element whose id ends with the given ID.</summary>
    Public Function Text(id As String) As String
        ' Captures only up to the first "</" after the tag. Text in a nested element is cut at
        ' that element's close.
        Dim found = Regex.Match(Html, "id=""[^""]*" & Regex.Escape(id) & """[^>]*>(.*?)</", RegexOptions.Singleline)
        Return If(found.Success, WebUtility.HtmlDecode(found.Groups(1).Value), Nothing)
    End Function

    Public Function Value(id As String) As String
        Dim found As String = Nothing
        ' Resolves the ID with Name() and returns Nothing when the page posts no such field.
        Return If(Fields.TryGetValue(Name(id), found), found, Nothing)
    End Function
End Class
