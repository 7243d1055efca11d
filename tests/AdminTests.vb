''' <summary>
''' Drives the back office's sign-in and administrator management through HTTP requests made by
''' WebClient sessions. SignedIn probes a back-office page for the txt_yzm captcha box of the login
''' form, and several tests use it to confirm a refused or ended sign-in. SeedAdmin writes
''' administrators straight into the database with passwords hashed by SiteFixture.Md5, and tests
''' then sign in from fresh clients to prove what the site saved or changed.
''' </summary>
<Collection("Site")>
Public Class AdminTests
    Private ReadOnly site As SiteFixture

    Public Sub New(ByVal site As SiteFixture)
        Me.site = site
    End Sub

    Private Function SignedIn(ByVal client As WebClient) As Boolean
        ' Admin_index.aspx answers with the login form, and its txt_yzm captcha box, when the
        ' session is not signed in.
        Return Not client.GetPage("Admin_index.aspx").Contains("txt_yzm")
    End Function

    ' Adds an administrator straight into the database; returns its Aid.
    Private Function SeedAdmin(ByVal name As String, ByVal password As String, Optional ByVal aid As String = "NULL") As String
        ' Level is fixed at 4; with the default aid of NULL the database picks the id, and
        ' last_insert_rowid returns it.
        Return site.Sql(String.Format("insert into [Admin] (Aid,[Admin],[Password],Level) values ({0},'{1}','{2}',4); select last_insert_rowid();", aid, name, SiteFixture.Md5(password)))
    End Function

    <Fact>
    Public Sub AdminSignsInWithCaptchaAndOpensTheBackOffice()
        Dim client As New WebClient(site)
        Assert.Contains("Admin_menu.aspx", client.AdminLogin())
        Assert.Equal("admin", client.GetPage("images/vnum.aspx?name=admin"))
        Assert.Contains("Admin_logout.aspx", client.GetPage("Admin_menu.aspx"))
        Assert.Contains("myDG1", client.GetPage("Admin_Admin_Manage.aspx"))
    End Sub

    <Fact>
    Public Sub LoginRefusesWrongCaptchaOrPassword()
        Dim client As New WebClient(site)
        Assert.Contains("验证码错误", client.AdminLogin(captcha:="0-0"))
        Assert.False(SignedIn(client))
        ' No captcha was drawn for this session, and none is typed.
        Dim page As String = client.GetPage("Admin_login.aspx")
        ' The post must be refused even though neither an expected nor a typed code exists.
        Assert.Contains("验证码错误", client.Post("Admin_login.aspx", page, "txt_username", "admin", "txt_password", "admin", "txt_yzm", "", "Button1", "登录"))
        Assert.False(SignedIn(client))
        page = client.AdminLogin(password:="wrong")
        Assert.Contains("用户名不存在或者密码错误", page)
        ' A correct captcha with a wrong password must get the password message, showing the
        ' captcha check passed.
        Assert.DoesNotContain("验证码错误", page)
        Assert.False(SignedIn(client))
    End Sub

    <Fact>
    Public Sub VisitorIsSentToLoginFromBackOfficeButFrontPagesStayOpen()
        Dim client As New WebClient(site)
        Assert.Contains("txt_yzm", client.GetPage("Admin_Admin_Manage.aspx"))
        Assert.Contains("txt_yzm", client.GetPage("Admin_index.aspx"))
        Assert.Contains("Form1", client.GetPage("Default.aspx"))
        ' code.aspx and the stylesheet are outside the back office and must not ask for sign-in.
        Assert.DoesNotContain("txt_yzm", client.GetPage("code.aspx"))
        Assert.Contains("body", client.GetPage("styles.css"))
    End Sub

    <Fact>
    Public Sub LogoutClosesTheBackOfficeAgain()
        Dim client As WebClient = site.Admin()
        Assert.True(SignedIn(client))
        Assert.Contains("txt_yzm", client.GetPage("Admin_logout.aspx"))
        Assert.Contains("txt_yzm", client.GetPage("Admin_Admin_Manage.aspx"))
    End Sub

    <Fact>
    Public Sub AddedAdministratorCanSignIn()
        Dim client As WebClient = site.Admin()
        Dim page As String = client.GetPage("Admin_Admin_Add.aspx")
        Assert.Contains("添加成功", client.Post("Admin_Admin_Add.aspx", page, "txt_username", "h5added", "txt_password", "pw5", "txt_passwordcon", "pw5", "Button1", "添加"))
        Assert.Contains("Admin_menu.aspx", New WebClient(site).AdminLogin("h5added", "pw5"))
    End Sub

    <Fact>
    Public Sub DuplicateAdministratorNameIsRefused()
        SeedAdmin("h5dup", "pw")
        Dim client As WebClient = site.Admin()
        Dim page As String = client.GetPage("Admin_Admin_Add.aspx")
        Assert.Contains("此用户名已经被是使用", client.Post("Admin_Admin_Add.aspx", page, "txt_username", "h5dup", "txt_password", "other", "txt_passwordcon", "other", "Button1", "添加"))
        Assert.Equal("1", site.Sql("select count(*) from [Admin] where [Admin]='h5dup'"))
    End Sub

    <Fact>
    Public Sub ChangedPasswordWorksAndOldOneNoLonger()
        Dim aid As String = SeedAdmin("h5mod", "oldpw")
        Dim client As WebClient = site.Admin()
        Dim url As String = "Admin_Admin_Modify.aspx?AID=" & aid
        Dim page As String = client.GetPage(url)
        Assert.Contains("h5mod", page)
        Assert.Contains("密码修改成功", client.Post(url, page, "txt_password", "newpw", "txt_passwordcon", "newpw", "Button1", "修改"))
        Assert.Contains("Admin_menu.aspx", New WebClient(site).AdminLogin("h5mod", "newpw"))
        Assert.Contains("用户名不存在或者密码错误", New WebClient(site).AdminLogin("h5mod", "oldpw"))
    End Sub

    <Fact>
    Public Sub DeletingAnAdministratorRemovesOnlyThatAdministrator()
        ' An administrator and a user with the same number.
        Dim id As String = site.Sql("select max(ifnull((select max(Aid) from [Admin]),0), ifnull((select max(UserID) from [User]),0)) + 1")
        SeedAdmin("h5del", "pw", id)
        site.Sql(String.Format("insert into [User] (UserID,UserName,UserDateAdd) values ({0},'h5deluser','2020-01-01 00:00:00')", id))
        Dim page As String = site.Admin().DeleteRow("Admin_Admin_Manage.aspx", id, "h5del")
        ' The trailing < matches the name's cell text exactly, so a longer name starting h5del
        ' does not count.
        Assert.DoesNotContain("h5del<", page)
        Assert.Equal("0", site.Sql("select count(*) from [Admin] where Aid=" & id))
        Assert.Equal("1", site.Sql("select count(*) from [Admin] where [Admin]='admin'"))
        ' The user with the same number must survive, as must the built-in admin checked above.
        Assert.Equal("h5deluser", site.Sql("select UserName from [User] where UserID=" & id))
    End Sub
End Class
