Option Strict On
Option Explicit On

Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls


Partial Public Class User_Control_panel

    '''<summary>
    '''lk_logout 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''如果进行了修改，请将所有者从字段更改为设计文件。
    '''</remarks>
    Protected WithEvents lk_logout As System.Web.UI.WebControls.LinkButton

End Class
