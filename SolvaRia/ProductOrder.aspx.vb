' Shows one product's name and VIP price and saves an order for it. On every request Page_Load
' builds connStr, and on the first visit it reads ProductID from the request and calls
' SetProductName, which fills the two labels or hides pnl1. btn_SaveOrder needs a logged-in
' session, reloads the product the same way, and inserts an order row whose ID comes from
' getProductOrderID and RndNum. The panels carry the outcome: pnl1 is the form, pnl2 is shown
' after saving, and pnl3 is shown to visitors who are not logged in.
Imports System.Drawing
Imports System.Web.UI.WebControls
Imports System.Data.OleDb

Public Class ProductOrder
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents txt_oicq As System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_ProductVipPrice As System.Web.UI.WebControls.Label
    Protected WithEvents txt_address As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_domain As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_mobile As System.Web.UI.WebControls.TextBox
    Protected WithEvents Button1 As System.Web.UI.WebControls.Button
    Protected WithEvents txt_tel As System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_ProductName As System.Web.UI.WebControls.Label
    Protected WithEvents Form1 As System.Web.UI.HtmlControls.HtmlForm
    Protected WithEvents rfv2 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents pnl2 As System.Web.UI.WebControls.Panel
    Protected WithEvents Button2 As System.Web.UI.WebControls.Button
    Protected WithEvents pnl1 As System.Web.UI.WebControls.Panel
    Protected WithEvents txt_code As System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv4 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents txt_passwordcon As System.Web.UI.WebControls.TextBox
    Protected WithEvents rev As System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents rfv3 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents txt_email As System.Web.UI.WebControls.TextBox
    Protected WithEvents pnl3 As System.Web.UI.WebControls.Panel
    Protected WithEvents txt_password As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_remark As System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv5 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents rfv1 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents txt_qq As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_company As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_username As System.Web.UI.WebControls.TextBox

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object


    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' A new page object serves each request, so this value is lost on postback, and btn_SaveOrder
    ''' reads it from the request again.
    ''' </summary>
    Private ProductID As Int16
    ''' <summary>
    '''数据库查询参数
    ''' </summary>
    Private sqlString As String
    ''' <summary>
    '''数据库连接字符串
    ''' </summary>
    Public connStr As String
    ''' <summary>
    ''' Both database methods reassign these and close the connection they open, so no connection
    ''' outlives a method call.
    ''' </summary>
    Private myConn As OleDbConnection
    Private myCmd As OleDbCommand
    Private myAdapter As OleDbDataAdapter
    Private myDS As New DataSet
    Private myDR As OleDbDataReader


    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '连接字符串
        connStr = System.Configuration.ConfigurationSettings.AppSettings("dbStr") + Server.MapPath(System.Configuration.ConfigurationSettings.AppSettings("dbPath"))

        If Page.IsPostBack = False Then
            ' Text that is not a number, or a number outside the Int16 range of -32768 to 32767,
            ' makes this conversion throw.
            ProductID = CType(Request("ProductID"), Int16)
            SetProductName()
        End If

    End Sub


    Sub SetProductName()
        ' The value is concatenated into the SQL, but as an Int16 it can only add a signed integer
        ' to the query text.
        sqlString = "SELECT ProductName,ProductVipPrice FROM Product WHERE ProductID=" & ProductID

        myConn = New OleDb.OleDbConnection(connStr)
        ' Open comes before Try, so if Open fails there is no connection for Finally to close.
        myConn.Open()
        Try
            myCmd = New OleDb.OleDbCommand(sqlString, myConn)
            myDR = myCmd.ExecuteReader
            ' A ProductID with no matching row leaves the labels empty and hides the order form.
            If myDR.Read() Then
                ' A DBNull in either column makes this conversion throw.
                Me.lbl_ProductName.Text = CType(myDR("ProductName"), String)
                Me.lbl_ProductVipPrice.Text = CType(myDR("ProductVipPrice"), String)
            Else
                pnl1.Visible = False
            End If

            myDR.Close()
        Finally
            myConn.Close()
        End Try

    End Sub

    Sub btn_SaveOrder(ByVal s As Object, ByVal e As System.EventArgs)

        ' A visitor without a session sees only pnl3, and nothing is queried.
        If Session("UserName") Is Nothing Then
            pnl1.Visible = False
            pnl2.Visible = False
            pnl3.Visible = True
            Exit Sub
        End If

        ProductID = CType(Request("ProductID"), Int16)
        ' This refreshes the labels from the database, so the price saved below is the stored
        ' price at the time of saving, not anything posted back.
        SetProductName()
        ' No order is saved for a product that is not there.
        If Not pnl1.Visible Then Exit Sub

        sqlString = "insert into ProductOrder (ProductOrderID,ProductID,OrderPersonName,OrderPersonEmail,OrderPersonOICQ,OrderPersonCompany,OrderPersonDomain,OrderPersonTel,OrderPersonAddress,OrderPersonRemark,ProductOrderPrice,UserID,IsOrderConformed,OrderAddDate) " & _
         "values (@ProductOrderID,@ProductID,@OrderPersonName,@OrderPersonEmail,@OrderPersonOICQ,@OrderPersonCompany,@OrderPersonDomain,@OrderPersonTel,@OrderPersonAddress,@OrderPersonRemark,@ProductOrderPrice,@UserID,@IsOrderConformed,@OrderAddDate)"
        myConn = New OleDbConnection(connStr)
        myCmd = New OleDbCommand(sqlString, myConn)


        ' OleDbCommand binds parameters by position, not by name, so the order of these Add calls
        ' must match the order of the placeholders in VALUES.
        myCmd.Parameters.Add("@ProductOrderID", getProductOrderID())
        ' This is the raw request text, not the Int16 converted above.
        myCmd.Parameters.Add("@ProductID", Request("ProductID"))
        ' Name, company, domain, phone, address and remark are HTML-encoded before they are
        ' stored. Email and QQ are stored as typed.
        myCmd.Parameters.Add("@OrderPersonName", Server.HtmlEncode(txt_username.Text))
        myCmd.Parameters.Add("@OrderPersonEmail", txt_email.Text)
        myCmd.Parameters.Add("@OrderPersonOICQ", txt_qq.Text)
        myCmd.Parameters.Add("@OrderPersonCompany", Server.HtmlEncode(txt_company.Text))
        myCmd.Parameters.Add("@OrderPersonDomain", Server.HtmlEncode(txt_domain.Text))
        myCmd.Parameters.Add("@OrderPersonTel", Server.HtmlEncode(txt_tel.Text))
        myCmd.Parameters.Add("@OrderPersonAddress", Server.HtmlEncode(txt_address.Text))
        myCmd.Parameters.Add("@OrderPersonRemark", Server.HtmlEncode(txt_remark.Text))
        myCmd.Parameters.Add("@ProductOrderPrice", lbl_ProductVipPrice.Text)
        myCmd.Parameters.Add("@UserID", Session("UserID"))
        myCmd.Parameters.Add("@IsOrderConformed", False)
        ' The date is stored as text in the server's current culture format.
        myCmd.Parameters.Add("@OrderAddDate", Now.ToString)

        myConn.Open()
        Try
            myCmd.ExecuteNonQuery()
        Finally
            myConn.Close()
        End Try



        ' After a successful insert the form is hidden and pnl2 is shown.
        pnl1.Visible = False
        pnl2.Visible = True

    End Sub

    Function getProductOrderID() As String
        Dim myTime As String
        Dim myRnd As String

        ' The parts are joined without zero padding, so the length varies and different times can
        ' match: month 1 day 12 and month 11 day 2 both give "112".
        myTime = Now.Year & Now.Month & Now.Day & Now.Hour & Now.Minute & Now.Second
        ' Six random digits follow the time part to tell apart orders placed in the same second.
        myRnd = CStr(RndNum(6))

        getProductOrderID = myTime & myRnd

    End Function


    '获取随机数
    Function RndNum(ByVal VcodeNum)
        Dim sNumPool As String
        sNumPool = "0,1,2,3,4,5,6,7,8,9"
        Dim aNumPool() As String
        aNumPool = Split(sNumPool, ",") '生成数字池数组
        Dim sNum As String
        sNum = ""
        ' The random bytes come from the cryptographic generator rather than Rnd.
        Dim rng As New System.Security.Cryptography.RNGCryptoServiceProvider
        Dim buf(0) As Byte
        Dim i As Byte
        For i = 1 To VcodeNum
            ' Bytes from 250 to 255 are drawn again, so 0 to 249 spread evenly over the ten
            ' digits, 25 byte values each. For example, byte 137 gives digit 7.
            Do
                rng.GetBytes(buf)
            Loop While buf(0) >= 250
            ' The element at index n is the digit n as text, so this appends one digit.
            sNum = sNum & aNumPool(buf(0) Mod 10)
        Next
        ' The result is returned as a string of digits, so leading zeros are kept.
        RndNum = sNum
    End Function
End Class
