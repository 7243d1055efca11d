' Checks whether a typed name is registered under each suffix ticked in a check list, using a
' WHOIS lookup per suffix. On first load the list is filled from getDomain. On the search click,
' each selected suffix is appended to the text box value and resolved to a WHOIS server through
' the configured Access database. The server's reply is then scanned for "no match", and results
' accumulate as HTML lines in one label with the domain HTML-encoded.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Text.RegularExpressions
Imports System.Text
Imports System.Configuration
Imports tyfxgzs

Public Class User_Domain_Search
    Inherits System.Web.UI.UserControl

#Region "Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub

#End Region

#Region "变量定义"


#End Region

#Region "属性定义"

    Public connStr As String 'Access 数据库连接字符串

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Page.IsPostBack = False Then
            chklist.DataSource = Me.getDomain()
            chklist.SelectedIndex = 0
            chklist.DataBind()
        End If
    End Sub

    '域名
    Public Function getDomain() As ArrayList
        ' Fixed suffix list in display order; doResearch appends each selected item's text
        ' verbatim, so every entry keeps its leading dot, e.g. "abc" plus ".com.cn" gives
        ' "abc.com.cn".
        Dim MyDomain As New ArrayList
        MyDomain.Add(".com")
        MyDomain.Add(".net")
        MyDomain.Add(".org")
        MyDomain.Add(".cn")
        MyDomain.Add(".com.cn")
        MyDomain.Add(".org.cn")
        MyDomain.Add(".biz")
        MyDomain.Add(".info")
        Return MyDomain
    End Function

    '作用：域名搜索
    Public Sub doResearch(ByVal s As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ibtn_Search.Click
        pnl1.Visible = False
        Pnl2.Visible = True
        Dim Domain, Site As String
        Dim dns As New dnssearch
        ' The connection string is the configured provider prefix followed by the physical path of
        ' the configured database file, rebuilt on each click.
        connStr = ConfigurationSettings.AppSettings("dbStr") & Server.MapPath(ConfigurationSettings.AppSettings("dbPath"))
        For i As Integer = 0 To chklist.Items.Count - 1
            If chklist.Items(i).Selected = True Then
                Domain = txt_domain.Text + chklist.Items(i).Text
                ' A Nothing result means no WHOIS server was found for this name, so no query is
                ' sent for it.
                Site = dns.dnscs(Domain, connStr)
                If Site Is Nothing Then
                    ' Added to the results already listed for earlier suffixes.
                    Me.lbl_Result.Text &= "无法定位你需要查询域名的WHOIS服务器,请及时更新数据库!<br>"
                Else
                    ' Port 43 is the standard WHOIS port.
                    Dim reply As StringBuilder = dns.dns(Site, Domain, 43)
                    ' Any reply lacking "no match", in any letter case, counts as registered, so
                    ' an empty reply also reports the name as taken.
                    If Regex.IsMatch(reply.ToString(), "no match", RegexOptions.IgnoreCase) = False Then
                        Me.lbl_Result.Text &= "<font color=blue>" & Server.HtmlEncode(Domain) & "</font>已经被注册！！<br>"
                    Else
                        Me.lbl_Result.Text += "<font color=blue>" & Server.HtmlEncode(Domain) & "</font>还未被注册！！<br>"
                    End If
                End If
            End If
        Next
        Me.lbl_next.Text = "<a href="""">继续查询</a>"
    End Sub
    
End Class
