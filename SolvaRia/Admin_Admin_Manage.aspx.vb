Imports System.Data
Imports System.Data.OleDb
Imports Wuqi.Webdiyer '必须调用的翻页控件

''' <summary>
''' Admin_Admin_Manage, BindData, getRecordCount and lb_del share the fields below. Each call
''' reassigns SqlString, myConn and myCmd, so the calls must stay sequential within a request.
''' </summary>
Public Class Admin_Admin_Manage
    Inherits System.Web.UI.Page

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents myDG1 As System.Web.UI.WebControls.DataGrid
    Protected WithEvents pager As Wuqi.Webdiyer.AspNetPager

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '设计器所需的代码。
        InitializeComponent()
    End Sub

#End Region
    Dim myConn As OleDbConnection
    Dim myCmd As OleDbCommand
    Dim myDR As OleDbDataReader
    Dim myAdapter As OleDbDataAdapter
    Dim myDS As DataSet
    Dim SqlString As String
    Dim COC As CommonOperateClass
    Public connStr As String

    '将此出配置文件拷贝到自己的Web站点目录中，放哪都行。
    '连接的配置信息都在这里面修改，不要动程序代码。
#Region "-----界面运行代码-----"
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置用户代码以初始化页面
        connStr = System.Configuration.ConfigurationSettings.AppSettings("dbStr") & Server.MapPath(System.Configuration.ConfigurationSettings.AppSettings("dbPath"))

        ' The grid is bound from the database only on the first request. On postbacks it is
        ' rebuilt from view state, unless ChangePage or lb_del calls BindData.
        If Not IsPostBack Then
            BindData()
            '绑定数据
        End If
    End Sub
#End Region

#Region "-----自定义方法-----"
    Sub BindData()
        ' RecordCount is assigned first so that the pager can derive PageCount before the page
        ' query and the info text use it.
        pager.RecordCount = getRecordCount()
        Dim rowsBefore As Integer
        ' This is the number of rows on earlier pages. For example, on page 3 with PageSize 10,
        ' rowsBefore is 20: the query skips the 20 highest Aid values and takes the next 10, still
        ' in descending order.
        rowsBefore = (pager.CurrentPageIndex - 1) * pager.PageSize
        ' Page 1 needs no skipping, so it uses a plain TOP query instead of the NOT IN subquery.
        If pager.CurrentPageIndex = 1 Then
            SqlString = "SELECT TOP " & pager.PageSize & " Aid,[Admin],[Password] FROM [Admin] ORDER BY Aid DESC "
        Else
            SqlString = "SELECT TOP " & pager.PageSize & " Aid,[Admin],[Password] FROM [Admin] WHERE Aid NOT IN (SELECT TOP " & rowsBefore & " Aid FROM [Admin] ORDER BY Aid DESC) ORDER BY Aid DESC "
        End If

        myConn = New OleDbConnection(connStr)
        myConn.Open()

        myCmd = New OleDbCommand(SqlString, myConn)
        ' The reader is bound directly. DataBind reads it fully before the connection is closed on
        ' the next lines.
        myDG1.DataSource = myCmd.ExecuteReader()
        myDG1.DataBind()
        myConn.Close()

        ' The text is built after binding and is shown as HTML: total records, total pages and the
        ' current page in red.
        pager.CustomInfoText = "共<font color=blue><b>" & pager.RecordCount.ToString & "</b></font>个记录"
        pager.CustomInfoText += " 共<font color=blue><b>" & pager.PageCount.ToString & "</b></font>页"
        pager.CustomInfoText += " 第<font color=red><b>" & pager.CurrentPageIndex.ToString & "</b></font>页"
    End Sub

    Sub ChangePage(ByVal s As Object, ByVal e As Wuqi.Webdiyer.PageChangedEventArgs)
        ' The new index is stored before rebinding. BindData then also recounts the records, so
        ' the page count follows any change.
        pager.CurrentPageIndex = e.NewPageIndex
        BindData()
    End Sub

    Public Function getRecordCount() As Integer
        SqlString = "select Count(*) as theCount from [Admin]"
        myConn = New OleDbConnection(connStr)
        myCmd = New OleDbCommand(SqlString, myConn)
        myConn.Open()
        ' ExecuteScalar returns an Object, which is converted implicitly to Double. Ceiling leaves
        ' a whole count unchanged, and the return converts it back to Integer.
        Dim intCount As Double = myCmd.ExecuteScalar()
        myConn.Close()
        Return Math.Ceiling(intCount)
    End Function

    Sub ItemDataBound(ByVal s As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs)

        ' Every item except the header and footer is expected to hold the delete LinkButton at
        ' Controls(1) of the fourth cell. In a template column, Controls(0) is normally the
        ' literal text before the button.
        If e.Item.ItemType <> ListItemType.Header AndAlso e.Item.ItemType <> ListItemType.Footer Then
            Dim lbDel As LinkButton = CType(e.Item.Cells(3).Controls(1), LinkButton) 'CType必需，否则无法转换
            ' If the user cancels the confirm box, it returns false and the postback does not
            ' happen, so lb_del never runs.
            lbDel.Attributes.Add("onclick", "Javascript:return confirm('你确定要删除吗?');")
        End If
    End Sub

    Sub lb_del(ByVal s As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs)
        SqlString = "Delete from [Admin] where Aid=@UserID"
        myConn = New OleDbConnection(connStr)
        myConn.Open()
        myCmd = New OleDbCommand(SqlString, myConn)
        myCmd.Parameters.Add(New OleDbParameter("@UserID", OleDbType.Integer))
        ' CommandArgument is expected to carry the row's Aid. CType throws if it is not numeric.
        ' OleDb binds parameters by position, so the name only labels the single placeholder.
        myCmd.Parameters("@UserID").Value = CType(e.CommandArgument, Integer)
        myCmd.ExecuteNonQuery()
        myConn.Close()
        ' The grid is rebound on the current page index after the row is removed.
        BindData()
    End Sub
#End Region


#Region "自定义函数"
    Function getAddDate(ByVal myDate As Date, ByVal DateType As Integer) As String
        ' This wrapper exposes the shared helper to binding expressions in the page markup.
        Return CommonOperateClass.getAddDate(myDate, DateType)
    End Function

#End Region

End Class
