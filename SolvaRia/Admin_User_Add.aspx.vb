Imports NetClientScript.AspNetClinetScriptClass
Imports NetComOperate.AspNetComOperateClass
Imports System.Configuration
Imports System.Data
Imports System.Data.OleDb
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls

''' <summary>
''' Admin form that adds one user to the [User] table. On the first load, Page_Load fills the sex
''' and city drop-downs from getSex and getCity. When saving, btn_SaveAll builds connStr and passes
''' the trimmed, HTML-encoded user name to KillReName. If the name is already stored, KillReName
''' shows an alert and sends the browser back. Otherwise it calls SaveAll, which inserts the row,
''' writes a confirmation page and ends the response. connStr must be set before KillReName runs,
''' because both it and SaveAll open connections with it.
''' </summary>
Public Class Admin_User_Add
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

    Dim sqlString As String
    Dim UserPasswordMD5 As String 'MD5后的密码

    Dim myConn As OleDbConnection
    Dim myCmd As OleDbCommand
    Dim myAdapter As OleDbDataAdapter
    Dim myDS As New DataSet
    Dim myDR As OleDbDataReader

    Public connStr As String

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not IsPostBack Then
            '绑定所有下拉清单
            ddl_sex.DataSource = getSex()
            ddl_sex.DataBind()

            ddl_city.DataSource = getCity()
            ddl_city.DataBind()

        End If
    End Sub
    Sub btn_SaveAll(ByVal s As Object, ByVal e As EventArgs)
        connStr = ConfigurationSettings.AppSettings("dbStr") & Server.MapPath(ConfigurationSettings.AppSettings("dbPath"))
        ' The name is encoded the same way SaveAll stores it, so the duplicate lookup compares
        ' like with like.
        KillReName(Server.HtmlEncode(Trim(txt_username.Text)))
    End Sub

    Sub SaveAll()
        ' Only this MD5 hash of the password is written to the table.
        UserPasswordMD5 = FormsAuthentication.HashPasswordForStoringInConfigFile(txt_password.Text, "MD5")
        ' OleDb binds parameters by position, so the Add calls below must follow the order of the
        ' VALUES list.
        sqlString = "insert into [User] (UserName,UserPassword,UserEmail,UserSex,UserCity,UserCode,UserTel,UserMobile,UserQQ,UserFax,UserAddress,UserDateAdd) values (@UserName,@UserPassword,@UserEmail,@UserSex,@UserCity,@UserCode,@UserTel,@UserMobile,@UserQQ,@UserFax,@UserAddress,@UserDateAdd)"
        myConn = New OleDbConnection(connStr)
        myCmd = New OleDbCommand(sqlString, myConn)

        myCmd.Parameters.Add("@UserName", Server.HtmlEncode(Trim(txt_username.Text)))
        myCmd.Parameters.Add("@UserPassword", UserPasswordMD5)
        myCmd.Parameters.Add("@UserEmail", Server.HtmlEncode(txt_email.Text))
        myCmd.Parameters.Add("@UserSex", ddl_sex.SelectedValue)
        myCmd.Parameters.Add("@UserCity", ddl_city.SelectedValue)
        myCmd.Parameters.Add("@UserCode", Server.HtmlEncode(txt_code.Text))
        myCmd.Parameters.Add("@UserTel", Server.HtmlEncode(txt_tel.Text))
        myCmd.Parameters.Add("@UserMobile", Server.HtmlEncode(txt_mobile.Text))
        myCmd.Parameters.Add("@UserQQ", Server.HtmlEncode(txt_oicq.Text))
        myCmd.Parameters.Add("@UserFax", Server.HtmlEncode(txt_fax.Text))
        myCmd.Parameters.Add("@UserAddress", Server.HtmlEncode(txt_address.Text))
        ' The server's current time, stored as text in the server culture's format.
        myCmd.Parameters.Add("@UserDateAdd", Now.ToString)
        myConn.Open()
        Try
            myCmd.ExecuteNonQuery()
        Finally
            myConn.Close()
        End Try
        ' Writes a complete standalone page. Response.End then stops the request, so the form
        ' itself is never rendered after a save.
        Response.Write("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">")
        Response.Write("<HTML>")
        Response.Write(vbTab & "<HEAD>")
        Response.Write(vbTab & "    <title>页面管理--添加用户信息</title>")
        Response.Write(vbTab & "    <LINK href=""styles.css"" type=""text/css"" rel=""stylesheet"">")
        Response.Write(vbTab & "</HEAD>")
        Response.Write("<body MS_POSITIONING=""GridLayout"" topmargin=""0"" leftmargin=""10"">")
        Response.Write("添加成功！！<br>")
        Response.Write("<b><a href=""Admin_User_Add.aspx"">继续添加用户信息</a></b>")
        Response.Write("</body>")
        Response.Write("</HTML>")
        Response.End()
    End Sub

    Sub KillReName(ByVal RegUserName As String)
        Try
            sqlString = "select UserName from [User] where UserName=@UserName"
            myConn = New OleDbConnection(connStr)
            myAdapter = New OleDbDataAdapter(sqlString, myConn)
            myAdapter.SelectCommand.Parameters.AddWithValue("@UserName", RegUserName)
            ' Fill opens and closes the connection itself.
            myAdapter.Fill(myDS, "User")

            ' When no row matches, Rows(0) throws IndexOutOfRangeException, and the Catch below
            ' takes that as the sign that the name is free.
            Dim AreadyRegUserName As String = myDS.Tables("User").Rows(0).Item("UserName")

            ' Reached only when a stored row has this name.
            Response.Write("<script LANGUAGE='javascript'>alert('此用户名已经被是使用，请输入其他名字！');history.go(-1);</script>")

        Catch ex As System.IndexOutOfRangeException
            ' Only the empty-result case leads to an insert. Any other exception propagates out of
            ' this method.
            SaveAll()
        End Try
    End Sub

End Class
