' Signs the user out on every load by clearing the forms-authentication ticket, then redirects to
' Admin_login.aspx, so this page renders nothing itself.
Imports System.Web.Security
Public Class Admin_logout
    Inherits System.Web.UI.Page

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '在此处放置用户代码以初始化页面
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormsAuthentication.SignOut()
        Response.Redirect("Admin_login.aspx")
    End Sub

End Class
