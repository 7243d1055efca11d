' Loads one row of the [User] table, chosen by the UserID request value, into text boxes and two
' drop-down lists, and writes the edited values back with a parameterized UPDATE. Page_Load builds
' the connection string on every request, and on the first request only it calls BindUserData,
' which also keeps the id in ViewState. On postback, btn_UpdateInfo reads that id from ViewState
' and saves HTML-encoded text. It then replaces the page output with a short confirmation page and
' ends the response.
Imports System.Configuration
Imports System.Data.OleDb
Public Class Admin_User_Edit
    Inherits System.Web.UI.Page


    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

#Region " Web 窗体设计器生成的代码 "

    '该调用是 ASP.NET Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents txt_username As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_email As System.Web.UI.WebControls.TextBox
    Protected WithEvents ddl_sex As System.Web.UI.WebControls.DropDownList
    Protected WithEvents ddl_city As System.Web.UI.WebControls.DropDownList
    Protected WithEvents txt_code As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_tel As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_mobile As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_oicq As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_fax As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_address As System.Web.UI.WebControls.TextBox
    Protected WithEvents Button1 As System.Web.UI.WebControls.Button
    Protected WithEvents Button2 As System.Web.UI.WebControls.Button

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '必需的 Web 窗体设计器调用。
        InitializeComponent()

    End Sub

#End Region
    'declaration data collection
    Dim sqlString As String
    ''' <summary>
    ''' These instance fields are refilled by each method that uses them; a new page object is
    ''' created per request, so their values do not carry over between requests.
    ''' </summary>
    Dim myConn As OleDbConnection
    Dim myCmd As OleDbCommand
    Dim myDR As OleDbDataReader
    ''' <summary>
    ''' Unlike the fields above, Shared makes this one value common to every request served by the
    ''' page class.
    ''' </summary>
    Dim Shared UserID As Integer

    Public connStr As String

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置初始化页的用户代码
        connStr = ConfigurationSettings.AppSettings("dbStr") & Server.MapPath(ConfigurationSettings.AppSettings("dbPath"))
        ' Binding only on the first request keeps the values typed by the admin from being
        ' overwritten on postback before the update reads them.
        If Not IsPostBack Then
            BindUserData()
        End If
    End Sub

    Sub BindUserData()
        ' The lists are filled before the record is read because SelectedValue can only pick a
        ' value already among the list items; a stored value missing from the list makes that
        ' assignment throw.
        ddl_sex.DataSource = NetComOperate.AspNetComOperateClass.getSex()
        ddl_sex.DataBind()
        ddl_city.DataSource = NetComOperate.AspNetComOperateClass.getCity()
        ddl_city.DataBind()
        ' CInt throws if the UserID value is not numeric.
        Dim editUserID As Integer = CInt(Request("UserID"))
        UserID = editUserID
        ' ViewState carries the id to the postback, so the update targets the row that was loaded
        ' without reading the query string again.
        ViewState("UserID") = editUserID
        sqlString = "select * from [User] where UserID=" & editUserID
        myConn = New OleDbConnection(connStr)
        myCmd = New OleDbCommand(sqlString, myConn)
        ' Opened before Try, so the Finally only runs once the connection is open, and it then
        ' closes the connection even if reading fails.
        myCmd.Connection.Open()
        Try
            myDR = myCmd.ExecuteReader
            ' Text saved HTML-encoded is decoded for the text boxes, so a save encodes it only once.
            If myDR.Read() Then
                ' Reached only when a row matches; otherwise the text boxes stay empty and the
                ' lists show their first bound item.
                txt_username.Text = Server.HtmlDecode(myDR.Item("UserName").ToString)
                txt_email.Text = Server.HtmlDecode(myDR.Item("UserEmail").ToString)
                ddl_sex.SelectedValue = myDR.Item("UserSex").ToString
                ddl_city.SelectedValue = myDR.Item("UserCity").ToString
                txt_code.Text = Server.HtmlDecode(myDR.Item("UserCode").ToString)
                txt_tel.Text = Server.HtmlDecode(myDR.Item("UserTel").ToString)
                txt_mobile.Text = Server.HtmlDecode(myDR.Item("UserMobile").ToString)
                txt_oicq.Text = Server.HtmlDecode(myDR.Item("UserQQ").ToString)
                txt_fax.Text = Server.HtmlDecode(myDR.Item("UserFax").ToString)
                txt_address.Text = Server.HtmlDecode(myDR.Item("UserAddress").ToString)
            End If
            myDR.Close()
        Finally
            myCmd.Connection.Close()
        End Try

    End Sub

    Sub btn_UpdateInfo(ByVal s As Object, ByVal e As EventArgs)
        ' Read from ViewState rather than Request, so the id set when the form was first shown is
        ' used.
        Dim editUserID As Integer = CInt(ViewState("UserID"))
        sqlString = "Update [User] Set UserName=@UserName,UserEmail=@UserEmail,UserSex=@UserSex,UserCity=@UserCity,UserCode=@UserCode,UserTel=@UserTel,UserMobile=@UserMobile,UserQQ=@UserQQ,UserFax=@UserFax,UserAddress=@UserAddress where UserID=@UserID"
        myConn = New OleDbConnection(connStr)
        myConn.Open()
        ' OleDb binds parameters by position, not by name, so the Add calls below must follow the
        ' order of the placeholders in the UPDATE text, with @UserID last.
        myCmd = New OleDbCommand(sqlString, myConn)
        'Add UserName
        myCmd.Parameters.Add("@UserName", Server.HtmlEncode(txt_username.Text))
        'Add UserEmail
        myCmd.Parameters.Add("@UserEmail", Server.HtmlEncode(txt_email.Text))
        'Add UserSex
        myCmd.Parameters.Add("@UserSex", ddl_sex.SelectedValue)
        'Add UserCity
        myCmd.Parameters.Add("@UserCity", ddl_city.SelectedValue)
        'Add UserCode
        myCmd.Parameters.Add("@UserCode", Server.HtmlEncode(txt_code.Text))
        'Add UserTel
        myCmd.Parameters.Add("@UserTel", Server.HtmlEncode(txt_tel.Text))
        'Add UserMobile
        myCmd.Parameters.Add("@UserMobile", Server.HtmlEncode(txt_mobile.Text))
        'Add UserQQ
        myCmd.Parameters.Add("@UserQQ", Server.HtmlEncode(txt_oicq.Text))
        'Add UserFax
        myCmd.Parameters.Add("@UserFax", Server.HtmlEncode(txt_fax.Text))
        'Add UserAddress
        myCmd.Parameters.Add("@UserAddress", Server.HtmlEncode(txt_address.Text))
        'Add UserID
        myCmd.Parameters.Add(New OleDbParameter("@UserID", OleDbType.Integer))
        myCmd.Parameters("@UserID").Value = editUserID
        'Update Execute
        myCmd.ExecuteNonQuery()
        myConn.Close()
        ' Writing a full HTML page and then calling Response.End stops normal page rendering, so
        ' the browser gets only this confirmation text and a link back to the user list.
        Response.Write("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">")
        Response.Write("<HTML>")
        Response.Write(vbTab & "<HEAD>")
        Response.Write(vbTab & "    <title>页面管理--更新用户信息</title>")
        Response.Write(vbTab & "    <LINK href=""styles.css"" type=""text/css"" rel=""stylesheet"">")
        Response.Write(vbTab & "</HEAD>")
        Response.Write("<body MS_POSITIONING=""GridLayout"" topmargin=""0"" leftmargin=""10"">")
        Response.Write("更新成功！！<br>")
        Response.Write("<b><a href=""Admin_User_Manage.aspx"">返回到用户管理页</a></b>")
        Response.Write("</body>")
        Response.Write("</HTML>")
        Response.End()
    End Sub
End Class
