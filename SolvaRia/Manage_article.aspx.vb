Imports System.Data
Imports System.Data.OleDb
Imports System.Web.UI.WebControls

''' <summary>
''' Shows articles, joined with their big-class and small-class names, in a paged grid. The list has
''' three modes, stored in ViewState("currentclass"): 0 for all articles, 10 for a title search, and
''' 1 or 2 for a big-class or small-class filter. Each mode pairs a getRecordCount overload, which
''' sets pager.RecordCount, with a bind method that fetches only the rows of pager.CurrentPageIndex.
''' ChangePage and lb_del read the stored mode to repeat the right pair.
''' </summary>
Public Class Admin_manage_article
    Inherits System.Web.UI.Page
    Protected WithEvents myDG1 As System.Web.UI.WebControls.DataGrid
    ''' <summary>
    ''' The bind methods treat CurrentPageIndex as 1-based. Page 1 gets a plain TOP query, and later
    ''' pages skip the rows before them with a subquery.
    ''' </summary>
    Protected WithEvents pager As Wuqi.Webdiyer.AspNetPager
    ''' <summary>
    ''' Its Click handler is attached in InitializeComponent, and Page_Load gives focus to its
    ''' Controls(1).
    ''' </summary>
    Protected WithEvents ArticleSearcher As Admin_article_search

    Private designerPlaceholderDeclaration As Object

    ''' <summary>
    ''' Every query method replaces myConn and myCmd with new objects and closes the connection in
    ''' Finally, so no open connection is carried from one call to the next.
    ''' </summary>
    Private myConn As OleDbConnection
    Private myCmd As OleDbCommand
    Private myDR As OleDbDataReader
    Private myAdapter As OleDbDataAdapter
    Private myDS As DataSet
    Private SqlString As String
    Private COC As CommonOperateClass
    ''' <summary>
    ''' Built in Page_Load on every request, so the query methods depend on Load having run first.
    ''' Postback event handlers run after Load, so this holds for them.
    ''' </summary>
    Public connStr As String


#Region " Web Form 设计器生成的代码 "
    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        AddHandler ArticleSearcher.Click, AddressOf Me.ArticleSearcher_clicked
        AddHandler Me.Load, AddressOf Me.Page_Load
    End Sub
    ''' <summary>
    ''' InitializeComponent attaches the ArticleSearcher click handler during Init, before postback
    ''' events are raised.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '在此处放置初始化页的用户代码
        InitializeComponent()
    End Sub
#End Region

    ''' <summary>
    ''' On the first request it counts all articles and binds page 1. On postbacks, binding is left
    ''' to the event handlers, which run after this method.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The connection string is the dbStr setting with the physical path of the dbPath setting
        ' appended.
        connStr = System.Configuration.ConfigurationSettings.AppSettings("dbStr") & Server.MapPath(System.Configuration.ConfigurationSettings.AppSettings("dbPath"))

        If Not IsPostBack Then
            ' RecordCount must be set before binding, because the bind methods write RecordCount
            ' and PageCount into the pager's info text.
            pager.RecordCount = getRecordCount()
            BindData()
        End If

        '客户端获取焦点
        NetClientScript.AspNetClinetScriptClass.GetFocus(ArticleSearcher.Controls(1).ClientID, Me)
    End Sub

    ''' <summary>
    ''' Runs a title search, optionally limited to one big class (-1 means any class). It then
    ''' stores mode 10 with the class id and word so paging and deletes can repeat the same search.
    ''' </summary>
    Public Sub ArticleSearcher_clicked(ByVal s As Object, ByVal e As EventArgs)
        Dim SearchClassID As Integer = ArticleSearcher.SelectedClassValue
        Dim SearchWord As String = ArticleSearcher.artileTitle

        pager.RecordCount = getRecordCount(SearchClassID, SearchWord)

        '绑定数据

        BindSearchData(SearchClassID, SearchWord)

        ' The value 10 marks search mode for ChangePage and lb_del.
        Me.ViewState("currentclass") = 10
        Me.ViewState("searchid") = SearchClassID
        Me.ViewState("searchword") = SearchWord
    End Sub

    ''' <summary>
    ''' Binds one page of search results using TOP paging. Example: PageSize 10 on page 3 gives
    ''' rowsBefore 20. The subquery picks the first 20 matching ids in the same order, and the outer
    ''' query takes the next 10 ids not among them, which are rows 21 to 30.
    ''' </summary>
    Public Sub BindSearchData(ByVal SearchID As Integer, ByVal SearchWord As String)
        Dim rowsBefore As Integer
        '当前页之前的记录数
        rowsBefore = (pager.CurrentPageIndex - 1) * pager.PageSize
        ' Counts the @word placeholders in the chosen SQL. OleDb binds parameters by position, so
        ' the number and order of parameters added below must match the text.
        Dim WordCount As Integer

        If pager.CurrentPageIndex = 1 Then
            If SearchID = -1 Then
                SqlString = "select top " & pager.PageSize & " articleID,Article.bc_id,bc_name,Article.sc_id,sc_name,title,author,add_date from ((Article INNER JOIN BigClass ON Article.bc_id=BigClass.bc_id) INNER JOIN SmallClass ON Article.sc_id=SmallClass.sc_id) where title like @word1 order by add_date DESC,articleID DESC "
            Else
                ' Only the search word is a parameter. The class id is written into the SQL text
                ' as an integer.
                SqlString = "select top " & pager.PageSize & " articleID,Article.bc_id,bc_name,Article.sc_id,sc_name,title,author,add_date from ((Article INNER JOIN BigClass ON Article.bc_id=BigClass.bc_id) INNER JOIN SmallClass ON Article.sc_id=SmallClass.sc_id) where title like @word1 and article.bc_id=" & SearchID & " order by add_date DESC,articleID DESC "
            End If
            WordCount = 1
        Else
            If SearchID = -1 Then
                '按articleID排除前面各页的文章，add_date相同的文章也不会漏掉.
                SqlString = "select top " & pager.PageSize & " articleID,Article.bc_id,bc_name,Article.sc_id,sc_name,title,author,add_date from ((Article INNER JOIN BigClass ON Article.bc_id=BigClass.bc_id) INNER JOIN SmallClass ON Article.sc_id=SmallClass.sc_id) where (articleID not in (select top " & rowsBefore & " articleID from article where title like @word1 order by add_date DESC,articleID DESC)) and title like @word2 order by add_date DESC,articleID DESC "
            Else
                '按articleID排除前面各页的文章，add_date相同的文章也不会漏掉.
                SqlString = "select top " & pager.PageSize & " articleID,Article.bc_id,bc_name,Article.sc_id,sc_name,title,author,add_date from ((Article INNER JOIN BigClass ON Article.bc_id=BigClass.bc_id) INNER JOIN SmallClass ON Article.sc_id=SmallClass.sc_id) where (articleID not in (select top " & rowsBefore & " articleID from article where title like @word1 and bc_id=" & SearchID & " order by add_date DESC,articleID DESC)) and title like @word2 and article.bc_id =" & SearchID & " order by add_date DESC,articleID DESC "
            End If
            ' Later pages use the word twice, once in the subquery and once in the outer query, so
            ' two parameters carry the same value.
            WordCount = 2
        End If

        myConn = New OleDbConnection(connStr)
        myCmd = New OleDbCommand(SqlString, myConn)
        Dim i As Integer
        ' Adds @word1 up to @wordN, each set to %word%. An empty word therefore matches every
        ' non-null title.
        For i = 1 To WordCount
            myCmd.Parameters.Add(New OleDbParameter("@word" & i.ToString, OleDbType.VarWChar))
            myCmd.Parameters.Item("@word" & i.ToString).Value = "%" & SearchWord & "%"
        Next
        myConn.Open()
        Try
            ' DataBind consumes the reader before Finally closes the connection.
            myDG1.DataSource = myCmd.ExecuteReader()
            myDG1.DataBind()
        Finally
            myConn.Close()
        End Try

        '显示分页信息
        pager.CustomInfoText = "共<font color=blue><b>" & pager.RecordCount.ToString & "</b></font>个记录"
        ' The info text is rebuilt on every bind, so it follows the latest RecordCount and page
        ' index.
        pager.CustomInfoText += " 共<font color=blue><b>" & pager.PageCount.ToString & "</b></font>页"
        pager.CustomInfoText += " 第<font color=red><b>" & pager.CurrentPageIndex.ToString & "</b></font>页"
    End Sub

    ''' <summary>
    ''' Binds one page of all articles, skipping earlier pages in the same way as BindSearchData,
    ''' but without parameters.
    ''' </summary>
    Public Sub BindData()
        Dim rowsBefore As Integer
        '当前页之前的记录数
        rowsBefore = (pager.CurrentPageIndex - 1) * pager.PageSize

        If pager.CurrentPageIndex = 1 Then
            SqlString = "select top " & pager.PageSize & " articleID,Article.bc_id,bc_name,Article.sc_id,sc_name,title,author,add_date from ((Article INNER JOIN BigClass ON Article.bc_id=BigClass.bc_id) INNER JOIN SmallClass ON Article.sc_id=SmallClass.sc_id) order by add_date DESC,articleID DESC "
        Else
            '按articleID排除前面各页的文章，add_date相同的文章也不会漏掉.
            SqlString = "select top " & pager.PageSize & " articleID,Article.bc_id,bc_name,Article.sc_id,sc_name,title,author,add_date from ((Article INNER JOIN BigClass ON Article.bc_id=BigClass.bc_id) INNER JOIN SmallClass ON Article.sc_id=SmallClass.sc_id) where articleID not in (select top " & rowsBefore & " articleID from article order by add_date DESC,articleID DESC) order by add_date DESC,articleID DESC "
        End If

        myConn = New OleDbConnection(connStr)
        myCmd = New OleDbCommand(SqlString, myConn)
        myConn.Open()
        Try
            myDG1.DataSource = myCmd.ExecuteReader()
            myDG1.DataBind()
        Finally
            myConn.Close()
        End Try

        '显示分页信息
        pager.CustomInfoText = "共<font color=blue><b>" & pager.RecordCount.ToString & "</b></font>个记录"
        pager.CustomInfoText += " 共<font color=blue><b>" & pager.PageCount.ToString & "</b></font>页"
        pager.CustomInfoText += " 第<font color=red><b>" & pager.CurrentPageIndex.ToString & "</b></font>页"
    End Sub

    ''' <summary>
    ''' Binds one page filtered on a column of Article. classShowDetail passes "bc_id" or "sc_id" as
    ''' classType, and both the column name and the id are spliced into the SQL.
    ''' </summary>
    Public Sub BindDataDetail(ByVal classType As String, ByVal ClassID As Integer)
        Dim rowsBefore As Integer
        '当前页之前的记录数
        rowsBefore = (pager.CurrentPageIndex - 1) * pager.PageSize

        If pager.CurrentPageIndex = 1 Then
            SqlString = "select top " & pager.PageSize & " articleID,Article.bc_id,bc_name,Article.sc_id,sc_name,title,author,add_date from ((Article INNER JOIN BigClass ON Article.bc_id=BigClass.bc_id) INNER JOIN SmallClass ON Article.sc_id=SmallClass.sc_id) where article." & classType & "=" & ClassID & " order by add_date DESC,articleID DESC "
        Else
            '按articleID排除前面各页的文章，add_date相同的文章也不会漏掉.
            SqlString = "select top " & pager.PageSize & " articleID,Article.bc_id,bc_name,Article.sc_id,sc_name,title,author,add_date from ((Article INNER JOIN BigClass ON Article.bc_id=BigClass.bc_id) INNER JOIN SmallClass ON Article.sc_id=SmallClass.sc_id) where (articleID not in (select top " & rowsBefore & " articleID from article where article." & classType & "=" & ClassID & " order by add_date DESC,articleID DESC)) and article." & classType & "=" & ClassID & " order by add_date DESC,articleID DESC "
        End If

        myConn = New OleDbConnection(connStr)
        myCmd = New OleDbCommand(SqlString, myConn)
        myConn.Open()
        Try
            myDG1.DataSource = myCmd.ExecuteReader()
            myDG1.DataBind()
        Finally
            myConn.Close()
        End Try

        '显示分页信息
        pager.CustomInfoText = "共<font color=blue><b>" & pager.RecordCount.ToString & "</b></font>个记录"
        pager.CustomInfoText += " 共<font color=blue><b>" & pager.PageCount.ToString & "</b></font>页"
        pager.CustomInfoText += " 第<font color=red><b>" & pager.CurrentPageIndex.ToString & "</b></font>页"
    End Sub

    ''' <summary>
    ''' Handles a page change: sets the new index, then rebinds according to the stored mode. It is
    ''' also called by lb_del with the current index, to redraw that page after a delete.
    ''' </summary>
    Public Sub ChangePage(ByVal s As Object, ByVal e As Wuqi.Webdiyer.PageChangedEventArgs)
        pager.CurrentPageIndex = e.NewPageIndex

        '绑定数据
        If CType(Me.ViewState("currentclass"), Integer) = 0 Then
            ' Mode 0 is also the case when no mode is stored yet, because CType(Nothing, Integer)
            ' yields 0.
            BindData()
        ElseIf CType(Me.ViewState("currentclass"), Integer) = 10 Then
            BindSearchData(CType(Me.ViewState("searchid"), Integer), CType(Me.ViewState("searchword"), String))
        Else
            ' Modes 1 and 2 both land here, and the stored column name tells them apart.
            BindDataDetail(CType(Me.ViewState("currentclassfield"), String), CType(Me.ViewState("classID"), Integer))
        End If
    End Sub

    '获取记录总数,文章目录浏览
    Public Function getRecordCount() As Integer
        ' Count(*) is never null, so the Double conversion below always has a number. Ceiling
        ' leaves a whole count unchanged, for example 42 stays 42.
        SqlString = "select Count(*) as theCount from article"
        myConn = New OleDbConnection(connStr)
        myCmd = New OleDbCommand(SqlString, myConn)
        Dim theCount As Double
        myConn.Open()
        Try
            theCount = CType(myCmd.ExecuteScalar, Double)
        Finally
            myConn.Close()
        End Try
        Return CType(Math.Ceiling(theCount), Integer)
    End Function

    '文章搜索
    Public Function getRecordCount(ByVal SearchID As Integer, ByVal SearchWord As String) As Integer
        ' Uses the same WHERE condition as BindSearchData, so the pager total matches the rows
        ' that can be paged through.
        If SearchID = -1 Then
            SqlString = "select Count(*) as theCount from article where title like @word1"
        Else
            SqlString = "select Count(*) as theCount from article where title like @word1 and bc_id=" & SearchID
        End If
        myConn = New OleDbConnection(connStr)
        myCmd = New OleDbCommand(SqlString, myConn)
        ' This query has only one placeholder, so a single parameter is added.
        myCmd.Parameters.Add(New OleDbParameter("@word1", OleDbType.VarWChar))
        myCmd.Parameters.Item("@word1").Value = "%" & SearchWord & "%"
        Dim theCount As Double
        myConn.Open()
        Try
            theCount = CType(myCmd.ExecuteScalar, Double)
        Finally
            myConn.Close()
        End Try
        Return CType(Math.Ceiling(theCount), Integer)
    End Function

    '获取记录总数,重载
    Public Function getRecordCount(ByVal classType As String, ByVal ClassID As Integer) As Integer
        ' classType is a column name placed straight into the SQL, for example where bc_id=3.
        SqlString = "select Count(*) as theCount from article where " & classType & "=" & ClassID
        myConn = New OleDbConnection(connStr)
        myCmd = New OleDbCommand(SqlString, myConn)
        Dim theCount As Double
        myConn.Open()
        Try
            theCount = CType(myCmd.ExecuteScalar, Double)
        Finally
            myConn.Close()
        End Try
        Return CType(Math.Ceiling(theCount), Integer)
    End Function

    '所属类别的变化
    Public Sub ItemDataBound(ByVal s As Object, ByVal e As DataGridItemEventArgs)
        Dim btn As LinkButton
        ' Header and footer rows are skipped. Every other row type is expected to have the delete
        ' button in the cell cast below.
        If e.Item.ItemType <> ListItemType.Header AndAlso e.Item.ItemType <> ListItemType.Footer Then
            ' Expects the eighth cell to hold the LinkButton as its second control. A grid layout
            ' change there makes this cast fail.
            btn = CType(e.Item.Cells(7).Controls(1), LinkButton)
            ' If the user cancels the confirm dialog, the handler returns false and the postback
            ' does not happen.
            btn.Attributes.Add("onclick", "Javascript:return confirm('你确定要删除吗?');")
        End If
    End Sub

    '删除某个文章
    Public Sub lb_del(ByVal s As Object, ByVal e As DataGridCommandEventArgs)
        '删除该文章所在的行
        SqlString = "Delete from Article where articleID=@articleID"

        myConn = New OleDbConnection(connStr)
        myCmd = New OleDbCommand(SqlString, myConn)
        myCmd.Parameters.Add(New OleDbParameter("@articleID", OleDbType.Integer))
        ' CommandArgument must hold the article id as text that converts to Integer.
        myCmd.Parameters.Item("@articleID").Value = CType(e.CommandArgument, Integer)
        myConn.Open()
        Try
            myCmd.ExecuteNonQuery()
        Finally
            myConn.Close()
        End Try

        '按删除前的列表（全部文章、搜索结果或类别）重新计数并绑定
        If CType(Me.ViewState("currentclass"), Integer) = 0 Then
            ' After the delete the total is counted again for the same mode, so PageCount stays in
            ' step with the remaining rows.
            pager.RecordCount = getRecordCount()
        ElseIf CType(Me.ViewState("currentclass"), Integer) = 10 Then
            pager.RecordCount = getRecordCount(CType(Me.ViewState("searchid"), Integer), CType(Me.ViewState("searchword"), String))
        Else
            pager.RecordCount = getRecordCount(CType(Me.ViewState("currentclassfield"), String), CType(Me.ViewState("classID"), Integer))
        End If
        ' Rebinds the page the user was on, reusing ChangePage's mode dispatch.
        ChangePage(s, New Wuqi.Webdiyer.PageChangedEventArgs(pager.CurrentPageIndex))
    End Sub

    '获取某个大类的id
    Function getClassID(ByVal ClassTable As String, ByVal ClassIDField As String, ByVal ClassNameField As String, ByVal ClassName As String) As Integer
        ' The table and column names are concatenated into the SQL; only the class name is a
        ' parameter.
        SqlString = "select " & ClassIDField & " from " & ClassTable & " where " & ClassNameField & "=@ClassName"
        myConn = New OleDbConnection(connStr)
        myCmd = New OleDbCommand(SqlString, myConn)
        myCmd.Parameters.Add(New OleDbParameter("@ClassName", OleDbType.VarWChar))
        myCmd.Parameters.Item("@ClassName").Value = ClassName
        Dim ClassID As Integer
        myConn.Open()
        Try
            myDR = myCmd.ExecuteReader
            myDR.Read()
            ' Only the first matching row is read.
            ClassID = CType(myDR.Item(ClassIDField), Integer)
            myDR.Close()
        Finally
            myConn.Close()
        End Try
        Return ClassID
    End Function

    '根据选定的大类id或小类id绑定数据
    Public Sub classShowDetail(ByVal s As Object, ByVal e As DataGridCommandEventArgs)
        Dim theID As Integer
        ' The grid's CommandArgument carries the class id, and CommandName picks which column to
        ' filter on.
        theID = CType(e.CommandArgument, Integer)
        Select Case e.CommandName
            Case "bigclass"
                pager.RecordCount = getRecordCount("bc_id", theID)
                '显示文章文章
                BindDataDetail("bc_id", theID)

                ' The id, mode and column name are stored so ChangePage and lb_del can rebuild
                ' this filter on later postbacks.
                Me.ViewState("classID") = theID
                Me.ViewState("currentclass") = 1
                Me.ViewState("currentclassfield") = "bc_id"
            Case "smallclass"
                pager.RecordCount = getRecordCount("sc_id", theID)
                '显示文章文章
                BindDataDetail("sc_id", theID)

                Me.ViewState("classID") = theID
                ' Mode 2 is handled by the same Else branches as mode 1, using "sc_id" as the
                ' column.
                Me.ViewState("currentclass") = 2
                Me.ViewState("currentclassfield") = "sc_id"
        End Select
    End Sub

    '获取当前文章添加日期
    Public Function getAddDate(ByVal myDate As DateTime, ByVal DateType As Integer) As String
        ' Passes straight through to the shared CommonOperateClass.getAddDate.
        Return CommonOperateClass.getAddDate(myDate, DateType)
    End Function

End Class
