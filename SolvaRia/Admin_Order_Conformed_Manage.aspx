<%@ Page Language="vb" AutoEventWireup="false" Codebehind="Admin_Order_Conformed_Manage.aspx.vb" Inherits="SolvaRia.Admin_Order_Conformed_Manage" %>
<%@ Register TagPrefix="webdiyer" Namespace="Wuqi.Webdiyer" Assembly="AspNetPager" %>
<html>
<head>
	<title>已确认订单管理</title>
	<link href="styles.css" type="text/css" rel="stylesheet">
</head>
<body>
	<form id="Form1" method="post" runat="server">
		<b>已确认订单管理</b> <a href="Admin_Order_Manage.aspx">未确认订单</a>
		<asp:DataGrid id="myDG1" runat="server" CssClass="grid" Width="100%" AutoGenerateColumns="False" OnItemCommand="lb_UnConformed" OnDeleteCommand="lb_del" OnItemDataBound="ItemDataBound">
			<Columns>
				<asp:BoundColumn DataField="ProductOrderID" HeaderText="订单号"></asp:BoundColumn>
				<asp:BoundColumn DataField="ProductName" HeaderText="产品"></asp:BoundColumn>
				<asp:BoundColumn DataField="OrderPersonName" HeaderText="联系人"></asp:BoundColumn>
				<asp:BoundColumn DataField="OrderPersonTel" HeaderText="电话"></asp:BoundColumn>
				<asp:BoundColumn DataField="ProductOrderPrice" HeaderText="价格"></asp:BoundColumn>
				<asp:BoundColumn DataField="OrderAddDate" HeaderText="下单时间" DataFormatString="{0:yyyy-MM-dd HH:mm}"></asp:BoundColumn>
				<asp:HyperLinkColumn HeaderText="查看" Text="查看" DataNavigateUrlField="OrderID" DataNavigateUrlFormatString="Admin_Order_View.aspx?OrderID={0}"></asp:HyperLinkColumn>
				<asp:TemplateColumn HeaderText="操作">
					<ItemTemplate><asp:LinkButton id="lb_UnConformed" runat="server" CommandName="UnConformed" CommandArgument='<%# Eval("OrderID") %>'>取消确认</asp:LinkButton></ItemTemplate>
				</asp:TemplateColumn>
				<asp:TemplateColumn HeaderText="删除">
					<ItemTemplate>
						<asp:LinkButton id="lb_delete" runat="server" CommandName="Delete" CommandArgument='<%# Eval("OrderID") %>'>删除</asp:LinkButton>
					</ItemTemplate>
				</asp:TemplateColumn>
			</Columns>
		</asp:DataGrid>
		<webdiyer:AspNetPager id="pager" runat="server" OnPageChanged="ChangePage" />
	</form>
</body>
</html>
