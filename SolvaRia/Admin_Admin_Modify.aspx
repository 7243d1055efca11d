<%@ Page Language="vb" AutoEventWireup="false" Codebehind="Admin_Admin_Modify.aspx.vb" Inherits="SolvaRia.Admin_Admin_Modify" %>
<html>
<head>
	<title>修改管理员密码</title>
	<link href="styles.css" type="text/css" rel="stylesheet">
</head>
<body>
	<form id="Form1" method="post" runat="server">
		<b>修改管理员密码</b>
		<asp:Panel id="pnl1" runat="server">
			<table>
				<tr>
					<td>管理员：</td>
					<td><asp:Label id="lbl_username" runat="server"></asp:Label></td>
				</tr>
				<tr>
					<td>新密码：</td>
					<td><asp:TextBox id="txt_password" runat="server" TextMode="Password"></asp:TextBox>
						<asp:RequiredFieldValidator id="rfv1" runat="server" ControlToValidate="txt_password" ErrorMessage="请输入新密码">*</asp:RequiredFieldValidator></td>
				</tr>
				<tr>
					<td>确认密码：</td>
					<td><asp:TextBox id="txt_passwordcon" runat="server" TextMode="Password"></asp:TextBox>
						<asp:RequiredFieldValidator id="rfv2" runat="server" ControlToValidate="txt_passwordcon" ErrorMessage="请确认新密码">*</asp:RequiredFieldValidator>
						<asp:CompareValidator id="cvl1" runat="server" ControlToValidate="txt_passwordcon" ControlToCompare="txt_password" ErrorMessage="两次输入的密码不一致">两次输入的密码不一致</asp:CompareValidator></td>
				</tr>
				<tr>
					<td></td>
					<td><asp:Button id="Button1" runat="server" Text="修改" OnClick="btn_UpdatePassword"></asp:Button>
						<asp:Button id="Button2" runat="server" Text="重置" CausesValidation="False" OnClientClick="this.form.reset();return false;"></asp:Button></td>
				</tr>
			</table>
		</asp:Panel>
		<asp:Panel id="pnl2" runat="server" Visible="False">
			密码修改成功！<a href="Admin_Admin_Manage.aspx">返回管理员列表</a>
		</asp:Panel>
	</form>
</body>
</html>
