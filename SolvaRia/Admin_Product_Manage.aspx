<%@ Page Language="vb" AutoEventWireup="false" Codebehind="Admin_Product_Manage.aspx.vb" Inherits="SolvaRia.Admin_Product_Manage" %>
<%@ Register TagPrefix="webdiyer" Namespace="Wuqi.Webdiyer" Assembly="AspNetPager" %>
<html>
<head>
	<title>商品管理</title>
	<link href="styles.css" type="text/css" rel="stylesheet">
</head>
<body>
	<form id="Form1" method="post" runat="server">
		<b>商品管理</b> <a href="Admin_Product_Manage.aspx">全部商品</a> <a href="Admin_Product_Add.aspx">添加商品</a>
		<asp:DataGrid id="myDG1" runat="server" CssClass="grid" AutoGenerateColumns="False" Width="100%"
			OnItemCommand="classShowDetail" OnDeleteCommand="lb_del" OnItemDataBound="ItemDataBound">
			<Columns>
				<asp:BoundColumn DataField="ProductName" HeaderText="商品名称"></asp:BoundColumn>
				<asp:TemplateColumn HeaderText="类别">
					<ItemTemplate><asp:LinkButton id="lb_class" runat="server" CommandName="bigclass" CommandArgument='<%# Eval("ProductCategoryID") %>'><%# Eval("ProductCategoryName") %></asp:LinkButton></ItemTemplate>
				</asp:TemplateColumn>
				<asp:BoundColumn DataField="ProductPrice" HeaderText="价格"></asp:BoundColumn>
				<asp:BoundColumn DataField="ProductVipPrice" HeaderText="VIP价格"></asp:BoundColumn>
				<asp:BoundColumn DataField="ProductAddDate" HeaderText="添加日期" DataFormatString="{0:yyyy-MM-dd HH:mm}"></asp:BoundColumn>
				<asp:HyperLinkColumn HeaderText="编辑" Text="编辑" DataNavigateUrlField="ProductID" DataNavigateUrlFormatString="Admin_Product_Edit.aspx?ProductID={0}"></asp:HyperLinkColumn>
				<asp:TemplateColumn HeaderText="删除">
					<ItemTemplate>
						<asp:LinkButton id="lb_del" runat="server" CommandName="Delete" CommandArgument='<%# Eval("ProductID") %>'>删除</asp:LinkButton>
					</ItemTemplate>
				</asp:TemplateColumn>
			</Columns>
		</asp:DataGrid>
		<webdiyer:AspNetPager id="pager" runat="server" OnPageChanged="ChangePage" />
	</form>
</body>
</html>
