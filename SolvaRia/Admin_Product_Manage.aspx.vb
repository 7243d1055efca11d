' Lists products joined to their categories in a paged DataGrid, newest add date first, and lets
' the admin narrow the list to one category or delete a product. Page_Load sets the pager's record
' count and binds page one on the first request only. Paging, deleting and category clicks rebind
' through BindData for all products or BindDataDetail for one category. The view state keys
' currentclass, currentclassfield and classID record which list is showing. classShowDetail sets
' them, and ChangePage and lb_del read them. Each query opens its own connection and stores it in
' the shared fields.
Imports WPG = System.Web.UI.WebControls
Imports Wuqi.Webdiyer
Public Class Admin_Product_Manage
    Inherits System.Web.UI.Page
    Protected WithEvents myDG1 As System.Web.UI.WebControls.DataGrid
    Protected WithEvents pager As Wuqi.Webdiyer.AspNetPager

    '        '申明变量
    Dim myConn As OleDb.OleDbConnection
    Dim myCmd As OleDb.OleDbCommand
    Dim myDR As OleDb.OleDbDataReader
    Dim myAdapter As OleDb.OleDbDataAdapter
    Dim myDS As DataSet
    Dim SqlString As String
    Dim COC As CommonOperateClass
    ''' <summary>
    ''' Rebuilt in Page_Load on every request from the dbStr and dbPath settings, before any handler
    ''' runs.
    ''' </summary>
    Public connStr As String
#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: Web 窗体设计器要求该方法调用
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置初始化页的用户代码
        connStr = System.Configuration.ConfigurationSettings.AppSettings("dbStr") & Server.MapPath(System.Configuration.ConfigurationSettings.AppSettings("dbPath"))

        ' On postbacks the event handlers do the binding.
        If Not Page.IsPostBack Then
            '设置分页
            pager.RecordCount = Me.getRecordCount()

            BindData()
        End If
    End Sub

    '用Data reader方法对myDG1进行绑定
    '包括：Product和ProductCategory两个表通过ProductCategoryID字段进行内连接，
    '      按照ProductAddDate字段降序查询
    Public Sub BindData()
        '用当前页计算rowsBefore值
        Dim rowsBefore As Integer = (pager.CurrentPageIndex - 1) * pager.PageSize


        '用不同的rowsBefore值分页
        If pager.CurrentPageIndex = 1 Then
            ' Page 1 takes the newest PageSize rows directly. Later pages skip the rowsBefore newest
            ' rows: with PageSize 10 on page 3, rowsBefore = 20, so the 20 newest ProductIDs are
            ' excluded and the next 10 are taken. ProductID orders rows of the same date, so none is
            ' skipped.
            SqlString = "select top " & pager.PageSize & " ProductID,Product.ProductCategoryID,ProductCategoryName,ProductName,ProductPrice,ProductVipPrice,ProductAddDate from (Product INNER JOIN ProductCategory ON Product.ProductCategoryID=ProductCategory.ProductCategoryID) order by ProductAddDate DESC,ProductID DESC "
        Else
            '是先从ProductAddDate的倒叙里数掉rowsBefore个，再从剩余的记录里取出PageSize个，排序方式和前面的一样是desc
            SqlString = "select top " & pager.PageSize & " ProductID,Product.ProductCategoryID,ProductCategoryName,ProductName,ProductPrice,ProductVipPrice,ProductAddDate from (Product INNER JOIN ProductCategory ON Product.ProductCategoryID=ProductCategory.ProductCategoryID) where ProductID not in (select top " & rowsBefore & " ProductID from Product order by ProductAddDate DESC,ProductID DESC) order by ProductAddDate DESC,ProductID DESC "
        End If

        myConn = New OleDb.OleDbConnection(connStr)
        myConn.Open()
        myCmd = New OleDb.OleDbCommand(SqlString, myConn)
        ' The grid reads rows from the open reader during DataBind, so the connection must not
        ' close before binding ends.
        Me.myDG1.DataSource = myCmd.ExecuteReader
        Me.myDG1.DataBind()
        myConn.Close()

        ' The HTML info text shows the total records, the page count and the current page.
        ' PageCount follows from RecordCount, so RecordCount has to be set before binding.
        pager.CustomInfoText = "共<font color=blue><b>" & pager.RecordCount.ToString & "</b></font>个记录"
        pager.CustomInfoText += " 共<font color=blue><b>" & pager.PageCount.ToString & "</b></font>页"
        pager.CustomInfoText += " 第<font color=red><b>" & pager.CurrentPageIndex.ToString & "</b></font>页"
    End Sub

    Public Sub BindDataDetail(ByVal classType As String, ByVal ClassID As Integer)
        '用当前页计算rowsBefore值
        Dim rowsBefore As Integer = (pager.CurrentPageIndex - 1) * pager.PageSize


        '用不同的rowsBefore值分页
        If pager.CurrentPageIndex = 1 Then
            ' classType is spliced into the SQL as a column name, and the callers pass
            ' "ProductCategoryID". The subquery repeats the filter so that rowsBefore counts only
            ' rows of that category.
            SqlString = "select top " & pager.PageSize & " ProductID,Product.ProductCategoryID,ProductCategoryName,ProductName,ProductPrice,ProductVipPrice,ProductAddDate from (Product INNER JOIN ProductCategory ON Product.ProductCategoryID=ProductCategory.ProductCategoryID) where Product." & classType & "=" & ClassID & " order by ProductAddDate DESC,ProductID DESC "
        Else
            '是先从ProductAddDate的倒叙里数掉rowsBefore个，再从剩余的记录里取出PageSize个，排序方式和前面的一样是desc
            SqlString = "select top " & pager.PageSize & " ProductID,Product.ProductCategoryID,ProductCategoryName,ProductName,ProductPrice,ProductVipPrice,ProductAddDate from (Product INNER JOIN ProductCategory ON Product.ProductCategoryID=ProductCategory.ProductCategoryID) where (ProductID not in (select top " & rowsBefore & " ProductID from Product where Product." & classType & "=" & ClassID & " order by ProductAddDate DESC,ProductID DESC)) and Product." & classType & "=" & ClassID & " order by ProductAddDate DESC,ProductID DESC "
        End If

        myConn = New OleDb.OleDbConnection(connStr)
        myConn.Open()
        myCmd = New OleDb.OleDbCommand(SqlString, myConn)
        Me.myDG1.DataSource = myCmd.ExecuteReader
        Me.myDG1.DataBind()
        myConn.Close()

        pager.CustomInfoText = "共<font color=blue><b>" & pager.RecordCount.ToString & "</b></font>个记录"
        pager.CustomInfoText += " 共<font color=blue><b>" & pager.PageCount.ToString & "</b></font>页"
        pager.CustomInfoText += " 第<font color=red><b>" & pager.CurrentPageIndex.ToString & "</b></font>页"
    End Sub

    '翻页事件
    Public Sub ChangePage(ByVal s As Object, ByVal e As PageChangedEventArgs)
        ' Both bind methods compute rowsBefore from CurrentPageIndex, so the new index must be set
        ' before rebinding.
        pager.CurrentPageIndex = e.NewPageIndex
        ' Before any category is chosen, this key is Nothing, and the late-bound comparison treats
        ' Nothing as 0. So the full list is shown until classShowDetail stores 1.
        If Me.ViewState("currentclass") = 0 Then
            BindData()
        Else
            ' The view state values are Objects, converted late-bound to the String and Integer
            ' parameters.
            BindDataDetail(Me.ViewState("currentclassfield"), Me.ViewState("classID"))
        End If
    End Sub

    '返回分页时需要的记录总数
    Public Function getRecordCount() As Integer
        '执行sql语句，获得符合要求的记录的总数
        SqlString = "select Count(*) as theCount from Product"
        myConn = New OleDb.OleDbConnection(connStr)
        myCmd = New OleDb.OleDbCommand(SqlString, myConn)
        myConn.Open()
        '获得符合条件的所有记录的总数
        Dim iCount As Double = myCmd.ExecuteScalar()
        myConn.Close()

        ' Count(*) is already a whole number, so Ceiling leaves it unchanged: a count of 37
        ' returns 37.
        Return CInt(Math.Ceiling(iCount))
    End Function

    '返回分页时需要的记录总数
    Public Function getRecordCount(ByVal classType As String, ByVal ClassID As Integer) As Integer
        '执行sql语句，获得符合要求的记录的总数
        SqlString = "select Count(*) as theCount from Product where " & classType & "=" & ClassID
        myConn = New OleDb.OleDbConnection(connStr)
        myCmd = New OleDb.OleDbCommand(SqlString, myConn)
        myConn.Open()
        '获得符合条件的所有记录的总数
        Dim iCount As Double = myCmd.ExecuteScalar()
        myConn.Close()

        Return CInt(Math.Ceiling(iCount))
    End Function


    '绑定删除按钮(使用itemdatabound事件)
    Public Sub ItemDataBound(ByVal s As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs)
        '只有当数据粒不是header和footer时才绑定连接
        If e.Item.ItemType <> WPG.ListItemType.Header AndAlso e.Item.ItemType <> WPG.ListItemType.Footer Then
            ' Assumes the delete LinkButton is the second control in the seventh column of each
            ' item. Reordering the grid's columns or template controls would make this cast fail.
            Dim lb_del As WPG.LinkButton = CType(e.Item.Cells(6).Controls(1), WPG.LinkButton)
            ' confirm returns false when the user clicks Cancel, and returning that false cancels
            ' the postback.
            lb_del.Attributes.Add("onclick", "Javascript:return confirm('你确定要删除吗?');")
        End If
    End Sub


    '删除商品事件
    Public Sub lb_del(ByVal s As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs)
        SqlString = "Delete from Product where ProductID=@ProductID"
        myConn = New OleDb.OleDbConnection(connStr)
        myConn.Open()
        myCmd = New OleDb.OleDbCommand(SqlString, myConn)
        myCmd.Parameters.Add(New OleDb.OleDbParameter("@ProductID", OleDb.OleDbType.[Integer]))
        ' The grid command argument is parsed as the product ID to delete.
        myCmd.Parameters("@ProductID").Value = CInt(e.CommandArgument)
        myCmd.ExecuteNonQuery()
        myConn.Close()
        ' Counts and binds again the list on show: all products, or the chosen category.
        If Me.ViewState("currentclass") = 0 Then
            ' After the delete, the count is refreshed for whichever list is showing, so the
            ' pager's page count stays correct.
            pager.RecordCount = getRecordCount()
        Else
            pager.RecordCount = getRecordCount(Me.ViewState("currentclassfield"), Me.ViewState("classID"))
        End If
        ' Rebinds the same page index through ChangePage, which picks the full or the category
        ' query.
        ChangePage(s, New PageChangedEventArgs(pager.CurrentPageIndex))
    End Sub

    '获得类的ID
    Public Function getClassID(ByVal ClassTable As String, ByVal ClassIDField As String, ByVal ClassNameField As String, ByVal ClassName As String) As Integer
        ' The table and column names are joined into the SQL text, and only the name value is
        ' passed as a parameter.
        SqlString = "select " & ClassIDField & " from " & ClassTable & " where " & ClassNameField & "=@ClassName"
        myConn = New OleDb.OleDbConnection(connStr)
        myConn.Open()
        myCmd = New OleDb.OleDbCommand(SqlString, myConn)
        myCmd.Parameters.Add(New OleDb.OleDbParameter("@ClassName", OleDb.OleDbType.VarWChar))
        ' Appending an empty string turns Nothing into "", so the parameter always has a value.
        myCmd.Parameters("@ClassName").Value = ClassName & ""
        myDR = myCmd.ExecuteReader
        myDR.Read()

        ' Reads the ID column of the first matching row, using the same field name that was
        ' selected.
        Dim ID As Integer = CInt(myDR(ClassIDField))

        myDR.Close()
        myConn.Close()
        Return ID
    End Function


    '显示大类信息
    Public Sub classShowDetail(ByVal s As Object, ByVal e As WPG.DataGridCommandEventArgs)
        Dim iID As Integer
        Dim iCmdName As String
        ' The command argument carries a category ID. Only commands named "bigclass" act on it.
        iID = CInt(e.CommandArgument)
        iCmdName = e.CommandName

        If iCmdName = "bigclass" Then
            '修改分页的记录条数
            pager.RecordCount = getRecordCount("ProductCategoryID", iID)
            '重新绑定数据
            BindDataDetail("ProductCategoryID", iID)

            ' Saved so that later page changes and deletes stay inside this category.
            Me.ViewState("classID") = iID
            Me.ViewState("currentclass") = 1
            Me.ViewState("currentclassfield") = "ProductCategoryID"
        End If

    End Sub


    '返回各种时间表示
    '有五种时间可供选择
    Public Function getAddDate(ByVal myDate As Date, ByVal DateType As Integer) As String
        ' Passes both arguments to the shared getAddDate of CommonOperateClass and returns its
        ' text.
        Return CommonOperateClass.getAddDate(myDate, DateType)
    End Function

End Class
