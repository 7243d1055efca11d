''' <summary>
''' A user control whose code-behind adds no behavior: besides the designer-generated initialization
''' it has only an empty Page_Load, so any content it renders is declared outside this class.
''' </summary>
Public Class User_Help_Topic_Left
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

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

End Class
