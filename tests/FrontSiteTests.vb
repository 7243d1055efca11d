' The front site: home page, notices, registration, login, product orders, a user's order list,
' the domain search and customer help.
<Collection("Site")>
Public Class FrontSiteTests
    ''' <summary>
    ''' The shared Site fixture; users, products and orders added here stay in its database.
    ''' </summary>
    Private ReadOnly site As SiteFixture

    Public Sub New(ByVal site As SiteFixture)
        Me.site = site
    End Sub

    Private Function AddProduct(ByVal name As String, ByVal vipPrice As String) As String
        ' The list price is fixed at 999 and only the VIP price varies; no category is set.
        ' Returns the new product's id as text.
        Return site.Sql(String.Format("insert into Product (ProductName,ProductPrice,ProductVipPrice,ProductAddDate) values ('{0}',999,{1},'2020-01-01 00:00:00'); select last_insert_rowid();", name, vipPrice))
    End Function

    ' Sends the order form of the product, the one given or else a new one.
    Private Function PostOrder(ByVal web As WebClient, ByVal productId As String, ByVal person As String, Optional ByVal form As String = Nothing) As String
        Dim url As String = "ProductOrder.aspx?ProductID=" & productId
        ' A form passed in is posted as is, letting a test submit a form fetched before the
        ' product changed; QQ, company and remark are left out.
        Return web.Post(url, If(form, web.GetPage(url)), "txt_username", person, "txt_email", "a@b.cn", "txt_domain", "h4.cn", "txt_tel", "12345678", "txt_address", "上海", "Button1", "提交订单")
    End Function

    <Fact>
    Public Sub HomePageListsExampleSitesAndNoticeOpensFromIt()
        site.Sql("insert into SiteExample (Site_Name,Site_Url,Site_Intro,Site_Add_Date) values ('H4Example','http://h4.example/','H4Intro','2030-01-01 00:00:00')")
        Dim noteId As String = site.Sql("insert into SiteNote (Note_Title,Note_Content,Note_Add_Date) values ('H4Notice','H4NoticeText','2030-02-03 08:00:00'); select last_insert_rowid();")
        Dim web As New WebClient(site)
        Dim home As String = web.GetPage("Default.aspx")
        Assert.Contains("href='http://h4.example/'", home)
        Assert.Contains("H4Intro", home)
        ' A visitor who has not signed in gets no link to the order list.
        Assert.DoesNotContain("UserViewOrder.aspx", home)
        ' The notice link is matched with its id and closing quote, so the title must follow the
        ' exact URL.
        Assert.Contains("UserViewMessage.aspx?Note_ID=" & noteId & "'>H4Notice</a>", home)
        Dim notice As String = web.GetPage("UserViewMessage.aspx?Note_ID=" & noteId)
        Assert.Contains(">H4Notice</span>", notice)
        Assert.Contains(">H4NoticeText</span>", notice)
        ' Only the year of the seeded date is checked, leaving the format free.
        Assert.Contains("2030", notice)
    End Sub

    Private Function Register(ByVal name As String, ByVal password As String) As String
        Dim web As New WebClient(site)
        Return web.Post("UserRegister.aspx", web.GetPage("UserRegister.aspx"), "txt_username", name, "txt_password", password, "txt_passwordcon", password, "txt_email", "h4@a.cn", "ddl_sex", "女", "ddl_city", "北京市", "txt_code", "100000", "txt_tel", "12345678", "txt_address", "北京", "Button1", "注册")
    End Function

    <Fact>
    Public Sub NewUserIsSavedWithMd5PasswordAndCanLogIn()
        Assert.Contains("注册完成", Register("h4new", "pw1"))
        ' The password is stored as its MD5 text from SiteFixture.Md5, city and sex as chosen; ||
        ' joins the three columns.
        Assert.Equal(SiteFixture.Md5("pw1") & "|北京市|女", site.Sql("select UserPassword||'|'||UserCity||'|'||UserSex from [User] where UserName='h4new'"))
        Assert.Contains("欢迎您，h4new", New WebClient(site).UserLogin("h4new", "pw1"))
    End Sub

    <Fact>
    Public Sub TakenUserNameIsRefusedAndNotSavedTwice()
        site.AddUser("h4taken", "old")
        ' The registration must end in an alert carrying the taken-name message, and the count
        ' below must stay at one.
        Assert.Contains("alert('此用户名已经被是使用", Register("h4taken", "new"))
        Assert.Equal("1", site.Sql("select count(*) from [User] where UserName='h4taken'"))
        ' A name that HTML encoding changes is saved encoded: found so, with or without spaces
        ' around it, and logs in.
        Assert.DoesNotContain("alert(", Register("h4&taken", "pw"))
        ' The spaced variant is refused too, so the name is trimmed and encoded before the lookup;
        ' the like pattern below would also catch a saved spaced copy.
        Assert.Contains("alert('此用户名已经被是使用", Register(" h4&taken ", "new"))
        Assert.Equal("1", site.Sql("select count(*) from [User] where UserName like '%h4&amp;taken%'"))
        ' Login takes the raw name and the welcome shows it in its stored, encoded form.
        Assert.Contains("欢迎您，h4&amp;taken", New WebClient(site).UserLogin("h4&taken", "pw"))
    End Sub

    <Fact>
    Public Sub LoginShowsWelcomeAndLogoutEndsTheSession()
        site.AddUser("h4login", "secret")
        Dim web As New WebClient(site)
        Dim page As String = web.UserLogin("h4login", "secret")
        Assert.Contains("欢迎您，h4login", page)
        Assert.DoesNotContain("User_Login_Panel1$txt_username", page)
        ' Logging out is a postback fired by the toolbar's lk_logout link; the next fetch must
        ' show the login panel again.
        web.Post("Default.aspx", web.GetPage("Default.aspx"), "__EVENTTARGET", "User_Login_Panel1$User_Toolbar1$lk_logout")
        page = web.GetPage("Default.aspx")
        Assert.Contains("User_Login_Panel1$txt_username", page)
        Assert.DoesNotContain("欢迎您", page)
    End Sub

    <Fact>
    Public Sub WrongPasswordGivesTheAlert()
        site.AddUser("h4wrong", "secret")
        Dim page As String = New WebClient(site).UserLogin("h4wrong", "nope")
        Assert.Contains("alert('登陆失败", page)
        Assert.DoesNotContain("欢迎您", page)
    End Sub

    <Fact>
    Public Sub LoggedInOrderIsSavedWithTheVipPriceUnconfirmed()
        Dim productId As String = AddProduct("H4Host", "123.5")
        Dim userId As String = site.AddUser("h4buyer", "pw")
        Dim web As New WebClient(site)
        web.UserLogin("h4buyer", "pw")
        Dim form As String = web.GetPage("ProductOrder.aspx?ProductID=" & productId)
        Assert.Contains(">H4Host</span>", form)
        Assert.Contains(">123.5</span>", form)
        Assert.Contains("您的订单已提交", PostOrder(web, productId, "H4Person"))
        ' The order must keep the VIP price 123.5 rather than 999, belong to the signed-in buyer
        ' and start unconfirmed (0).
        Assert.Equal(productId & "|123.5|" & userId & "|0", site.Sql("select ProductID||'|'||ProductOrderPrice||'|'||UserID||'|'||IsOrderConformed from ProductOrder where OrderPersonName='H4Person'"))
        ' A product removed after its form was shown saves no order and then shows no form.
        site.Sql("delete from Product where ProductID=" & productId)
        ' Posting the form fetched before the delete must not save an order.
        Assert.DoesNotContain("您的订单已提交", PostOrder(web, productId, "H4Gone", form))
        Assert.Equal("0", site.Sql("select count(*) from ProductOrder where OrderPersonName='H4Gone'"))
        Assert.DoesNotContain("name=""txt_username""", web.GetPage("ProductOrder.aspx?ProductID=" & productId))
    End Sub

    <Fact>
    Public Sub OrderWithoutLoginSavesNothingAndAsksToLogIn()
        Dim productId As String = AddProduct("H4Anon", "10")
        Dim page As String = PostOrder(New WebClient(site), productId, "H4AnonPerson")
        Assert.Contains("请先登录再订购", page)
        Assert.Contains("User_Login_Panel1$txt_username", page)
        Assert.DoesNotContain("您的订单已提交", page)
        Assert.Equal("0", site.Sql("select count(*) from ProductOrder where OrderPersonName='H4AnonPerson'"))
    End Sub

    <Fact>
    Public Sub OrderListShowsOnlyOwnOrdersNewestFirstTenPerPage()
        Dim productId As String = AddProduct("H4Listed", "5")
        Dim userId As String = site.AddUser("h4lister", "pw")
        Dim otherId As String = site.AddUser("h4other", "pw")
        ' Orders 03 and 02, on either side of the page break, share a date.
        For i As Integer = 1 To 12
            ' i=12 is the only confirmed order; If(i = 2, 3, i) dates H4NO02 on day 03 like
            ' H4NO03, so days run 01,03,03,04…12. Newest first, H4NO12 to H4NO03 are expected to
            ' fill page 1 and H4NO02 and H4NO01 page 2.
            site.Sql(String.Format("insert into ProductOrder (ProductOrderID,ProductID,OrderPersonName,UserID,IsOrderConformed,OrderAddDate) values ('H4NO{0:00}',{1},'p',{2},{3},'2021-03-{4:00} 08:00:00')", i, productId, userId, If(i = 12, 1, 0), If(i = 2, 3, i)))
        Next
        ' Dated after all of this user's orders, so it would head page 1 if other users' orders
        ' leaked in.
        site.Sql(String.Format("insert into ProductOrder (ProductOrderID,ProductID,OrderPersonName,UserID,IsOrderConformed,OrderAddDate) values ('H4NOX',{0},'p',{1},0,'2021-03-20 08:00:00')", productId, otherId))
        Dim web As New WebClient(site)
        web.UserLogin("h4lister", "pw")
        Dim page1 As String = web.GetPage("UserViewOrder.aspx")
        Assert.Contains("H4Listed", page1)
        Assert.Contains("已处理", page1)
        ' The newest order's date is expected to show as its age in days, counted with DateDiff,
        ' followed by 天前.
        Assert.Contains(">" & DateDiff(DateInterval.Day, #3/12/2021 8:00:00 AM#, Now) & "天前<", page1)
        Assert.True(page1.IndexOf("H4NO12") < page1.IndexOf("H4NO03"))
        Assert.DoesNotContain("H4NO02", page1)
        Assert.DoesNotContain("H4NOX", page1)
        ' The pager sits inside the User_Order_List1 control, so the event target carries that
        ' prefix.
        Dim page2 As String = web.Post("UserViewOrder.aspx", page1, "__EVENTTARGET", "User_Order_List1$pager", "__EVENTARGUMENT", "2")
        Assert.Contains("H4NO02", page2)
        Assert.Contains("H4NO01", page2)
        Assert.DoesNotContain("H4NO03", page2)
    End Sub

    <Fact>
    Public Sub DomainSearchAnswersForEachTickedSuffix()
        Dim web As New WebClient(site)
        ' An image button posts its click point as .x and .y fields, which is what marks the
        ' search as submitted; only checkbox items 0 and 3 are ticked.
        Dim page As String = web.Post("Default.aspx", web.GetPage("Default.aspx"), "User_Domain_Search1$txt_domain", "example", "User_Domain_Search1$chklist$0", ".com", "User_Domain_Search1$chklist$3", ".cn", "User_Domain_Search1$ibtn_Search.x", "1", "User_Domain_Search1$ibtn_Search.y", "1")
        Assert.Contains("example.com</font>已经被注册", page)
        Assert.Contains("example.cn</font>还未被注册", page)
        ' An unticked suffix must not be searched or reported.
        Assert.DoesNotContain("example.net", page)
        ' A suffix with no WHOIS server in the database is reported as such.
        site.Sql("delete from Whois where Suffix='.biz'")
        Try
            page = web.Post("Default.aspx", web.GetPage("Default.aspx"), "User_Domain_Search1$txt_domain", "example", "User_Domain_Search1$chklist$6", ".biz", "User_Domain_Search1$ibtn_Search.x", "1", "User_Domain_Search1$ibtn_Search.y", "1")
            Assert.Contains("无法定位你需要查询域名的WHOIS服务器", page)
        Finally
            ' Puts back a .biz row pointing at localhost even when the check fails, so later
            ' searches find a server again.
            site.Sql("insert into Whois (Suffix,Server) values ('.biz','localhost')")
        End Try
    End Sub

    <Fact>
    Public Sub HelpTopicShowsItsTextAndUnknownTopicShowsNone()
        Dim web As New WebClient(site)
        Dim topic As String = web.GetPage("CustomerHelp.aspx?Topic=HuiKuan")
        Assert.Contains("<h3>汇款方式</h3>", topic)
        Assert.Contains("CustomerHelp.aspx?Topic=ShengJi", topic)
        ' The topic key is matched case-sensitively: lower-case huikuan shows no heading.
        Assert.DoesNotContain("<h3>", web.GetPage("CustomerHelp.aspx?Topic=huikuan"))
    End Sub
End Class
