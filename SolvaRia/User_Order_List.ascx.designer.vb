Option Strict On
Option Explicit On


Partial Public Class User_Order_List

    '''<summary>
    '''myDG1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''如果进行了修改，请将所有者从字段更改为设计文件。
    '''</remarks>
    Protected WithEvents myDG1 As System.Web.UI.WebControls.DataGrid

    '''<summary>
    '''pager 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''如果进行了修改，请将所有者从字段更改为设计文件。
    '''</remarks>
    Protected WithEvents pager As Wuqi.Webdiyer.AspNetPager

End Class
