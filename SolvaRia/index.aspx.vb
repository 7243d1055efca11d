''' <summary>
''' Code-behind with no logic of its own: Page_Init calls an empty InitializeComponent, and
''' Page_Load does nothing.
''' </summary>
Public Class Admin_index
    Inherits System.Web.UI.Page

    Private designerPlaceholderDeclaration As Object

#Region " Web Form 设计器生成的代码 "
    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    End Sub
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '在此处放置初始化页的用户代码
        InitializeComponent()
    End Sub
#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置使用代码以初始化页
    End Sub

End Class
