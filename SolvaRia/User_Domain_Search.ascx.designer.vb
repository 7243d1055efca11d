Option Strict On
Option Explicit On


Partial Public Class User_Domain_Search

    '''<summary>
    '''txt_domain 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''如果进行了修改，请将所有者从字段更改为设计文件。
    '''</remarks>
    Protected WithEvents txt_domain As System.Web.UI.WebControls.TextBox

    '''<summary>
    '''ibtn_Search 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''如果进行了修改，请将所有者从字段更改为设计文件。
    '''</remarks>
    Protected WithEvents ibtn_Search As System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''pnl1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''如果进行了修改，请将所有者从字段更改为设计文件。
    '''</remarks>
    Protected WithEvents pnl1 As System.Web.UI.WebControls.Panel

    '''<summary>
    '''Pnl2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''如果进行了修改，请将所有者从字段更改为设计文件。
    '''</remarks>
    Protected WithEvents Pnl2 As System.Web.UI.WebControls.Panel

    '''<summary>
    '''lbl_Result 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''如果进行了修改，请将所有者从字段更改为设计文件。
    '''</remarks>
    Protected WithEvents lbl_Result As System.Web.UI.WebControls.Label

    '''<summary>
    '''chklist 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''如果进行了修改，请将所有者从字段更改为设计文件。
    '''</remarks>
    Protected WithEvents chklist As System.Web.UI.WebControls.CheckBoxList

    '''<summary>
    '''lbl_next 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''如果进行了修改，请将所有者从字段更改为设计文件。
    '''</remarks>
    Protected WithEvents lbl_next As System.Web.UI.WebControls.Label

End Class
