Imports System.Data.OleDb

Public Class Admin_Add_SiteInfo
    Inherits System.Web.UI.Page
    Protected WithEvents rfv4 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents Button1 As System.Web.UI.WebControls.Button
    Protected WithEvents Button2 As System.Web.UI.WebControls.Button
    Protected WithEvents txt_site_name As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_site_pic As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_site_intro As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_site_url As System.Web.UI.WebControls.TextBox
#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents rfv1 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents rfv2 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents rfv3 As System.Web.UI.WebControls.RequiredFieldValidator

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: Web 窗体设计器要求该方法调用
        '不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub

#End Region

    Dim sqlString As String
    Dim myConn As OleDbConnection
    Dim myCmd As OleDbCommand
    ''' <summary>
    ''' Built on every load from the dbStr setting followed by the physical path that Server.MapPath
    ''' gives for the dbPath setting, so dbStr must end exactly where a file path belongs;
    ''' btn_saveall opens its connection with it.
    ''' </summary>
    Public connStr As String 'DataBase Conn String

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '连接数据库的字符串
        connStr = System.Configuration.ConfigurationSettings.AppSettings("dbStr") & Server.MapPath(System.Configuration.ConfigurationSettings.AppSettings("dbPath"))

        ' The key check keeps OpenWin from being emitted twice. OpenWin shows the upload dialog
        ' modally and, when it returns a result, copies its filename entry into txt_site_pic.
        If Not (Me.IsClientScriptBlockRegistered("clientScript")) Then
            Dim str As String = "<script>" & vbCrLf

            str += "function OpenWin(){" & vbCrLf
            str += "var str=window.showModalDialog('Upload_Dialog.aspx?rif=images&cif=images',window,'dialogWidth:460px; dialogHeight:330px;help:0;status:0;resizeable:1;')" & vbCrLf
            str += "if(str!=null)  document.Form1.txt_site_pic.value=str['filename']" & vbCrLf
            str += "}" & vbCrLf
            str += "<" & "/script>" & vbCrLf
            Me.RegisterClientScriptBlock("clientScript", str)
        End If

        'reset script
        Dim strResetScript As String
        ' Reset clears the four text boxes in the browser without a round trip and puts focus back
        ' in the name box.
        strResetScript = "<script>" & vbCrLf
        strResetScript = strResetScript & "function Reset(){" & vbCrLf
        strResetScript = strResetScript & "var drp1 = document.getElementById('ddl_bigclass');" & vbCrLf

        strResetScript = strResetScript & "document.Form1.txt_site_name.value = '';" & vbCrLf
        strResetScript = strResetScript & "document.Form1.txt_site_url.value='';" & vbCrLf
        strResetScript = strResetScript & "document.Form1.txt_site_pic.value='';" & vbCrLf
        strResetScript = strResetScript & "document.Form1.txt_site_intro.value='';" & vbCrLf
        strResetScript = strResetScript & "document.Form1.txt_site_name.focus();" & vbCrLf
        strResetScript = strResetScript & "return(true);" & vbCrLf
        strResetScript = strResetScript & "}" & vbCrLf
        strResetScript = strResetScript & "</script>" & vbCrLf
        Page.RegisterClientScriptBlock("ResetScript", strResetScript)

        Me.Button2.Attributes.Add("onclick", "Reset();")
    End Sub

    ''' <summary>
    ''' Inserts one SiteExample row from the form, then replaces the page output with a short
    ''' success message. Name, URL and introduction are HTML-encoded before storage, so a&lt;b is
    ''' saved as a&amp;lt;b, and the edit page decodes them when it fills its boxes.
    ''' </summary>
    Sub btn_saveall(ByVal s As Object, ByVal e As EventArgs)
        '防止用户的HTML代码的输入,用HtmlEncode方法,只要被输入到数据库,在数据库里看到的就是转义后的HTML代码
        sqlString = "insert into SiteExample (Site_Name,Site_Url,Site_Picture,Site_Intro,Site_Add_Date) " & _
                    "values (@Site_Name,@Site_Url,@Site_Picture,@Site_Intro,@Site_Add_Date)"
        myConn = New OleDbConnection(connStr)
        myCmd = New OleDbCommand(sqlString, myConn)

        ' OleDb binds these values by position, not by name, so they must be added in the same
        ' order as the placeholders in the insert statement.
        myCmd.Parameters.Add("@Site_Name", Server.HtmlEncode(txt_site_name.Text))
        myCmd.Parameters.Add("@Site_Url", Server.HtmlEncode(txt_site_url.Text))
        ' The picture path comes from the posted form field, which the upload dialog may have
        ' filled, and is stored without HTML encoding.
        myCmd.Parameters.Add("@Site_Picture", Request("txt_site_pic").ToString)
        myCmd.Parameters.Add("@Site_Intro", Server.HtmlEncode(txt_site_intro.Text))
        ' The date is stored as text in the server's current culture format.
        myCmd.Parameters.Add("@Site_Add_Date", Now.ToString)

        ' A failed open leaves nothing to close; once open, Finally closes the connection even
        ' when the insert throws, and then no success page is written.
        myConn.Open()
        Try
            myCmd.ExecuteNonQuery()
        Finally
            myConn.Close()
        End Try

        Response.Write("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">")
        Response.Write("<HTML>")
        Response.Write("	<HEAD>")
        Response.Write("	    <title>页面管理--添加案例网站</title>")
        Response.Write("	    <LINK href=""styles.css"" type=""text/css"" rel=""stylesheet"">")
        Response.Write("	</HEAD>")
        Response.Write("<body MS_POSITIONING=""GridLayout"" topmargin=""0"" leftmargin=""10"">")
        Response.Write("添加成功！！<br>")
        Response.Write("<b><a href=""Admin_SiteInfo_Add.aspx"">继续添加网站信息</a></b>")
        Response.Write("</body>")
        Response.Write("</HTML>")
        ' Response.End stops page processing, so the form markup is not rendered after the
        ' message.
        Response.End()
    End Sub
End Class
