<%@ Page Language="vb" AutoEventWireup="false" Codebehind="ProductOrder.aspx.vb" Inherits="SolvaRia.ProductOrder" %>
<%@ Register TagPrefix="uc1" TagName="Default_Web_Head" Src="Default_Web_Head.ascx" %>
<%@ Register TagPrefix="uc1" TagName="User_Login_Panel" Src="User_Login_Panel.ascx" %>
<html>
<head>
	<title>产品订购</title>
	<link href="styles.css" type="text/css" rel="stylesheet">
</head>
<body>
	<form id="Form1" method="post" runat="server">
		<uc1:Default_Web_Head id="Default_Web_Head1" runat="server"></uc1:Default_Web_Head>
		<div class="box">
			<b>产品订购</b><br>
			产品名称：<asp:Label id="lbl_ProductName" runat="server"></asp:Label>
			会员价：<asp:Label id="lbl_ProductVipPrice" runat="server"></asp:Label> 元
			<asp:Panel id="pnl1" runat="server">
				<table>
					<tr><td>联系人：</td><td><asp:TextBox id="txt_username" runat="server"></asp:TextBox>
						<asp:RequiredFieldValidator id="rfv1" runat="server" ControlToValidate="txt_username" ErrorMessage="请输入联系人">*</asp:RequiredFieldValidator></td></tr>
					<tr><td>电子邮件：</td><td><asp:TextBox id="txt_email" runat="server"></asp:TextBox>
						<asp:RequiredFieldValidator id="rfv2" runat="server" ControlToValidate="txt_email" ErrorMessage="请输入电子邮件">*</asp:RequiredFieldValidator>
						<asp:RegularExpressionValidator id="rev" runat="server" ControlToValidate="txt_email" ValidationExpression="\w+([-+.']\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*" ErrorMessage="电子邮件格式不正确">格式不正确</asp:RegularExpressionValidator></td></tr>
					<tr><td>QQ：</td><td><asp:TextBox id="txt_qq" runat="server"></asp:TextBox></td></tr>
					<tr><td>公司：</td><td><asp:TextBox id="txt_company" runat="server"></asp:TextBox></td></tr>
					<tr><td>域名：</td><td><asp:TextBox id="txt_domain" runat="server"></asp:TextBox>
						<asp:RequiredFieldValidator id="rfv3" runat="server" ControlToValidate="txt_domain" ErrorMessage="请输入域名">*</asp:RequiredFieldValidator></td></tr>
					<tr><td>电话：</td><td><asp:TextBox id="txt_tel" runat="server"></asp:TextBox>
						<asp:RequiredFieldValidator id="rfv4" runat="server" ControlToValidate="txt_tel" ErrorMessage="请输入电话">*</asp:RequiredFieldValidator></td></tr>
					<tr><td>地址：</td><td><asp:TextBox id="txt_address" runat="server" Columns="40"></asp:TextBox>
						<asp:RequiredFieldValidator id="rfv5" runat="server" ControlToValidate="txt_address" ErrorMessage="请输入地址">*</asp:RequiredFieldValidator></td></tr>
					<tr><td>备注：</td><td><asp:TextBox id="txt_remark" runat="server" TextMode="MultiLine" Rows="4" Columns="40"></asp:TextBox></td></tr>
					<tr><td></td><td><asp:Button id="Button1" runat="server" Text="提交订单" OnClick="btn_SaveOrder"></asp:Button>
						<asp:Button id="Button2" runat="server" Text="重置" CausesValidation="False" OnClientClick="this.form.reset();return false;"></asp:Button></td></tr>
				</table>
			</asp:Panel>
			<asp:Panel id="pnl2" runat="server" Visible="False">您的订单已提交，我们会尽快与您联系。<a href="UserViewOrder.aspx">查看我的订单</a></asp:Panel>
			<asp:Panel id="pnl3" runat="server" Visible="False">请先登录再订购：
				<uc1:User_Login_Panel id="User_Login_Panel1" runat="server"></uc1:User_Login_Panel>
			</asp:Panel>
		</div>
	</form>
</body>
</html>
