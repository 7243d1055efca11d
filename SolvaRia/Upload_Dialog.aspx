<%@ Page Language="vb" AutoEventWireup="false" %>
<script runat="server">
	' Saves the chosen file into the site folder named by ?rif= and hands its site-relative path
	' back to the page that opened this dialog (window.showModalDialog returns returnValue).
	Sub btn_upload(ByVal s As Object, ByVal e As EventArgs)
		If file1.PostedFile Is Nothing OrElse file1.PostedFile.ContentLength = 0 Then Return
		Dim fileName As String = Request.QueryString("rif") & "/" & System.IO.Path.GetFileName(file1.PostedFile.FileName)
		file1.PostedFile.SaveAs(Server.MapPath(fileName))
		Response.Write("<script>window.returnValue={filename:'" & HttpUtility.JavaScriptStringEncode(fileName) & "'};window.close();</" & "script>")
		Response.End()
	End Sub
</script>
<html>
<head>
	<title>上传图片</title>
	<base target="_self">
	<link href="styles.css" type="text/css" rel="stylesheet">
</head>
<body>
	<form id="Form1" method="post" enctype="multipart/form-data" runat="server">
		<b>上传图片</b><br>
		<input type="file" id="file1" runat="server">
		<asp:Button id="Button1" runat="server" Text="上传" OnClick="btn_upload"></asp:Button>
	</form>
</body>
</html>
