Option Strict On
Option Explicit On


Partial Public Class Admin_SiteInfo_Manage

    '''<summary>
    '''DG_site control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DG_site As Global.System.Web.UI.WebControls.DataGrid

    '''<summary>
    '''pager control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pager As Global.Wuqi.Webdiyer.AspNetPager
End Class
