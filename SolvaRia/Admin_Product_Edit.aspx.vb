' Edits a single product row in the database. Page_Load reads the product ID and builds the
' connection string on every request. On the first request only, it fills the text boxes from the
' Product row and then fills the category list. The update handler writes the box values back
' through positional OleDb parameters, and can also stamp a new add date. It then replaces the
' page output with a short confirmation page and ends the response.
Imports System.Web.UI

Public Class Admin_Product_Edit
    Inherits System.Web.UI.Page
    Protected WithEvents DDL_Category As System.Web.UI.WebControls.DropDownList
    Protected WithEvents txt_Pro_Name As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_Pro_P As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_Pro_VP As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_Pro_Num As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_Pro_Intro As System.Web.UI.WebControls.TextBox
    Protected WithEvents Button1 As System.Web.UI.WebControls.Button
    Protected WithEvents Button2 As System.Web.UI.WebControls.Button
    Protected WithEvents chk_UpdateDate As System.Web.UI.WebControls.CheckBox
    Protected WithEvents txt_Pro_Pic As System.Web.UI.WebControls.TextBox

    Dim sqlString As String
    Dim myConn As OleDb.OleDbConnection
    Dim myCmd As OleDb.OleDbCommand
    Dim myDR As OleDb.OleDbDataReader
    Dim ProductCategoryID As Short
    Public connStr As String
    ''' <summary>
    ''' A field of this page instance: Page_Load sets it from the query string on each request,
    ''' before the update handler reads it.
    ''' </summary>
    Dim ProductID As Integer
#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: Web 窗体设计器要求该方法调用
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置初始化页的用户代码
        ProductID = CInt(Request("ProductID"))
        ' A missing key gives Nothing, which converts to 0, while non-numeric text throws.
        ProductCategoryID = CShort(Request("ProductCategoryID"))
        ' The provider prefix from the dbStr setting is joined to the physical path mapped from
        ' dbPath. This runs on postbacks too, because the update handler needs connStr.
        connStr = System.Configuration.ConfigurationSettings.AppSettings("dbStr") & Server.MapPath(System.Configuration.ConfigurationSettings.AppSettings("dbPath"))

        ' On a postback the boxes keep the values the user posted. If this were reloaded from the
        ' database every time, the update handler would save the stored values instead of the
        ' edits.
        If Not Page.IsPostBack Then
            BindProductData()
            BindProductCategoryData()
        End If


        '打开弹出窗口
        If Not (Me.IsClientScriptBlockRegistered("clientScript")) Then
            ' Defines OpenWin, which opens the upload dialog modally. The "clientScript" key check
            ' means the block is registered only once per page.
            Dim strScript As String = "<script>" + vbCrLf
            strScript += "function OpenWin(){" + vbCrLf
            strScript += "var str=window.showModalDialog('Upload_Dialog.aspx?rif=images&cif=images',window,'dialogWidth:460px; dialogHeight:330px;help:0;status:0;resizeable:1;')" + vbCrLf
            ' Cancelling the dialog returns null, so the picture box keeps its old text.
            strScript += "if(str!=null)  document.Form1.txt_Pro_Pic.value=str['filename']" + vbCrLf
            strScript += "}" + vbCrLf
            strScript += "</script>" + vbCrLf
            Me.RegisterClientScriptBlock("clientScript", strScript)
        End If
    End Sub

    ''' <summary>
    ''' Loads the row for the requested ID into the form. If no row matches, the boxes stay empty.
    ''' ProductPicture uses ToString, so a DBNull becomes an empty string, whereas CStr on a DBNull
    ''' in the other fields throws.
    ''' </summary>
    Public Sub BindProductData()
        ProductID = CInt(Request("ProductID"))
        ' ProductID is an Integer, so only digits are joined into the SQL.
        sqlString = "select * from Product where ProductID=" & ProductID
        myConn = New OleDb.OleDbConnection(connStr)
        myCmd = New OleDb.OleDbCommand(sqlString, myConn)
        myCmd.Connection.Open()
        Try
            myDR = myCmd.ExecuteReader()
            If myDR.Read() Then
                Me.DDL_Category.SelectedValue = CStr(myDR("ProductCategoryID"))
                Me.txt_Pro_Name.Text = CStr(myDR("ProductName"))
                Me.txt_Pro_P.Text = CStr(myDR("ProductPrice"))
                Me.txt_Pro_VP.Text = CStr(myDR("ProductVipPrice"))
                Me.txt_Pro_Num.Text = CStr(myDR("ProductNumericID"))
                Me.txt_Pro_Intro.Text = CStr(myDR("ProductContent"))
                Me.txt_Pro_Pic.Text = myDR("ProductPicture").ToString()
            End If
            myDR.Close()
        Finally
            ' Because this is in Finally, the connection closes even when reading a field throws.
            myCmd.Connection.Close()
        End Try
    End Sub

    Public Sub BindProductCategoryData()
        sqlString = "select * from ProductCategory order by ProductCategoryOrder ASC"
        myConn = New OleDb.OleDbConnection(connStr)
        myCmd = New OleDb.OleDbCommand(sqlString, myConn)
        myCmd.Connection.Open()

        ' The reader must stay open until DataBind finishes, so the connection is closed only
        ' afterwards. Item text comes from ProductCategoryName and item values from
        ' ProductCategoryID, in ProductCategoryOrder order.
        Me.DDL_Category.DataSource = myCmd.ExecuteReader()
        Me.DDL_Category.DataTextField = "ProductCategoryName"
        Me.DDL_Category.DataValueField = "ProductCategoryID"
        Me.DDL_Category.DataBind()

        myCmd.Connection.Close()
    End Sub

    Public Sub btn_ProductUpdateAll(ByVal s As Object, ByVal e As EventArgs)
        If chk_UpdateDate.Checked = True Then
            ' When the box is checked, ProductAddDate is also set to the current time. This moves
            ' the product to the top of the management list, which sorts by that date descending.
            sqlString = "Update Product Set ProductName=@ProductName,ProductPrice=@ProductPrice,ProductVipPrice=@ProductVipPrice,ProductNumericID=@ProductNumericID,ProductContent=@ProductCotent,ProductPicture=@ProductPicture,ProductCategoryID=@ProductCategoryID,ProductAddDate=@ProductAddDate where ProductID=" & ProductID
        Else
            sqlString = "Update Product Set ProductName=@ProductName,ProductPrice=@ProductPrice,ProductVipPrice=@ProductVipPrice,ProductNumericID=@ProductNumericID,ProductContent=@ProductCotent,ProductPicture=@ProductPicture,ProductCategoryID=@ProductCategoryID where ProductID=" & ProductID
        End If
        myConn = New OleDb.OleDbConnection(connStr)
        myCmd = New OleDb.OleDbCommand(sqlString, myConn)
        ' OleDb binds parameters by position, not by name. The Add order must therefore follow the
        ' placeholder order in the SQL: name, price, VIP price, numeric ID, content, picture,
        ' category, then date.
        myCmd.Parameters.Add("@ProductName", Me.txt_Pro_Name.Text)
        myCmd.Parameters.Add("@ProductPrice", Me.txt_Pro_P.Text)
        myCmd.Parameters.Add("@ProductVipPrice", Me.txt_Pro_VP.Text)
        myCmd.Parameters.Add("@ProductNumericID", Me.txt_Pro_Num.Text)
        myCmd.Parameters.Add("@ProductContent", Me.txt_Pro_Intro.Text)
        myCmd.Parameters.Add("@ProductPicture", Me.txt_Pro_Pic.Text)
        ' Short.Parse throws if the selected value is empty or not numeric.
        myCmd.Parameters.Add("@ProductCategoryID", Short.Parse(Me.DDL_Category.SelectedValue))
        ' Now.ToString formats the date in the server's current culture.
        myCmd.Parameters.Add("@ProductAddDate", Now.ToString())
        myConn.Open()
        Try
            myCmd.ExecuteNonQuery()
        Finally
            myConn.Close()
        End Try

        ' Writes a standalone confirmation page with a link back to the management list.
        ' Response.End then stops the page, so the form itself is never rendered.
        Response.Write("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">")
        Response.Write("<HTML>")
        Response.Write(vbTab & "<HEAD>")
        Response.Write(vbTab & "    <title>页面管理--更新商品信息</title>")
        Response.Write(vbTab & "    <LINK href=""styles.css"" type=""text/css"" rel=""stylesheet"">")
        Response.Write(vbTab & "</HEAD>")
        Response.Write("<body MS_POSITIONING=""GridLayout"" topmargin=""0"" leftmargin=""10"">")
        Response.Write("添加成功！！<br>")
        Response.Write("<b><a href=""Admin_Product_Manage.aspx"">返回商品管理页面</a></b>")
        Response.Write("</body>")
        Response.Write("</HTML>")
        Response.End()
    End Sub

End Class
