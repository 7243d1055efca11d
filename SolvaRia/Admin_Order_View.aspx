<%@ Page Language="vb" AutoEventWireup="false" Codebehind="Admin_Order_View.aspx.vb" Inherits="SolvaRia.Admin_Order_View" %>
<html>
<head>
	<title>查看订单</title>
	<link href="styles.css" type="text/css" rel="stylesheet">
</head>
<body>
	<form id="Form1" method="post" runat="server">
		<b>订单详情</b>
		<table class="grid">
			<tr><td>订单号：</td><td><asp:Label id="lbl_ProductOrderID" runat="server"></asp:Label></td></tr>
			<tr><td>产品名称：</td><td><asp:Label id="lbl_ProductName" runat="server"></asp:Label></td></tr>
			<tr><td>会员价：</td><td><asp:Label id="lbl_ProductVipPrice" runat="server"></asp:Label></td></tr>
			<tr><td>联系人：</td><td><asp:Label id="lbl_OrderPersonName" runat="server"></asp:Label></td></tr>
			<tr><td>电子邮件：</td><td><asp:Label id="lbl_OrderPersonEmail" runat="server"></asp:Label></td></tr>
			<tr><td>QQ：</td><td><asp:Label id="lbl_OrderPersonOicq" runat="server"></asp:Label></td></tr>
			<tr><td>公司：</td><td><asp:Label id="lbl_OrderPersonCompany" runat="server"></asp:Label></td></tr>
			<tr><td>域名：</td><td><asp:Label id="lbl_OrderPersonDomain" runat="server"></asp:Label></td></tr>
			<tr><td>电话：</td><td><asp:Label id="lbl_OrderPersonTel" runat="server"></asp:Label></td></tr>
			<tr><td>地址：</td><td><asp:Label id="lbl_OrderPersonAddress" runat="server"></asp:Label></td></tr>
			<tr><td>备注：</td><td><asp:Label id="lbl_OrderPersonRemark" runat="server"></asp:Label></td></tr>
			<tr><td>下单时间：</td><td><asp:Label id="lbl_OrderAddDate" runat="server"></asp:Label></td></tr>
		</table>
		<a href="javascript:history.back()">返回</a>
	</form>
</body>
</html>
