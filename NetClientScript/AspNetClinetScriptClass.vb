''' <summary>
''' Builds small JavaScript snippets and registers them on a Web Forms page so the browser runs
''' them: alerts, confirm prompts that click a named button, focus moves, a field-clearing Reset
''' function and a cascading dropdown loader. Message text passes through JsText before it is placed
''' inside single-quoted JavaScript strings. Control names are inserted as given and addressed as
''' members of the page's first form. Every method is static and needs only the target Page.
''' </summary>
Public Class AspNetClinetScriptClass
    Private Shared Function JsText(ByVal s As String) As String
        If s Is Nothing Then Return ""
        Dim sb As New Text.StringBuilder(s.Length)
        Dim c As Char
        Dim code As Integer
        For Each c In s
            code = AscW(c)
            ' AndAlso binds tighter than OrElse, so the below-128 limit applies only to the
            ' letter-or-digit test.
            If Char.IsLetterOrDigit(c) AndAlso code < 128 OrElse c = " "c OrElse (code > 127 AndAlso code <> &H2028 AndAlso code <> &H2029) Then
                sb.Append(c)
            Else
                sb.Append("\u" & code.ToString("x4"))
            End If
        Next
        Return sb.ToString()
    End Function

    Public Shared Sub Alert(ByVal str_Message As String, ByVal Page As Web.UI.Page) 'str_Message：弹出的提示信息；Page，参数的输入值
        ' Every startup script here uses the empty key, and the page keeps only the first script
        ' registered under a key, so a second call in the same request adds nothing.
        Page.RegisterStartupScript("", "<script>alert('" & JsText(str_Message) & "');</script>")

    End Sub

    '弹出提示后，将焦点移到str_Ctl_Name指定的控件
    Public Shared Sub Alert(ByVal str_Ctl_Name As String, ByVal str_Message As String, ByVal Page As Web.UI.Page)
        Page.RegisterStartupScript("", "<script>alert('" & JsText(str_Message) & "');document.forms(0)." & str_Ctl_Name & ".focus(); document.forms(0)." & str_Ctl_Name & ".select();</script>")

    End Sub

    Public Shared Sub Confirm(ByVal str_Message As String, ByVal btn As String, ByVal Page As Web.UI.Page)
        Page.RegisterStartupScript("", "<script> if (confirm('" & JsText(str_Message) & "')==true){document.forms(0)." & btn & ".click();}" & "</script>")

    End Sub

    Public Shared Sub Confirm(ByVal str_Message As String, ByVal btn_Redirect_Flow As String, ByVal btn_Redirect_Self As String, ByVal Page As Web.UI.Page)
        ' OK clicks the first named button and Cancel clicks the second, so either answer triggers
        ' a button click.
        Page.RegisterStartupScript("", "<script> if (confirm('" & JsText(str_Message) & "')==true){document.forms(0)." & btn_Redirect_Flow & ".click();}else{document.forms(0)." & btn_Redirect_Self & ".click();}</script>")

    End Sub

    Public Shared Sub GetFocus(ByVal str_Ctl_Name As String, ByVal page As Web.UI.Page)
        page.RegisterStartupScript("", "<script>document.forms(0)." & str_Ctl_Name & ".focus(); document.forms(0)." & str_Ctl_Name & ".select();</script>")

    End Sub

    Public Shared Sub DDLGetFocus(ByVal str_Ctl_Name As String, ByVal page As Web.UI.Page)
        ' Unlike GetFocus, this only focuses the control and does not call select.
        page.RegisterStartupScript("", "<script>document.forms(0)." & str_Ctl_Name & ".focus();</script>")
    End Sub

    Public Shared Sub ReSetButton(ByVal str_Ctl_Names As System.Array, ByVal page As Web.UI.Page)
        Dim i As Int32
        Dim str_script As String
        ' Defines a client function Reset that sets each listed field's value to an empty string
        ' and returns true. An empty array gives a function that only returns true.
        str_script = "<script>" & vbCrLf
        str_script = str_script & "function Reset(){" & vbCrLf
        For i = 0 To str_Ctl_Names.Length - 1
            str_script += "document.forms[0]." & str_Ctl_Names(i) & ".value=''" & vbCrLf
        Next
        str_script = str_script & "return(true)" & vbCrLf
        str_script = str_script & "}" & vbCrLf
        str_script = str_script & "</script>" & vbCrLf
        page.RegisterClientScriptBlock("clientScript", str_script)
    End Sub

    '功能：下拉列表的二级结构
    '适用IE版本：5.5以上
    '日期：2006/09/27
    Public Shared Sub DDL_auto(ByVal str_Ctl_Name As String, ByVal page As Web.UI.Page)
        ' Emits a client function load(ClassID) that empties the named dropdown and makes a
        ' synchronous POST to DropChild.aspx with ClassID in the query string. It parses the XML
        ' reply and adds one option per sc_name node, taking the option's value from the sc_id
        ' node at the same index.
        Dim str_script As New Text.StringBuilder("<script>" & vbCrLf)
        str_script.Append("function load(ClassID){           //ClassID为接收传递的大类编" & vbCrLf)
        str_script.Append("var drp2 = document.getElementById('" & str_Ctl_Name & "');" & vbCrLf)
        str_script.Append("function RemoveAll(oElem) {             //清除DropDownList2的所有项" & vbCrLf)
        str_script.Append("var i = 0;" & vbCrLf)
        ' Removes items from the highest index down, so the indices still to be removed stay valid
        ' as items are dropped.
        str_script.Append("for (i = oElem.length; i >= 0; i--){" & vbCrLf)
        str_script.Append("    oElem.options.remove(i);" & vbCrLf)
        str_script.Append("}" & vbCrLf)
        str_script.Append("}" & vbCrLf)
        str_script.Append("RemoveAll(drp2);")
        str_script.Append("var oHttpReq = new ActiveXObject(""MSXML2.XMLHTTP"");" & vbCrLf)
        str_script.Append("var oDoc = new ActiveXObject(""MSXML2.DOMDocument"");" & vbCrLf)
        str_script.Append("oHttpReq.open(""POST"", ""DropChild.aspx?ClassID=""+ClassID, false);         //调用读取小类数据的页面，将大类" & vbCrLf)
        str_script.Append("oHttpReq.send("""");" & vbCrLf)
        str_script.Append("result = oHttpReq.responseText;" & vbCrLf)
        str_script.Append("oDoc.loadXML(result);" & vbCrLf)
        str_script.Append("items1 = oDoc.selectNodes(""//SmallClass/Table/sc_name"");              //读取所有请求大类所属小类的类名" & vbCrLf)
        str_script.Append("items2 = oDoc.selectNodes(""//SmallClass/Table/sc_id"");                   //读取所有请求大类所属小类的编号" & vbCrLf)
        str_script.Append("var itemsLength=items1.length;" & vbCrLf)
        str_script.Append("for(i=0;i<itemsLength;i++)                                                                 //将小类的类名和编号赋予DropDownList2" & vbCrLf)
        str_script.Append("{" & vbCrLf)
        str_script.Append("var newOption = document.createElement(""OPTION"");" & vbCrLf)
        str_script.Append("newOption.text=items1[i].text;" & vbCrLf)
        str_script.Append("newOption.value=items2[i].text;" & vbCrLf)
        str_script.Append("drp2.options.add(newOption);" & vbCrLf)
        str_script.Append("}" & vbCrLf)
        str_script.Append("}" & vbCrLf)
        str_script.Append("</script>")
        page.RegisterClientScriptBlock("autoChangClass", str_script.ToString)
    End Sub
End Class
