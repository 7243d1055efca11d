<%@ Page Language="vb" AutoEventWireup="false" Codebehind="Admin_Note_Edit.aspx.vb" Inherits="SolvaRia.Admin_Note_Edit" %>
<html>
<head>
	<title>页面管理--更新网站公告</title>
	<link href="styles.css" type="text/css" rel="stylesheet">
</head>
<body>
	<form id="Form1" method="post" runat="server">
		<b>修改网站公告</b> <a href="Admin_Note_Manage.aspx">返回公告管理</a>
		<table>
			<tr><td>公告标题：</td><td><asp:TextBox id="txt_note_title" runat="server" Columns="50"></asp:TextBox>
				<asp:RequiredFieldValidator id="rfv1" runat="server" ControlToValidate="txt_note_title" ErrorMessage="请输入公告标题">*</asp:RequiredFieldValidator></td></tr>
			<tr><td>公告内容：</td><td><asp:TextBox id="txt_note_content" runat="server" TextMode="MultiLine" Columns="60" Rows="10"></asp:TextBox>
				<asp:RequiredFieldValidator id="rfv2" runat="server" ControlToValidate="txt_note_content" ErrorMessage="请输入公告内容">*</asp:RequiredFieldValidator></td></tr>
			<tr><td></td><td><asp:Button id="Button1" runat="server" Text="更新" OnClick="btn_updateAll"></asp:Button></td></tr>
		</table>
	</form>
</body>
</html>
