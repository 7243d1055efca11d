Imports System.Data.OleDb
Imports System.Web.Security.FormsAuthentication

Public Class UserRegister
    Inherits System.Web.UI.Page
    Dim sqlString As String
    ''' <summary>
    ''' Holds the MD5 hash computed in SaveAll just before it is bound as the password parameter.
    ''' </summary>
    Dim UserPasswordMD5 As String

    Dim myConn As OleDbConnection
    Dim myCmd As OleDbCommand
    Dim myAdapter As OleDbDataAdapter
    ''' <summary>
    ''' Created once per page instance; KillReName fills its "User" table, and the duplicate check
    ''' reads only row 0 of it.
    ''' </summary>
    Dim myDS As New DataSet()
    Dim myDR As OleDbDataReader
    ''' <summary>
    ''' Set by btn_SaveAll before KillReName and SaveAll run, since both open connections from it.
    ''' </summary>
    Public connStr As String

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Protected WithEvents Button1 As System.Web.UI.WebControls.Button
    Protected WithEvents Button2 As System.Web.UI.WebControls.Button
    Protected WithEvents txt_username As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_password As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_passwordcon As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_email As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_code As System.Web.UI.WebControls.TextBox
    Protected WithEvents ddl_sex As System.Web.UI.WebControls.DropDownList
    Protected WithEvents ddl_city As System.Web.UI.WebControls.DropDownList
    Protected WithEvents txt_tel As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_mobile As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_oicq As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_fax As System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_address As System.Web.UI.WebControls.TextBox
    Protected WithEvents pnl1 As System.Web.UI.WebControls.Panel
    Protected WithEvents pnl2 As System.Web.UI.WebControls.Panel
    Protected WithEvents rfv1 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents rfv2 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents rfv3 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents rfv4 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents cvl1 As System.Web.UI.WebControls.CompareValidator
    Protected WithEvents rfv5 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents rfv6 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents rfv8 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents rev7 As System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents rev1 As System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents rev2 As System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents rfv7 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents rvd As System.Web.UI.WebControls.RangeValidator
    Protected WithEvents rev3 As System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents Form1 As System.Web.UI.HtmlControls.HtmlForm

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '不要使用代码编辑器修改下面的方法。
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' The dropdowns are bound only on the first request; on postback their items survive from view
    ''' state, so SaveAll can still read SelectedValue.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not IsPostBack Then
            ddl_sex.DataSource = NetComOperate.AspNetComOperateClass.getSex
            ddl_sex.DataBind()
            ddl_city.DataSource = NetComOperate.AspNetComOperateClass.getCity
            ddl_city.DataBind()
        End If
        'Put user code to initialize the page here
    End Sub

#Region "END user bussness"

    Sub btn_SaveAll(ByVal s As Object, ByVal e As System.EventArgs)
        ' The connection string is the "dbStr" appSetting followed by the physical path that
        ' Server.MapPath gives for the "dbPath" appSetting.
        connStr = System.Configuration.ConfigurationSettings.AppSettings("dbStr") & Server.MapPath(System.Configuration.ConfigurationSettings.AppSettings("dbPath"))
        ' The name is trimmed and HTML-encoded exactly as SaveAll stores it, so "  a<b " is looked
        ' up and saved as "a&lt;b".
        KillReName(Server.HtmlEncode(Trim(txt_username.Text)))          '判断名字是否被使用（与存入的编码后名字比较）.
        ' The panels switch on every call, whether the name was taken or the row was inserted.
        pnl1.Visible = False
        pnl2.Visible = True          '模板id为2,显示整个信息
    End Sub

    Sub SaveAll()
        ' The raw password is hashed without trimming; the helper returns the MD5 digest as a
        ' 32-character hex string.
        UserPasswordMD5 = HashPasswordForStoringInConfigFile(txt_password.Text, "MD5")
        ' OleDbCommand binds parameters by position, so the Add calls below must follow the order
        ' of this column list.
        sqlString = "insert into [User] (UserName,UserPassword,UserEmail,UserSex,UserCity,UserCode,UserTel,UserMobile,UserQQ,UserFax,UserAddress,UserDateAdd) values (@UserName,@UserPassword,@UserEmail,@UserSex,@UserCity,@UserCode,@UserTel,@UserMobile,@UserQQ,@UserFax,@UserAddress,@UserDateAdd)"
        myConn = New OleDbConnection(connStr)
        myCmd = New OleDbCommand(sqlString, myConn)
        myCmd.Parameters.Add("@UserName", Server.HtmlEncode(Trim(txt_username.Text)))
        myCmd.Parameters.Add("@UserPassword", UserPasswordMD5)
        myCmd.Parameters.Add("@UserEmail", Server.HtmlEncode(txt_email.Text))
        myCmd.Parameters.Add("@UserSex", ddl_sex.SelectedValue)
        myCmd.Parameters.Add("@UserCity", ddl_city.SelectedValue)
        myCmd.Parameters.Add("@UserCode", Server.HtmlEncode(txt_code.Text))
        myCmd.Parameters.Add("@UserTel", Server.HtmlEncode(txt_tel.Text))
        myCmd.Parameters.Add("@UserMobile", Server.HtmlEncode(txt_mobile.Text))
        myCmd.Parameters.Add("@UserQQ", Server.HtmlEncode(txt_oicq.Text))
        myCmd.Parameters.Add("@UserFax", Server.HtmlEncode(txt_fax.Text))
        myCmd.Parameters.Add("@UserAddress", Server.HtmlEncode(txt_address.Text))
        ' The timestamp is stored as text in the server's current culture format.
        myCmd.Parameters.Add("@UserDateAdd", Now.ToString)
        ' Open is outside the Try, so a failed open throws without reaching Close.
        myConn.Open()
        Try
            myCmd.ExecuteNonQuery()
        Finally
            myConn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Uses an exception as its branch: an empty result makes Rows(0) throw
    ''' IndexOutOfRangeException, and only then does SaveAll insert the user.
    ''' </summary>
    Sub KillReName(ByVal RegUserName As String)
        Try
            sqlString = "select UserName from [User] where UserName=?"
            myConn = New OleDbConnection(connStr)
            myAdapter = New OleDbDataAdapter(sqlString, myConn)
            ' The "?" placeholder is matched by position, so the parameter name has no effect on
            ' binding.
            myAdapter.SelectCommand.Parameters.Add("@UserName", RegUserName)

            ' Fill opens and closes the connection itself.
            myAdapter.Fill(myDS, "User")
            ' The value is never used; the read is there only to throw when no matching row
            ' exists.
            Dim RegUserNm As String = myDS.Tables("User").Rows(0).Item("UserName")
            ' Runs only when a row was found: the script alerts and sends the browser back one
            ' page.
            Response.Write("<script LANGUAGE='javascript'>alert('此用户名已经被是使用，请输入其他名字！');history.go(-1);</script>")
        Catch ex As IndexOutOfRangeException
            ' SaveAll runs inside the Catch block, so any exception it throws leaves this method.
            SaveAll()
        End Try
    End Sub

#End Region

End Class
