<%@ Page Language="vb" AutoEventWireup="false" Codebehind="Admin_User_Manage.aspx.vb" Inherits="SolvaRia.Admin_User_Manage" %>
<%@ Register TagPrefix="webdiyer" Namespace="Wuqi.Webdiyer" Assembly="AspNetPager" %>
<html>
<head>
	<title>页面管理--用户管理</title>
	<link href="styles.css" type="text/css" rel="stylesheet">
</head>
<body>
	<form id="Form1" method="post" runat="server">
		<b>用户管理</b> <a href="Admin_User_Add.aspx">添加用户</a>
		<asp:DataGrid id="myDG1" runat="server" CssClass="grid" Width="100%" AutoGenerateColumns="False" OnItemDataBound="ItemDataBound" OnDeleteCommand="lb_del">
			<Columns>
				<asp:BoundColumn DataField="UserID" HeaderText="编号"></asp:BoundColumn>
				<asp:BoundColumn DataField="UserName" HeaderText="用户名"></asp:BoundColumn>
				<asp:BoundColumn DataField="UserEmail" HeaderText="电子邮件"></asp:BoundColumn>
				<asp:BoundColumn DataField="UserQQ" HeaderText="QQ"></asp:BoundColumn>
				<asp:BoundColumn DataField="UserDateAdd" HeaderText="注册日期" DataFormatString="{0:yyyy-MM-dd HH:mm}"></asp:BoundColumn>
				<asp:TemplateColumn HeaderText="注册天数">
					<ItemTemplate><%# getAddDate(Eval("UserDateAdd"), 1) %></ItemTemplate>
				</asp:TemplateColumn>
				<asp:HyperLinkColumn Text="编辑" DataNavigateUrlField="UserID" DataNavigateUrlFormatString="Admin_User_Edit.aspx?UserID={0}"></asp:HyperLinkColumn>
				<asp:TemplateColumn>
					<ItemTemplate>
						<asp:LinkButton id="lb_delete" runat="server" CommandName="Delete" CommandArgument='<%# Eval("UserID") %>'>删除</asp:LinkButton>
					</ItemTemplate>
				</asp:TemplateColumn>
			</Columns>
		</asp:DataGrid>
		<webdiyer:AspNetPager id="pager" runat="server" OnPageChanged="ChangePage" />
	</form>
</body>
</html>
