Imports System.Data.OleDb
Imports System.Configuration

''' <summary>
''' Search bar for the article list: it only re-raises its button's Click, and the page then reads
''' SelectedClassValue and artileTitle to filter.
''' </summary>
Public Class Admin_article_search
    Inherits System.Web.UI.UserControl

    Protected WithEvents txt_title As System.Web.UI.WebControls.TextBox
    Protected WithEvents ddl_bigclass As System.Web.UI.WebControls.DropDownList
    Protected WithEvents btn_search As System.Web.UI.WebControls.Button

    '点击搜索按钮时引发
    Public Event Click As EventHandler

    '选中的大类编号，-1 为全部大类
    Public ReadOnly Property SelectedClassValue() As Integer
        Get
            ' CInt throws unless the selected value is numeric text.
            Return CInt(ddl_bigclass.SelectedValue)
        End Get
    End Property

    '输入的标题关键字
    Public ReadOnly Property artileTitle() As String
        Get
            Return txt_title.Text
        End Get
    End Property

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not IsPostBack Then
            ' The dbPath file path is appended straight after dbStr, so dbStr must end where the
            ' file path belongs.
            Dim myConn As New OleDbConnection(ConfigurationSettings.AppSettings("dbStr") & Server.MapPath(ConfigurationSettings.AppSettings("dbPath")))
            myConn.Open()
            ' The list is loaded only on the first request, and view state keeps both the items
            ' and the user's choice on postbacks.
            ddl_bigclass.DataSource = New OleDbCommand("select bc_id,bc_name from BigClass order by bc_order ASC", myConn).ExecuteReader()
            ddl_bigclass.DataBind()
            myConn.Close()
            ' This runs after DataBind because binding clears items added before it. At index 0,
            ' the -1 entry is selected by default.
            ddl_bigclass.Items.Insert(0, New ListItem("全部大类", "-1"))
        End If
    End Sub

    Private Sub btn_search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_search.Click
        ' The button's event args are passed on unchanged, and filtering is left to the page.
        RaiseEvent Click(Me, e)
    End Sub

End Class
