Option Strict On
Option Explicit On


Partial Public Class Web_News_Content

    '''<summary>
    '''lbl_title_s 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''如果进行了修改，请将所有者从字段更改为设计文件。
    '''</remarks>
    Protected WithEvents lbl_title_s As System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_content 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''如果进行了修改，请将所有者从字段更改为设计文件。
    '''</remarks>
    Protected WithEvents lbl_content As System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_date 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''如果进行了修改，请将所有者从字段更改为设计文件。
    '''</remarks>
    Protected WithEvents lbl_date As System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_title_b 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''如果进行了修改，请将所有者从字段更改为设计文件。
    '''</remarks>
    Protected WithEvents lbl_title_b As System.Web.UI.WebControls.Label

End Class
