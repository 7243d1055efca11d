<%@ Control Language="vb" AutoEventWireup="false" Codebehind="User_Order_List.ascx.vb" Inherits="SolvaRia.User_Order_List" %>
<%@ Register TagPrefix="webdiyer" Namespace="Wuqi.Webdiyer" Assembly="AspNetPager" %>
<div class="box">
	<b>我的订单</b>
	<asp:DataGrid id="myDG1" runat="server" CssClass="grid" Width="100%" AutoGenerateColumns="False">
		<Columns>
			<asp:BoundColumn DataField="ProductOrderID" HeaderText="订单号"></asp:BoundColumn>
			<asp:BoundColumn DataField="ProductName" HeaderText="产品"></asp:BoundColumn>
			<asp:BoundColumn DataField="OrderPersonName" HeaderText="联系人"></asp:BoundColumn>
			<asp:BoundColumn DataField="OrderPersonTel" HeaderText="电话"></asp:BoundColumn>
			<asp:BoundColumn DataField="ProductOrderPrice" HeaderText="价格"></asp:BoundColumn>
			<asp:TemplateColumn HeaderText="状态">
				<ItemTemplate><%# getOrderStatus(CBool(Eval("IsOrderConformed"))) %></ItemTemplate>
			</asp:TemplateColumn>
			<asp:TemplateColumn HeaderText="下单时间">
				<ItemTemplate><%# getAddDate(CDate(Eval("OrderAddDate")), 1) %>前</ItemTemplate>
			</asp:TemplateColumn>
		</Columns>
	</asp:DataGrid>
	<webdiyer:AspNetPager id="pager" runat="server" OnPageChanged="ChangePage"></webdiyer:AspNetPager>
</div>
