<%@ Page Language="vb" AutoEventWireup="false" Codebehind="Admin_User_Edit.aspx.vb" Inherits="SolvaRia.Admin_User_Edit" %>
<html>
<head>
	<title>页面管理--修改用户信息</title>
	<link href="styles.css" type="text/css" rel="stylesheet">
</head>
<body>
	<form id="Form1" method="post" runat="server">
		<b>修改用户信息</b> <a href="Admin_User_Manage.aspx">返回用户管理</a>
		<table>
			<tr><td>用户名：</td><td><asp:TextBox id="txt_username" runat="server"></asp:TextBox></td></tr>
			<tr><td>电子邮件：</td><td><asp:TextBox id="txt_email" runat="server"></asp:TextBox></td></tr>
			<tr><td>性别：</td><td><asp:DropDownList id="ddl_sex" runat="server"></asp:DropDownList></td></tr>
			<tr><td>省市：</td><td><asp:DropDownList id="ddl_city" runat="server"></asp:DropDownList></td></tr>
			<tr><td>邮编：</td><td><asp:TextBox id="txt_code" runat="server"></asp:TextBox></td></tr>
			<tr><td>电话：</td><td><asp:TextBox id="txt_tel" runat="server"></asp:TextBox></td></tr>
			<tr><td>手机：</td><td><asp:TextBox id="txt_mobile" runat="server"></asp:TextBox></td></tr>
			<tr><td>QQ：</td><td><asp:TextBox id="txt_oicq" runat="server"></asp:TextBox></td></tr>
			<tr><td>传真：</td><td><asp:TextBox id="txt_fax" runat="server"></asp:TextBox></td></tr>
			<tr><td>地址：</td><td><asp:TextBox id="txt_address" runat="server" Columns="40"></asp:TextBox></td></tr>
			<tr><td></td><td><asp:Button id="Button1" runat="server" Text="更新" OnClick="btn_UpdateInfo"></asp:Button>
				<asp:Button id="Button2" runat="server" Text="重置" CausesValidation="False" OnClientClick="this.form.reset();return false;"></asp:Button></td></tr>
		</table>
	</form>
</body>
</html>
