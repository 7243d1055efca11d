Option Explicit On
Option Strict On

Imports System.Data.oleDb
Imports System.Web.Security

''' <summary>
''' Admin login. It checks a verification code taken from session, then looks up the admin table by
''' user name and MD5 password hash. On a match it sets Session("admin") and issues a
''' forms-authentication ticket.
''' </summary>
Public Class Admin_login
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Holds whatever Session("VNum") contained when this request loaded.
    ''' </summary>
    Public validateCode As String

    Protected WithEvents Button1 As System.Web.UI.WebControls.Button
    Protected WithEvents Button2 As System.Web.UI.WebControls.Button
    Protected WithEvents txt_username As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_password As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_yzm As System.Web.UI.WebControls.TextBox
    Protected WithEvents Image1 As System.Web.UI.WebControls.Image
    Protected WithEvents rfv1 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents rfv2 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents rfv3 As System.Web.UI.WebControls.RequiredFieldValidator

    Private designerPlaceholderDeclaration As Object

    Private myConn As OleDbConnection
    Private myCmd As OleDbCommand
    Private myDR As OleDbDataReader
    Private SqlString As String
    Public connStr As String

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '在此处放置初始化页的用户代码
        InitializeComponent()
    End Sub

#Region " Web Form 设计器生成的代码 "
    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
#End Region

    ''' <summary>
    ''' Runs on every request, including the postback that raises btn_login. The code checked at
    ''' login is therefore the one in session at that postback.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '将焦点定位到txt_userName文本框
        NetClientScript.AspNetClinetScriptClass.GetFocus("txt_username", Me)

        '将txt_username,txt_password,txt_yzm三个文本框按tab键的顺序设定为1,2,3
        NetComOperate.AspNetComOperateClass.Tab(txt_username)
        NetComOperate.AspNetComOperateClass.Tab(txt_password)
        NetComOperate.AspNetComOperateClass.Tab(txt_yzm)

        '为三个文本框加入客户端事件 ，当获得焦点时，这个表单的背景色改变为黄色，失去焦点时变为原来的白色
        txt_username.Attributes.Add("onfocus", "this.style.backgroundColor='yellow';")
        txt_username.Attributes.Add("onblur", "this.style.backgroundColor='white';")
        txt_password.Attributes.Add("onfocus", "this.style.backgroundColor='yellow';")
        txt_password.Attributes.Add("onblur", "this.style.backgroundColor='white';")
        txt_yzm.Attributes.Add("onfocus", "this.style.backgroundColor='yellow';")
        txt_yzm.Attributes.Add("onblur", "this.style.backgroundColor='white';")

        'Button2控件的客户端事件
        Button2.Attributes.Add("onclick", "Reset();")

        '获得验证码
        validateCode = CType(Session("VNum"), String)

        ' The code is taken out of the session, so each code serves one login attempt.
        Session.Remove("VNum")
        ' ViewState keeps the code available to btn_login after it has been removed from session.
        ' If no code was in session, Len of Nothing is 0 and the login check fails.
        Me.ViewState("validateCode") = validateCode

        'Button2控件的客户端脚本事件
        Dim StrScript As String
        ' Builds the Reset function called by Button2's onclick. It clears the three text boxes
        ' and returns focus to the user name box.
        StrScript = "<script>" & vbCrLf
        StrScript = StrScript & "function Reset(){" & vbCrLf
        StrScript = StrScript & "document.loginForm.txt_username.value='';" & vbCrLf
        StrScript = StrScript & "document.loginForm.txt_password.value='';" & vbCrLf
        StrScript = StrScript & "document.loginForm.txt_yzm.value='';" & vbCrLf
        StrScript = StrScript & "document.loginForm.txt_username.focus();" & vbCrLf
        StrScript = StrScript & "return(true);" & vbCrLf
        StrScript = StrScript & "}" & vbCrLf
        StrScript = StrScript & "</script>" & vbCrLf

        Page.RegisterClientScriptBlock("clientScript", StrScript)
    End Sub

    '自定义的过程
    Public Sub btn_login(ByVal s As Object, ByVal e As EventArgs)
        ' StrComp with CompareMethod.Text ignores case, so "aB3" matches "Ab3". A missing or empty
        ' stored code is rejected before any comparison.
        If Len(CType(Me.ViewState("validateCode"), String)) = 0 OrElse StrComp(txt_yzm.Text, CType(Me.ViewState("validateCode"), String), CompareMethod.Text) <> 0 Then
            ' Shows an alert and sends the browser back to Admin_login.aspx.
            Response.Write("<script LANGUAGE='javascript'>alert('登录失败！验证码错误！');window.location='Admin_login.aspx';</script>")
            Exit Sub
        End If

        '处理数据库
        Try
            '数据库连接字符串   
            connStr = System.Configuration.ConfigurationSettings.AppSettings("dbStr") & Server.MapPath(System.Configuration.ConfigurationSettings.AppSettings("dbPath"))

            '将用户的密码进行编密处理
            Dim sPassword As String
            ' The result is a hex MD5 string, so the password column must hold hashes in the same
            ' form.
            sPassword = FormsAuthentication.HashPasswordForStoringInConfigFile(txt_Password.Text, "MD5")

            myConn = New OleDbConnection(connStr)
            SqlString = "select * from [admin] where [admin]=@admin and [password]=@password"
            myConn.Open()

            myCmd = New OleDbCommand(SqlString, myConn)
            myCmd.Parameters.Add(New OleDbParameter("@admin", OleDbType.VarWChar))
            ' The name is HTML-encoded before the lookup, so a name such as a&b is compared as
            ' a&amp;b.
            myCmd.Parameters.Item("@admin").Value = Server.HtmlEncode(txt_Username.Text)
            myCmd.Parameters.Add(New OleDbParameter("@password", OleDbType.VarWChar))
            myCmd.Parameters.Item("@password").Value = sPassword
            myDR = myCmd.ExecuteReader
            If myDR.Read() Then
                Session("admin") = myDR.Item("admin")
                ' Issues a non-persistent authentication cookie named after the typed user name.
                FormsAuthentication.RedirectFromLoginPage(txt_Username.Text, False)
                myDR.Close()
                Response.Redirect("Admin_index.htm")
            Else
                myDR.Close()
                Response.Write("<script LANGUAGE='javascript'>alert('用户名不存在或者密码错误！');window.location='Admin_login.aspx';</script>")
            End If
        Catch ex As OleDbException
            Response.Write("<script LANGUAGE='javascript'>alert('用户名不存在或者密码错误！');window.location='Admin_login.aspx';</script>")
        Finally
            myConn.Close()
        End Try
    End Sub

End Class
