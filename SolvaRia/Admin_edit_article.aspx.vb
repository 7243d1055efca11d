' Loads one article, chosen by the articleID query value, into edit controls, lets the user change
' it, and writes the changes back to the same Article row through OleDb. Page_Load builds the
' connection string on every request. On first load it fills the article fields and then the two
' category lists. It also wires client scripts for the image upload dialog, the category change
' and the reset button. btn_updateAll later reads the id kept in ViewState, updates the row and
' replaces the page with a confirmation.
Imports System.Configuration
Imports System.Data.OleDb
Imports System.Web.UI.WebControls

Public Class Admin_edit_article
    Inherits System.Web.UI.Page

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object
    ''' <summary>
    ''' Each data method reassigns this command state and closes its connection before returning, so
    ''' these fields carry nothing from one call to the next.
    ''' </summary>
    Dim sqlString As String
    Dim myConn As OleDbConnection
    Dim myCmd As OleDbCommand
    Dim myDR As OleDbDataReader
    Shared aID As Integer
    Public connStr As String

    Protected WithEvents ddl_bigclass As DropDownList
    Protected WithEvents ddl_smallclass As DropDownList
    Protected WithEvents txt_title As TextBox
    Protected WithEvents txt_author As TextBox
    Protected WithEvents txt_keyword As TextBox
    Protected WithEvents ftb1 As FreeTextBoxControls.FreeTextBox
    Protected WithEvents txt_uploadIMG As TextBox
    Protected WithEvents txt_from As TextBox
    Protected WithEvents Button1 As Button
    Protected WithEvents Button2 As Button
    Protected WithEvents rfv1 As RequiredFieldValidator
    Protected WithEvents rfv2 As RequiredFieldValidator
    Protected WithEvents rfv3 As RequiredFieldValidator
    Protected WithEvents rfv4 As RequiredFieldValidator
    Protected WithEvents rfv5 As RequiredFieldValidator

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '设计器所必需的。
        InitializeComponent()
    End Sub

#End Region

#Region "页面加载段落"

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Joins the provider prefix from the dbStr setting with the physical path that the dbPath
        ' setting maps to; every data method depends on this being set first.
        connStr = ConfigurationSettings.AppSettings("dbStr") & Server.MapPath(ConfigurationSettings.AppSettings("dbPath"))
        If Not IsPostBack Then
            ' The order matters: BindSmallClassData filters on ddl_bigclass.SelectedValue, so the
            ' big class list must be bound before it.
            BindArticleData()
            BindBigClassData()
            BindSmallClassData()
            ' Passes the value of the chosen big class option to the client-side load function
            ' whenever the selection changes.
            ddl_bigclass.Attributes.Add("onchange", "load(options[ddl_bigclass.selectedIndex].value)")
            '设置专栏内容模块
            ftb1.AutoConfigure = FreeTextBoxControls.AutoConfigure.NoToolbars
            ftb1.BreakMode = FreeTextBoxControls.BreakMode.Paragraph
            ' Makes the second button run the client Reset function that this method registers
            ' below.
            Button2.Attributes.Add("onclick", "Reset();")
            '调用上传对话框脚本
            If Not IsClientScriptBlockRegistered("clientScript") Then
                Dim sScript As String
                sScript = "<script>" & vbCrLf
                sScript &= "function OpenWin(){" & vbCrLf
                sScript &= "var str=window.showModalDialog('Upload_Dialog.aspx?rif=images&cif=images',window,'dialogWidth:460px; dialogHeight:330px;help:0;status:0;resizeable:1;')" & vbCrLf
                ' If the dialog returns a value, its filename entry is copied into the picture
                ' text box, which btn_updateAll later reads from the posted form.
                sScript &= "if(str!=null)  document.Form1.txt_uploadIMG.value=str['filename']" & vbCrLf
                sScript &= "}" & vbCrLf
                sScript &= "</script>" & vbCrLf
                RegisterClientScriptBlock("clientScript", sScript)
            End If
        End If
        '说明：二级菜单必需放在这里重载
        NetClientScript.AspNetClinetScriptClass.DDL_auto("ddl_smallclass", Me)
        '调用重置输入框数值
        Dim sScriptRest As String
        sScriptRest = "<script>" & vbCrLf
        sScriptRest &= "function Reset(){" & vbCrLf
        sScriptRest &= "document.Form1.txt_title.innerText = '';" & vbCrLf
        sScriptRest &= "document.Form1.txt_keyword.value='';" & vbCrLf
        sScriptRest &= "document.Form1.txt_author.value='';" & vbCrLf
        sScriptRest &= "document.Form1.txt_from.value='';" & vbCrLf
        sScriptRest &= "document.Form1.txt_uploadIMG.value='';" & vbCrLf
        ' Clears the editor body both as HTML and as text, so no markup is left behind.
        sScriptRest &= "ftb1_editor.document.body.innerHTML = '';" & vbCrLf
        sScriptRest &= "ftb1_editor.document.body.innerText = '';" & vbCrLf
        sScriptRest &= "return(true);" & vbCrLf
        sScriptRest &= "}" & vbCrLf
        sScriptRest &= "</script>" & vbCrLf
        Me.Page.RegisterClientScriptBlock("ResetScript", sScriptRest)
    End Sub
#End Region

#Region "绑定数据段落"
    Public Sub BindArticleData()
        ' A missing articleID gives 0 through CInt(Nothing), which matches no row and leaves the
        ' controls empty; a non-numeric value throws.
        Dim articleID As Integer = CInt(Request.Item("articleID"))
        ' Kept in ViewState so the update handler still has the id after postback.
        ViewState("articleID") = articleID
        sqlString = "select * from Article where articleID=" & articleID
        myConn = New OleDbConnection(connStr)
        myCmd = New OleDbCommand(sqlString, myConn)
        myCmd.Connection.Open()
        Try
            myDR = myCmd.ExecuteReader()
            If myDR.Read() Then
                ' The stored category ids are applied here, before BindBigClassData and
                ' BindSmallClassData fill the lists.
                ddl_bigclass.SelectedValue = myDR("bc_id")
                ddl_smallclass.SelectedValue = myDR("sc_id")
                ' The text was saved HTML-encoded; decoded here, a save encodes it only once.
                txt_title.Text = Server.HtmlDecode(myDR("title").ToString())
                txt_author.Text = Server.HtmlDecode(myDR("author").ToString())
                txt_keyword.Text = Server.HtmlDecode(myDR("keyword").ToString())
                txt_from.Text = Server.HtmlDecode(myDR("articlefrom").ToString())
                txt_uploadIMG.Text = myDR("picture").ToString()
                ftb1.Text = Server.HtmlDecode(myDR("content").ToString())
            End If
            myDR.Close()
        Finally
            myCmd.Connection.Close()
        End Try
    End Sub

    Public Sub BindBigClassData()
        sqlString = "select * from BigClass order by bc_id ASC"
        myConn = New OleDbConnection(connStr)
        myCmd = New OleDbCommand(sqlString, myConn)
        myCmd.Connection.Open()
        ' The reader is bound directly, so the connection has to stay open until DataBind has
        ' consumed it.
        ddl_bigclass.DataSource = myCmd.ExecuteReader()
        ddl_bigclass.DataTextField = "bc_name"
        ddl_bigclass.DataValueField = "bc_id"
        ddl_bigclass.DataBind()
        myCmd.Connection.Close()
    End Sub

    Public Sub BindSmallClassData()
        '获得二级菜单的数值
        sqlString = "select * from SmallClass where bc_id=" & ddl_bigclass.SelectedValue & " order by sc_order ASC"
        myConn = New OleDbConnection(connStr)
        myCmd = New OleDbCommand(sqlString, myConn)
        myCmd.Connection.Open()
        ddl_smallclass.DataSource = myCmd.ExecuteReader()
        ddl_smallclass.DataTextField = "sc_name"
        ddl_smallclass.DataValueField = "sc_id"
        ddl_smallclass.DataBind()
        myCmd.Connection.Close()
    End Sub
#End Region

#Region "动作事件段落"
    Public Sub btn_updateAll(ByVal s As Object, ByVal e As EventArgs)
        '设置修改的时间
        Dim articleID As Integer = CInt(ViewState("articleID"))
        sqlString = "Update Article Set bc_id=@bc_id,sc_id=@sc_id,title=@title,author=@author,keyword=@keyword,articlefrom=@articlefrom,content=@content,picture=@picture,add_date=@add_date where articleID=" & articleID
        myConn = New OleDbConnection(connStr)
        myCmd = New OleDbCommand(sqlString, myConn)
        ' OleDb matches parameters by position rather than by name, so these Add calls must follow
        ' the order of the placeholders in the SET clause.
        myCmd.Parameters.Add("@bc_id", CInt(ddl_bigclass.SelectedValue))
        ' The small class is read from the raw posted form value under the list's name, not from
        ' the server control.
        myCmd.Parameters.Add("@sc_id", CInt(Request.Item("ddl_smallclass")))
        ' Title, author, keyword, source and content are saved HTML-encoded, so these columns hold
        ' encoded text; BindArticleData decodes them for editing.
        myCmd.Parameters.Add("@title", Server.HtmlEncode(txt_title.Text))
        myCmd.Parameters.Add("@author", Server.HtmlEncode(txt_author.Text))
        myCmd.Parameters.Add("@keyword", Server.HtmlEncode(txt_keyword.Text))
        myCmd.Parameters.Add("@articlefrom", Server.HtmlEncode(txt_from.Text))
        myCmd.Parameters.Add("@content", Server.HtmlEncode(ftb1.Text))
        myCmd.Parameters.Add("@picture", Request.Item("txt_uploadIMG").ToString)
        ' The edit time is stored as the server's current time in string form, replacing the
        ' earlier add_date.
        myCmd.Parameters.Add("@add_date", Now.ToString)
        myConn.Open()
        Try
            myCmd.ExecuteNonQuery()
        Finally
            myConn.Close()
        End Try
        ' After the update, a small standalone page with a link back to the article list is
        ' written out.
        Response.Write("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">")
        Response.Write("<HTML>")
        Response.Write("	<HEAD>")
        Response.Write("	    <title>页面管理--添加文章</title>")
        Response.Write("	    <LINK href=""styles.css"" type=""text/css"" rel=""stylesheet"">")
        Response.Write("	</HEAD>")
        Response.Write("<body MS_POSITIONING=""GridLayout"" topmargin=""0"" leftmargin=""10"">")
        Response.Write("更新成功！！<br>")
        Response.Write("<b><a href=""Admin_Article_Manage.aspx"">返回到文章管理页</a></b>")
        Response.Write("</body>")
        Response.Write("</HTML>")
        ' Ends the response here, so none of the normal page markup is rendered after the
        ' confirmation.
        Response.End()
    End Sub
#End Region

End Class
