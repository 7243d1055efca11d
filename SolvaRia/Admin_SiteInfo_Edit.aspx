<%@ Page Language="vb" AutoEventWireup="false" Codebehind="Admin_SiteInfo_Edit.aspx.vb" Inherits="SolvaRia.Admin_SiteInfo_Edit" %>
<html>
<head>
	<title>页面管理--更新网站信息</title>
	<link href="styles.css" type="text/css" rel="stylesheet">
</head>
<body>
	<form id="Form1" method="post" runat="server">
		<b>修改案例网站</b> <a href="Admin_SiteInfo_Manage.aspx">返回案例网站管理</a>
		<table>
			<tr><td>网站名称：</td><td><asp:TextBox id="txt_site_name" runat="server" Columns="40"></asp:TextBox>
				<asp:RequiredFieldValidator id="rfv1" runat="server" ControlToValidate="txt_site_name" ErrorMessage="请输入网站名称">*</asp:RequiredFieldValidator></td></tr>
			<tr><td>网站地址：</td><td><asp:TextBox id="txt_site_url" runat="server" Columns="40"></asp:TextBox>
				<asp:RequiredFieldValidator id="rfv2" runat="server" ControlToValidate="txt_site_url" ErrorMessage="请输入网站地址">*</asp:RequiredFieldValidator></td></tr>
			<tr><td>网站图片：</td><td><asp:TextBox id="txt_site_pic" runat="server" Columns="40"></asp:TextBox>
				<input type="button" value="上传图片" onclick="OpenWin()">
				<asp:RequiredFieldValidator id="rfv3" runat="server" ControlToValidate="txt_site_pic" ErrorMessage="请上传网站图片">*</asp:RequiredFieldValidator></td></tr>
			<tr><td>网站简介：</td><td><asp:TextBox id="txt_site_intro" runat="server" TextMode="MultiLine" Columns="60" Rows="8"></asp:TextBox>
				<asp:RequiredFieldValidator id="rfv4" runat="server" ControlToValidate="txt_site_intro" ErrorMessage="请输入网站简介">*</asp:RequiredFieldValidator></td></tr>
			<tr><td></td><td><asp:Button id="Button1" runat="server" Text="更新" OnClick="btn_updateAll"></asp:Button>
				<asp:Button id="Button2" runat="server" Text="重置" CausesValidation="False"></asp:Button></td></tr>
		</table>
	</form>
</body>
</html>
