''' <summary>
''' Adds a product record from an admin form: on first load it fills the category drop-down from
''' ProductCategory ordered by ProductCategoryOrder, preselecting the category passed in the query
''' string, and it registers a script that opens an upload dialog and copies the chosen file name
''' into the picture box. On save, btn_AddSaveAll inserts the form values into Product and replaces
''' the normal page output with a short confirmation page. The shared fields connStr,
''' ProductCategoryID, sqlString, myConn and myCmd are set in Page_Load before any handler runs.
''' </summary>
Public Class Admin_Product_Add
    Inherits System.Web.UI.Page

#Region "Web 窗体设计器生成的代码 "
    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Button1 As System.Web.UI.WebControls.Button
    Protected WithEvents Button2 As System.Web.UI.WebControls.Button
    Protected WithEvents DDL_Category As System.Web.UI.WebControls.DropDownList
    Protected WithEvents txt_Pro_Name As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_Pro_P As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_Pro_VP As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_Pro_Num As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_Pro_Intro As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_Pro_Pic As System.Web.UI.WebControls.TextBox

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object
    Dim sqlString As String
    Dim myConn As System.Data.OleDb.OleDbConnection
    Dim myCmd As System.Data.OleDb.OleDbCommand

    Public connStr As String
    Dim ProductCategoryID As Short
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: Web 窗体设计器需要该方法调用。
        '不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A missing query value converts to 0, which BindSmallCategory treats as no preselection;
        ' the value must fit in a Short.
        ProductCategoryID = Request("ProductCategoryID")
        ' The mapped physical path of the dbPath setting is appended directly after dbStr, so
        ' dbStr must end where the data source path belongs.
        connStr = System.Configuration.ConfigurationSettings.AppSettings("dbStr") & Server.MapPath(System.Configuration.ConfigurationSettings.AppSettings("dbPath"))

        ' The list is bound only on the first request; on postbacks its items and selection come
        ' back from view state, so the user's choice is not reset before saving.
        If Not IsPostBack Then
            BindSmallCategory()
        End If

        'define a script to call Upload_Dialog.aspx
        If Not IsClientScriptBlockRegistered("clientScript") Then
            Dim sScript As String
            sScript = "<script>" & vbCrLf
            sScript = sScript & "function OpenWin(){" & vbCrLf
            sScript = sScript & "var str=window.showModalDialog('Upload_Dialog.aspx?rif=images&cif=images',window,'dialogWidth:460px; dialogHeight:330px;help:0;status:0;resizeable:1;')" & vbCrLf
            sScript = sScript & "if(str!=null)  document.Form1.txt_Pro_Pic.value=str['filename']" & vbCrLf
            sScript = sScript & "}" & vbCrLf
            sScript = sScript & "</script>" & vbCrLf
            RegisterClientScriptBlock("clientScript", sScript)
        End If
    End Sub

    '绑定大类
    Sub BindSmallCategory()
        sqlString = "select * from ProductCategory order by ProductCategoryOrder ASC"
        myConn = New System.Data.OleDb.OleDbConnection(connStr)
        myCmd = New System.Data.OleDb.OleDbCommand(sqlString, myConn)
        myCmd.Connection.Open()
        DDL_Category.DataSource = myCmd.ExecuteReader()

        DDL_Category.DataTextField = "ProductCategoryName"
        DDL_Category.DataValueField = "ProductCategoryID"
        ' The ID is assigned before DataBind so that binding ends with the matching item selected;
        ' with 0 the first category stays selected.
        If ProductCategoryID <> 0 Then '判断是否指定了类别,
            DDL_Category.SelectedValue = ProductCategoryID '是的话就绑定指定选择的类别
        End If
        DDL_Category.DataBind()
        ' The connection stays open until after DataBind because the reader is consumed during
        ' binding.
        myCmd.Connection.Close()
    End Sub

    '保存所有信息
    Sub btn_AddSaveAll(ByVal s As Object, ByVal e As System.EventArgs)
        ' OleDb binds parameters by position, not by name, so the Add calls below must follow the
        ' column order of the VALUES list.
        sqlString = "insert into Product (ProductName,ProductPrice,ProductVipPrice,ProductNumericID,ProductCategoryID,ProductContent,ProductPicture,ProductAddDate) values (@ProductName,@ProductPrice,@ProductVipPrice,@ProductNumericID,@ProductCategoryID,@ProductContent,@ProductPicture,@ProductAddDate)"
        myConn = New System.Data.OleDb.OleDbConnection(connStr)
        myCmd = New System.Data.OleDb.OleDbCommand(sqlString, myConn)
        myCmd.Parameters.Add("@ProductName", txt_Pro_Name.Text)
        myCmd.Parameters.Add("@ProductPrice", txt_Pro_P.Text)
        myCmd.Parameters.Add("@ProductVipPrice", txt_Pro_VP.Text)
        myCmd.Parameters.Add("@ProductNumericID", txt_Pro_Num.Text)
        ' The selected value is the category ID bound from ProductCategoryID, so it must parse as
        ' a Short.
        myCmd.Parameters.Add("@ProductCategoryID", Short.Parse(DDL_Category.SelectedValue))
        myCmd.Parameters.Add("@ProductContent", txt_Pro_Intro.Text)
        myCmd.Parameters.Add("@ProductPicture", txt_Pro_Pic.Text)
        ' The add date is sent as text built from the server clock in the current culture's
        ' format.
        myCmd.Parameters.Add("@ProductAddDate", Now.ToString)
        ' The Finally block closes the connection whether or not the insert succeeds; an exception
        ' still propagates, so the confirmation page is not written.
        myConn.Open()
        Try
            myCmd.ExecuteNonQuery()
        Finally
            myConn.Close()
        End Try

        Response.Write("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">")
        Response.Write("<HTML>")
        Response.Write(vbTab & "<HEAD>")
        Response.Write(vbTab & "    <title>页面管理--添加商品信息</title>")
        Response.Write(vbTab & "    <LINK href=""styles.css"" type=""text/css"" rel=""stylesheet"">")
        Response.Write(vbTab & "</HEAD>")
        Response.Write("<body MS_POSITIONING=""GridLayout"" topmargin=""0"" leftmargin=""10"">")
        Response.Write("添加成功！！<br>")
        ' This link passes the category ID back, so the next load preselects the same category,
        ' e.g. ProductCategoryID=3 selects category 3.
        Response.Write("<b><a href=""Admin_Product_Add.aspx?ProductCategoryID=" & DDL_Category.SelectedValue & """>继续添加此类商品信息</a></b></br>")
        Response.Write("<b><a href=""Admin_Product_Add.aspx"">继续添加商品信息</a></b>")
        Response.Write("</body>")
        Response.Write("</HTML>")
        ' Ending the response stops the page from rendering its own form after the confirmation
        ' markup.
        Response.End()
    End Sub
End Class
