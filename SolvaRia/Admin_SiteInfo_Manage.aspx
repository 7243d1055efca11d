<%@ Page Language="vb" AutoEventWireup="false" Codebehind="Admin_SiteInfo_Manage.aspx.vb" Inherits="SolvaRia.Admin_SiteInfo_Manage" %>
<%@ Register TagPrefix="webdiyer" Namespace="Wuqi.Webdiyer" Assembly="AspNetPager" %>
<html>
<head>
	<title>页面管理--案例网站管理</title>
	<link href="styles.css" type="text/css" rel="stylesheet">
</head>
<body>
	<form id="Form1" method="post" runat="server">
		<b>案例网站管理</b> <a href="Admin_SiteInfo_Add.aspx">添加案例网站</a>
		<asp:DataGrid id="DG_site" runat="server" CssClass="grid" Width="100%" AutoGenerateColumns="False" OnItemDataBound="ItemDataBound" OnDeleteCommand="lb_del">
			<Columns>
				<asp:BoundColumn DataField="Site_ID" HeaderText="编号"></asp:BoundColumn>
				<asp:BoundColumn DataField="Site_Name" HeaderText="网站名称"></asp:BoundColumn>
				<asp:BoundColumn DataField="Site_Add_Date" HeaderText="添加日期" DataFormatString="{0:yyyy-MM-dd HH:mm}"></asp:BoundColumn>
				<asp:HyperLinkColumn Text="编辑" DataNavigateUrlField="Site_ID" DataNavigateUrlFormatString="Admin_SiteInfo_Edit.aspx?Site_ID={0}"></asp:HyperLinkColumn>
				<asp:TemplateColumn>
					<ItemTemplate>
						<asp:LinkButton id="lb_delete" runat="server" CommandName="Delete" CommandArgument='<%# Eval("Site_ID") %>'>删除</asp:LinkButton>
					</ItemTemplate>
				</asp:TemplateColumn>
			</Columns>
		</asp:DataGrid>
		<webdiyer:AspNetPager id="pager" runat="server" OnPageChanged="ChangePage" />
	</form>
</body>
</html>
