Imports System.Data.OleDb
''' <summary>
''' Read-only view of one order, joined with the product it refers to.
''' </summary>
Public Class Admin_Order_View
    Inherits System.Web.UI.Page

#Region "Web 窗体设计器生成的代码 "
    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents lbl_ProductOrderID As System.Web.UI.WebControls.Label
    Protected WithEvents lbl_ProductName As System.Web.UI.WebControls.Label
    Protected WithEvents lbl_OrderPersonName As System.Web.UI.WebControls.Label
    Protected WithEvents lbl_OrderPersonEmail As System.Web.UI.WebControls.Label
    Protected WithEvents lbl_OrderPersonOicq As System.Web.UI.WebControls.Label
    Protected WithEvents lbl_OrderPersonCompany As System.Web.UI.WebControls.Label
    Protected WithEvents lbl_OrderPersonDomain As System.Web.UI.WebControls.Label
    Protected WithEvents lbl_OrderPersonTel As System.Web.UI.WebControls.Label
    Protected WithEvents lbl_OrderPersonAddress As System.Web.UI.WebControls.Label
    Protected WithEvents lbl_OrderPersonRemark As System.Web.UI.WebControls.Label
    Protected WithEvents lbl_OrderAddDate As System.Web.UI.WebControls.Label
    Protected WithEvents lbl_ProductVipPrice As System.Web.UI.WebControls.Label

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: Web 窗体设计器需要该方法调用。
        '不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub

#End Region
    Dim sqlString As String
    Dim myConn As OleDbConnection
    Dim myCmd As OleDbCommand
    Dim myDR As OleDbDataReader
    Dim OrderID As Short
    Public connStr As String
    ''' <summary>
    ''' Page_Load and BindProductOrderDetail share these per-request fields, and connStr must be set
    ''' before BindProductOrderDetail reads it. On postback nothing is queried, so the labels keep
    ''' what view state restored.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not IsPostBack Then
            ' The connection string is the dbStr setting followed by the physical path of dbPath,
            ' so dbStr must end where a file path can be appended.
            connStr = System.Configuration.ConfigurationSettings.AppSettings("dbStr") & Server.MapPath(System.Configuration.ConfigurationSettings.AppSettings("dbPath"))
            BindProductOrderDetail()
        End If
    End Sub

    Sub BindProductOrderDetail()
        ' The query-string OrderID is converted to Short. A missing value gives 0, and non-numeric
        ' text throws.
        OrderID = Request("OrderID")
        ' Because OrderID is a Short, its numeric text is joined into the SQL; for example,
        ' OrderID 12 gives "where OrderID=12". The inner join returns no row for an order whose
        ' ProductID has no product, and the labels then stay empty.
        sqlString = "select * from (ProductOrder INNER JOIN Product ON ProductOrder.ProductID=Product.ProductID) where OrderID=" & OrderID
        myConn = New OleDbConnection(connStr)
        myCmd = New OleDbCommand(sqlString, myConn)
        ' The connection is opened before Try, so a failing Open throws without reaching Finally.
        ' Once it is open, Finally closes it even if reading throws.
        myCmd.Connection.Open()
        Try
            myDR = myCmd.ExecuteReader()
            ' Only the first matching row is used, and any further rows are ignored.
            If myDR.Read() Then
                ' ToString turns a DBNull column into an empty string, so a null field shows as a
                ' blank label.
                lbl_ProductOrderID.Text = myDR("ProductOrderID").ToString
                lbl_ProductName.Text = myDR("ProductName").ToString
                lbl_ProductVipPrice.Text = myDR("ProductVipPrice").ToString
                ' Fields entered by the customer are HTML-encoded before display. Product and order fields
                ' above are shown as stored.
                lbl_OrderPersonName.Text = Server.HtmlEncode(myDR("OrderPersonName").ToString)
                lbl_OrderPersonEmail.Text = Server.HtmlEncode(myDR("OrderPersonEmail").ToString)
                lbl_OrderPersonOicq.Text = Server.HtmlEncode(myDR("OrderPersonOICQ").ToString)
                lbl_OrderPersonCompany.Text = Server.HtmlEncode(myDR("OrderPersonCompany").ToString)
                lbl_OrderPersonDomain.Text = Server.HtmlEncode(myDR("OrderPersonDomain").ToString)
                lbl_OrderPersonTel.Text = Server.HtmlEncode(myDR("OrderPersonTel").ToString)
                lbl_OrderPersonAddress.Text = Server.HtmlEncode(myDR("OrderPersonAddress").ToString)
                ' Decoding first keeps a remark that was stored already encoded from showing doubled
                ' entities such as &amp;lt;.
                lbl_OrderPersonRemark.Text = Server.HtmlEncode(Server.HtmlDecode(myDR("OrderPersonRemark").ToString))
                ' The date is shown as ToString formats it, in the server's current culture.
                lbl_OrderAddDate.Text = myDR("OrderAddDate").ToString
            End If
            myDR.Close()
        Finally
            myCmd.Connection.Close()
        End Try
    End Sub
End Class
