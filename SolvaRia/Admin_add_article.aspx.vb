Imports System.Data
Imports System.Data.OleDb
Imports FreeTextBoxControls

Public Class Admin_add_article
    Inherits System.Web.UI.Page

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents ddl_bigclass As System.Web.UI.WebControls.DropDownList
    Protected WithEvents ddl_smallclass As System.Web.UI.WebControls.DropDownList
    Protected WithEvents ftb1 As FreeTextBoxControls.FreeTextBox
    Protected WithEvents txt_title As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_author As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_uploadIMG As System.Web.UI.WebControls.TextBox
    Protected WithEvents Button2 As System.Web.UI.WebControls.Button
    Protected WithEvents Button1 As System.Web.UI.WebControls.Button

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object
    Protected WithEvents txt_keyword As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_from As System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv1 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents rfv2 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents rfv3 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents rfv4 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents rfv5 As System.Web.UI.WebControls.RequiredFieldValidator

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '设计器所需的代码。
        InitializeComponent()
    End Sub

#End Region
    ''' <summary>
    ''' These fields hold per-request state shared by Page_Load, BindData and btn_saveall. Each
    ''' method creates its own connection and command.
    ''' </summary>
    Dim sqlString As String
    Dim myConn As OleDbConnection
    Dim myCmd As OleDbCommand
    Dim myDS As New DataSet()
    Dim myAdpter As OleDbDataAdapter
    Public connStr As String

    '将此出配置文件拷贝到自己的Web站点目录中，放哪都行。
    '连接的配置信息都在这里面修改，不要动程序代码。
#Region "-----界面运行代码-----"
    '- 创建日期：2005年6月24日
    '- 修改日期：2005年6月24日

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' connStr must be set before the category queries below and before btn_saveall runs on a
        ' postback.
        connStr = System.Configuration.ConfigurationSettings.AppSettings("dbStr") & Server.MapPath(System.Configuration.ConfigurationSettings.AppSettings("dbPath"))
        '在此处放置用户代码以初始化页面
        If Not IsPostBack Then
            ' The big-class list is filled only on the first request and ordered by bc_id. Its
            ' first item is selected by default, and that is the value BindData filters on.
            sqlString = "select * from BigClass order by bc_id ASC"
            myConn = New OleDbConnection(connStr)
            myCmd = New OleDbCommand(sqlString, myConn)
            myCmd.Connection.Open()
            ddl_bigclass.DataSource = myCmd.ExecuteReader
            ddl_bigclass.DataTextField = "bc_name" '显示的值
            ddl_bigclass.DataValueField = "bc_id"    '返回的值
            ddl_bigclass.DataBind()
            myCmd.Connection.Close()

            ' Changing the big class calls a client-side function named load with the selected
            ' bc_id, instead of posting back to the server.
            ddl_bigclass.Attributes.Add("onchange", "load(options[ddl_bigclass.selectedIndex].value)")
            ' BindData must run after ddl_bigclass.DataBind because it reads
            ' ddl_bigclass.SelectedValue.
            BindData()

            ' AutoConfigure.None keeps the editor's toolbar configuration from being generated
            ' automatically. LineBreak makes the editor insert line breaks when Enter is pressed.
            ftb1.AutoConfigure = FreeTextBoxControls.AutoConfigure.None
            ftb1.BreakMode = FreeTextBoxControls.BreakMode.LineBreak
            ' The reset button runs the client Reset function registered further down. It returns
            ' true, so the button's normal action still proceeds.
            Button2.Attributes.Add("onclick", "Reset();")
        End If

        '在启始代码串中加入注册客户端脚本块方法的代码
        '该方法需要两个参数：RegisterClientScriptBlock(key, script)：其中 key 用于惟一标识要注册的脚本块的键，
        'script 用来指定所要注册的客户端脚本块。
        '* 判断客户端脚本是否已经存在
        'IsClientScriptBlockRegistered(key)：其中 key 用于惟一标识要注册的脚本块的键
        If Not IsClientScriptBlockRegistered("clientScript") Then
            Dim scriptStrn As String = "<script>" & ControlChars.Cr & ControlChars.Lf
            scriptStrn += "function OpenWin(){" & ControlChars.Cr & ControlChars.Lf
            ' OpenWin opens the upload page as a modal dialog sized 460 by 330 pixels and passes
            ' the current window to it.
            scriptStrn += "var str=window.showModalDialog('Upload_Dialog.aspx?rif=images&cif=images',window,'dialogWidth:460px; dialogHeight:330px;help:0;status:0;resizeable:1;')" & ControlChars.Cr & ControlChars.Lf
            ' If the dialog returns a value, its filename entry, with every occurrence of "myweb"
            ' removed by the global regex, is put into txt_uploadIMG.
            scriptStrn += "if(str!=null)  document.Form1.txt_uploadIMG.value=str['filename'].replace(/myweb/g,'')" & ControlChars.Cr & ControlChars.Lf
            scriptStrn += "}" & ControlChars.Cr & ControlChars.Lf
            scriptStrn += "</script>" & ControlChars.Cr & ControlChars.Lf
            RegisterClientScriptBlock("clientScript", scriptStrn)
        End If
        '以下代码只有在运行时才调用此函数,而且每次有回发事件，就会执行一次，否则就会在程序中调用此函数
        NetClientScript.AspNetClinetScriptClass.DDL_auto("ddl_smallclass", Me)
        NetClientScript.AspNetClinetScriptClass.DDLGetFocus("ddl_bigclass", Me)

        Dim str As String
        ' The Reset script is registered unconditionally. RegisterClientScriptBlock ignores a
        ' second registration under the same key.
        str = "<script>" & ControlChars.Cr & ControlChars.Lf
        str += "function Reset(){" & ControlChars.Cr & ControlChars.Lf
        str += "var drp1 = document.getElementById('ddl_bigclass');" & ControlChars.Cr & ControlChars.Lf
        str += "document.Form1.txt_title.innerText = '';" & ControlChars.Cr & ControlChars.Lf
        str += "document.Form1.txt_keyword.value='';" & ControlChars.Cr & ControlChars.Lf
        str += "document.Form1.txt_author.value='';" & ControlChars.Cr & ControlChars.Lf
        str += "document.Form1.txt_from.value='';" & ControlChars.Cr & ControlChars.Lf
        str += "document.Form1.txt_uploadIMG.value='';" & ControlChars.Cr & ControlChars.Lf
        ' Both innerHTML and innerText of the editor document are cleared, so no markup or text is
        ' left in the editor body.
        str += "ftb1_editor.document.body.innerHTML = '';" & ControlChars.Cr & ControlChars.Lf
        str += "ftb1_editor.document.body.innerText = '';" & ControlChars.Cr & ControlChars.Lf
        str += "document.Form1.ddl_bigclass.focus();" & ControlChars.Cr & ControlChars.Lf
        str += "return(true);" & ControlChars.Cr & ControlChars.Lf
        str += "}" & ControlChars.Cr & ControlChars.Lf
        str += "</script>" & ControlChars.Cr & ControlChars.Lf
        Page.RegisterClientScriptBlock("ResetScript", str)
    End Sub
#End Region

#Region "-----自定义方法-----"
    Sub BindData()
        ' Small classes are filtered by the selected big class and shown in sc_order order.
        sqlString = "select * from SmallClass where bc_id=" & ddl_bigclass.SelectedValue & " order by sc_order ASC"
        myConn = New OleDbConnection(connStr)
        myCmd = New OleDbCommand(sqlString, myConn)
        myCmd.Connection.Open()
        ddl_smallclass.DataSource = myCmd.ExecuteReader
        ddl_smallclass.DataTextField = "sc_name" '显示的值
        ddl_smallclass.DataValueField = "sc_id"    '返回的值
        ddl_smallclass.DataBind()
        myCmd.Connection.Close()
    End Sub

    Sub btn_saveall(ByVal s As Object, ByVal e As System.EventArgs)
        sqlString = "insert into article (bc_id,sc_id,title,author,keyword,articlefrom,content,picture,add_date) values (@bc_id,@sc_id,@title,@author,@keyword,@articlefrom,@content,@picture,@add_date)"

        myConn = New OleDbConnection(connStr)
        myCmd = New OleDbCommand(sqlString, myConn)
        ' OleDb binds parameters by position. These nine Add calls must stay in the same order as
        ' the placeholders in the INSERT.
        myCmd.Parameters.Add("@bc_id", CInt(ddl_bigclass.SelectedValue))
        ' sc_id comes from the posted form value, not from the server-side list. A value chosen in
        ' the browser is therefore used even if the server-side list was not rebound.
        myCmd.Parameters.Add("@sc_id", CInt(Request("ddl_smallclass")))
        ' All text fields are HTML-encoded before storage. The editor content is encoded too, so
        ' its markup is stored as escaped text.
        myCmd.Parameters.Add("@title", Server.HtmlEncode(txt_title.Text))
        myCmd.Parameters.Add("@author", Server.HtmlEncode(txt_author.Text))
        myCmd.Parameters.Add("@keyword", Server.HtmlEncode(txt_keyword.Text))
        myCmd.Parameters.Add("@articlefrom", Server.HtmlEncode(txt_from.Text))
        myCmd.Parameters.Add("@content", Server.HtmlEncode(ftb1.Text))
        ' The picture path is read from the posted field, as the dialog script filled it in, and
        ' is stored without encoding.
        myCmd.Parameters.Add("@picture", Request("txt_uploadIMG").ToString)
        ' The date is stored as text in the server's current culture format.
        myCmd.Parameters.Add("@add_date", Now.ToString)
        myConn.Open()
        ' Finally closes the connection even if the insert throws. The success page below is only
        ' written when the insert succeeds.
        Try
            myCmd.ExecuteNonQuery()
        Finally
            myConn.Close()
        End Try

        ' A complete, separate success page is written directly to the response instead of
        ' rendering the form.
        Response.Write("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">")
        Response.Write("<HTML>")
        Response.Write(ControlChars.Tab & "<HEAD>")
        Response.Write(ControlChars.Tab & "    <title>页面管理--添加文章</title>")
        Response.Write(ControlChars.Tab & "    <LINK href=""styles.css"" type=""text/css"" rel=""stylesheet"">")
        Response.Write(ControlChars.Tab & "</HEAD>")
        Response.Write("<body MS_POSITIONING=""GridLayout"" topmargin=""0"" leftmargin=""10"">")
        Response.Write("添加成功！！<br>")
        Response.Write("<b><a href=""Admin_Article_Add.aspx"">继续添加文章</a></b>")
        Response.Write("</body>")
        Response.Write("</HTML>")
        ' Response.End stops the request here, so the page's normal rendering never adds the form
        ' after the success message.
        Response.End()
    End Sub

#End Region

End Class
