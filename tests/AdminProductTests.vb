' Back office: product categories, products and orders (issue 8).
<Collection("Site")>
Public Class AdminProductTests
    ''' <summary>
    ''' Same shared Site fixture; category, product and order rows seeded here stay in the database
    ''' unless a test deletes them.
    ''' </summary>
    Private ReadOnly site As SiteFixture

    Public Sub New(ByVal site As SiteFixture)
        Me.site = site
    End Sub

    ' The postback target of the grid control named control in the first row after rowText.
    Private Shared Function Target(ByVal page As String, ByVal rowText As String, ByVal control As String) As String
        ' Searches only the text after the first occurrence of rowText and takes the first grid
        ' control name that follows: in "…h8cat-del…myDG1$ctl05$lb_del…" with control lb_del it
        ' returns myDG1$ctl05$lb_del. The row text must be on the page, since IndexOf's -1 makes
        ' Substring throw; the $ signs are escaped for the regex.
        Return Regex.Match(page.Substring(page.IndexOf(rowText)), "myDG1\$ctl\d+\$" & control).Value
    End Function

    Private Function SeedCategory(ByVal name As String, Optional ByVal order As Integer = 90) As String
        ' Category order defaults to 90; returns the new category's id as text.
        Return site.Sql(String.Format("insert into ProductCategory (ProductCategoryName,ProductCategoryOrder) values ('{0}',{1}); select last_insert_rowid();", name, order))
    End Function

    Private Function SeedProduct(ByVal name As String, ByVal categoryID As String, ByVal addDate As String) As String
        ' Each seeded product costs 100 with VIP price 80, numeric id N1 and no picture; callers
        ' choose the date, which decides where it falls in newest-first lists.
        Return site.Sql(String.Format("insert into Product (ProductName,ProductPrice,ProductVipPrice,ProductNumericID,ProductCategoryID,ProductContent,ProductPicture,ProductAddDate) values ('{0}',100,80,'N1',{1},'intro','','{2}'); select last_insert_rowid();", name, categoryID, addDate))
    End Function

    Private Function SeedOrder(ByVal orderNo As String, ByVal conformed As Integer, ByVal addDate As String) As String
        ' Every order gets its own product and category named after the order number, so the order
        ' view can be checked for ProductName h8p-<orderNo>.
        Dim productID As String = SeedProduct("h8p-" & orderNo, SeedCategory("h8c-" & orderNo), "2020-01-01 00:00:00")
        ' conformed 1 puts the order in the confirmed list and 0 in the open one; the price 80
        ' equals the product's VIP price and UserID is 0. The returned rowid, not the text order
        ' number, is what Admin_Order_View.aspx takes as OrderID.
        Return site.Sql(String.Format("insert into ProductOrder (ProductOrderID,ProductID,OrderPersonName,OrderPersonEmail,OrderPersonOICQ,OrderPersonCompany,OrderPersonDomain,OrderPersonTel,OrderPersonAddress,OrderPersonRemark,ProductOrderPrice,UserID,IsOrderConformed,OrderAddDate) values ('{0}',{1},'h8name','h8@x.com','8808','h8company','h8.com','h8tel','h8address','h8remark',80,0,{2},'{3}'); select last_insert_rowid();", orderNo, productID, conformed, addDate))
    End Function

    <Fact>
    Public Sub AddedCategoryTakesTheNextOrderNumber()
        Dim count As Integer = CInt(site.Sql("select count(*) from ProductCategory"))
        Dim client As WebClient = site.Admin()
        Dim page As String = client.Post("Admin_Product_Category.aspx", client.GetPage("Admin_Product_Category.aspx"), "txt_bigclass", "h8cat-new", "Button2", "添加")
        Assert.Contains("h8cat-new", page)
        ' The new category must be numbered one past the count taken before it, e.g. 12 categories
        ' before gives order 13, whatever orders seeded rows hold.
        Assert.Equal((count + 1).ToString(), site.Sql("select ProductCategoryOrder from ProductCategory where ProductCategoryName='h8cat-new'"))
    End Sub

    <Fact>
    Public Sub DuplicateOrEmptyCategoryNameIsRefused()
        SeedCategory("h8cat-dup")
        Dim client As WebClient = site.Admin()
        Dim page As String = client.GetPage("Admin_Product_Category.aspx")
        Assert.Contains("名称已经存在", client.Post("Admin_Product_Category.aspx", page, "txt_bigclass", "h8cat-dup", "Button2", "添加"))
        ' Both posts reuse the same fetched page, so the empty-name refusal does not depend on the
        ' reply to the duplicate.
        Assert.Contains("类别名称不能为空", client.Post("Admin_Product_Category.aspx", page, "txt_bigclass", "", "Button2", "添加"))
        Assert.Equal("1", site.Sql("select count(*) from ProductCategory where ProductCategoryName='h8cat-dup'"))
    End Sub

    <Fact>
    Public Sub EditedCategoryIsSaved()
        Dim id As String = SeedCategory("h8cat-edit")
        Dim client As WebClient = site.Admin()
        Dim page As String = client.GetPage("Admin_Product_Category.aspx")
        ' Fires the ctl00 control of the seeded row; the reply shows that row with editable boxes.
        page = client.Post("Admin_Product_Category.aspx", page, "__EVENTTARGET", Target(page, "h8cat-edit", "ctl00"))
        ' Group 1 is the row prefix ending in $, e.g. myDG1$ctl04$, so appending a field name
        ' gives that box's posted name.
        Dim row As String = Regex.Match(page, "name=""(myDG1\$ctl\d+\$)BigClassName""").Groups(1).Value
        ' Posts the new name and order through that row's boxes and fires its ctl00 control again
        ' to save them.
        page = client.Post("Admin_Product_Category.aspx", page, row & "BigClassName", "h8cat-edited", row & "BigClassOrder", "77", "__EVENTTARGET", row & "ctl00")
        Assert.Contains("h8cat-edited", page)
        ' With two columns selected, site.Sql is expected to return them joined by |.
        Assert.Equal("h8cat-edited|77", site.Sql("select ProductCategoryName,ProductCategoryOrder from ProductCategory where ProductCategoryID=" & id))
    End Sub

    <Fact>
    Public Sub DeletedCategoryLeavesTheList()
        SeedCategory("h8cat-del")
        Dim client As WebClient = site.Admin()
        Dim page As String = client.GetPage("Admin_Product_Category.aspx")
        page = client.Post("Admin_Product_Category.aspx", page, "__EVENTTARGET", Target(page, "h8cat-del", "lb_del"))
        Assert.DoesNotContain("h8cat-del", page)
        Assert.Equal("0", site.Sql("select count(*) from ProductCategory where ProductCategoryName='h8cat-del'"))
    End Sub

    <Fact>
    Public Sub AddedProductIsSavedInItsCategory()
        Dim id As String = SeedCategory("h8cat-add")
        Dim client As WebClient = site.Admin()
        Dim page As String = client.GetPage("Admin_Product_Add.aspx?ProductCategoryID=" & id)
        ' The category id in the query string must preselect that category in DDL_Category.
        Assert.Contains("selected=""selected"" value=""" & id & """", page)
        Assert.Contains("添加成功", client.Post("Admin_Product_Add.aspx?ProductCategoryID=" & id, page, "DDL_Category", id, "txt_Pro_Name", "h8prod-add", "txt_Pro_P", "120", "txt_Pro_VP", "99.5", "txt_Pro_Num", "H8", "txt_Pro_Intro", "intro", "txt_Pro_Pic", "p.jpg", "Button1", "保存"))
        ' 120 typed comes back as 120.0, so the price is stored as a real number; the picture is
        ' kept as typed.
        Assert.Equal(id & "|120.0|99.5|p.jpg", site.Sql("select ProductCategoryID,ProductPrice,ProductVipPrice,ProductPicture from Product where ProductName='h8prod-add'"))
    End Sub

    <Fact>
    Public Sub CategoryLinkFiltersProductsAndPagingKeepsTheFilter()
        Dim id As String = SeedCategory("h8cat-filter")
        ' Products 02 and 01, on either side of the page break, share a date.
        For i As Integer = 1 To 11
            ' Math.Max gives h8f01 and h8f02 the same day 02; the other ten days are 03 to 11, so
            ' h8f02 to h8f11 are expected on page 1 and h8f01 alone on page 2.
            SeedProduct(String.Format("h8f{0:00}", i), id, String.Format("2090-01-{0:00} 08:00:00", Math.Max(i, 2)))
        Next
        ' Dated after all eleven, so it heads the unfiltered list and would appear on page 1 if
        ' the filter were dropped.
        SeedProduct("h8f-other", SeedCategory("h8cat-other"), "2090-02-01 08:00:00")
        Dim client As WebClient = site.Admin()
        Dim page As String = client.GetPage("Admin_Product_Manage.aspx")
        Assert.Contains("h8f-other", page)
        ' lb_class in h8f11's row is its category link; the filtered page must hold the category's
        ' newest ten and the count 11 in bold.
        page = client.Post("Admin_Product_Manage.aspx", page, "__EVENTTARGET", Target(page, "h8f11", "lb_class"))
        Assert.Contains("h8f02", page)
        Assert.DoesNotContain("h8f01", page)
        Assert.DoesNotContain("h8f-other", page)
        Assert.Contains("<b>11</b>", page)
        ' The pager postback must keep the category filter: page 2 shows only h8f01.
        page = client.Post("Admin_Product_Manage.aspx", page, "__EVENTTARGET", "pager", "__EVENTARGUMENT", "2")
        Assert.Contains("h8f01", page)
        Assert.DoesNotContain("h8f02", page)
        Assert.DoesNotContain("h8f-other", page)
    End Sub

    <Fact>
    Public Sub DeletedProductLeavesTheList()
        ' Dated a year after the filter test's products, so it is on page 1 of the unfiltered list
        ' where Target can find it.
        SeedProduct("h8prod-del", SeedCategory("h8cat-pdel"), "2091-01-01 08:00:00")
        Dim client As WebClient = site.Admin()
        Dim page As String = client.GetPage("Admin_Product_Manage.aspx")
        page = client.Post("Admin_Product_Manage.aspx", page, "__EVENTTARGET", Target(page, "h8prod-del", "lb_del"))
        Assert.DoesNotContain("h8prod-del", page)
        Assert.Equal("0", site.Sql("select count(*) from Product where ProductName='h8prod-del'"))
    End Sub

    <Fact>
    Public Sub ProductEditKeepsTheDateUnlessTheBoxIsTicked()
        Dim cat As String = SeedCategory("h8cat-pedit")
        Dim id As String = SeedProduct("h8prod-edit", cat, "2020-03-03 08:00:00")
        Dim url As String = "Admin_Product_Edit.aspx?ProductID=" & id
        Dim client As WebClient = site.Admin()
        Dim page As String = client.GetPage(url)
        Assert.Contains("value=""h8prod-edit""", page)
        ' Saved without chk_UpdateDate, so the seeded date must survive while name and VIP price
        ' change.
        client.Post(url, page, "DDL_Category", cat, "txt_Pro_Name", "h8prod-edited", "txt_Pro_P", "100", "txt_Pro_VP", "70", "txt_Pro_Num", "N1", "txt_Pro_Intro", "intro", "txt_Pro_Pic", "", "Button1", "保存")
        Assert.Equal("h8prod-edited|70.0|2020-03-03 08:00:00", site.Sql("select ProductName,ProductVipPrice,ProductAddDate from Product where ProductID=" & id))
        ' Ticking the box (posted as on) must replace the date with the current time.
        client.Post(url, client.GetPage(url), "DDL_Category", cat, "txt_Pro_Name", "h8prod-edited", "txt_Pro_P", "100", "txt_Pro_VP", "70", "txt_Pro_Num", "N1", "txt_Pro_Intro", "intro", "txt_Pro_Pic", "", "chk_UpdateDate", "on", "Button1", "保存")
        Dim saved As DateTime = DateTime.Parse(site.Sql("select ProductAddDate from Product where ProductID=" & id))
        ' Five minutes either side allows for slow runs; Math.Abs also accepts a saved time
        ' slightly ahead of the test's clock.
        Assert.True(Math.Abs((DateTime.Now - saved).TotalMinutes) < 5)
    End Sub

    <Fact>
    Public Sub FrontOrderIsUnconfirmedUntilConfirmedThenHandledForTheUser()
        Dim productID As String = SeedProduct("h8prod-order", SeedCategory("h8cat-order"), "2020-01-01 00:00:00")
        site.AddUser("h8buyer", "pw8")
        Dim user As New WebClient(site)
        user.UserLogin("h8buyer", "pw8")
        Dim url As String = "ProductOrder.aspx?ProductID=" & productID
        user.Post(url, user.GetPage(url), "txt_username", "h8person", "txt_email", "h8@x.com", "txt_qq", "1", "txt_company", "c", "txt_domain", "h8.com", "txt_tel", "555", "txt_address", "addr", "txt_remark", "r", "Button1", "提交订单")
        ' The site makes up the order number, so it is read back by product; an empty string means
        ' no order was saved.
        Dim orderNo As String = site.Sql("select ProductOrderID from ProductOrder where ProductID=" & productID)
        Assert.NotEqual("", orderNo)
        Dim client As WebClient = site.Admin()
        Dim page As String = client.GetPage("Admin_Order_Manage.aspx")
        Assert.Contains(orderNo, page)
        Assert.Contains("未处理", user.GetPage("UserViewOrder.aspx"))
        ' lb_Conformed in the order's row confirms it; the reply must no longer list it among open
        ' orders.
        page = client.Post("Admin_Order_Manage.aspx", page, "__EVENTTARGET", Target(page, orderNo, "lb_Conformed"))
        Assert.DoesNotContain(orderNo, page)
        Assert.Contains(orderNo, client.GetPage("Admin_Order_Conformed_Manage.aspx"))
        Dim mine As String = user.GetPage("UserViewOrder.aspx")
        ' This buyer has only this one order, so the unprocessed label must be gone entirely.
        Assert.Contains("已处理", mine)
        Assert.DoesNotContain("未处理", mine)
    End Sub

    <Fact>
    Public Sub OrdersOfOneDateAreAllListedOverTwoPages()
        ' Eleven open and eleven confirmed orders of one date, newer than the other tests' orders;
        ' removed again so those stay on page 1.
        For i As Integer = 1 To 11
            ' Each call also seeds a product and category; only the orders are removed below.
            SeedOrder("h8same0-" & i, 0, "2099-01-01 08:00:00")
            SeedOrder("h8same1-" & i, 1, "2099-01-01 08:00:00")
        Next
        Try
            Dim client As WebClient = site.Admin()
            For Each url As String In {"Admin_Order_Manage.aspx", "Admin_Order_Conformed_Manage.aspx"}
                Dim first As String = client.GetPage(url)
                Dim both As String = first & client.Post(url, first, "__EVENTTARGET", "pager", "__EVENTARGUMENT", "2")
                ' The pattern matches both statuses, so 11 distinct matches means every order of
                ' this list's status and none of the other. Because all share one date, an order
                ' placed differently on the two requests would show twice while another vanished,
                ' leaving fewer than 11 distinct.
                Assert.Equal(11, Regex.Matches(both, ">(h8same\d-\d+)<").Select(Function(m) m.Value).Distinct().Count())
            Next
        Finally
            site.Sql("delete from ProductOrder where ProductOrderID like 'h8same%'")
        End Try
    End Sub

    <Fact>
    Public Sub UnconfirmedOrderGoesBackToTheOpenList()
        ' Dated to sit near the top of the confirmed list, on page 1 where Target looks.
        SeedOrder("h8order-unconf", 1, "2095-01-01 08:00:00")
        Dim client As WebClient = site.Admin()
        Dim page As String = client.GetPage("Admin_Order_Conformed_Manage.aspx")
        page = client.Post("Admin_Order_Conformed_Manage.aspx", page, "__EVENTTARGET", Target(page, "h8order-unconf", "lb_UnConformed"))
        Assert.DoesNotContain("h8order-unconf", page)
        Assert.Contains("h8order-unconf", client.GetPage("Admin_Order_Manage.aspx"))
    End Sub

    <Fact>
    Public Sub OrderViewShowsItsFields()
        Dim id As String = SeedOrder("h8order-view", 0, "2020-05-06 07:08:09")
        Dim page As String = site.Admin().GetPage("Admin_Order_View.aspx?OrderID=" & id)
        ' Each pair is a label id suffix and the exact text the label must hold; ProductVipPrice
        ' is the 80 seeded by SeedProduct.
        For Each field As String() In {({"ProductOrderID", "h8order-view"}), ({"ProductName", "h8p-h8order-view"}), ({"ProductVipPrice", "80"}), ({"OrderPersonName", "h8name"}), ({"OrderPersonEmail", "h8@x.com"}), ({"OrderPersonOicq", "8808"}), ({"OrderPersonCompany", "h8company"}), ({"OrderPersonDomain", "h8.com"}), ({"OrderPersonTel", "h8tel"}), ({"OrderPersonAddress", "h8address"}), ({"OrderPersonRemark", "h8remark"})}
            Assert.Contains("id=""lbl_" & field(0) & """>" & field(1) & "<", page)
        Next
        ' Only the year and time are fixed, so the check holds whatever culture formats the date.
        Assert.Matches("id=""lbl_OrderAddDate"">[^<]*2020[^<]*07:08:09<", page)
    End Sub

    <Fact>
    Public Sub DeletedOrderLeavesTheList()
        SeedOrder("h8order-del", 0, "2095-01-02 08:00:00")
        Dim client As WebClient = site.Admin()
        Dim page As String = client.GetPage("Admin_Order_Manage.aspx")
        page = client.Post("Admin_Order_Manage.aspx", page, "__EVENTTARGET", Target(page, "h8order-del", "lb_delete"))
        Assert.DoesNotContain("h8order-del", page)
        Assert.Equal("0", site.Sql("select count(*) from ProductOrder where ProductOrderID='h8order-del'"))
    End Sub
End Class
