Option Strict On
Option Explicit On

Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls


Partial Public Class User_Login_Panel

    '''<summary>
    '''txt_username 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''如果进行了修改，请将所有者从字段更改为设计文件。
    '''</remarks>
    Protected WithEvents txt_username As System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txt_password 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''如果进行了修改，请将所有者从字段更改为设计文件。
    '''</remarks>
    Protected WithEvents txt_password As System.Web.UI.WebControls.TextBox

    '''<summary>
    '''img_login 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''如果进行了修改，请将所有者从字段更改为设计文件。
    '''</remarks>
    Protected WithEvents img_login As System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''pnl1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''如果进行了修改，请将所有者从字段更改为设计文件。
    '''</remarks>
    Protected WithEvents pnl1 As System.Web.UI.WebControls.Panel

    '''<summary>
    '''pnl2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''如果进行了修改，请将所有者从字段更改为设计文件。
    '''</remarks>
    Protected WithEvents pnl2 As System.Web.UI.WebControls.Panel

End Class
