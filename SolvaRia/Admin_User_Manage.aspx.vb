' Shows the [User] table in a DataGrid one page at a time, newest entries first, with an
' AspNetPager control that holds the total count and the current page. BindData asks
' getRecordCount for the total and builds a TOP query for the current page. It binds the grid to a
' reader and writes the record count, page total and current page into the pager's info text.
' Paging and row deletion are postback handlers that change state and then call BindData again.
' Each delete link asks for confirmation in the browser first.
Imports System.Configuration
Imports System.Data
Imports System.Data.OleDb
Imports System.Web.UI.WebControls
Imports Wuqi.Webdiyer
Public Class Admin_User_Manage
    Inherits System.Web.UI.Page

#Region " Web 窗体设计器生成的代码 "

    '该调用是 ASP.NET Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents myDG1 As System.Web.UI.WebControls.DataGrid
    Protected WithEvents pager As Wuqi.Webdiyer.AspNetPager

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '必需的 Web 窗体设计器调用。
        InitializeComponent()

    End Sub

#End Region

    'Declaration Datagrid Need
    Dim myConn As OleDb.OleDbConnection
    Dim myCmd As OleDb.OleDbCommand
    Dim myDR As OleDb.OleDbDataReader
    Dim myAdapter As OleDbDataAdapter
    Dim myDS As DataSet
    Dim SqlString As String
    Private COC As CommonOperateClass

    Public connStr As String

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置初始化页的用户代码
        connStr = ConfigurationSettings.AppSettings("dbStr") & Server.MapPath(ConfigurationSettings.AppSettings("dbPath"))
        ' Later requests rebind through ChangePage or lb_del instead.
        If Not IsPostBack Then
            BindData()
        End If
    End Sub

    Sub BindData()
        pager.RecordCount = getRecordCount()
        Dim rowsBefore As Integer
        ' Worked example: PageSize 10 and page 3 give rowsBefore 20, so the query below skips the
        ' 20 newest UserIDs and returns the next 10.
        rowsBefore = (pager.CurrentPageIndex - 1) * pager.PageSize
        ' Page 1 has its own query, which avoids a NOT IN subquery with TOP 0.
        If pager.CurrentPageIndex = 1 Then
            SqlString = "SELECT TOP " & pager.PageSize & " UserID,UserName,UserEmail,UserQQ,UserDateAdd FROM [User] ORDER BY UserDateAdd DESC,UserID DESC "
        Else
            ' This takes the next PageSize rows that are not among the newest rowsBefore users,
            ' so every page keeps the newest-first order.
            SqlString = "SELECT TOP " & pager.PageSize & " UserID,UserName,UserEmail,UserQQ,UserDateAdd FROM [User] WHERE UserID NOT IN (SELECT TOP " & rowsBefore & " UserID FROM [User] ORDER BY UserDateAdd DESC,UserID DESC) ORDER BY UserDateAdd DESC,UserID DESC "
        End If
        myConn = New OleDbConnection(connStr)
        myConn.Open()
        myCmd = New OleDbCommand(SqlString, myConn)
        ' DataBind consumes the reader before the connection is closed on the next lines.
        myDG1.DataSource = myCmd.ExecuteReader
        myDG1.DataBind()
        myConn.Close()
        pager.CustomInfoText = "共<font color=blue><b>" & pager.RecordCount.ToString & "</b></font>个记录"
        pager.CustomInfoText += " 共<font color=blue><b>" & pager.PageCount.ToString & "</b></font>页"
        pager.CustomInfoText += " 第<font color=red><b>" & pager.CurrentPageIndex.ToString & "</b></font>页"
    End Sub

    Sub ChangePage(ByVal s As Object, ByVal e As Wuqi.Webdiyer.PageChangedEventArgs)
        ' Set before BindData, which reads CurrentPageIndex to choose the rows.
        pager.CurrentPageIndex = e.NewPageIndex
        BindData()
    End Sub

    ''' <summary>
    ''' This returns the total number of rows in [User].
    ''' </summary>
    Function getRecordCount() As Integer
        SqlString = "select Count(*) as theCount from [User]"
        myConn = New OleDbConnection(connStr)
        myCmd = New OleDbCommand(SqlString, myConn)
        myConn.Open()
        Dim iPageCount As Double = myCmd.ExecuteScalar()
        myConn.Close()
        ' Ceiling leaves a whole count unchanged; the Double is converted back to Integer on
        ' return.
        Return Math.Ceiling(iPageCount)
    End Function

    Sub ItemDataBound(ByVal s As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs)
        If e.Item.ItemType <> ListItemType.Header And e.Item.ItemType <> ListItemType.Footer Then
            ' For rows other than header and footer, the second control of the eighth cell is
            ' taken as the delete link; a false result from confirm cancels its postback.
            Dim lbDel As LinkButton = CType(e.Item.Cells(7).Controls(1), LinkButton)
            lbDel.Attributes.Add("onclick", "Javascript:return confirm('你确定要删除吗?');")
        End If
    End Sub

    Sub lb_del(ByVal s As Object, ByVal e As DataGridCommandEventArgs)
        SqlString = "Delete from [User] where UserID=@UserID"
        myConn = New OleDbConnection(connStr)
        myConn.Open()
        myCmd = New OleDbCommand(SqlString, myConn)
        myCmd.Parameters.Add(New OleDbParameter("@UserID", OleDbType.Integer))
        ' The row's key comes from the grid command's CommandArgument.
        myCmd.Parameters("@UserID").Value = CInt(e.CommandArgument)
        myCmd.ExecuteNonQuery()
        myConn.Close()
        ' Rebinding refreshes both the grid and the record count while keeping the current page
        ' index.
        BindData()

    End Sub

    Function getAddDate(ByVal myDate As Date, ByVal DateType As Integer) As String
        ' Forwards both arguments unchanged and returns the string produced by
        ' CommonOperateClass.getAddDate.
        Return CommonOperateClass.getAddDate(myDate, DateType)
    End Function

End Class
