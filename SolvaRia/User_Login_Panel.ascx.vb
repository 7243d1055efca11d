' Shows either a login form or a logged-in view, depending on whether the session holds a user
' name. The login click hashes the trimmed password with MD5 and looks up a matching User row with
' a parameterized query. On success it stores the user's name and ID in session and switches
' panels. Failed lookups and OLE DB errors give the same alert, which sends the browser back one
' page.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data.OleDb
Imports System.Web.Security
Imports System.Configuration

Public Class User_Login_Panel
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

    Dim myConn As OleDbConnection '定义OleDB连接量
    Dim myCmd As OleDbCommand '定义Sql命令集
    Dim myDR As OleDbDataReader '定义作用是返回数据集

    Dim sqlString As String

#End Region

#Region "属性定义"

    Public connStr As String 'Access 数据库连接字符串
    ''' <summary>
    ''' Uppercase hex MD5 digest of the trimmed password; stored UserPassword values must use the
    ''' same form to match.
    ''' </summary>
    Dim PasswordMD5 As String

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '判断是否登陆,如果未登录就显示登陆按钮,如果登陆后就显示用户信息
        If Session("UserName") Is Nothing Then
            ' Visibility is decided from the session on every request, postbacks included.
            pnl1.Visible = True
            pnl2.Visible = False
        Else
            pnl1.Visible = False
            pnl2.Visible = True
        End If

    End Sub

#Region "用户登陆"

    '工程名称：btn_login(ByVal s As Object, ByVal e As System.Web.UI.ImageClickEventArgs)
    '参数：s(Object型变量)-响应 e(System.Web.UI.ImageClickEventArgs)-事件
    '作用：判断在User表中是否有相同的用户名和密码，如果有则登陆，如果没有则提示用户密码错误
    Public Sub btn_login(ByVal s As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles img_login.Click
        connStr = ConfigurationSettings.AppSettings("dbStr") & Server.MapPath(ConfigurationSettings.AppSettings("dbPath"))
        Try
            ' Trim runs before hashing, so leading or trailing spaces in the password are ignored.
            PasswordMD5 = FormsAuthentication.HashPasswordForStoringInConfigFile(Trim(txt_password.Text), "MD5")
            sqlString = "SELECT UserID,UserName FROM [User] WHERE UserName=@UserName AND UserPassword=@UserPassword"
            myConn = New OleDbConnection(connStr)
            myConn.Open()
            myCmd = New OleDbCommand(sqlString, myConn)
            ' OLE DB parameters are positional, so they must be added in the same order as the
            ' placeholders in the query. The name is compared as registration stores it, encoded.
            myCmd.Parameters.Add("@UserName", Server.HtmlEncode(Trim(txt_username.Text)))
            myCmd.Parameters.Add("@UserPassword", PasswordMD5)
            myDR = myCmd.ExecuteReader()
            ' Only the first matching row is read; if several rows match, the one the database
            ' returns first logs in.
            If myDR.Read() Then
                Session("UserName") = myDR("UserName").ToString()
                Session("UserID") = myDR("UserID")
                '当用户登陆成果时进行页面操作
                pnl1.Visible = False
                ' Page_Load ran before this handler while the session was still empty, so the
                ' panels must be switched here for this same response to show the logged-in view.
                pnl2.Visible = True
            Else
                Response.Write("<script LANGUAGE='javascript'>alert('登陆失败，请确认用户名和密码是否正确！');history.go(-1);</script>")
            End If
        Catch ex As OleDbException
            Response.Write("<script LANGUAGE='javascript'>alert('登陆失败，请确认用户名和密码是否正确！');history.go(-1);</script>")
        Finally
            ' Either object can still be Nothing if the connection or query failed before it was
            ' created.
            If Not myDR Is Nothing Then myDR.Close()
            If Not myConn Is Nothing Then myConn.Close()
        End Try
    End Sub

#End Region

End Class
