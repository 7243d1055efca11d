' Manages a two-level category tree in an OleDb database: BigClass rows and their SmallClass
' children. Page_Load builds the connection string and binds myDG1 only on the first load.
' Choosing a category stores its bc_id in Session under "mybigclassID", shows the subcategory
' panels and binds myDG2 for it. Every later SmallClass handler reads that id back from Session.
' Grid handlers change EditItemIndex or a row and then rebind. The add buttons reject duplicate
' names and redirect back here.
Imports System.Data.OleDb
Imports System.Web.UI.WebControls
Public Class Admin_manage_class
    Inherits System.Web.UI.Page

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents myDG1 As System.Web.UI.WebControls.DataGrid
    Protected WithEvents smallCP As System.Web.UI.WebControls.Panel
    Protected WithEvents lb1 As System.Web.UI.WebControls.LinkButton
    Protected WithEvents lb2 As System.Web.UI.WebControls.LinkButton
    Protected WithEvents lb3 As System.Web.UI.WebControls.LinkButton
    Protected WithEvents lb4 As System.Web.UI.WebControls.LinkButton
    Protected WithEvents lb5 As System.Web.UI.WebControls.LinkButton
    Protected WithEvents lb6 As System.Web.UI.WebControls.LinkButton
    Protected WithEvents myDG2 As System.Web.UI.WebControls.DataGrid
    Protected WithEvents myPL2 As System.Web.UI.WebControls.Panel
    Protected WithEvents Button1 As System.Web.UI.WebControls.Button
    Protected WithEvents txt_smallclass As System.Web.UI.WebControls.TextBox
    Protected WithEvents RequiredFieldValidator3 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents myPL1 As System.Web.UI.WebControls.Panel
    Protected WithEvents txt_bigclass As System.Web.UI.WebControls.TextBox
    Protected WithEvents Button2 As System.Web.UI.WebControls.Button
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '在此处放置用户代码以初始化页面
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' A new page instance serves each request, so these shared fields never survive a postback;
    ''' the chosen category id is kept in Session instead.
    ''' </summary>
    Dim myConn As OleDbConnection
    Dim myCmd As OleDbCommand
    Dim myDS As DataSet
    Dim myAdapter As OleDbDataAdapter
    Dim myDR As OleDbDataReader
    Dim sqlstring As String
    Public connStr As String

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        connStr = System.Configuration.ConfigurationSettings.AppSettings("dbStr") & Server.MapPath(System.Configuration.ConfigurationSettings.AppSettings("dbPath"))
        ' Binding only on the first load lets view state carry the grid's rows across postbacks.
        ' Each handler rebinds after it changes something.
        If Not IsPostBack Then
            BindData()
        End If
    End Sub

    ''' <summary>
    ''' Binds myDG1 straight to a forward-only data reader, so DataBind must finish before the
    ''' connection is closed; swapping the two leaves nothing to read.
    ''' </summary>
    Sub BindData()
        sqlstring = "select * from BigClass order by bc_order ASC"
        myConn = New OleDbConnection(connStr)
        myConn.Open()
        myCmd = New OleDbCommand(sqlstring, myConn)
        myDG1.DataSource = myCmd.ExecuteReader()
        myDG1.DataBind()
        myConn.Close()
    End Sub

    Sub BindSmallClassData(ByVal ID As Integer)
        ' ID is an Integer and is concatenated as digits, so ID 7 gives "where bc_id=7".
        sqlstring = "select * from SmallClass where bc_id=" & ID & " order by sc_order ASC"
        myConn = New OleDbConnection(connStr)
        myConn.Open()
        myCmd = New OleDbCommand(sqlstring, myConn)
        myDG2.DataSource = myCmd.ExecuteReader()
        myDG2.DataBind()
        myConn.Close()
    End Sub

    ''' <summary>
    ''' The clicked row enters edit mode: the third row gives EditItemIndex 2. The subcategory
    ''' panels are hidden, and the grid is rebound so the edit row renders.
    ''' </summary>
    Sub editClass(ByVal s As Object, ByVal e As DataGridCommandEventArgs)
        myDG1.EditItemIndex = e.Item.ItemIndex
        smallCP.Visible = False
        myPL2.Visible = False
        BindData()
    End Sub
    Sub cancelEdit(ByVal s As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs)
        myDG1.EditItemIndex = -1
        BindData()
    End Sub
    ''' <summary>
    ''' Runs only when the page validators pass. If the order text is not numeric, CInt throws
    ''' before the connection opens, so nothing is updated.
    ''' </summary>
    Sub updateClass(ByVal s As Object, ByVal e As DataGridCommandEventArgs)
        If IsValid Then
            Dim myBigClassName As TextBox = e.Item.FindControl("BigClassName")
            Dim myBigClassOrder As TextBox = e.Item.FindControl("BigClassOrder")

            myConn = New OleDbConnection(connStr)
            sqlstring = "Update BigClass Set bc_name=@bc_name,bc_order=@bc_order where bc_id=@bc_id"
            myCmd = New OleDbCommand(sqlstring, myConn)
            ' OleDb matches these parameters by position, so they are added in placeholder order.
            myCmd.Parameters.Add(New OleDbParameter("@bc_name", OleDbType.VarChar, 50))
            myCmd.Parameters("@bc_name").Value = myBigClassName.Text
            myCmd.Parameters.Add(New OleDbParameter("@bc_order", OleDbType.Integer))
            myCmd.Parameters("@bc_order").Value = CInt(myBigClassOrder.Text)
            myCmd.Parameters.Add(New OleDbParameter("@bc_id", OleDbType.Integer))
            ' DataKeys holds one key per row in display order, so the row's ItemIndex selects its
            ' bc_id. This needs DataKeyField set on the grid.
            myCmd.Parameters("@bc_id").Value = myDG1.DataKeys(e.Item.ItemIndex)

            myConn.Open()
            myCmd.ExecuteNonQuery()
            myConn.Close()
            myDG1.EditItemIndex = -1
            BindData()
        End If
    End Sub
    ''' <summary>
    ''' Every row that is not a header or footer must have a LinkButton as the second control of its
    ''' fifth cell, or CType throws.
    ''' </summary>
    Sub myDG1ItemDataBound(ByVal s As Object, ByVal e As DataGridItemEventArgs)
        If e.Item.ItemType <> ListItemType.Header And e.Item.ItemType <> ListItemType.Footer Then
            Dim lbDel As LinkButton = CType(e.Item.Cells(4).Controls(1), LinkButton)
            ' When confirm returns false, the link's postback is cancelled, so a delete runs only
            ' after the user agrees.
            lbDel.Attributes.Add("onclick", "Javascript:return confirm('你确定要删除吗?');")
        End If
    End Sub
    ''' <summary>
    ''' Deletes by the id in CommandArgument, then rebinds and hides the subcategory panels, which
    ''' may have been showing children of the removed category.
    ''' </summary>
    Sub deleteClass(ByVal a As Object, ByVal e As DataGridCommandEventArgs)
        sqlstring = "Delete from BigClass where bc_id=@bc_id"
        myConn = New OleDbConnection(connStr)
        myConn.Open()
        myCmd = New OleDbCommand(sqlstring, myConn)
        myCmd.Parameters.Add(New OleDbParameter("@bc_id", OleDbType.Integer))
        myCmd.Parameters("@bc_id").Value = CInt(e.CommandArgument)
        myCmd.ExecuteNonQuery()
        myConn.Close()
        myDG1.EditItemIndex = -1
        BindData()
        smallCP.Visible = False
        myPL2.Visible = False
    End Sub

    Sub ShowSmallClass(ByVal s As Object, ByVal e As DataGridCommandEventArgs)
        ' Edit, Cancel and Update do nothing here. Any other command counts as choosing a
        ' category, and its CommandArgument must convert to an integer bc_id.
        If e.CommandName = "Edit" Or e.CommandName = "Cancel" Or e.CommandName = "Update" Then

        Else
            smallCP.Visible = True
            myPL2.Visible = True
            ' Every SmallClass handler reads the category id from this Session entry, so this step
            ' must come first.
            Session.Item("mybigclassID") = e.CommandArgument
            BindSmallClassData(CInt(e.CommandArgument))
        End If

    End Sub

    Sub btn_addbigclass(ByVal s As Object, ByVal e As System.EventArgs)
        ' This check runs before validation. It writes an alert script ahead of the page output,
        ' and history.go(-1) then sends the browser back.
        If txt_bigclass.Text = "" Then
            Response.Write("<script LANGUAGE='javascript'>alert('类别名称不能为空！！');history.go(-1);</script>")
            Exit Sub
        End If
        If IsValid Then
            ' A non-empty result means the trimmed name already exists.
            If ReturnSameClassName(Trim(txt_bigclass.Text), "BigClass", "bc_name") <> "" Then
                Response.Write("<script LANGUAGE='javascript'>alert('名称已经存在！！');history.go(-1);</script>")
                Exit Sub
            End If
            Dim order As Integer = Admin_class.OperatorMyClass.getCurrentOrder("BigClass", connStr)
            sqlstring = "insert into BigClass (bc_name,bc_order) values (@bc_name,@bc_order)"
            myConn = New OleDbConnection(connStr)
            myConn.Open()
            myCmd = New OleDbCommand(sqlstring, myConn)
            myCmd.Parameters.Add("@bc_name", Trim(txt_bigclass.Text))
            myCmd.Parameters.Add(New OleDbParameter("@bc_order", OleDbType.Integer))
            myCmd.Parameters("@bc_order").Value = order
            myCmd.ExecuteNonQuery()
            myConn.Close()
            ' The redirect turns the postback into a fresh GET. Page_Load then rebinds myDG1 with
            ' the new row, and refreshing the browser cannot repeat the insert.
            Response.Redirect("Admin_manage_class.aspx")
        End If
    End Sub

    ''' <summary>
    ''' Uses the same empty, validation and duplicate steps as btn_addbigclass. The duplicate test
    ''' searches all SmallClass rows, not only those of the chosen category.
    ''' </summary>
    Sub btn_addsmallclass(ByVal s As Object, ByVal e As System.EventArgs)
        If txt_smallclass.Text = "" Then
            Response.Write("<script LANGUAGE='javascript'>alert('类别名称不能为空！！');history.go(-1);</script>")
            Exit Sub
        End If
        If IsValid Then
            If ReturnSameClassName(Trim(txt_smallclass.Text), "SmallClass", "sc_name") <> "" Then
                Response.Write("<script LANGUAGE='javascript'>alert('名称已经存在！！');history.go(-1);</script>")
                Exit Sub
            End If
            Dim order As Integer = Admin_class.OperatorMyClass.getCurrentOrder("SmallClass", connStr, "bc_id", CStr(Session.Item("mybigclassID")))
            sqlstring = "insert into SmallClass (sc_name,bc_id,sc_order) values (@sc_name,@bc_id,@sc_order)"
            myConn = New OleDbConnection(connStr)
            myConn.Open()
            myCmd = New OleDbCommand(sqlstring, myConn)
            myCmd.Parameters.Add("@sc_name", Trim(txt_smallclass.Text))
            myCmd.Parameters.Add(New OleDbParameter("@bc_id", OleDbType.Integer))
            myCmd.Parameters("@bc_id").Value = CInt(Session.Item("mybigclassID"))
            myCmd.Parameters.Add(New OleDbParameter("@sc_order", OleDbType.Integer))
            myCmd.Parameters("@sc_order").Value = order
            myCmd.ExecuteNonQuery()
            myConn.Close()
            Response.Redirect("Admin_manage_class.aspx")
        End If
    End Sub


    Function ReturnSameClassName(ByVal myClassname As String, ByVal myTB As String, ByVal myName As String) As String
        Try
            sqlstring = "select " & myName & " from " & myTB & " where " & myName & "=@myClassname"
            myConn = New OleDbConnection(connStr)
            myConn.Open()
            myCmd = New OleDbCommand(sqlstring, myConn)
            myCmd.Parameters.Add("@myClassname", myClassname)
            myDR = myCmd.ExecuteReader()
            If Not myDR.Read() Then
                Return ""
            End If
            Return CStr(myDR.Item(myName))
        Catch myErr As System.Data.OleDb.OleDbException
            ' The error is rethrown unchanged. Finally still closes the connection, including
            ' after a Return from inside Try.
            Throw
        Finally
            myConn.Close()
        End Try
    End Function

    Sub editsmallClass(ByVal s As Object, ByVal e As DataGridCommandEventArgs)
        myDG2.EditItemIndex = e.Item.ItemIndex
        BindSmallClassData(CInt(Session.Item("mybigclassID")))
    End Sub
    Sub cancelsmallEdit(ByVal s As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs)
        myDG2.EditItemIndex = -1
        BindSmallClassData(CInt(Session.Item("mybigclassID")))
    End Sub
    ''' <summary>
    ''' Works like updateClass, but reads the SmallClassName and SmallClassOrder boxes, takes sc_id
    ''' from myDG2's DataKeys and rebinds for the category in Session.
    ''' </summary>
    Sub updatesmallClass(ByVal s As Object, ByVal e As DataGridCommandEventArgs)
        If IsValid Then
            Dim mySmallClassName As TextBox = e.Item.FindControl("SmallClassName")
            Dim mySmallClassOrder As TextBox = e.Item.FindControl("SmallClassOrder")

            myConn = New OleDbConnection(connStr)
            sqlstring = "Update SmallClass Set sc_name=@sc_name,sc_order=@sc_order where sc_id=@sc_id"
            myCmd = New OleDbCommand(sqlstring, myConn)
            myCmd.Parameters.Add(New OleDbParameter("@sc_name", OleDbType.VarChar, 50))
            myCmd.Parameters("@sc_name").Value = mySmallClassName.Text
            myCmd.Parameters.Add(New OleDbParameter("@sc_order", OleDbType.Integer))
            myCmd.Parameters("@sc_order").Value = CInt(mySmallClassOrder.Text)
            myCmd.Parameters.Add(New OleDbParameter("@sc_id", OleDbType.Integer))
            myCmd.Parameters("@sc_id").Value = myDG2.DataKeys(e.Item.ItemIndex)

            myConn.Open()
            myCmd.ExecuteNonQuery()
            myConn.Close()
            myDG2.EditItemIndex = -1
            BindSmallClassData(CInt(Session.Item("mybigclassID")))
        End If
    End Sub
    ''' <summary>
    ''' Adds the same delete confirmation as myDG1ItemDataBound, with the same fifth-cell LinkButton
    ''' rule.
    ''' </summary>
    Sub myDG2ItemDataBound(ByVal s As Object, ByVal e As DataGridItemEventArgs)
        If e.Item.ItemType <> ListItemType.Header And e.Item.ItemType <> ListItemType.Footer Then
            Dim lbDel As LinkButton = CType(e.Item.Cells(4).Controls(1), LinkButton)
            lbDel.Attributes.Add("onclick", "Javascript:return confirm('你确定要删除吗?');")
        End If
    End Sub
    Sub deletesmallClass(ByVal s As Object, ByVal e As DataGridCommandEventArgs)
        sqlstring = "Delete from SmallClass where sc_id=@sc_id"
        myConn = New OleDbConnection(connStr)
        myConn.Open()
        myCmd = New OleDbCommand(sqlstring, myConn)
        myCmd.Parameters.Add(New OleDbParameter("@sc_id", OleDbType.Integer))
        myCmd.Parameters("@sc_id").Value = CInt(e.CommandArgument)
        myCmd.ExecuteNonQuery()
        myConn.Close()
        myDG2.EditItemIndex = -1
        BindSmallClassData(CInt(Session.Item("mybigclassID")))
    End Sub
End Class
