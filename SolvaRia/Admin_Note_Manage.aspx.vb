Option Strict Off
Imports System.Web.UI.WebControls

''' <summary>
''' Lists announcements newest Note_Add_Date first, a page at a time, with delete. Admin_Note_Edit
''' sets Note_Add_Date to the save time, so an edited note moves to the first page.
''' </summary>
Public Class Admin_Note_Manage
    Inherits System.Web.UI.Page

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents pager As Wuqi.Webdiyer.AspNetPager
    Protected WithEvents DG_note As System.Web.UI.WebControls.DataGrid

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '不要改变以下代码在编辑器里的位置
        InitializeComponent()
    End Sub

#End Region

    ''定义数据库连接
    Dim myConn As OleDb.OleDbConnection
    ''定义命令执行方法
    Dim myCmd As OleDb.OleDbCommand
    ''定义读取数据库返回的记录方法（只进只读）
    Dim myDR As OleDb.OleDbDataReader
    ''定义数据集适配器对象
    Dim myAdapter As OleDb.OleDbDataAdapter
    ''定义数据对象集
    Dim myDS As DataSet
    ''定义Sql语句
    Dim SqlString As String

    Private COC As CommonOperateClass
    Public connStr As String


    ''' <summary>
    ''' Load runs before lb_del and ChangePage, so connStr is set for them.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ''取得链接方式dbStr与db的路径dbPath，然后连接起来
        ''变成“provider=ms....：\..\db4.mdb”
        connStr = System.Configuration.ConfigurationSettings.AppSettings("dbStr") & Server.MapPath(System.Configuration.ConfigurationSettings.AppSettings("dbPath"))
        ''页面第一次加载时调用
        If Not IsPostBack Then
            ''绑定方法
            BindData()
        End If
    End Sub
    ''初级绑定
    Sub BindData()
        ''总行数
        Me.pager.RecordCount = getRecordCount()

        ' Later pages skip the newest (CurrentPageIndex - 1) * PageSize notes by Note_ID with
        ' NOT IN, e.g. page 4 at size 10 skips 30; Note_ID orders notes of the same date.
        ''计算当前页之前有多少行（就是上一页的所有行数)
        Dim rowsBefore As Integer = (Me.pager.CurrentPageIndex - 1) * Me.pager.PageSize
        ''如果当前页等于第一页，则不用执行integer2之类的，没有的
        If Me.pager.CurrentPageIndex = 1 Then
            ''格式：select 查什么 from 表 where 条件 order by 类型,
            SqlString = "select top " & Me.pager.PageSize & " Note_ID,Note_Title,Note_Add_Date from SiteNote order by Note_Add_Date DESC,Note_ID DESC "

        Else
            ''格式：select 查什么 from 表 where 条件 order by 类型,
            SqlString = "select top " & Me.pager.PageSize & " Note_ID,Note_Title,Note_Add_Date from SiteNote where Note_ID not in (select top " & rowsBefore & " Note_ID from SiteNote order by Note_Add_Date DESC,Note_ID DESC) order by Note_Add_Date DESC,Note_ID DESC "
        End If

        ''数据库连接赋值（库保存到connStr）
        myConn = New OleDb.OleDbConnection(connStr)
        ''打开数据库
        myConn.Open()
        ''执行命令
        myCmd = New OleDb.OleDbCommand(SqlString, myConn)
        ''查出的全部数据-》一次全放入DG里-》然后循环找出需要的。
        Me.DG_note.DataSource = myCmd.ExecuteReader()
        ''绑定数据
        Me.DG_note.DataBind()
        ''关闭数据库
        myConn.Close()

        ' Rebuilt from scratch on each bind. 41 notes at 10 per page read 5 pages.
        Me.pager.CustomInfoText = "共<font color=blue><b>" & Me.pager.RecordCount.ToString & "</b></font>个记录"
        Me.pager.CustomInfoText += " 共<font color=blue><b>" & Me.pager.PageCount.ToString & "</b></font>页"
        Me.pager.CustomInfoText += " 第<font color=red><b>" & Me.pager.CurrentPageIndex.ToString & "</b></font>页"
    End Sub
    ''获取共多少行.
    Public Function getRecordCount() As Integer
        ' No filter here, matching the unfiltered list query.
        SqlString = "select Count(*) as theCount from SiteNote"
        ''数据库连接赋值（库保存到connStr）
        myConn = New OleDb.OleDbConnection(connStr)
        myCmd = New OleDb.OleDbCommand(SqlString, myConn)

        '响应
        myConn.Open()
        ' The count is whole, so Ceiling returns it as is: the row total the pager needs.
        Dim myCount As Double = myCmd.ExecuteScalar()
        myConn.Close()
        '取大值
        ''Math.Floor(d) 返回小于等于 d 的值，与 Floor 相反
        ''Math.Ceiling(d) 返回大于等于 d 的最小值
        Return Math.Ceiling(myCount)
    End Function

    ''绑定数据时调用
    Public Sub ItemDataBound(ByVal s As Object, ByVal e As DataGridItemEventArgs)
        '如果不是标题行和脚注行
        If e.Item.ItemType <> ListItemType.Header AndAlso e.Item.ItemType <> ListItemType.Footer Then
            ' The delete LinkButton sits in cell 4 after one other control. Changing the grid's
            ' columns or that template breaks this cast.
            Dim lb As LinkButton = CType(e.Item.Cells(4).Controls(1), LinkButton)
            ''在前台删除的时候要弹出消息,Attributes是什么意思.应该是属性
            lb.Attributes.Add("onclick", "Javascript:return confirm('你确定要删除吗?');")
        End If
    End Sub

    '''删除第二步
    Public Sub lb_del(ByVal s As Object, ByVal e As DataGridCommandEventArgs)
        ''通过id删除(@xx参数)
        SqlString = "Delete from SiteNote where Note_ID=@Note_ID"


        ''数据库连接
        myConn = New OleDb.OleDbConnection(connStr)
        ''打开连接
        myConn.Open()
        ''得到命令
        myCmd = New OleDb.OleDbCommand(SqlString, myConn)
        ''为@xx赋值
        ''先加个普通参数：
        myCmd.Parameters.Add(New System.Data.OleDb.OleDbParameter("@Note_ID", System.Data.OleDb.OleDbType.[Integer]))
        ''然后给参数赋值
        myCmd.Parameters("@Note_ID").Value = CType(e.CommandArgument, Integer)
        ''执行
        myCmd.ExecuteNonQuery()
        ''关闭数据库
        myConn.Close()
        ''绑定
        BindData()
    End Sub

    ''换页方法 ，看数——计算第几页有几行，当前页数有几行
    Sub ChangePage(ByVal s As Object, ByVal e As Wuqi.Webdiyer.PageChangedEventArgs)
        ''换页对象等于要去的页数行数
        Me.pager.CurrentPageIndex = e.NewPageIndex
        ' CurrentPageIndex is set first because BindData reads it.
        BindData()
    End Sub
End Class
