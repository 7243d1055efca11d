<%@ Page Language="vb" AutoEventWireup="false" Codebehind="Manage_article.aspx.vb" Inherits="SolvaRia.Admin_manage_article" %>
<%@ Register TagPrefix="uc1" TagName="Admin_article_search" Src="Admin_article_search.ascx" %>
<%@ Register TagPrefix="webdiyer" Namespace="Wuqi.Webdiyer" Assembly="AspNetPager" %>
<html>
<head>
	<title>文章管理</title>
	<link href="styles.css" type="text/css" rel="stylesheet">
</head>
<body>
	<form id="Form1" method="post" runat="server">
		<b>文章管理</b><br>
		<uc1:Admin_article_search id="ArticleSearcher" runat="server"></uc1:Admin_article_search>
		<asp:DataGrid id="myDG1" runat="server" Width="100%" CellPadding="3" AutoGenerateColumns="False"
			OnItemCommand="classShowDetail" OnDeleteCommand="lb_del" OnItemDataBound="ItemDataBound">
			<Columns>
				<asp:BoundColumn DataField="articleID" HeaderText="编号"></asp:BoundColumn>
				<asp:BoundColumn DataField="title" HeaderText="标题"></asp:BoundColumn>
				<asp:TemplateColumn HeaderText="大类">
					<ItemTemplate><asp:LinkButton id="lb_bigclass" runat="server" CommandName="bigclass" CommandArgument='<%# Eval("bc_id") %>' Text='<%# Eval("bc_name") %>'></asp:LinkButton></ItemTemplate>
				</asp:TemplateColumn>
				<asp:TemplateColumn HeaderText="小类">
					<ItemTemplate><asp:LinkButton id="lb_smallclass" runat="server" CommandName="smallclass" CommandArgument='<%# Eval("sc_id") %>' Text='<%# Eval("sc_name") %>'></asp:LinkButton></ItemTemplate>
				</asp:TemplateColumn>
				<asp:BoundColumn DataField="author" HeaderText="作者"></asp:BoundColumn>
				<asp:BoundColumn DataField="add_date" HeaderText="添加日期" DataFormatString="{0:yyyy-MM-dd HH:mm}"></asp:BoundColumn>
				<asp:TemplateColumn HeaderText="修改">
					<ItemTemplate><a href='Admin_Article_Edit.aspx?articleID=<%# Eval("articleID") %>'>修改</a></ItemTemplate>
				</asp:TemplateColumn>
				<asp:TemplateColumn HeaderText="删除">
					<ItemTemplate>
						<asp:LinkButton id="lb_del" runat="server" CommandName="Delete" CommandArgument='<%# Eval("articleID") %>'>删除</asp:LinkButton>
					</ItemTemplate>
				</asp:TemplateColumn>
			</Columns>
		</asp:DataGrid>
		<webdiyer:AspNetPager id="pager" runat="server" OnPageChanged="ChangePage" />
	</form>
</body>
</html>
