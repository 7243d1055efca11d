Imports System.Data.OleDb
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.Security

Public Class Admin_Admin_Modify
    Inherits System.Web.UI.Page

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents lbl_username As System.Web.UI.WebControls.Label

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object
    Protected WithEvents txt_password As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_passwordcon As System.Web.UI.WebControls.TextBox
    Protected WithEvents cvl1 As System.Web.UI.WebControls.CompareValidator
    Protected WithEvents Button1 As System.Web.UI.WebControls.Button
    Protected WithEvents Button2 As System.Web.UI.WebControls.Button
    Protected WithEvents pnl1 As System.Web.UI.WebControls.Panel
    Protected WithEvents pnl2 As System.Web.UI.WebControls.Panel
    Protected WithEvents rfv1 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents rfv2 As System.Web.UI.WebControls.RequiredFieldValidator

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '设计器所需的代码。
        InitializeComponent()
    End Sub

#End Region
    ''' <summary>
    ''' These fields are reset on every request. AID comes from the "AID" query or form value.
    ''' </summary>
    Dim sqlString As String
    Dim myConn As OleDbConnection
    Dim myCmd As OleDbCommand
    Dim myDR As OleDbDataReader
    Dim AID As Integer
    Public connStr As String
    Dim AdminPasswordMD5 As String
    '将此出配置文件拷贝到自己的Web站点目录中，放哪都行。
    '连接的配置信息都在这里面修改，不要动程序代码。
#Region "-----界面运行代码-----"
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置用户代码以初始化页面
        AID = CInt(Request("AID"))
        connStr = System.Configuration.ConfigurationSettings.AppSettings("dbStr") & Server.MapPath(System.Configuration.ConfigurationSettings.AppSettings("dbPath"))

        ' The user name is loaded only on the first request. The label keeps its text across
        ' postbacks through view state.
        If Not IsPostBack Then
            setUserName(AID)
        End If
    End Sub
#End Region
#Region "自定义函数"
    Sub setUserName(ByVal UserID As Integer)
        sqlString = "SELECT [Admin] FROM [Admin] WHERE AID=" & AID
        myConn = New OleDbConnection(connStr)
        myConn.Open()
        ' Finally closes the connection even if the query or the read throws.
        Try
            myCmd = New OleDbCommand(sqlString, myConn)
            myDR = myCmd.ExecuteReader()
            ' If no row matches, the label keeps the text it had in the markup.
            If myDR.Read() Then lbl_username.Text = myDR.Item("Admin")
            myDR.Close()
        Finally
            myConn.Close()
        End Try
    End Sub

    Sub btn_UpdatePassword(ByVal s As Object, ByVal e As System.EventArgs)
        ' Only the MD5 hash of the new password, as a hexadecimal string, is written to the
        ' database, never the plain text.
        AdminPasswordMD5 = FormsAuthentication.HashPasswordForStoringInConfigFile(txt_password.Text, "MD5")
        sqlString = "UPDATE [Admin] SET [Password]=@[Password] WHERE AID=@AID"
        myConn = New OleDbConnection(connStr)
        myConn.Open()
        myCmd = New OleDbCommand(sqlString, myConn)
        ' OleDb binds parameters by position, not by name. The password must be added before AID
        ' to match the order of the placeholders in the UPDATE.
        myCmd.Parameters.Add("@[Password]", AdminPasswordMD5)
        ' AID is passed here as the raw request string, not the integer field parsed in Page_Load.
        myCmd.Parameters.Add("@AID", Request("AID"))
        myCmd.ExecuteNonQuery()
        myConn.Close()

        ' Hiding the form panel and showing the second panel replaces the input fields with the
        ' result view.
        Me.pnl1.Visible = False
        Me.pnl2.Visible = True
    End Sub
#End Region

End Class
