Public Class CustomerHelp
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' 从Request中获取哪个专题
    ''' </summary>
    Dim Topic As String

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Form1 As System.Web.UI.HtmlControls.HtmlForm
    Protected WithEvents phd As System.Web.UI.WebControls.PlaceHolder

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Trim turns a missing Topic into an empty string. That string matches no case, and the
        ' placeholder stays empty.
        Topic = Trim(Request("Topic"))

        ' The match is case sensitive, so any other spelling or an unknown topic also adds no
        ' control.
        Select Case Topic
            Case "HuiKuan"
                ' These paths start at the site root, and each cast throws if the file's control
                ' is not of the named type.
                Dim HuiKuan As HuiKuan = CType(LoadControl("/Usercontrols/CustomerHelp/HuiKuan.ascx"), HuiKuan)
                phd.Controls.Add(HuiKuan)
            Case "LiuCheng"
                Dim LiuCheng As LiuCheng = CType(LoadControl("/Usercontrols/CustomerHelp/LiuCheng.ascx"), LiuCheng)
                phd.Controls.Add(LiuCheng)
            Case "JiaGe"
                Dim JiaGe As JiaGe = CType(LoadControl("/Usercontrols/CustomerHelp/JiaGe.ascx"), JiaGe)
                phd.Controls.Add(JiaGe)
            Case "CaiWu"
                Dim CaiWu As CaiWu = CType(LoadControl("/Usercontrols/CustomerHelp/CaiWu.ascx"), CaiWu)
                phd.Controls.Add(CaiWu)
            Case "DomainHelp"
                Dim DomainHelp As DomainHelp = CType(LoadControl("/Usercontrols/CustomerHelp/DomainHelp.ascx"), DomainHelp)
                phd.Controls.Add(DomainHelp)
            Case "HostHelp"
                Dim HostHelp As HostHelp = CType(LoadControl("/Usercontrols/CustomerHelp/HostHelp.ascx"), HostHelp)
                phd.Controls.Add(HostHelp)
            Case "MailHelp"
                Dim MailHelp As MailHelp = CType(LoadControl("/Usercontrols/CustomerHelp/MailHelp.ascx"), MailHelp)
                phd.Controls.Add(MailHelp)
            Case "ShengJi"
                Dim ShengJi As ShengJi = CType(LoadControl("/Usercontrols/CustomerHelp/ShengJi.ascx"), ShengJi)
                phd.Controls.Add(ShengJi)
        End Select
    End Sub

End Class
