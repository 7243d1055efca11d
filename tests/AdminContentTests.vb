Imports System.IO
Imports System.Net

' Back office: users, site notices, example sites and the picture upload dialog.
<Collection("Site")>
Public Class AdminContentTests
    ''' <summary>
    ''' Fixture shared by every class in the Site collection, so rows written through site.Sql land
    ''' in one database for all of them.
    ''' </summary>
    Private ReadOnly site As SiteFixture

    Public Sub New(ByVal site As SiteFixture)
        Me.site = site
    End Sub

    ' Seeds a row dated now (so it is on the first page of its list) and returns its id.
    Private Function Seed(ByVal table As String, ByVal columns As String, ByVal values As String, Optional ByVal added As String = Nothing) As String
        ' This zero-padded 24-hour text sorts in the same order as the times it names, so the
        ' seeded row counts as the newest.
        If added Is Nothing Then added = Now.ToString("yyyy-MM-dd HH:mm:ss")
        ' The date is appended as the last value, so columns must name the date column last and
        ' values must hold the rest already quoted: Seed("[User]", "UserName,UserDateAdd",
        ' "'h6Delete'") inserts ('h6Delete','<now>'), and the trailing select returns the new
        ' row's id as text for use in URLs.
        Return site.Sql(String.Format("insert into {0} ({1}) values ({2},'{3}'); select last_insert_rowid();", table, columns, values, added))
    End Function

    <Fact>
    Public Sub AddedUserIsListed()
        Dim client As WebClient = site.Admin()
        ' Post receives the form page just fetched plus field name/value pairs; Button1 is the
        ' submit button.
        Dim answer As String = client.Post("Admin_User_Add.aspx", client.GetPage("Admin_User_Add.aspx"), "txt_username", "h6Added", "txt_password", "pw", "txt_passwordcon", "pw", "txt_email", "h6@x.cn", "ddl_sex", "女", "ddl_city", "北京市", "Button1", "添加")
        Assert.Contains("添加成功", answer)
        Assert.Contains("<td>h6Added</td><td>h6@x.cn</td>", client.GetPage("Admin_User_Manage.aspx"))
        ' SQLite's || joins both stored choices, so one comparison checks the two drop-downs.
        Assert.Equal("女|北京市", site.Sql("select UserSex || '|' || UserCity from [User] where UserName='h6Added'"))
    End Sub

    <Fact>
    Public Sub AddingATakenUserNameIsRefused()
        site.AddUser("h6Taken", "pw")
        Dim client As WebClient = site.Admin()
        Dim answer As String = client.Post("Admin_User_Add.aspx", client.GetPage("Admin_User_Add.aspx"), "txt_username", "h6Taken", "txt_password", "pw", "txt_passwordcon", "pw", "Button1", "添加")
        Assert.Contains("此用户名已经被是使用", answer)
        Assert.Equal("1", site.Sql("select count(*) from [User] where UserName='h6Taken'"))
    End Sub

    <Fact>
    Public Sub EditedUserKeepsTheChange()
        Dim id As String = Seed("[User]", "UserName,UserEmail,UserSex,UserCity,UserDateAdd", "'h6Edit','old&amp;x@x.cn','男','上海市'")
        Dim client As WebClient = site.Admin()
        Dim url As String = "Admin_User_Edit.aspx?UserID=" & id
        ' The e-mail was seeded already HTML-encoded; the value attribute must carry it as stored,
        ' so a second encoding to &amp;amp; fails this check.
        Assert.Contains("value=""old&amp;x@x.cn""", client.GetPage(url))
        Assert.Contains("更新成功", client.Post(url, client.GetPage(url), "txt_username", "h6Edit", "txt_email", "new@x.cn", "ddl_sex", "男", "ddl_city", "广东省", "Button1", "更新"))
        Dim page As String = client.GetPage(url)
        Assert.Contains("value=""new@x.cn""", page)
        Assert.Contains("<option selected=""selected"" value=""广东省"">", page)
    End Sub

    <Fact>
    Public Sub DeletedUserIsGone()
        Dim id As String = Seed("[User]", "UserName,UserDateAdd", "'h6Delete'")
        Assert.DoesNotContain("h6Delete", site.Admin().DeleteRow("Admin_User_Manage.aspx", id, "h6Delete"))
        Assert.Equal("0", site.Sql("select count(*) from [User] where UserName='h6Delete'"))
    End Sub

    <Fact>
    Public Sub AddedNoticeShowsOnTheHomePage()
        Dim client As WebClient = site.Admin()
        Dim answer As String = client.Post("Admin_Note_Add.aspx", client.GetPage("Admin_Note_Add.aspx"), "txt_note_title", "h6Notice", "txt_note_content", "h6 text", "Button1", "添加")
        Assert.Contains("添加成功", answer)
        ' Dated now, the notice reaches the home page only while no test leaves later-dated
        ' notices behind; the paging tests delete theirs afterwards.
        Assert.Contains("h6Notice", client.GetPage("Default.aspx"))
    End Sub

    <Fact>
    Public Sub EditedNoticeMovesAboveNewerOnes()
        Dim id As String = Seed("SiteNote", "Note_Title,Note_Content,Note_Add_Date", "'h6Old','a &amp; b'", "2001-01-01 00:00:00")
        Dim recent As String = Seed("SiteNote", "Note_Title,Note_Content,Note_Add_Date", "'h6Recent','text'", Now.AddMinutes(-1).ToString("yyyy-MM-dd HH:mm:ss"))
        Dim client As WebClient = site.Admin()
        Dim url As String = "Admin_Note_Edit.aspx?Note_ID=" & id
        Dim page As String = client.GetPage(url)
        Assert.Contains("a &amp; b</textarea>", page)
        ' Another administrator opens another notice before this one is saved.
        site.Admin().GetPage("Admin_Note_Edit.aspx?Note_ID=" & recent)
        ' The save must go to the notice in this client's URL: had it changed the other one,
        ' h6Recent would vanish and the range check below would fail.
        Assert.Contains("更新成功", client.Post(url, page, "txt_note_title", "h6Edited", "txt_note_content", "new text", "Button1", "更新"))
        Dim list As String = client.GetPage("Admin_Note_Manage.aspx")
        ' InRange needs h6Edited found (index not -1) and starting no later than h6Recent, so the
        ' edit must have given it a date at least as new as a minute ago.
        Assert.InRange(list.IndexOf("h6Edited"), 0, list.IndexOf("h6Recent"))
    End Sub

    <Fact>
    Public Sub NoticeListShowsOlderNoticesOnPage2()
        ' The newest eleven notices for this test only; removed again so the home page is not held.
        ' The last on page 1 and the one on page 2 share a date.
        For i As Integer = 1 To 11
            ' Math.Max maps i=1 to day 02, so days run 02,02,03…11; h6Page02 to h6Page11 are
            ' expected to fill page 1 and h6Page01 to stand alone on page 2 although it ties with
            ' h6Page02.
            Seed("SiteNote", "Note_Title,Note_Content,Note_Add_Date", String.Format("'h6Page{0:00}','text'", i), String.Format("2099-01-{0:00} 00:00:00", Math.Max(i, 2)))
        Next
        Try
            Dim client As WebClient = site.Admin()
            Dim first As String = client.GetPage("Admin_Note_Manage.aspx")
            Assert.Contains("h6Page02", first)
            Assert.DoesNotContain("h6Page01", first)
            ' A postback naming the pager with argument 2 requests page 2; the tie must be ordered
            ' the same way on both requests, or one of the pair would show twice and the other
            ' never.
            Dim second As String = client.Post("Admin_Note_Manage.aspx", first, "__EVENTTARGET", "pager", "__EVENTARGUMENT", "2")
            Assert.Contains("h6Page01", second)
            Assert.DoesNotContain("h6Page02", second)
        Finally
            ' Runs even after a failed assertion, so these far-future notices never stay ahead of
            ' other tests' notices.
            site.Sql("delete from SiteNote where Note_Title like 'h6Page%'")
        End Try
    End Sub

    <Fact>
    Public Sub AddedSiteIsListedAndShowsOnTheHomePage()
        Dim client As WebClient = site.Admin()
        Dim answer As String = client.Post("Admin_SiteInfo_Add.aspx", client.GetPage("Admin_SiteInfo_Add.aspx"), "txt_site_name", "h6Site", "txt_site_url", "http://h6.example", "txt_site_pic", "images/h6.gif", "txt_site_intro", "h6 intro", "Button1", "添加")
        Assert.Contains("添加成功", answer)
        Assert.Contains("h6Site", client.GetPage("Admin_SiteInfo_Manage.aspx"))
        ' The link is matched with its exact quoting: single-quoted href, double-quoted target.
        Assert.Contains("<a href='http://h6.example' target=""_blank"">h6Site</a>", client.GetPage("Default.aspx"))
        Assert.Equal("images/h6.gif", site.Sql("select Site_Picture from SiteExample where Site_Name='h6Site'"))
    End Sub

    <Fact>
    Public Sub EditedSiteKeepsTheChange()
        Dim id As String = Seed("SiteExample", "Site_Name,Site_Url,Site_Picture,Site_Intro,Site_Add_Date", "'h6SiteEdit','http://old.example','images/old.gif','intro &amp; more'")
        Dim client As WebClient = site.Admin()
        Dim url As String = "Admin_SiteInfo_Edit.aspx?Site_ID=" & id
        Dim page As String = client.GetPage(url)
        Assert.Contains("value=""images/old.gif""", page)
        Assert.Contains("intro &amp; more</textarea>", page)
        Assert.Contains("更新成功", client.Post(url, client.GetPage(url), "txt_site_name", "h6SiteEdited", "txt_site_url", "http://new.example", "txt_site_pic", "images/new.gif", "txt_site_intro", "intro", "Button1", "更新"))
        Assert.Equal("h6SiteEdited|http://new.example|images/new.gif", site.Sql("select Site_Name || '|' || Site_Url || '|' || Site_Picture from SiteExample where Site_ID=" & id))
    End Sub

    <Fact>
    Public Sub DeletedSiteIsGone()
        Dim id As String = Seed("SiteExample", "Site_Name,Site_Add_Date", "'h6SiteDelete'")
        Assert.DoesNotContain("h6SiteDelete", site.Admin().DeleteRow("Admin_SiteInfo_Manage.aspx", id, "h6SiteDelete"))
        Assert.Equal("0", site.Sql("select count(*) from SiteExample where Site_ID=" & id))
    End Sub

    <Fact>
    Public Sub UploadDialogSavesThePostedFileAndNamesIt()
        Dim client As WebClient = site.Admin()
        Dim url As String = "Upload_Dialog.aspx?rif=images&cif=images"
        Dim page As String = client.GetPage(url)
        ' PostFile sends the six ASCII bytes as the content of file field file1 named
        ' h6upload.gif, along with the submit button.
        Dim answer As String = client.PostFile(url, page, "file1", "h6upload.gif", Text.Encoding.ASCII.GetBytes("GIF89a"), "Button1", "上传")
        ' The reply must set window.returnValue to an object whose filename is the path under
        ' images, and the bytes must land at that path under the site root.
        Assert.Contains("window.returnValue={filename:'images/h6upload.gif'}", answer)
        Assert.Equal("GIF89a", File.ReadAllText(Path.Combine(site.Root, "images", "h6upload.gif")))
    End Sub
End Class
