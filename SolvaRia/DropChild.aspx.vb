Imports System.Data.OleDb
Imports System.Configuration

'作用：返回某大类（ClassID）的小类，按 sc_order 排序，供 AspNetClinetScriptClass.DDL_auto 的脚本读取（SmallClass/Table/sc_name、sc_id）
Public Class DropChild
    Inherits System.Web.UI.Page

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim myConn As New OleDbConnection(ConfigurationSettings.AppSettings("dbStr") & Server.MapPath(ConfigurationSettings.AppSettings("dbPath")))
        ' Only small classes whose bc_id equals the ClassID request value are selected, ordered by
        ' sc_order.
        Dim myAdapter As New OleDbDataAdapter("select sc_id,sc_name from SmallClass where bc_id=@ClassID order by sc_order ASC", myConn)
        myAdapter.SelectCommand.Parameters.Add("@ClassID", Request("ClassID"))
        ' The DataSet name becomes the XML root and "Table" the element for each row, so the
        ' client script reads SmallClass/Table/sc_id and sc_name.
        Dim myDS As New DataSet("SmallClass")
        myAdapter.Fill(myDS, "Table")
        Response.ContentType = "text/xml"
        Response.Write(myDS.GetXml())
        ' The response is ended so that nothing is written after the XML.
        Response.End()
    End Sub

End Class
