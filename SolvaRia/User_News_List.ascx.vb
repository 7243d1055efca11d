' Lists the ten newest notes, with ID, title and add date, in a DataList, newest first. The
' connection string is rebuilt on every request, but binding happens only on the first load.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data.OleDb
Imports System.Configuration

Public Class Web_News_List
    Inherits System.Web.UI.UserControl

#Region "Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub

#End Region

#Region "变量定义"

    Private myConn As OleDbConnection
    Private myCmd As OleDbCommand
    Private SqlString As String

#End Region

#Region "属性定义"

    Public connStr As String 'Access 数据库连接字符串

#End Region

#Region "本页函数"

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置用户代码以初始化页面
        connStr = ConfigurationSettings.AppSettings("dbStr") & Server.MapPath(ConfigurationSettings.AppSettings("dbPath"))

        If IsPostBack = False Then
            '判断是否重复加载页面
            BindData() '调用本页主数据工程函数-绑定数据 
        End If
    End Sub

    '工程名称：BindData()
    '参数：无
    '作用：用一个DataReader把最新新闻绑定显示到DataList里
    Public Sub BindData()
        '定义查询语句
        SqlString = "select TOP 10 Note_ID,Note_Title,Note_Add_Date from SiteNote order by Note_Add_Date DESC"
        ' A new connection is built from connStr on each call, so connStr must be set first;
        ' Page_Load does that, but any other caller of this public method must too.
        myConn = New OleDbConnection(connStr)
        myConn.Open()
        myCmd = New OleDbCommand(SqlString, myConn)
        '定义一个dataReader
        DL_NewsList.DataSource = myCmd.ExecuteReader()
        ' DataBind reads the whole DataReader, so it has to complete before the connection is
        ' closed on the next line.
        DL_NewsList.DataBind()
        myConn.Close()
    End Sub

#End Region

End Class
