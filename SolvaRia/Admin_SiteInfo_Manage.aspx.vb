Imports Wuqi.Webdiyer
Imports System.Configuration
Imports System.Data
Imports System.Data.OleDb
Imports System.Web.UI.WebControls

''' <summary>
''' Lists SiteExample rows in the DG_site grid one page at a time, newest first, and lets an admin
''' delete a row. Page_Load rebuilds the connection string on every request but binds the grid only
''' on the first load. Paging and deleting each end by calling BindData again. BindData calls
''' getRecordCount before building its query so the pager knows the page count. Every database step
''' opens and closes its own connection through the shared myConn and myCmd fields.
''' </summary>
Public Class Admin_SiteInfo_Manage
    Inherits System.Web.UI.Page

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '在此处放置初始化页的用户代码
        InitializeComponent()
    End Sub

#End Region

    Dim myConn As OleDbConnection
    Dim myCmd As OleDbCommand
    Dim myDR As OleDbDataReader
    Dim myAdapter As OleDbDataAdapter
    Dim myDS As DataSet

    Dim SqlString As String
    Dim COC As CommonOperateClass 'CommonOperateClass 实例
    Public connStr As String

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This runs on postbacks too, because the delete and page-change handlers need connStr and
        ' page fields do not survive between requests.
        connStr = ConfigurationSettings.AppSettings("dbStr") & Server.MapPath(ConfigurationSettings.AppSettings("dbPath"))
        If Not IsPostBack Then
            BindData()
        End If
    End Sub

    Sub BindData()

        ' The record count is set first so that PageCount and the info text below use the current
        ' total.
        pager.RecordCount = getRecordCount()
        ' Rows on earlier pages to skip; for example, page 3 with PageSize 10 gives 20.
        Dim rowsBefore As Integer = (pager.CurrentPageIndex - 1) * pager.PageSize
        If pager.CurrentPageIndex = 1 Then
            SqlString = "select top " & pager.PageSize & " Site_ID,Site_Name,Site_Add_Date from SiteExample order by Site_Add_Date DESC,Site_ID DESC "
        Else
            ' Later pages exclude the IDs of the first rowsBefore rows in the same order. Site_ID
            ' breaks ties on equal dates, so pages neither overlap nor skip rows.
            SqlString = "select top " & pager.PageSize & " Site_ID,Site_Name,Site_Add_Date from SiteExample where Site_ID not in (select top " & rowsBefore & " Site_ID from SiteExample order by Site_Add_Date DESC,Site_ID DESC) order by Site_Add_Date DESC,Site_ID DESC "
        End If

        myConn = New OleDbConnection(connStr)
        myConn.Open()
        myCmd = New OleDbCommand(SqlString, myConn)

        ' The reader needs an open connection, so DataBind must run before the Close below.
        DG_site.DataSource = myCmd.ExecuteReader()
        DG_site.DataBind()

        myConn.Close()

        pager.CustomInfoText = "共<font color=blue><b>" + pager.RecordCount.ToString() + "</b></font>个记录"
        pager.CustomInfoText += " 共<font color=blue><b>" + pager.PageCount.ToString() + "</b></font>页"
        pager.CustomInfoText += " 第<font color=red><b>" + pager.CurrentPageIndex.ToString() + "</b></font>页"
    End Sub
    Function getRecordCount() As Integer
        SqlString = "select Count(*) as theCount from SiteExample"
        myConn = New OleDbConnection(connStr)
        myCmd = New OleDbCommand(SqlString, myConn)
        myConn.Open()
        ' The scalar is converted to Double. Ceiling leaves a whole count unchanged.
        Dim count As Double = myCmd.ExecuteScalar
        myConn.Close()
        Return Math.Ceiling(count)
    End Function
    Sub ItemDataBound(ByVal s As Object, ByVal e As DataGridItemEventArgs)
        ' Applies to every row type other than header and footer.
        If e.Item.ItemType <> ListItemType.Header And e.Item.ItemType <> ListItemType.Footer Then
            Dim lbDel As System.Web.UI.WebControls.LinkButton
            ' Expects the delete LinkButton to be the second control in the fifth cell. A
            ' different column layout makes this cast or index fail.
            lbDel = CType(e.Item.Cells(4).Controls(1), LinkButton)
            lbDel.Attributes.Add("onclick", "Javascript:return confirm('你确定要删除吗?');")
        End If
    End Sub
    ''' <summary>
    ''' CommandArgument carries the row's Site_ID, and CInt throws if it is not numeric. After the
    ''' delete, the grid is rebound at the current page index.
    ''' </summary>
    Sub lb_del(ByVal s As Object, ByVal e As DataGridCommandEventArgs)
        SqlString = "Delete from SiteExample where Site_ID=@Site_ID"
        myConn = New OleDbConnection(connStr)
        myConn.Open()

        myCmd = New OleDbCommand(SqlString, myConn)
        ' OleDb binds parameters by position, so the name serves only for the lookup on the next
        ' line.
        myCmd.Parameters.Add(New OleDbParameter("@Site_ID", OleDbType.Integer))

        myCmd.Parameters("@Site_ID").Value = CInt(e.CommandArgument)

        myCmd.ExecuteNonQuery()
        myConn.Close()
        BindData()
    End Sub

    Sub ChangePage(ByVal s As Object, ByVal e As Wuqi.Webdiyer.PageChangedEventArgs)
        ' The new index must be set before BindData, which reads it to build the query.
        pager.CurrentPageIndex = e.NewPageIndex()
        BindData()
    End Sub

End Class
