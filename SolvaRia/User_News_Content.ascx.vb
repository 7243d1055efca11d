' Displays one news note picked by the Note_ID request value. It shows the title in two labels,
' plus the content and the add date in long date form. The lookup runs only on the first load, and
' the ID is converted to a 16-bit integer before it is concatenated into the query.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data.OleDb
Imports System.Configuration

Public Class Web_News_Content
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
    Dim sqlString As String
    Dim myConn As OleDbConnection
    Dim myCmd As OleDbCommand
    Dim myDR As OleDbDataReader
    Dim Note_ID As Int16
#End Region

#Region "属性定义"
    Public connStr As String 'Access 数据库连接字符串
#End Region

#Region "本页函数"

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置用户代码以初始化页面
        If IsPostBack = False Then
            connStr = ConfigurationSettings.AppSettings("dbStr") & Server.MapPath(ConfigurationSettings.AppSettings("dbPath"))
            BindProductOrderDetail()
        End If
    End Sub

    '作用：如果用户选了一个信息查看，把它的所有信息显示出来
    Public Sub BindProductOrderDetail()

        ' CType rounds numeric text and throws on text that is not a number or lies outside -32768
        ' to 32767, so only a 16-bit integer reaches the SQL string.
        Note_ID = CType(Request("Note_ID"), Int16) '得到id值
        sqlString = "select * from SiteNote where Note_ID=" & Note_ID
        myConn = New OleDbConnection(connStr)
        myCmd = New OleDbCommand(sqlString, myConn)
        myCmd.Connection.Open()
        Try
            myDR = myCmd.ExecuteReader()
            ' If no row has that ID, nothing is assigned and the labels are left as they were.
            If myDR.Read() Then
                lbl_title_b.Text = myDR("Note_Title").ToString()
                lbl_title_s.Text = myDR("Note_Title").ToString()
                lbl_content.Text = myDR("Note_Content").ToString()
                ' LongDate formatting follows the current culture of the request thread.
                lbl_date.Text = FormatDateTime(CType(myDR("Note_Add_Date"), DateTime), DateFormat.LongDate)
            End If

            myDR.Close()
        Finally
            myCmd.Connection.Close()
        End Try
    End Sub

#End Region

End Class
