' Shared helpers for ASP.NET pages: an integer check, a byte-length count, an Enter-to-Tab script,
' a DataGrid page adjustment after deletion, title truncation and fixed option lists. The methods
' share no state and need no call order.
Imports Microsoft.VisualBasic
Imports System.Text
Imports System.Web
Imports System.Web.UI.WebControls

Public Class AspNetComOperateClass

    Public Shared Function IsNumberic(ByVal oText As String) As Boolean
        Try
            ' Any text Convert.ToInt32 rejects, such as "12.5" or a value beyond Int32, throws and
            ' gives False.
            Dim number As Integer = Convert.ToInt32(oText)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    '获取字符串byte长度
    Public Shared Function StringLength(ByVal oString As String) As Integer
        ' Encoding.Default is the machine's ANSI code page, so the count can differ from the
        ' character count, e.g. two bytes per Chinese character under a double-byte page.
        Dim bt As Byte() = System.Text.Encoding.Default.GetBytes(oString)
        StringLength = bt.Length
    End Function
    '遇到回车自动转光标到下一个控件
    Public Shared Sub Tab(ByVal webcontrol As WebControl)
        ' The client script rewrites key code 13 (Enter) to 9 (Tab) on keydown.
        webcontrol.Attributes.Add("onkeydown", "if(event.keyCode==13) event.keyCode=9")
    End Sub

    ''删除后自动跳转到上一页DataGrid控件名
    Public Shared Sub jumppage(ByVal dg As DataGrid)

        ' Acts only on the last page, using PageCount from the last bind. For example, PageCount 5
        ' at index 4 moves to index 3 when that page held its only row.
        If dg.CurrentPageIndex = dg.PageCount - 1 Then
            If dg.CurrentPageIndex = 0 Then
                ' With a single page, PageCount - 1 equals the current index 0, so the grid stays
                ' on the first page.
                dg.CurrentPageIndex = dg.PageCount - 1
            Else
                Dim page_index As Integer
                ' A remainder of 1, or a page size of 1, means the last page showed one row, so
                ' that page is now empty.
                If dg.Items.Count Mod dg.PageSize = 1 Or dg.PageSize = 1 Then
                    page_index = 2
                Else
                    page_index = 1
                End If
                dg.CurrentPageIndex = dg.PageCount - page_index
            End If
        End If
    End Sub


    '取前指定字数，汉字
    Public Shared Function CutTitle(ByVal article_Title As String, ByVal articleLen As Short) As String

        ' Len counts characters, not bytes, and gives 0 for Nothing, so Nothing is returned
        ' unchanged.
        If Len(article_Title) <= articleLen Then
            Return article_Title
        Else
            ' For example, "abcdef" with length 3 gives "abc...".
            Return Left(article_Title, articleLen) & "..."
        End If

    End Function
    Public Shared Function getCity() As ArrayList
        Dim city_list As New ArrayList()
        ' The first entry is a placeholder at index 0, and later entries keep the order they were
        ' added in.
        city_list.Add("-请选择-")
        city_list.Add("上海市")
        city_list.Add("北京市")
        city_list.Add("天津市")
        city_list.Add("重庆市")
        city_list.Add("江苏省")
        city_list.Add("浙江省")
        city_list.Add("广东省")
        city_list.Add("辽宁省")
        city_list.Add("海南省")
        city_list.Add("福建省")
        city_list.Add("山东省")
        city_list.Add("四川省")
        city_list.Add("江西省")
        city_list.Add("安徽省")
        city_list.Add("河北省")
        city_list.Add("河南省")
        city_list.Add("湖南省")
        city_list.Add("山西省")
        city_list.Add("黑龙江省")
        city_list.Add("吉林省")
        city_list.Add("广西省")
        city_list.Add("湖北省")
        city_list.Add("陕西省")
        city_list.Add("云南省")
        city_list.Add("贵州省")
        city_list.Add("甘肃省")
        city_list.Add("内蒙古")
        city_list.Add("宁夏省")
        city_list.Add("西藏省")
        city_list.Add("新疆省")
        city_list.Add("青海省")
        city_list.Add("香港")
        city_list.Add("澳门")
        city_list.Add("台湾")
        city_list.Add("国外")
        getCity = city_list
    End Function
    Public Shared Function getSex() As ArrayList
        Dim sex_list As New ArrayList()
        sex_list.Add("男")
        sex_list.Add("女")
        getSex = sex_list
    End Function
End Class
