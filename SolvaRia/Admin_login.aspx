<%@ Page Language="vb" AutoEventWireup="false" Codebehind="login.aspx.vb" Inherits="SolvaRia.Admin_login" %>
<html>
<head>
	<title>后台管理登录</title>
	<link href="styles.css" type="text/css" rel="stylesheet">
</head>
<body>
	<form id="loginForm" method="post" runat="server">
		<div class="box" style="width: 320px; margin: 60px auto;">
			<b>后台管理登录</b>
			<table>
				<tr>
					<td>用户名：</td>
					<td><asp:TextBox id="txt_username" runat="server"></asp:TextBox>
						<asp:RequiredFieldValidator id="rfv1" runat="server" ControlToValidate="txt_username" ErrorMessage="请输入用户名">*</asp:RequiredFieldValidator></td>
				</tr>
				<tr>
					<td>密　码：</td>
					<td><asp:TextBox id="txt_password" runat="server" TextMode="Password"></asp:TextBox>
						<asp:RequiredFieldValidator id="rfv2" runat="server" ControlToValidate="txt_password" ErrorMessage="请输入密码">*</asp:RequiredFieldValidator></td>
				</tr>
				<tr>
					<td>验证码：</td>
					<td><asp:TextBox id="txt_yzm" runat="server" Columns="6"></asp:TextBox>
						<asp:Image id="Image1" runat="server" ImageUrl="code.aspx"></asp:Image>
						<asp:RequiredFieldValidator id="rfv3" runat="server" ControlToValidate="txt_yzm" ErrorMessage="请输入验证码">*</asp:RequiredFieldValidator></td>
				</tr>
				<tr>
					<td></td>
					<td><asp:Button id="Button1" runat="server" Text="登录" OnClick="btn_login"></asp:Button>
						<asp:Button id="Button2" runat="server" Text="重置" CausesValidation="False" UseSubmitBehavior="False"></asp:Button></td>
				</tr>
			</table>
		</div>
	</form>
</body>
</html>
