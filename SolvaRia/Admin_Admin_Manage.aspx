<%@ Page Language="vb" AutoEventWireup="false" Codebehind="Admin_Admin_Manage.aspx.vb" Inherits="SolvaRia.Admin_Admin_Manage" %>
<%@ Register TagPrefix="webdiyer" Namespace="Wuqi.Webdiyer" Assembly="AspNetPager" %>
<html>
<head>
	<title>管理管理员</title>
	<link href="styles.css" type="text/css" rel="stylesheet">
</head>
<body>
	<form id="Form1" method="post" runat="server">
		<b>管理管理员</b>
		<asp:DataGrid id="myDG1" runat="server" CssClass="grid" AutoGenerateColumns="False" OnItemDataBound="ItemDataBound" OnDeleteCommand="lb_del">
			<Columns>
				<asp:BoundColumn DataField="Aid" HeaderText="编号"></asp:BoundColumn>
				<asp:BoundColumn DataField="Admin" HeaderText="管理员"></asp:BoundColumn>
				<asp:TemplateColumn HeaderText="修改">
					<ItemTemplate><a href='Admin_Admin_Modify.aspx?AID=<%# Eval("Aid") %>'>修改密码</a></ItemTemplate>
				</asp:TemplateColumn>
				<asp:TemplateColumn HeaderText="删除">
					<ItemTemplate>
						<asp:LinkButton id="lb_delete" runat="server" CommandName="Delete" CommandArgument='<%# Eval("Aid") %>' CausesValidation="False">删除</asp:LinkButton>
					</ItemTemplate>
				</asp:TemplateColumn>
			</Columns>
		</asp:DataGrid>
		<webdiyer:AspNetPager id="pager" runat="server" OnPageChanged="ChangePage" />
	</form>
</body>
</html>
