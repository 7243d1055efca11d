' Saves a new site notice. Page_Load builds the OleDb connection string. btn_saveall has no
' Handles clause; it inserts the title, content and current time into SiteNote, writes its own
' confirmation page and ends the response.
Imports System.Data.OleDb
Public Class Admin_Note_Add
    Inherits System.Web.UI.Page
#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Button1 As System.Web.UI.WebControls.Button
    Protected WithEvents txt_note_title As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_note_content As System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv1 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents rfv2 As System.Web.UI.WebControls.RequiredFieldValidator
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '在此处放置用户代码以初始化页面
        InitializeComponent()
    End Sub

#End Region

    Dim sqlString As String
    Dim myConn As OleDbConnection
    Dim myCmd As OleDbCommand
    Public connStr As String

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Rebuilt on every request because Load runs before postback event handlers. The mapped
        ' path is appended to dbStr with no separator.
        connStr = System.Configuration.ConfigurationSettings.AppSettings("dbStr") & Server.MapPath(System.Configuration.ConfigurationSettings.AppSettings("dbPath"))
    End Sub

    Public Sub btn_saveall(ByVal s As Object, ByVal e As System.EventArgs)

        ' OleDb binds parameters by position, not by name, so the Add calls below must follow the
        ' order of the placeholders.
        sqlString = "insert into SiteNote (Note_Title,Note_Content,Note_Add_Date) values (@Note_Title,@Note_Content,@Note_Add_Date)"

        myConn = New OleDbConnection(connStr)
        myConn.Open()
        myCmd = New OleDbCommand(sqlString, myConn)
        ' Title and content are HTML-encoded before they are stored, so a title typed as "<b>" is
        ' saved as "&lt;b&gt;".
        myCmd.Parameters.Add("@Note_Title", Server.HtmlEncode(txt_note_title.Text))
        myCmd.Parameters.Add("@Note_Content", Server.HtmlEncode(txt_note_content.Text))
        ' The date is stored as text, formatted by the server's current culture.
        myCmd.Parameters.Add("@Note_Add_Date", Now.ToString)
        myCmd.ExecuteNonQuery()
        myConn.Close()

        Response.Write("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">")
        Response.Write("<HTML>")
        Response.Write(vbTab & "<HEAD>")
        Response.Write(vbTab & "    <title>页面管理--添加网站公告</title>")
        Response.Write(vbTab & "    <LINK href=""styles.css"" type=""text/css"" rel=""stylesheet"">")
        Response.Write(vbTab & "</HEAD>")
        Response.Write("<body MS_POSITIONING=""GridLayout"" topmargin=""0"" leftmargin=""10"">")
        Response.Write("添加成功！！<br>")
        Response.Write("<b><a href=""Admin_Note_Add.aspx"">继续添加网站公告</a></b>")
        Response.Write("</body>")
        Response.Write("</HTML>")
        ' Ending the response keeps the page's own markup from being rendered after the
        ' hand-written confirmation.
        Response.End()
    End Sub
End Class
