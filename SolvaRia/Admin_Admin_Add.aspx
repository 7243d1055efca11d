<%@ Page Language="vb" AutoEventWireup="false" Codebehind="Admin_Admin_Add.aspx.vb" Inherits="SolvaRia.Admin_Admin_Add" %>
<html>
<head>
	<title>添加管理员</title>
	<link href="styles.css" type="text/css" rel="stylesheet">
</head>
<body>
	<form id="Form1" method="post" runat="server">
		<b>添加管理员</b>
		<table>
			<tr>
				<td>用户名：</td>
				<td><asp:TextBox id="txt_username" runat="server"></asp:TextBox>
					<asp:RequiredFieldValidator id="rfv1" runat="server" ControlToValidate="txt_username" ErrorMessage="请输入用户名">*</asp:RequiredFieldValidator></td>
			</tr>
			<tr>
				<td>密码：</td>
				<td><asp:TextBox id="txt_password" runat="server" TextMode="Password"></asp:TextBox>
					<asp:RequiredFieldValidator id="rfv3" runat="server" ControlToValidate="txt_password" ErrorMessage="请输入密码">*</asp:RequiredFieldValidator></td>
			</tr>
			<tr>
				<td>确认密码：</td>
				<td><asp:TextBox id="txt_passwordcon" runat="server" TextMode="Password"></asp:TextBox>
					<asp:RequiredFieldValidator id="rfv4" runat="server" ControlToValidate="txt_passwordcon" ErrorMessage="请确认密码">*</asp:RequiredFieldValidator>
					<asp:CompareValidator id="cvl1" runat="server" ControlToValidate="txt_passwordcon" ControlToCompare="txt_password" ErrorMessage="两次输入的密码不一致">两次输入的密码不一致</asp:CompareValidator></td>
			</tr>
			<tr>
				<td></td>
				<td><asp:Button id="Button1" runat="server" Text="添加" OnClick="btn_SaveAll"></asp:Button>
					<asp:Button id="Button2" runat="server" Text="重置" CausesValidation="False" OnClientClick="this.form.reset();return false;"></asp:Button></td>
			</tr>
		</table>
	</form>
</body>
</html>
