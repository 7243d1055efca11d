Imports System.Web.Security
Imports System.Data.OleDb
Imports System.Configuration

Public Class Admin_Admin_Add
    Inherits System.Web.UI.Page


    Dim sqlString As String
    Dim UserPasswordMD5 As String
    Dim myConn As OleDbConnection
    Dim myCmd As OleDbCommand
    Dim myAdapter As OleDbDataAdapter
    ''' <summary>
    ''' Filled by KillReName under the table name "admin" and kept only for this request.
    ''' </summary>
    Dim myDS As New DataSet
    Dim myDR As OleDbDataReader
    ''' <summary>
    ''' Set by btn_SaveAll; KillReName and SaveAll both read it, so it must be set before either
    ''' runs.
    ''' </summary>
    Public connStr As String

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents txt_username As System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv1 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents txt_password As System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv3 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents txt_passwordcon As System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv4 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents cvl1 As System.Web.UI.WebControls.CompareValidator
    Protected WithEvents Button1 As System.Web.UI.WebControls.Button
    Protected WithEvents Button2 As System.Web.UI.WebControls.Button

    'NOTE: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '在此处放置使用设计器初始化页面的用户代码
        InitializeComponent()
    End Sub

#End Region


    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置初始化页面的用户代码
    End Sub


    ''' <summary>
    ''' Builds the connection string, then runs the duplicate check, which calls SaveAll only when
    ''' the name is free.
    ''' </summary>
    Sub btn_SaveAll(ByVal s As Object, ByVal e As EventArgs)
        ' The dbStr setting is joined directly to the physical path of dbPath, so dbStr must end
        ' where a file path belongs.
        connStr = ConfigurationSettings.AppSettings("dbStr") & Server.MapPath(ConfigurationSettings.AppSettings("dbPath"))
        ' The name is trimmed and HTML-encoded the same way SaveAll stores it, so the lookup
        ' compares like with like.
        Me.KillReName(Server.HtmlEncode(Trim(txt_username.Text)))
    End Sub


    Sub SaveAll()
        ' The hash is computed from the raw password text; the confirm box is checked only by the
        ' validators.
        UserPasswordMD5 = FormsAuthentication.HashPasswordForStoringInConfigFile(txt_password.Text, "MD5")
        sqlString = "insert into [Admin] ([Admin],[Password],Level) values (@[Admin],@[Password],@Level)"
        myConn = New OleDbConnection(connStr)
        ' OleDb binds parameters by position, not by name, so the three Add calls must follow the
        ' order of the values list.
        myCmd = New OleDbCommand(sqlString, myConn)
        myCmd.Parameters.Add("@[Admin]", Server.HtmlEncode(Trim(txt_username.Text)))
        myCmd.Parameters.Add("@[Password]", UserPasswordMD5)
        ' Every account added here gets level 4.
        myCmd.Parameters.Add("@Level", 4)
        myConn.Open()
        Try
            myCmd.ExecuteNonQuery()
        Finally
            myConn.Close()
        End Try
        Response.Write("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">")
        Response.Write("<HTML>")
        Response.Write("	<HEAD>")
        Response.Write("	    <title>页面管理--添加管理员信息</title>")
        Response.Write("	    <LINK href=""styles.css"" type=""text/css"" rel=""stylesheet"">")
        Response.Write("	</HEAD>")

        Response.Write("<body MS_POSITIONING=""GridLayout"" topmargin=""0"" leftmargin=""10"">")
        Response.Write("添加成功！！<br>")
        Response.Write("<b><a href=""Admin_Admin_Add.aspx"">继续添加管理员信息</a></b>")
        Response.Write("</body>")
        Response.Write("</HTML>")
        ' Ends the response so the form page is not rendered after the success page.
        Response.End()
    End Sub


    Public Sub KillReName(ByVal RegUserName As String)
        Try
            sqlString = "select [Admin] from [Admin] where [Admin]=?"
            myConn = New OleDbConnection(connStr)
            myAdapter = New OleDbDataAdapter(sqlString, myConn)
            myAdapter.SelectCommand.Parameters.Add("@Admin", RegUserName)
            myAdapter.Fill(myDS, "admin")
            ' If no row matches, Rows(0) throws IndexOutOfRangeException, which is how a free name
            ' is detected.
            Dim CheckRN As String = myDS.Tables("Admin").Rows(0).Item("Admin")
            Response.Write("<script LANGUAGE='javascript'>alert('此用户名已经被是使用，请输入其他名字！');history.go(-1);</script>")
        Catch error1 As IndexOutOfRangeException
            ' Reaching here means the name is not taken, so the account is inserted.
            SaveAll()
        End Try

    End Sub

End Class
