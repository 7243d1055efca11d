''' <summary>
''' Loads one SiteNote row, picked by the Note_ID request value, into the title and content text
''' boxes on first load, and writes the edited text back to that row when the update handler runs.
''' Page_Load sets connStr on every request before either data method runs. Both methods read
''' Note_ID from the request again instead of relying on nID, because a page object and its fields
''' are created anew for each request. After saving, the handler writes a short HTML confirmation
''' with a link to Admin_Note_Manage.aspx and ends the response, so the form is not rendered again.
''' </summary>
Public Class Admin_Note_Edit
    Inherits System.Web.UI.Page

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    ''' <summary>
    ''' Shown HTML-decoded on load and saved HTML-encoded by btn_updateAll; txt_note_title gets the
    ''' same treatment.
    ''' </summary>
    Protected WithEvents txt_note_content As System.Web.UI.WebControls.TextBox
    Protected WithEvents Button1 As System.Web.UI.WebControls.Button
    Protected WithEvents rfv2 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents txt_note_title As System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv1 As System.Web.UI.WebControls.RequiredFieldValidator

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '不要改变以下代码在编辑器里的位置
        InitializeComponent()
    End Sub

#End Region
    ''' <summary>
    ''' Shared by both data methods, and each method assigns them before use, so no value carries
    ''' over from one method to the other; myDR is used only by BindNoteData.
    ''' </summary>
    Dim sqlString As String
    Dim myConn As OleDb.OleDbConnection
    Dim myCmd As OleDb.OleDbCommand
    Dim myDR As OleDb.OleDbDataReader

    Dim nID As Integer
    Public connStr As String

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ''取得链接方式dbStr与db的路径dbPath，然后连接起来
        ''变成“provider=ms....：\..\db4.mdb”
        connStr = System.Configuration.ConfigurationSettings.AppSettings("dbStr") & Server.MapPath(System.Configuration.ConfigurationSettings.AppSettings("dbPath"))
        ''页面第一次加载时调用
        If Not IsPostBack Then
            ''绑定方法
            BindNoteData()
        End If
    End Sub

    Sub BindNoteData()
        ' Request searches the query string, form, cookies and server variables; CInt turns the
        ' text into an integer before it goes into the SQL, and non-numeric text raises an
        ' InvalidCastException here.
        nID = CInt(Request("Note_ID"))
        ' For Note_ID=7 this gives "select * from SiteNote where Note_ID=7".
        sqlString = "select * from SiteNote where Note_ID=" & nID
        ''连接
        myConn = New OleDb.OleDbConnection(connStr)
        ''命令
        myCmd = New OleDb.OleDbCommand(sqlString, myConn)
        ''打开
        myCmd.Connection.Open()
        ' Open sits before Try, so the Finally only ever closes a connection that did open; a
        ' failure in Read or a field lookup still closes it.
        Try
            ''输出流位置到第一条
            myDR = myCmd.ExecuteReader()
            ''读取第一行
            If myDR.Read() Then

                ''textbox.text改变显示内容
                txt_note_title.Text = Server.HtmlDecode(myDR("Note_Title").ToString())
                ''注意数据库里写的缩写：Note_Content!!!
                txt_note_content.Text = Server.HtmlDecode(myDR("Note_Content").ToString())
            End If
            ''关闭，关闭。
            myDR.Close()
        Finally
            myCmd.Connection.Close()
        End Try
    End Sub

    Sub btn_updateAll(ByVal s As Object, ByVal e As EventArgs)
        '''更新
        nID = CInt(Request("Note_ID"))
        ' Only Note_ID is concatenated into the text; the three placeholders are filled from the
        ' Parameters added below.
        sqlString = "Update SiteNote Set Note_Title=@Note_Title,Note_Content=@Note_Content,Note_Add_Date=@Note_Add_Date where Note_ID=" & nID
        ''连接
        myConn = New OleDb.OleDbConnection(connStr)
        '打开
        myConn.Open()
        ''定义命令对象
        myCmd = New OleDb.OleDbCommand(sqlString, myConn)
        ''为参数赋值
        myCmd.Parameters.Add("@Note_Title", Server.HtmlEncode(txt_note_title.Text))
        ' Text is stored HTML-encoded, e.g. "<b>" becomes "&lt;b&gt;", and decoded again when
        ' loaded, so each save encodes it once. Parameters bind by
        ' position, so these three Add calls must stay in placeholder order.
        myCmd.Parameters.Add("@Note_Content", Server.HtmlEncode(txt_note_content.Text))
        ' Overwrites the stored date with the current server time as text in the current culture's
        ' format, so an edited note sorts as newest on the manage list, which orders by
        ' Note_Add_Date DESC.
        myCmd.Parameters.Add("@Note_Add_Date", Now.ToString)
        ''执行
        myCmd.ExecuteNonQuery()
        ''关闭
        myConn.Close()

        ''跳转（select-》嵌入html-》跳source）
        Response.Write("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">")
        Response.Write("<HTML>")
        Response.Write(vbTab & "<HEAD>")
        Response.Write(vbTab & "    <title>页面管理--更新网站公告</title>")
        Response.Write(vbTab & "    <LINK href=""styles.css"" type=""text/css"" rel=""stylesheet"">")
        Response.Write(vbTab & "</HEAD>")
        Response.Write("<body MS_POSITIONING=""GridLayout"" topmargin=""0"" leftmargin=""10"">")
        Response.Write("更新成功！！<br>")
        Response.Write("<b><a href=""Admin_Note_Manage.aspx"">返回到公告管理页</a></b>")
        Response.Write("</body>")
        Response.Write("</HTML>")
        ' Ends the request right after the message, so no further page processing or rendering
        ' follows.
        Response.End()
    End Sub


End Class
