<%@ Page Language="vb" AutoEventWireup="false" Codebehind="Admin_User_Add.aspx.vb" Inherits="SolvaRia.Admin_User_Add" %>
<html>
<head>
	<title>页面管理--添加用户信息</title>
	<link href="styles.css" type="text/css" rel="stylesheet">
</head>
<body>
	<form id="Form1" method="post" runat="server">
		<b>添加用户信息</b>
		<table>
			<tr><td>用户名：</td><td><asp:TextBox id="txt_username" runat="server"></asp:TextBox>
				<asp:RequiredFieldValidator id="rfv1" runat="server" ControlToValidate="txt_username" ErrorMessage="请输入用户名">*</asp:RequiredFieldValidator></td></tr>
			<tr><td>密码：</td><td><asp:TextBox id="txt_password" runat="server" TextMode="Password"></asp:TextBox>
				<asp:RequiredFieldValidator id="rfv2" runat="server" ControlToValidate="txt_password" ErrorMessage="请输入密码">*</asp:RequiredFieldValidator></td></tr>
			<tr><td>确认密码：</td><td><asp:TextBox id="txt_passwordcon" runat="server" TextMode="Password"></asp:TextBox>
				<asp:RequiredFieldValidator id="rfv3" runat="server" ControlToValidate="txt_passwordcon" ErrorMessage="请再次输入密码">*</asp:RequiredFieldValidator>
				<asp:CompareValidator id="cvl1" runat="server" ControlToValidate="txt_passwordcon" ControlToCompare="txt_password" ErrorMessage="两次输入的密码不一致">两次输入的密码不一致</asp:CompareValidator></td></tr>
			<tr><td>电子邮件：</td><td><asp:TextBox id="txt_email" runat="server"></asp:TextBox>
				<asp:RequiredFieldValidator id="rfv4" runat="server" ControlToValidate="txt_email" ErrorMessage="请输入电子邮件">*</asp:RequiredFieldValidator></td></tr>
			<tr><td>性别：</td><td><asp:DropDownList id="ddl_sex" runat="server"></asp:DropDownList></td></tr>
			<tr><td>省市：</td><td><asp:DropDownList id="ddl_city" runat="server"></asp:DropDownList></td></tr>
			<tr><td>邮编：</td><td><asp:TextBox id="txt_code" runat="server"></asp:TextBox>
				<asp:RequiredFieldValidator id="rfv5" runat="server" ControlToValidate="txt_code" ErrorMessage="请输入邮编">*</asp:RequiredFieldValidator></td></tr>
			<tr><td>电话：</td><td><asp:TextBox id="txt_tel" runat="server"></asp:TextBox>
				<asp:RequiredFieldValidator id="rfv6" runat="server" ControlToValidate="txt_tel" ErrorMessage="请输入电话">*</asp:RequiredFieldValidator></td></tr>
			<tr><td>手机：</td><td><asp:TextBox id="txt_mobile" runat="server"></asp:TextBox></td></tr>
			<tr><td>QQ：</td><td><asp:TextBox id="txt_oicq" runat="server"></asp:TextBox>
				<asp:RequiredFieldValidator id="rfv7" runat="server" ControlToValidate="txt_oicq" ErrorMessage="请输入QQ">*</asp:RequiredFieldValidator></td></tr>
			<tr><td>传真：</td><td><asp:TextBox id="txt_fax" runat="server"></asp:TextBox></td></tr>
			<tr><td>地址：</td><td><asp:TextBox id="txt_address" runat="server" Columns="40"></asp:TextBox>
				<asp:RequiredFieldValidator id="rfv8" runat="server" ControlToValidate="txt_address" ErrorMessage="请输入地址">*</asp:RequiredFieldValidator></td></tr>
			<tr><td></td><td><asp:Button id="Button1" runat="server" Text="添加" OnClick="btn_SaveAll"></asp:Button>
				<asp:Button id="Button2" runat="server" Text="重置" CausesValidation="False" OnClientClick="this.form.reset();return false;"></asp:Button></td></tr>
		</table>
	</form>
</body>
</html>
