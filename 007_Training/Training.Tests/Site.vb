' Starts the site with 007_Training/site.sh once for all tests of the "site" collection, unless
' it is already running, and stops what it started when they are done.
Public Class SiteFixture
    Implements IDisposable

    ''' <summary>
    ''' Resolved once, when SiteFixture is first used, by climbing from the test assembly's folder.
    ''' This lets the tests find the site from a build output folder nested anywhere under the
    ''' repository.
    ''' </summary>
    Public Shared ReadOnly Repo As String = FindRepo()
    ''' <summary>
    ''' The site's own folder. Db reads App_Data/Training.db and the mail folder from here, and
    ''' tests write images and video files into it.
    ''' </summary>
    Public Shared ReadOnly SiteRoot As String = Path.Combine(Repo, "007_Training", "src")
    ''' <summary>
    ''' True only when this fixture launched the site, so Dispose leaves a site that was already
    ''' running alone.
    ''' </summary>
    Private ReadOnly started As Boolean

    Public Sub New()
        Try
            ' A successful connect to port 8080 counts as "already running". The connection is
            ' closed at once and nothing is started.
            Using c As New Sockets.TcpClient("127.0.0.1", 8080)
            End Using
        Catch ex As Sockets.SocketException
            ' Only a refused connection starts the site. Run blocks until site.sh exits, so the
            ' collection's tests begin only after the script has returned.
            Run("start")
            ' Reached only if Run returned normally; when the script fails, Run throws and the
            ' fixture itself fails.
            started = True
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Runs once, after every test of the "site" collection has finished, and stops only a site
        ' this fixture started.
        If started Then Run("stop")
    End Sub

    Private Shared Sub Run(ByVal verb As String)
        ' Runs "bash <repo>/007_Training/site.sh <verb>" as a direct child process (no shell
        ' execute) and waits on it.
        Dim p = Process.Start(New ProcessStartInfo("bash", Path.Combine(Repo, "007_Training", "site.sh") & " " & verb) With {.UseShellExecute = False})
        p.WaitForExit()
        ' A nonzero exit becomes an exception, so a site that failed to start or stop is reported
        ' instead of being ignored.
        If p.ExitCode <> 0 Then Throw New Exception("site.sh " & verb & " failed")
    End Sub

    Private Shared Function FindRepo() As String
        Dim d = New DirectoryInfo(AppContext.BaseDirectory)
        ' Climbs one parent at a time until a folder holding 007_Training/src is found. For
        ' example, from .../007_Training/Training.Tests/bin/Debug/<framework>/ it stops at the
        ' folder that contains 007_Training.
        While Not Directory.Exists(Path.Combine(d.FullName, "007_Training", "src"))
            d = d.Parent
        End While
        Return d.FullName
    End Function
End Class

''' <summary>
''' Ties the name "site" to SiteFixture. Every class marked &lt;Collection("site")&gt; shares one
''' fixture instance, and xUnit runs those classes one after another rather than in parallel.
''' </summary>
<CollectionDefinition("site")>
Public Class SiteCollection
    Implements ICollectionFixture(Of SiteFixture)
End Class

' Straight access to the site's database file and mail folder, for data no page of the site makes.
Public Module Db
    ''' <summary>
    ''' Opens a new connection to the site's SQLite file on each call. The caller owns it and must
    ''' dispose it, as Scalar does with Using.
    ''' </summary>
    Public Function Open() As SqliteConnection
        Dim c As New SqliteConnection("Data Source=" & Path.Combine(SiteFixture.SiteRoot, "App_Data", "Training.db"))
        c.Open()
        Return c
    End Function

    Public Function Scalar(ByVal sql As String, ParamArray args() As Object) As Object
        Using c = Open(), cmd = c.CreateCommand()
            cmd.CommandText = sql
            ' Arguments bind by position as @p0, @p1, ..., so the SQL must use those names. A
            ' Nothing argument is sent as DBNull, which the database stores as NULL.
            For i = 0 To args.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, If(args(i), DBNull.Value))
            Next
            ' Returns the first column of the first row, such as the id from INSERT ... RETURNING
            ' or a COUNT(*) as a Long. It returns Nothing when no row comes back; plain INSERTs
            ' just run.
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ' A membership login straight in the database, hashed as the provider hashes: HMAC-SHA1 keyed
    ' with web.config's validationKey over the UTF-16LE password.
    Public Function AddLogin(ByVal name As String, ByVal pwd As String, ByVal role As String) As Guid
        ' The HMAC key is read from the site's own web.config on each call, with the hex digits of
        ' validationKey turned into bytes, so the stored hash is keyed the same way the site keys
        ' it.
        Dim key = Convert.FromHexString(Regex.Match(File.ReadAllText(Path.Combine(SiteFixture.SiteRoot, "web.config")), "validationKey=""(\w+)""").Groups(1).Value)
        ' A fresh Guid for pId on every call; d fills every date column of the row.
        Dim id = Guid.NewGuid(), d = "2026-01-01 00:00:00"
        ' pId is stored as the Guid's bytes. The account is approved, not locked out and has zero
        ' failed attempts, so it can sign in straight away.
        Scalar("INSERT INTO Users (pId, Username, ApplicationName, Email, Password, PasswordAnswer, IsApproved, IsLockedOut, LastActivityDate, LastPasswordChangedDate, CreationDate, LastLockedOutDate, FailedPasswordAttemptCount, FailedPasswordAttemptWindowStart, FailedPasswordAnswerAttemptCount, FailedPasswordAnswerAttemptWindowStart) " &
               "VALUES (@p0, @p1, '/', @p2, @p3, '', 1, 0, @p4, @p4, @p4, @p4, 0, @p4, 0, @p4)",
               id.ToByteArray(), name, name & "@example.com", Convert.ToBase64String(New HMACSHA1(key).ComputeHash(Text.Encoding.Unicode.GetBytes(pwd))), d)
        ' The role row is linked by user name, not by pId.
        Scalar("INSERT INTO UsersInRoles (Username, Rolename, ApplicationName) VALUES (@p0, @p1, '/')", name, role)
        ' Callers keep this Guid; AddGroupWithQuiz stores its bytes as Groups.MembershipID.
        Return id
    End Function

    ' The mails in the site's pickup folder whose text holds this.
    Public Function Mails(ByVal text As String) As String()
        ' Re-reads every .eml file in the folder on each call and keeps those containing text with
        ' a case-sensitive match. It returns an empty array when none match yet.
        Return Directory.GetFiles(Path.Combine(SiteFixture.SiteRoot, "mail"), "*.eml").Select(Function(f) File.ReadAllText(f)).Where(Function(m) m.Contains(text)).ToArray()
    End Function
End Module

Public Module Forms
    ' Form fields from name, value pairs (a value of Nothing leaves the field out).
    Public Function F(ParamArray kv() As Object) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)
        ' Reads the arguments in pairs (name, value). For example, F("a", 1, "b", Nothing) gives
        ' {a: "1", b: Nothing}. A repeated name keeps its last value, and Post later drops the
        ' Nothing entries.
        For i = 0 To kv.Length - 1 Step 2
            d(CStr(kv(i))) = If(kv(i + 1) Is Nothing, Nothing, kv(i + 1).ToString())
        Next
        Return d
    End Function
End Module

' A browser: keeps cookies, follows redirects and posts forms back with their hidden state.
Public Class Browser
    ''' <summary>
    ''' Requests resolve relative to the current Url, which starts at this root.
    ''' </summary>
    Public Const Root As String = "http://127.0.0.1:8080/"
    Private ReadOnly client As HttpClient
    ''' <summary>
    ''' Url and Html change only in Send. They hold the final address after redirects and the last
    ''' body received.
    ''' </summary>
    Public Property Url As Uri = New Uri(Root)
    Public Property Html As String = ""

    Public Sub New()
        ' Each Browser has its own cookie container, so separate instances are separate sessions.
        ' Redirects are followed automatically, and the long timeout allows for slow first
        ' requests to the site.
        client = New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer(), .AllowAutoRedirect = True}) With {.Timeout = TimeSpan.FromMinutes(5)}
    End Sub

    Public Shared Function SignedIn(ByVal user As String, ByVal password As String) As Browser
        Dim b As New Browser()
        b.LogIn(user, password)
        Return b
    End Function

    Public Function LogIn(ByVal user As String, ByVal password As String) As String
        ' Loads the login page first so that Post has its form action and hidden fields to send
        ' back.
        [Get]("login.aspx")
        ' The button's name and value must be posted, or the login control does not treat the post
        ' as a press of Log In.
        Return Post(New Dictionary(Of String, String) From {{"Login1$UserName", user}, {"Login1$Password", password}, {"Login1$LoginButton", "Log In"}})
    End Function

    Public Function [Get](ByVal path As String) As String
        ' The path resolves against the current Url. From /admin/default.aspx, "Groups.aspx" gives
        ' /admin/Groups.aspx, while "/Video.aspx" goes from the site root.
        Return Send(New HttpRequestMessage(HttpMethod.Get, New Uri(Url, path)))
    End Function

    Public Function GetBytes(ByVal path As String) As Byte()
        ' Unlike Get, this leaves Url and Html unchanged and does not check the status code.
        Dim r = client.GetAsync(New Uri(Url, path)).Result
        Return r.Content.ReadAsByteArrayAsync().Result
    End Function

    ' Posts the current page's form: its fields as the page holds them, changed by the given ones.
    ' A field given the value Nothing is left out (an unchecked box, a button not pressed).
    Public Function Post(ByVal changes As IDictionary(Of String, String), Optional ByVal files As IDictionary(Of String, Tuple(Of String, Byte())) = Nothing) As String
        ' Starts from what the current page would submit, then applies the changes: Nothing
        ' removes a field, and any other value adds or overwrites it.
        Dim fields = FormFields()
        For Each kv In changes
            If kv.Value Is Nothing Then fields.Remove(kv.Key) Else fields(kv.Key) = kv.Value
        Next
        ' Uses the first form tag's action. It is HTML-decoded because the page writes & as &amp;,
        ' and an empty action resolves to the current Url.
        Dim action = Regex.Match(Html, "<form[^>]*action=""([^""]*)""", RegexOptions.IgnoreCase).Groups(1).Value
        Dim req As New HttpRequestMessage(HttpMethod.Post, New Uri(Url, WebUtility.HtmlDecode(action)))
        If files Is Nothing Then
            req.Content = New FormUrlEncodedContent(fields)
        Else
            ' With files, every field becomes a multipart part, and each file key maps to (file
            ' name, bytes).
            Dim m As New MultipartFormDataContent()
            For Each kv In fields
                m.Add(New StringContent(kv.Value), kv.Key)
            Next
            For Each kv In files
                m.Add(New ByteArrayContent(kv.Value.Item2), kv.Key, kv.Value.Item1)
            Next
            req.Content = m
        End If
        Return Send(req)
    End Function

    ' A postback raised by a LinkButton or an AutoPostBack control (__doPostBack).
    Public Function PostBack(ByVal target As String, Optional ByVal argument As String = "", Optional ByVal changes As IDictionary(Of String, String) = Nothing) As String
        ' These are the hidden fields that __doPostBack fills in the page. Given changes are
        ' applied on top, then Post merges everything with the page's own fields.
        Dim c As New Dictionary(Of String, String) From {{"__EVENTTARGET", target}, {"__EVENTARGUMENT", argument}}
        If changes IsNot Nothing Then
            For Each kv In changes
                c(kv.Key) = kv.Value
            Next
        End If
        Return Post(c)
    End Function

    Public Function FormFields() As Dictionary(Of String, String)
        Dim f As New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches(Html, "<input\b[^>]*>", RegexOptions.IgnoreCase)
            Dim name = Attr(m.Value, "name"), type = Attr(m.Value, "type").ToLowerInvariant()
            ' Buttons and file inputs are left out, because a browser sends them only when used;
            ' Post adds a pressed button explicitly.
            If name = "" OrElse type = "submit" OrElse type = "image" OrElse type = "file" OrElse type = "button" Then Continue For
            ' Unchecked boxes and radios send nothing. Among checked radios with the same name,
            ' the last one read wins.
            If (type = "checkbox" OrElse type = "radio") AndAlso Not Regex.IsMatch(m.Value, "\bchecked\b", RegexOptions.IgnoreCase) Then Continue For
            ' A checked box without a value attribute sends "on", as browsers do.
            f(name) = If(type = "checkbox" AndAlso Attr(m.Value, "value") = "", "on", Attr(m.Value, "value"))
        Next
        For Each m As Match In Regex.Matches(Html, "<select\b[^>]*>(.*?)</select>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Dim opts = Regex.Matches(m.Groups(1).Value, "<option\b[^>]*>", RegexOptions.IgnoreCase)
            If opts.Count = 0 Then Continue For
            ' Uses the first option whose tag contains "selected", otherwise the first option. A
            ' multiple select with nothing selected sends nothing.
            Dim chosen = opts.Cast(Of Match).FirstOrDefault(Function(o) o.Value.ToLowerInvariant().Contains("selected"))
            If chosen Is Nothing AndAlso Regex.IsMatch(m.Value, "\bmultiple\b", RegexOptions.IgnoreCase) Then Continue For
            f(Attr(m.Value, "name")) = Attr(If(chosen, opts(0)).Value, "value")
        Next
        For Each m As Match In Regex.Matches(Html, "<textarea\b([^>]*)>(.*?)</textarea>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            ' The leading line break after the opening tag is dropped before decoding, as browsers
            ' drop it.
            f(Attr(m.Value, "name")) = WebUtility.HtmlDecode(m.Groups(2).Value.TrimStart(ChrW(13), ChrW(10)))
        Next
        Return f
    End Function

    ' The visible text of the current page, tags and script left out.
    Public Function Text() As String
        ' Script and style blocks are removed first so that their code does not end up in the
        ' text. The remaining tags become spaces, and runs of whitespace collapse to one space.
        Dim t = Regex.Replace(Html, "<(script|style)\b.*?</\1>", " ", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Return WebUtility.HtmlDecode(Regex.Replace(Regex.Replace(t, "<[^>]+>", " "), "\s+", " "))
    End Function

    ' The inner text of the element with this id.
    Public Function Element(ByVal id As String) As String
        ' Matches the first element with that id up to the next closing tag of the same name. It
        ' returns "" when no element has the id.
        Dim m = Regex.Match(Html, "<(\w+)[^>]*\bid=""" & Regex.Escape(id) & """[^>]*>(.*?)</\1>", RegexOptions.Singleline)
        Return WebUtility.HtmlDecode(Regex.Replace(m.Groups(2).Value, "<[^>]+>", " ")).Trim()
    End Function

    Private Function Send(ByVal req As HttpRequestMessage) As String
        Dim r = client.SendAsync(req).Result
        ' After automatic redirects, RequestUri is the final address, not the one first asked for.
        Url = r.RequestMessage.RequestUri
        Html = r.Content.ReadAsStringAsync().Result
        ' Server errors throw with the page text attached. 4xx responses are returned like any
        ' other page.
        If CInt(r.StatusCode) >= 500 Then Throw New Exception("HTTP " & CInt(r.StatusCode) & " at " & Url.ToString() & ": " & Text())
        Return Html
    End Function

    Private Shared Function Attr(ByVal tag As String, ByVal name As String) As String
        ' Reads only double-quoted attributes and gives "" when the attribute is absent.
        Return WebUtility.HtmlDecode(Regex.Match(tag, "\b" & name & "=""([^""]*)""", RegexOptions.IgnoreCase).Groups(1).Value)
    End Function
End Class
