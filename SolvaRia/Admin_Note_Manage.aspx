<%@ Page Language="vb" AutoEventWireup="false" Codebehind="Admin_Note_Manage.aspx.vb" Inherits="SolvaRia.Admin_Note_Manage" %>
<%@ Register TagPrefix="webdiyer" Namespace="Wuqi.Webdiyer" Assembly="AspNetPager" %>
<html>
<head>
	<title>页面管理--网站公告管理</title>
	<link href="styles.css" type="text/css" rel="stylesheet">
</head>
<body>
	<form id="Form1" method="post" runat="server">
		<b>网站公告管理</b> <a href="Admin_Note_Add.aspx">添加公告</a>
		<asp:DataGrid id="DG_note" runat="server" CssClass="grid" Width="100%" AutoGenerateColumns="False" OnItemDataBound="ItemDataBound" OnDeleteCommand="lb_del">
			<Columns>
				<asp:BoundColumn DataField="Note_ID" HeaderText="编号"></asp:BoundColumn>
				<asp:BoundColumn DataField="Note_Title" HeaderText="公告标题"></asp:BoundColumn>
				<asp:BoundColumn DataField="Note_Add_Date" HeaderText="发布日期" DataFormatString="{0:yyyy-MM-dd HH:mm}"></asp:BoundColumn>
				<asp:HyperLinkColumn Text="编辑" DataNavigateUrlField="Note_ID" DataNavigateUrlFormatString="Admin_Note_Edit.aspx?Note_ID={0}"></asp:HyperLinkColumn>
				<asp:TemplateColumn>
					<ItemTemplate>
						<asp:LinkButton id="lb_delete" runat="server" CommandName="Delete" CommandArgument='<%# Eval("Note_ID") %>'>删除</asp:LinkButton>
					</ItemTemplate>
				</asp:TemplateColumn>
			</Columns>
		</asp:DataGrid>
		<webdiyer:AspNetPager id="pager" runat="server" OnPageChanged="ChangePage" />
	</form>
</body>
</html>
