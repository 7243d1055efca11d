Option Strict On
Option Explicit On


Partial Public Class User_Example_List

    '''<summary>
    '''DL_Example 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''如果进行了修改，请将所有者从字段更改为设计文件。
    '''</remarks>
    Protected WithEvents DL_Example As System.Web.UI.WebControls.DataList

End Class
