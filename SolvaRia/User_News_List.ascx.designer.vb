Option Strict On
Option Explicit On


Partial Public Class Web_News_List

    '''<summary>
    '''DL_NewsList 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''如果进行了修改，请将所有者从字段更改为设计文件。
    '''</remarks>
    Protected WithEvents DL_NewsList As System.Web.UI.WebControls.DataList

End Class
