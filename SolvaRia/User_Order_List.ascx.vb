Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data.OleDb
Imports System.Configuration

Public Class User_Order_List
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

    Dim myConn As OleDbConnection
    Dim myCmd As OleDbCommand
    Dim myDR As OleDbDataReader
    Dim myAdapter As OleDbDataAdapter
    Dim myDS As DataSet
    Dim SqlString As String
    Dim COC As CommonOperateClass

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
    '作用：用一个DataReader把订单信息分页绑定显示到DataGrid里
    Public Sub BindData()
        ' Total orders for this user; the pager's PageCount follows from it, e.g. 23 orders at 10
        ' per page give 3 pages.
        pager.RecordCount = Me.getRecordCount() '得到记录总数
        Dim rowsBefore As Integer 'sql中in值

        ' rowsBefore is the number of rows before the current page: page 3 with PageSize 10 skips
        ' the first 20.
        rowsBefore = (pager.CurrentPageIndex - 1) * pager.PageSize
        ' Page 1 needs no skip. Later pages skip the first rowsBefore orders by OrderID, which also
        ' orders orders of the same date, so no rows are lost.
        If pager.CurrentPageIndex = 1 Then
            SqlString = "SELECT TOP " & pager.PageSize & " OrderID,ProductOrderID,ProductName,OrderPersonName,OrderPersonTel,ProductOrderPrice,IsOrderConformed,OrderAddDate FROM (ProductOrder INNER JOIN Product ON ProductOrder.ProductID=Product.ProductID) " & _
            "WHERE UserID=" & Session("UserID") & " ORDER BY OrderAddDate DESC,OrderID DESC "
        Else
            SqlString = "SELECT TOP " & pager.PageSize & " OrderID,ProductOrderID,ProductName,OrderPersonName,OrderPersonTel,ProductOrderPrice,IsOrderConformed,OrderAddDate FROM (ProductOrder INNER JOIN Product ON ProductOrder.ProductID=Product.ProductID) " & _
            "WHERE OrderID NOT IN (SELECT TOP " & rowsBefore & " OrderID FROM ProductOrder WHERE UserID=" & Session("UserID") & " ORDER BY OrderAddDate DESC,OrderID DESC) " & _
            "AND UserID=" & Session("UserID") & " ORDER BY OrderAddDate DESC,OrderID DESC "
        End If

        myConn = New OleDbConnection(connStr)
        myConn.Open()
        myCmd = New OleDbCommand(SqlString, myConn)

        '定义一个dataReader
        myDG1.DataSource = myCmd.ExecuteReader()
        ' DataBind reads from the open connection, so the connection is closed only afterward.
        myDG1.DataBind()
        myConn.Close()

        ' The info text is rebuilt on every bind, so it shows the current page after each page
        ' change.
        pager.CustomInfoText = "共<font color=blue><b>" + pager.RecordCount.ToString() + "</b></font>个记录"
        pager.CustomInfoText += " 共<font color=blue><b>" + pager.PageCount.ToString() + "</b></font>页"
        pager.CustomInfoText += " 第<font color=red><b>" + pager.CurrentPageIndex.ToString() + "</b></font>页"
    End Sub

    '翻页
    Public Sub ChangePage(ByVal s As Object, ByVal e As Wuqi.Webdiyer.PageChangedEventArgs) '定义分页的事件

        ' The index must be set before BindData, which reads CurrentPageIndex to build the query.
        pager.CurrentPageIndex = e.NewPageIndex

        Me.BindData() '调用数据绑定及页面重新显示的函数
    End Sub

    '工程名称:getRecordCount() as Integer 
    '参数：  无 
    '作用：  获取一共有多少条记录
    Public Function getRecordCount() As Integer '定义函数,返回当前用户一共有多少订单
        ' Session UserID, set at login, must be present, or the WHERE clause ends with nothing
        ' after the equals sign.
        SqlString = "select Count(*) as theCount from ProductOrder WHERE UserID=" & Session("UserID")
        myConn = New OleDbConnection(connStr) '定义连接条件
        myCmd = New OleDbCommand(SqlString, myConn) '定义Sql语句
        Dim theCount As Double '定义返回值类型
        myConn.Open()
        Try
            theCount = CDbl(myCmd.ExecuteScalar())
        Finally
            myConn.Close()
        End Try
        ' Ceiling of a whole count leaves it unchanged.
        Return CInt(Math.Ceiling(theCount)) '返回记录总数
    End Function

    '作用：订单的状态是一个Bit所以要用函数转变一下
    Public Function getOrderStatus(ByVal MyStatus As Boolean) As String
        If MyStatus = True Then
            Return "已处理"
        Else
            Return "未处理"
        End If
    End Function

    '工程名称：getAddDate(ByVal myDate As DateTime, ByVal DateType As Integer) as String
    '参数：myDate(Datatime型变量)-响应 DateType-日期类型 （1-返回相隔天数 2-返回相隔小时数 4-返回相隔分钟数 5-挺隔秒数）
    '作用：通过已知时间来确定过期的时间，并返回（用于论坛等活动中）    
    '使用方法:response.write(getAddDate(cdate(Time_Date),5))
    Public Function getAddDate(ByVal myDate As DateTime, ByVal DateType As Integer) As String
        ' Instance wrapper around CommonOperateClass.getAddDate; DateType uses the codes listed
        ' above.
        Return CommonOperateClass.getAddDate(myDate, DateType)
    End Function

#End Region

End Class
