' Maintains product categories shown in the myDG1 grid: BindData lists them by
' ProductCategoryOrder, and the grid command handlers switch a row into edit mode, save a new name
' and order, cancel, or delete a row after a browser confirmation. btn_addbigclass adds a category
' after rejecting an empty name or a name ReturnSameClassName finds already stored, taking its
' order from OperatorMyClass.getCurrentOrder. Each handler opens its own connection from connStr,
' which Page_Load builds before any handler runs, and every change ends by rebinding or
' redirecting so the grid shows current rows.
Imports System.Data.OleDb
Imports System.Web.UI.WebControls
Imports SolvaRia.Admin_class
Public Class Admin_Product_Category
    Inherits System.Web.UI.Page

#Region "Web 窗体设计器生成的代码 "
    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents myDG1 As System.Web.UI.WebControls.DataGrid
    Protected WithEvents txt_bigclass As System.Web.UI.WebControls.TextBox
    Protected WithEvents Button2 As System.Web.UI.WebControls.Button
    Protected WithEvents myPL1 As System.Web.UI.WebControls.Panel
    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object
    Dim myConn As OleDbConnection
    Dim myCmd As OleDbCommand
    Dim myDS As DataSet
    Dim myAdapter As OleDbDataAdapter
    Dim myDR As OleDbDataReader
    Dim sqlstring As String
    Public connStr As String
    Dim H_BigCategoryID As Short

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: Web 窗体设计器需要该方法调用。
        '不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        connStr = System.Configuration.ConfigurationSettings.AppSettings("dbStr") & Server.MapPath(System.Configuration.ConfigurationSettings.AppSettings("dbPath"))
        If Not IsPostBack Then
            BindData()
        End If
    End Sub

    ''' <summary>
    ''' The connection is closed only after DataBind, because the grid reads the data reader while
    ''' binding.
    ''' </summary>
    Sub BindData()
        sqlstring = "select * from ProductCategory order by ProductCategoryOrder ASC"
        myConn = New OleDbConnection(connStr)
        myConn.Open()
        myCmd = New OleDbCommand(sqlstring, myConn)
        myDG1.DataSource = myCmd.ExecuteReader()
        myDG1.DataBind()
        myConn.Close()
    End Sub

    '编辑大类
    Sub editClass(ByVal s As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs)
        ' Setting the clicked row's index and rebinding makes the grid render that row with its
        ' edit controls.
        myDG1.EditItemIndex = e.Item.ItemIndex
        BindData()
    End Sub

    '取消编辑大类
    Sub cancelEdit(ByVal s As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs)
        ' An index of -1 means no row is in edit mode.
        myDG1.EditItemIndex = -1
        BindData()
    End Sub

    '更新大类
    Sub updateClass(ByVal s As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs)
        If IsValid Then
            ' The text boxes are looked up by ID inside the row being edited; they exist only
            ' while that row is in edit mode.
            Dim myBigClassName As TextBox = e.Item.FindControl("BigClassName")
            Dim myBigClassOrder As TextBox = e.Item.FindControl("BigClassOrder")
            myConn = New OleDbConnection(connStr)
            sqlstring = "Update ProductCategory Set ProductCategoryName=@ProductCategoryName,ProductCategoryOrder=@ProductCategoryOrder where ProductCategoryID=@ProductCategoryID"
            myCmd = New OleDbCommand(sqlstring, myConn)
            myCmd.Parameters.Add(New OleDbParameter("@ProductCategoryName", OleDbType.VarChar, 50))
            myCmd.Parameters("@ProductCategoryName").Value = myBigClassName.Text
            myCmd.Parameters.Add(New OleDbParameter("@ProductCategoryOrder", OleDbType.Integer))
            ' CInt raises an error if the order text is not numeric, so nothing is saved in that
            ' case.
            myCmd.Parameters("@ProductCategoryOrder").Value = CInt(myBigClassOrder.Text)
            myCmd.Parameters.Add(New OleDbParameter("@ProductCategoryID", OleDbType.Integer))
            ' The key comes from DataKeys at the edited row's index; with positional OleDb binding
            ' it fills the WHERE placeholder because it is added last.
            myCmd.Parameters("@ProductCategoryID").Value = myDG1.DataKeys(e.Item.ItemIndex)
            myConn.Open()
            myCmd.ExecuteNonQuery()
            myConn.Close()
            ' Leaving edit mode before rebinding shows the saved row in normal display form.
            myDG1.EditItemIndex = -1
            BindData()
        End If
    End Sub

    Sub myDG1ItemDataBound(ByVal s As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs)
        If e.Item.ItemType <> ListItemType.Header And e.Item.ItemType <> ListItemType.Footer Then
            ' Expects the fifth column to hold the delete link as its second child control; a
            ' different column layout makes this cast fail.
            Dim lbDel As LinkButton = CType(e.Item.Cells(4).Controls(1), LinkButton)
            ' If the user declines the prompt, the handler returns false and the delete postback
            ' is not sent.
            lbDel.Attributes.Add("onclick", "Javascript:return confirm('你确定要删除吗?');")
        End If
    End Sub

    '删除大类
    Sub deleteClass(ByVal a As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs)
        sqlstring = "Delete from ProductCategory where ProductCategoryID=@ProductCategoryID"
        myConn = New OleDbConnection(connStr)
        myConn.Open()
        myCmd = New OleDbCommand(sqlstring, myConn)
        ' The parameter name differs from the placeholder in the SQL, but OleDb fills placeholders
        ' by position, so this single parameter supplies the ID.
        myCmd.Parameters.Add(New OleDbParameter("@ProductCategory", OleDbType.Integer))
        myCmd.Parameters("@ProductCategory").Value = CInt(e.CommandArgument)
        myCmd.ExecuteNonQuery()
        myConn.Close()
        myDG1.EditItemIndex = -1
        BindData()
    End Sub

    '插入大类
    Sub btn_addbigclass(ByVal s As Object, ByVal e As System.EventArgs)
        ' Only an exactly empty box is caught here; the alert script is written and the browser
        ' goes back one page.
        If txt_bigclass.Text = "" Then
            Response.Write("<script LANGUAGE='javascript'>alert('类别名称不能为空！！');history.go(-1);</script>")
        ElseIf IsValid Then
            ' A non-empty result means a row with that trimmed name already exists, e.g. entering
            ' "Books" when "Books" is stored.
            If ReturnSameClassName(Trim(txt_bigclass.Text), "ProductCategory", "ProductCategoryName") <> "" Then
                Response.Write("<script LANGUAGE='javascript'>alert('名称已经存在！！');history.go(-1);</script>")
            Else
                Dim order As Integer = OperatorMyClass.getCurrentOrder("ProductCategory", connStr)
                sqlstring = "insert into ProductCategory (ProductCategoryName,ProductCategoryOrder) values (@ProductCategoryName,@ProductCategoryOrder)"
                myConn = New OleDbConnection(connStr)
                myConn.Open()
                myCmd = New OleDbCommand(sqlstring, myConn)
                myCmd.Parameters.Add("@ProductCategoryName", Trim(txt_bigclass.Text))
                myCmd.Parameters.Add("@ProductCategoryOrder", order)
                myCmd.ExecuteNonQuery()
                myConn.Close()
                ' Redirecting reloads the page with a fresh list, so refreshing the browser does
                ' not post the insert again.
                Response.Redirect("Admin_Product_Category.aspx")
            End If
        End If
    End Sub

    '判断是否存在同名的类别
    Public Function ReturnSameClassName(ByVal myClassname As String, ByVal myTB As String, ByVal myName As String) As String
        Try
            ' Table and column names are placed into the SQL text because parameters can carry
            ' only values; only the compared name is passed as a parameter.
            sqlstring = "select " & myName & " from " & myTB & " where " & myName & "=@ClassName"
            myConn = New OleDbConnection(connStr)
            myConn.Open()
            myCmd = New OleDbCommand(sqlstring, myConn)
            myCmd.Parameters.Add("@ClassName", myClassname)
            myDR = myCmd.ExecuteReader
            ' Only the first matching row is read; its column value is returned as the existing
            ' name.
            If myDR.Read() Then
                Return myDR(myName)
            End If
            ' An empty string tells the caller no row with that name was found.
            Return ""

        Catch ex As OleDbException
            ' A database error is not a "no match": it is passed on, and nothing is inserted.
            Throw
        Finally
            ' This runs on a normal return and on a rethrow, so the connection is closed either
            ' way.
            myConn.Close()
        End Try
    End Function

End Class
