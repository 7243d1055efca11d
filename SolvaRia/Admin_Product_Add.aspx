<%@ Page Language="vb" AutoEventWireup="false" Codebehind="Admin_Product_Add.aspx.vb" Inherits="SolvaRia.Admin_Product_Add" %>
<html>
<head>
	<title>页面管理--添加商品信息</title>
	<link href="styles.css" type="text/css" rel="stylesheet">
</head>
<body>
	<form id="Form1" method="post" runat="server">
		<b>添加商品信息</b>
		<table>
			<tr><td>商品类别：</td><td><asp:DropDownList id="DDL_Category" runat="server"></asp:DropDownList></td></tr>
			<tr><td>商品名称：</td><td><asp:TextBox id="txt_Pro_Name" runat="server" Columns="40"></asp:TextBox></td></tr>
			<tr><td>价格：</td><td><asp:TextBox id="txt_Pro_P" runat="server"></asp:TextBox></td></tr>
			<tr><td>VIP价格：</td><td><asp:TextBox id="txt_Pro_VP" runat="server"></asp:TextBox></td></tr>
			<tr><td>商品编号：</td><td><asp:TextBox id="txt_Pro_Num" runat="server"></asp:TextBox></td></tr>
			<tr><td>商品介绍：</td><td><asp:TextBox id="txt_Pro_Intro" runat="server" TextMode="MultiLine" Columns="60" Rows="8"></asp:TextBox></td></tr>
			<tr><td>商品图片：</td><td><asp:TextBox id="txt_Pro_Pic" runat="server" Columns="40"></asp:TextBox>
				<asp:Button id="Button2" runat="server" Text="上传图片" OnClientClick="OpenWin();return false;"></asp:Button></td></tr>
			<tr><td></td><td><asp:Button id="Button1" runat="server" Text="保存" OnClick="btn_AddSaveAll"></asp:Button></td></tr>
		</table>
	</form>
</body>
</html>
