<%@ Page Language="vb" AutoEventWireup="false" Codebehind="UserRegister.aspx.vb" Inherits="SolvaRia.UserRegister" %>
<%@ Register TagPrefix="uc1" TagName="Default_Web_Head" Src="Default_Web_Head.ascx" %>
<html>
<head>
	<title>用户注册</title>
	<link href="styles.css" type="text/css" rel="stylesheet">
</head>
<body>
	<form id="Form1" method="post" runat="server">
		<uc1:Default_Web_Head id="Default_Web_Head1" runat="server"></uc1:Default_Web_Head>
		<div class="box">
			<b>用户注册</b>
			<asp:Panel id="pnl1" runat="server">
				<table>
					<tr><td>用户名：</td><td><asp:TextBox id="txt_username" runat="server"></asp:TextBox>
						<asp:RequiredFieldValidator id="rfv1" runat="server" ControlToValidate="txt_username" ErrorMessage="请输入用户名">*</asp:RequiredFieldValidator></td></tr>
					<tr><td>密码：</td><td><asp:TextBox id="txt_password" runat="server" TextMode="Password"></asp:TextBox>
						<asp:RequiredFieldValidator id="rfv2" runat="server" ControlToValidate="txt_password" ErrorMessage="请输入密码">*</asp:RequiredFieldValidator></td></tr>
					<tr><td>确认密码：</td><td><asp:TextBox id="txt_passwordcon" runat="server" TextMode="Password"></asp:TextBox>
						<asp:RequiredFieldValidator id="rfv3" runat="server" ControlToValidate="txt_passwordcon" ErrorMessage="请确认密码">*</asp:RequiredFieldValidator>
						<asp:CompareValidator id="cvl1" runat="server" ControlToValidate="txt_passwordcon" ControlToCompare="txt_password" ErrorMessage="两次输入的密码不一致">两次密码不一致</asp:CompareValidator></td></tr>
					<tr><td>电子邮件：</td><td><asp:TextBox id="txt_email" runat="server"></asp:TextBox>
						<asp:RequiredFieldValidator id="rfv4" runat="server" ControlToValidate="txt_email" ErrorMessage="请输入电子邮件">*</asp:RequiredFieldValidator>
						<asp:RegularExpressionValidator id="rev1" runat="server" ControlToValidate="txt_email" ValidationExpression="\w+([-+.']\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*" ErrorMessage="电子邮件格式不正确">格式不正确</asp:RegularExpressionValidator></td></tr>
					<tr><td>性别：</td><td><asp:DropDownList id="ddl_sex" runat="server"></asp:DropDownList></td></tr>
					<tr><td>省市：</td><td><asp:DropDownList id="ddl_city" runat="server"></asp:DropDownList>
						<asp:RequiredFieldValidator id="rfv8" runat="server" ControlToValidate="ddl_city" InitialValue="-请选择-" ErrorMessage="请选择省市">*</asp:RequiredFieldValidator></td></tr>
					<tr><td>邮编：</td><td><asp:TextBox id="txt_code" runat="server" Columns="6"></asp:TextBox>
						<asp:RequiredFieldValidator id="rfv7" runat="server" ControlToValidate="txt_code" ErrorMessage="请输入邮编">*</asp:RequiredFieldValidator>
						<asp:RegularExpressionValidator id="rev2" runat="server" ControlToValidate="txt_code" ValidationExpression="\d{6}" ErrorMessage="邮编为6位数字">格式不正确</asp:RegularExpressionValidator></td></tr>
					<tr><td>电话：</td><td><asp:TextBox id="txt_tel" runat="server"></asp:TextBox>
						<asp:RequiredFieldValidator id="rfv5" runat="server" ControlToValidate="txt_tel" ErrorMessage="请输入电话">*</asp:RequiredFieldValidator>
						<asp:RegularExpressionValidator id="rev3" runat="server" ControlToValidate="txt_tel" ValidationExpression="(\d{3,4}-)?\d{7,8}" ErrorMessage="电话格式如 021-12345678">格式不正确</asp:RegularExpressionValidator></td></tr>
					<tr><td>手机：</td><td><asp:TextBox id="txt_mobile" runat="server"></asp:TextBox>
						<asp:RegularExpressionValidator id="rev7" runat="server" ControlToValidate="txt_mobile" ValidationExpression="1\d{10}" ErrorMessage="手机号码为11位数字">格式不正确</asp:RegularExpressionValidator></td></tr>
					<tr><td>QQ：</td><td><asp:TextBox id="txt_oicq" runat="server"></asp:TextBox>
						<asp:RangeValidator id="rvd" runat="server" ControlToValidate="txt_oicq" Type="Double" MinimumValue="10000" MaximumValue="9999999999" ErrorMessage="QQ号码不正确">号码不正确</asp:RangeValidator></td></tr>
					<tr><td>传真：</td><td><asp:TextBox id="txt_fax" runat="server"></asp:TextBox></td></tr>
					<tr><td>地址：</td><td><asp:TextBox id="txt_address" runat="server" Columns="40"></asp:TextBox>
						<asp:RequiredFieldValidator id="rfv6" runat="server" ControlToValidate="txt_address" ErrorMessage="请输入地址">*</asp:RequiredFieldValidator></td></tr>
					<tr><td></td><td><asp:Button id="Button1" runat="server" Text="注册" OnClick="btn_SaveAll"></asp:Button>
						<asp:Button id="Button2" runat="server" Text="重置" CausesValidation="False" OnClientClick="this.form.reset();return false;"></asp:Button></td></tr>
				</table>
			</asp:Panel>
			<asp:Panel id="pnl2" runat="server" Visible="False">注册完成，请返回<a href="Default.aspx">首页</a>登录。</asp:Panel>
		</div>
	</form>
</body>
</html>
