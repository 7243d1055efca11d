Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection

' Starts the built site once for all test classes: a copy of SolvaRia with a fresh
' database, served by the project's start.sh on a free port.
Public Class SiteFixture
    Implements IDisposable

    Public ReadOnly Root As String
    Public ReadOnly BaseUrl As String
    Private ReadOnly server As Process

    Public Sub New()
        Dim repo As String = Path.GetFullPath(GetType(SiteFixture).Assembly.GetCustomAttributes(Of AssemblyMetadataAttribute)().First(Function(a) a.Key = "RepoRoot").Value)
        Root = Path.Combine(Path.GetTempPath(), "solvaria-" & Guid.NewGuid().ToString("N"))
        CopyFolder(Path.Combine(repo, "SolvaRia"), Root)
        File.Delete(Path.Combine(Root, "db", "db4.mdb"))
        ' Test-only page in this copy, in the open images folder: shows the captcha text of the
        ' caller's session, or the session value that ?name= names.
        File.WriteAllText(Path.Combine(Root, "images", "vnum.aspx"), "<%@ Page Language=""vb"" %><%= Session(If(Request(""name""), ""VNum"")) %>")
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        BaseUrl = "http://127.0.0.1:" & port & "/"
        server = Process.Start(New ProcessStartInfo("bash", {Path.Combine(repo, "start.sh"), port.ToString(), Root}) With {.RedirectStandardOutput = True, .RedirectStandardError = True})
        Dim client As New WebClient(Me)
        For attempt As Integer = 1 To 120
            Try
                If client.GetPage("Default.aspx").Contains("Form1") Then Return
            Catch ex As Exception
            End Try
            Threading.Thread.Sleep(1000)
        Next
        Throw New Exception("The site did not start.")
    End Sub

    Private Shared Sub CopyFolder(ByVal source As String, ByVal target As String)
        Directory.CreateDirectory(target)
        For Each file As String In Directory.GetFiles(source)
            IO.File.Copy(file, Path.Combine(target, Path.GetFileName(file)))
        Next
        For Each folder As String In Directory.GetDirectories(source)
            If Path.GetFileName(folder) <> "obj" Then CopyFolder(folder, Path.Combine(target, Path.GetFileName(folder)))
        Next
    End Sub

    ' Runs SQL on the site's database through sqlite3 and returns what it prints, trimmed.
    Public Function Sql(ByVal statement As String) As String
        Dim info As New ProcessStartInfo("sqlite3", {Path.Combine(Root, "db", "db4.mdb"), statement}) With {.RedirectStandardOutput = True}
        Using p As Process = Process.Start(info)
            Dim output As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return output.Trim()
        End Using
    End Function

    ' A password as the site stores it: the uppercase MD5 hex of its text.
    Public Shared Function Md5(ByVal password As String) As String
        Return Convert.ToHexString(System.Security.Cryptography.MD5.HashData(Text.Encoding.UTF8.GetBytes(password)))
    End Function

    ' Adds a front-site user; returns the UserID.
    Public Function AddUser(ByVal name As String, ByVal password As String) As String
        Return Sql(String.Format("insert into [User] (UserName,UserPassword,UserDateAdd) values ('{0}','{1}','2020-01-01 00:00:00'); select last_insert_rowid();", name, Md5(password)))
    End Function

    ' A visitor signed in to the back office as admin.
    Public Function Admin() As WebClient
        Dim client As New WebClient(Me)
        client.AdminLogin()
        Return client
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Process.Start("kill", {"-TERM", server.Id.ToString()}).WaitForExit()
        server.WaitForExit(10000)
        Directory.Delete(Root, True)
    End Sub
End Class

<CollectionDefinition("Site")>
Public Class SiteCollection
    Implements ICollectionFixture(Of SiteFixture)
End Class

' A browser of one visitor: keeps cookies, gets pages and posts forms back.
Public Class WebClient
    Private ReadOnly site As SiteFixture
    Private ReadOnly http As HttpClient

    Public Sub New(ByVal site As SiteFixture)
        Me.site = site
        http = New HttpClient(New HttpClientHandler() With {.CookieContainer = New CookieContainer()})
        http.Timeout = TimeSpan.FromMinutes(3)
    End Sub

    Public Function GetPage(ByVal url As String) As String
        Return http.GetStringAsync(site.BaseUrl & url).GetAwaiter().GetResult()
    End Function

    ' Posts the form of a page fetched from url back to it: its hidden fields, then the given
    ' fields (a button's name and text, "name.x"/"name.y" for an image button, or __EVENTTARGET
    ' for a link button or pager link).
    Public Function Post(ByVal url As String, ByVal page As String, ParamArray fields As String()) As String
        Return Send(url, New FormUrlEncodedContent(FormOf(page, fields)))
    End Function

    ' Posts the form as multipart/form-data with one file in the file input fileField.
    Public Function PostFile(ByVal url As String, ByVal page As String, ByVal fileField As String, ByVal fileName As String, ByVal content As Byte(), ParamArray fields As String()) As String
        Dim form As New MultipartFormDataContent()
        For Each field As KeyValuePair(Of String, String) In FormOf(page, fields)
            form.Add(New StringContent(field.Value), field.Key)
        Next
        form.Add(New ByteArrayContent(content), fileField, fileName)
        Return Send(url, form)
    End Function

    Private Shared Function FormOf(ByVal page As String, ByVal fields As String()) As Dictionary(Of String, String)
        Dim form As New Dictionary(Of String, String)
        For Each input As Match In Regex.Matches(page, "<input type=""hidden"" name=""([^""]*)"" id=""[^""]*"" value=""([^""]*)""")
            form(input.Groups(1).Value) = WebUtility.HtmlDecode(input.Groups(2).Value)
        Next
        For i As Integer = 0 To fields.Length - 1 Step 2
            form(fields(i)) = fields(i + 1)
        Next
        Return form
    End Function

    Private Function Send(ByVal url As String, ByVal content As HttpContent) As String
        Dim response As HttpResponseMessage = http.PostAsync(site.BaseUrl & url, content).GetAwaiter().GetResult()
        Return response.Content.ReadAsStringAsync().GetAwaiter().GetResult()
    End Function

    ' Gets the grid page at url and clicks the delete link of the row that starts with the given
    ' id and name cells; returns the answer.
    Public Function DeleteRow(ByVal url As String, ByVal id As String, ByVal name As String) As String
        Dim page As String = GetPage(url)
        Dim link As Match = Regex.Match(page, "<td>" & id & "</td><td>" & name & "</td>.*?__doPostBack\(&#39;([^&]+)&#39;", RegexOptions.Singleline)
        Assert.True(link.Success)
        Return Post(url, page, "__EVENTTARGET", link.Groups(1).Value)
    End Function

    ' Signs in to the back office, reading the captcha from the test-only page unless one is given;
    ' returns the answer.
    Public Function AdminLogin(Optional ByVal name As String = "admin", Optional ByVal password As String = "admin", Optional ByVal captcha As String = Nothing) As String
        Dim page As String = GetPage("Admin_login.aspx")
        GetPage("code.aspx")
        If captcha Is Nothing Then captcha = GetPage("images/vnum.aspx")
        Return Post("Admin_login.aspx", page, "txt_username", name, "txt_password", password, "txt_yzm", captcha, "Button1", "登录")
    End Function

    ' Signs in on the home page's login panel; returns the page it answers.
    Public Function UserLogin(ByVal name As String, ByVal password As String) As String
        Return Post("Default.aspx", GetPage("Default.aspx"), "User_Login_Panel1$txt_username", name, "User_Login_Panel1$txt_password", password, "User_Login_Panel1$img_login.x", "1", "User_Login_Panel1$img_login.y", "1")
    End Function
End Class
