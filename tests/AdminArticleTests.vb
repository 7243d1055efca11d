' Back office: article categories (Admin_manage_class.aspx, DropChild.aspx) and articles
' (Admin_Article_Add/Manage/Edit.aspx).
<Collection("Site")>
Public Class AdminArticleTests
    ''' <summary>
    ''' One fixture is shared by every test in the "Site" collection, so tests see each other's rows
    ''' and create uniquely named ones instead of relying on an empty database.
    ''' </summary>
    Private ReadOnly site As SiteFixture

    Public Sub New(ByVal site As SiteFixture)
        Me.site = site
    End Sub

    Private Shared Function Unique(ByVal prefix As String) As String
        ' Eight hex characters of a new GUID keep names distinct between tests and runs that share
        ' the database.
        Return prefix & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    Private Function AddBigClass(ByVal name As String) As String
        ' Inserts straight into the database and returns the new bc_id from last_insert_rowid. The
        ' name is joined into the SQL text, so it must contain no single quote.
        Return site.Sql(String.Format("insert into BigClass (bc_name,bc_order) values ('{0}',1); select last_insert_rowid();", name))
    End Function

    Private Function AddSmallClass(ByVal name As String, ByVal bigClass As String, ByVal order As Integer) As String
        Return site.Sql(String.Format("insert into SmallClass (sc_name,bc_id,sc_order) values ('{0}',{1},{2}); select last_insert_rowid();", name, bigClass, order))
    End Function

    Private Function AddArticle(ByVal title As String, ByVal bigClass As String, ByVal smallClass As String, ByVal day As Integer) As String
        ' add_date is a fixed base time plus day days, so a larger day makes a newer article.
        Return site.Sql(String.Format("insert into Article (bc_id,sc_id,title,author,add_date) values ({1},{2},'{0}','作者',datetime('2021-01-01 08:00:00','+{3} days')); select last_insert_rowid();", title, bigClass, smallClass, day))
    End Function

    ' The postback target of the link with the given text in the table row that shows rowText.
    Private Shared Function Target(ByVal page As String, ByVal rowText As String, ByVal linkText As String) As String
        ' Each piece after splitting at "<tr" holds one row. First throws when no row shows
        ' rowText as a whole cell text.
        Dim row As String = Regex.Split(page, "<tr").First(Function(r) r.Contains(">" & rowText & "<"))
        ' Returns the control name passed to __doPostBack by the link, whose quotes the page
        ' renders as &#39;. It returns an empty string when no such link is in the row.
        Return Regex.Match(row, "__doPostBack\(&#39;([^&]+)&#39;,&#39;&#39;\)"">" & linkText & "<").Groups(1).Value
    End Function

    ' Titles listed in the article grid, in order.
    Private Shared Function Titles(ByVal page As String) As String()
        ' A title is taken from the cell right after a cell holding only digits, in page order.
        Return Regex.Matches(page, "<td>\d+</td><td>([^<]*)</td>").Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    Private Shared Function Search(ByVal client As WebClient, ByVal word As String, ByVal bigClass As String) As String
        ' Posts the search control's fields under their container-prefixed names together with the
        ' button, so the control's Click fires. "-1" means all big classes.
        Return client.Post("Admin_Article_Manage.aspx", client.GetPage("Admin_Article_Manage.aspx"), "ArticleSearcher$txt_title", word, "ArticleSearcher$ddl_bigclass", bigClass, "ArticleSearcher$btn_search", "搜索")
    End Function

    <Fact>
    Public Sub AddingABigClassGivesItTheNextOrderNumber()
        Dim name As String = Unique("AT大类")
        Dim client As WebClient = site.Admin()
        ' The count is taken before the add. For example, 5 existing rows must give the new class
        ' bc_order 6, as getCurrentOrder's count plus one.
        Dim count As Integer = CInt(site.Sql("select count(*) from BigClass"))
        Dim page As String = client.Post("Admin_manage_class.aspx", client.GetPage("Admin_manage_class.aspx"), "txt_bigclass", name, "Button2", "添加")
        Assert.Contains(">" & name & "<", page)
        Assert.Equal((count + 1).ToString(), site.Sql("select bc_order from BigClass where bc_name='" & name & "'"))
    End Sub

    <Fact>
    Public Sub AnEmptyOrExistingBigClassNameIsRefused()
        Dim name As String = Unique("AT重名")
        AddBigClass(name)
        Dim client As WebClient = site.Admin()
        Dim count As String = site.Sql("select count(*) from BigClass")
        Dim page As String = client.GetPage("Admin_manage_class.aspx")
        ' Both posts reuse the same fetched page, so each starts from the same view state.
        Assert.Contains("类别名称不能为空", client.Post("Admin_manage_class.aspx", page, "txt_bigclass", "", "Button2", "添加"))
        Assert.Contains("名称已经存在", client.Post("Admin_manage_class.aspx", page, "txt_bigclass", name, "Button2", "添加"))
        ' Neither the empty nor the duplicate name may add a row.
        Assert.Equal(count, site.Sql("select count(*) from BigClass"))
    End Sub

    <Fact>
    Public Sub EditSavesTheBigClassNameAndOrder()
        Dim name As String = Unique("AT旧名")
        Dim newName As String = Unique("AT新名")
        Dim id As String = AddBigClass(name)
        Dim client As WebClient = site.Admin()
        Dim page As String = client.GetPage("Admin_manage_class.aspx")
        ' Clicking 编辑 turns the row into edit boxes, whose generated names are then read from the
        ' page.
        page = client.Post("Admin_manage_class.aspx", page, "__EVENTTARGET", Target(page, name, "编辑"))
        Dim nameBox As String = Regex.Match(page, "name=""([^""]+BigClassName)""").Groups(1).Value
        Dim update As String = Regex.Match(page, "__doPostBack\(&#39;([^&]+)&#39;,&#39;&#39;\)"">更新<").Groups(1).Value
        ' The order box's name is the name box's with BigClassOrder in place of BigClassName.
        page = client.Post("Admin_manage_class.aspx", page, "__EVENTTARGET", update, nameBox, newName, nameBox.Replace("BigClassName", "BigClassOrder"), "77")
        Assert.Contains(">" & newName & "<", page)
        ' site.Sql returns a row's columns joined by "|".
        Assert.Equal(newName & "|77", site.Sql("select bc_name,bc_order from BigClass where bc_id=" & id))
    End Sub

    <Fact>
    Public Sub SmallClassesAreAddedUnderTheChosenBigClassAndListedOnlyThere()
        Dim bigA As String = Unique("AT甲"), bigB As String = Unique("AT乙"), small As String = Unique("AT小")
        Dim idA As String = AddBigClass(bigA)
        AddBigClass(bigB)
        Dim client As WebClient = site.Admin()
        Dim page As String = client.GetPage("Admin_manage_class.aspx")
        ' Choosing 小类 on class A makes A the current big class, so the small class added next goes
        ' under A with order 1 as its first.
        page = client.Post("Admin_manage_class.aspx", page, "__EVENTTARGET", Target(page, bigA, "小类"))
        page = client.Post("Admin_manage_class.aspx", page, "txt_smallclass", small, "Button1", "添加")
        Assert.Equal(idA & "|1", site.Sql("select bc_id,sc_order from SmallClass where sc_name='" & small & "'"))
        ' Both lookups post from the same page: the small class must be listed under A and not
        ' under B.
        Assert.Contains(">" & small & "<", client.Post("Admin_manage_class.aspx", page, "__EVENTTARGET", Target(page, bigA, "小类")))
        Assert.DoesNotContain(">" & small & "<", client.Post("Admin_manage_class.aspx", page, "__EVENTTARGET", Target(page, bigB, "小类")))
    End Sub

    <Fact>
    Public Sub DeleteRemovesABigOrSmallClass()
        Dim big As String = Unique("AT删大"), small As String = Unique("AT删小")
        Dim id As String = AddBigClass(big)
        AddSmallClass(small, id, 1)
        Dim client As WebClient = site.Admin()
        Dim page As String = client.GetPage("Admin_manage_class.aspx")
        ' The big class's small classes are shown first so that the small class's 删除 link is on
        ' the page.
        page = client.Post("Admin_manage_class.aspx", page, "__EVENTTARGET", Target(page, big, "小类"))
        page = client.Post("Admin_manage_class.aspx", page, "__EVENTTARGET", Target(page, small, "删除"))
        Assert.Equal("0", site.Sql("select count(*) from SmallClass where sc_name='" & small & "'"))
        ' The big class is deleted only after its small class is gone.
        page = client.Post("Admin_manage_class.aspx", page, "__EVENTTARGET", Target(page, big, "删除"))
        Assert.DoesNotContain(">" & big & "<", page)
        Assert.Equal("0", site.Sql("select count(*) from BigClass where bc_id=" & id))
    End Sub

    <Fact>
    Public Sub DropChildAnswersTheSmallClassesOfEachBigClassInOrder()
        Dim idA As String = AddBigClass(Unique("AT下拉甲")), idB As String = AddBigClass(Unique("AT下拉乙"))
        ' Inserted in reverse order, so only sorting by sc_order, not by insertion order or id,
        ' lists 甲一 before 甲二.
        Dim second As String = AddSmallClass("AT甲二", idA, 2)
        Dim first As String = AddSmallClass("AT甲一", idA, 1)
        Dim other As String = AddSmallClass("AT乙一", idB, 1)
        Dim client As WebClient = site.Admin()
        Dim xml As XDocument = XDocument.Parse(client.GetPage("DropChild.aspx?ClassID=" & idA))
        Assert.Equal({"AT甲一", "AT甲二"}, xml.Root.Elements("Table").Select(Function(t) t.Element("sc_name").Value))
        Assert.Equal({first, second}, xml.Root.Elements("Table").Select(Function(t) t.Element("sc_id").Value))
        xml = XDocument.Parse(client.GetPage("DropChild.aspx?ClassID=" & idB))
        ' The root element is named after the DataSet.
        Assert.Equal("SmallClass", xml.Root.Name.LocalName)
        Assert.Equal({other}, xml.Root.Elements("Table").Select(Function(t) t.Element("sc_id").Value))
    End Sub

    <Fact>
    Public Sub ASavedArticleAppearsInTheListUnderItsClasses()
        Dim big As String = Unique("AT添大"), small As String = Unique("AT添小"), title As String = Unique("AT添加文章")
        Dim bigId As String = AddBigClass(big)
        ' An earlier small class is added so that the chosen one is the second under the big
        ' class.
        AddSmallClass(Unique("AT添小"), bigId, 1)
        Dim smallId As String = AddSmallClass(small, bigId, 2)
        Dim client As WebClient = site.Admin()
        Dim page As String = client.GetPage("Admin_Article_Add.aspx")
        ' The form posts class ids for both lists, and ftb1 carries the body text.
        Assert.Contains("添加成功", client.Post("Admin_Article_Add.aspx", page, "ddl_bigclass", bigId, "ddl_smallclass", smallId, "txt_title", title, "txt_author", "张三",
                                                    "txt_keyword", "关键", "txt_from", "本站", "txt_uploadIMG", "images/a.gif", "ftb1", "正文", "Button1", "保存"))
        ' Single demands exactly one listed row with this title, and that row must show both class
        ' names.
        Dim row As String = Regex.Split(Search(client, title, "-1"), "<tr").Single(Function(r) r.Contains(">" & title & "<"))
        Assert.Contains(">" & big & "<", row)
        Assert.Contains(">" & small & "<", row)
        Assert.Equal("张三|关键|本站|正文|images/a.gif", site.Sql("select author,keyword,articlefrom,content,picture from Article where title='" & title & "'"))
    End Sub

    <Fact>
    Public Sub TheListFiltersByBigClassAndBySmallClass()
        Dim word As String = Unique("AT筛选")
        Dim big As String = Unique("AT筛大"), small1 As String = Unique("AT筛小"), small2 As String = Unique("AT筛小")
        Dim bigId As String = AddBigClass(big), otherId As String = AddBigClass(Unique("AT筛他"))
        Dim s1 As String = AddSmallClass(small1, bigId, 1), s2 As String = AddSmallClass(small2, bigId, 2)
        AddArticle(word & "一", bigId, s1, 1)
        AddArticle(word & "二", bigId, s2, 2)
        AddArticle(word & "三", otherId, AddSmallClass(Unique("AT筛他小"), otherId, 1), 3)
        Dim client As WebClient = site.Admin()
        Dim page As String = Search(client, word, "-1")
        ' Newest first: days 3, 2 and 1 list as 三, 二, 一.
        Assert.Equal({word & "三", word & "二", word & "一"}, Titles(page))
        ' Clicking the big class name shown in a row filters the list to that big class and drops
        ' the other class's article.
        Dim byBig As String = client.Post("Admin_Article_Manage.aspx", page, "__EVENTTARGET", Target(page, word & "一", big))
        Assert.Equal({word & "二", word & "一"}, Titles(byBig))
        ' Clicking the small class name narrows the list to that one small class.
        Dim bySmall As String = client.Post("Admin_Article_Manage.aspx", page, "__EVENTTARGET", Target(page, word & "一", small1))
        Assert.Equal({word & "一"}, Titles(bySmall))
    End Sub

    <Fact>
    Public Sub SearchFindsTitleWordsInAllClassesOrInOne()
        Dim word As String = Unique("AT搜索")
        Dim bigA As String = AddBigClass(Unique("AT搜甲")), bigB As String = AddBigClass(Unique("AT搜乙"))
        AddArticle("前" & word & "后", bigA, AddSmallClass(Unique("AT搜小"), bigA, 1), 1)
        AddArticle(word, bigB, AddSmallClass(Unique("AT搜小"), bigB, 1), 2)
        Dim client As WebClient = site.Admin()
        ' The word is found inside a longer title too. The exact-title article has day 2, so it is
        ' listed before the day 1 one.
        Assert.Equal({word, "前" & word & "后"}, Titles(Search(client, word, "-1")))
        ' With class A chosen, only A's article is found.
        Assert.Equal({"前" & word & "后"}, Titles(Search(client, word, bigA)))
    End Sub

    <Fact>
    Public Sub PagingKeepsTheClassOrSearchFilter()
        Dim word As String = Unique("AT分页")
        Dim big As String = Unique("AT分页类")
        Dim bigId As String = AddBigClass(big)
        Dim smallId As String = AddSmallClass(Unique("AT分页小"), bigId, 1)
        ' Articles 03 and 02, on either side of the page break, share a date.
        For i As Integer = 1 To 12
            ' Days run 1, 3, 3, 4 … 12. With 10 a page, 12 to 03 fill page 1 and page 2 holds 02
            ' and 01, provided the tie between 03 and 02 is broken the same way on both pages.
            AddArticle(word & i.ToString("00"), bigId, smallId, If(i = 2, 3, i))
        Next
        Dim otherId As String = AddBigClass(Unique("AT分页他"))
        ' Day 20 makes this the newest match, so it would head page 1 if the big class filter were
        ' lost.
        AddArticle(word & "他", otherId, AddSmallClass(Unique("AT分页他小"), otherId, 1), 20)
        Dim client As WebClient = site.Admin()
        Dim page As String = Search(client, word, "-1")
        page = client.Post("Admin_Article_Manage.aspx", page, "__EVENTTARGET", Target(page, word & "12", big))
        ' The class holds 12 articles, and only 10 show on page 1.
        Assert.Equal(10, Titles(page).Length)
        ' A pager postback names the control "pager" as target and the page number as argument.
        page = client.Post("Admin_Article_Manage.aspx", page, "__EVENTTARGET", "pager", "__EVENTARGUMENT", "2")
        Assert.Equal({word & "02", word & "01"}, Titles(page))
        ' A new search from page 2 that finds one page shows that page.
        Assert.Equal({word & "他"}, Titles(client.Post("Admin_Article_Manage.aspx", page, "ArticleSearcher$txt_title", word & "他", "ArticleSearcher$ddl_bigclass", "-1", "ArticleSearcher$btn_search", "搜索")))
        ' Search with the class chosen; paging must then keep both the title word and the class.
        page = Search(client, word, bigId)
        Assert.Equal(word & "12", Titles(page)(0))
        ' The search fields are posted again with the page change, as a browser would post the
        ' whole form.
        Assert.Equal({word & "02", word & "01"}, Titles(client.Post("Admin_Article_Manage.aspx", page, "__EVENTTARGET", "pager", "__EVENTARGUMENT", "2",
                                                                    "ArticleSearcher$txt_title", word, "ArticleSearcher$ddl_bigclass", bigId)))
    End Sub

    <Fact>
    Public Sub DeleteRemovesAnArticle()
        Dim title As String = Unique("AT删文")
        Dim bigId As String = AddBigClass(Unique("AT删文类"))
        Dim id As String = AddArticle(title, bigId, AddSmallClass(Unique("AT删文小"), bigId, 1), 1)
        Dim client As WebClient = site.Admin()
        Dim page As String = Search(client, title, "-1")
        ' The 删除 link is found in the article's own row.
        page = client.Post("Admin_Article_Manage.aspx", page, "__EVENTTARGET", Target(page, title, "删除"))
        Assert.DoesNotContain(">" & title & "<", page)
        ' The row must be gone from the database, not only from the list.
        Assert.Equal("0", site.Sql("select count(*) from Article where articleID=" & id))
    End Sub

    <Fact>
    Public Sub AnEditIsSavedIncludingANewSmallClass()
        ' The title holds the literal text &amp;1, which tests how the edit page writes stored
        ' text into the box.
        Dim title As String = Unique("AT改前") & "&amp;1", newTitle As String = Unique("AT改后")
        Dim bigA As String = AddBigClass(Unique("AT改甲")), bigB As String = AddBigClass(Unique("AT改乙"))
        Dim id As String = AddArticle(title, bigA, AddSmallClass(Unique("AT改小"), bigA, 1), 1)
        Dim smallB As String = AddSmallClass(Unique("AT改小"), bigB, 1)
        Dim client As WebClient = site.Admin()
        Dim page As String = client.GetPage("Admin_Article_Edit.aspx?articleID=" & id)
        ' The title must appear in the value attribute exactly as stored.
        Assert.Contains("value=""" & title & """", page)
        ' Matches takes this text as a pattern; the big class list must have A selected.
        Assert.Matches("<option selected=""selected"" value=""" & bigA & """>", page)
        ' Moves the article to big class B and one of B's small classes, and clears the picture.
        Dim answer As String = client.Post("Admin_Article_Edit.aspx?articleID=" & id, page, "ddl_bigclass", bigB, "ddl_smallclass", smallB, "txt_title", newTitle, "txt_author", "王五",
                                           "txt_keyword", "新词", "txt_from", "外站", "txt_uploadIMG", "", "ftb1", "新正文", "Button1", "保存")
        Assert.Contains("更新成功", answer)
        ' Every posted field must be saved, including the new big and small class.
        Assert.Equal(bigB & "|" & smallB & "|" & newTitle & "|王五|新词|外站|新正文", site.Sql("select bc_id,sc_id,title,author,keyword,articlefrom,content from Article where articleID=" & id))
    End Sub
End Class
