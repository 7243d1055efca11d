<%@ Page Language="vb" AutoEventWireup="false" Codebehind="Admin_Product_Category.aspx.vb" Inherits="SolvaRia.Admin_Product_Category" %>
<html>
<head>
	<title>商品类别管理</title>
	<link href="styles.css" type="text/css" rel="stylesheet">
</head>
<body>
	<form id="Form1" method="post" runat="server">
		<b>商品类别管理</b>
		<asp:DataGrid id="myDG1" runat="server" CssClass="grid" AutoGenerateColumns="False" DataKeyField="ProductCategoryID" Width="100%"
			OnEditCommand="editClass" OnCancelCommand="cancelEdit" OnUpdateCommand="updateClass" OnDeleteCommand="deleteClass" OnItemDataBound="myDG1ItemDataBound">
			<Columns>
				<asp:BoundColumn DataField="ProductCategoryID" HeaderText="编号" ReadOnly="True"></asp:BoundColumn>
				<asp:TemplateColumn HeaderText="类别名称">
					<ItemTemplate><%# Eval("ProductCategoryName") %></ItemTemplate>
					<EditItemTemplate><asp:TextBox id="BigClassName" runat="server" Text='<%# Eval("ProductCategoryName") %>'></asp:TextBox></EditItemTemplate>
				</asp:TemplateColumn>
				<asp:TemplateColumn HeaderText="排序">
					<ItemTemplate><%# Eval("ProductCategoryOrder") %></ItemTemplate>
					<EditItemTemplate><asp:TextBox id="BigClassOrder" runat="server" Columns="4" Text='<%# Eval("ProductCategoryOrder") %>'></asp:TextBox></EditItemTemplate>
				</asp:TemplateColumn>
				<asp:EditCommandColumn HeaderText="编辑" EditText="编辑" UpdateText="更新" CancelText="取消"></asp:EditCommandColumn>
				<asp:TemplateColumn HeaderText="删除">
					<ItemTemplate>
						<asp:LinkButton id="lb_del" runat="server" CommandName="Delete" CommandArgument='<%# Eval("ProductCategoryID") %>' CausesValidation="False">删除</asp:LinkButton>
					</ItemTemplate>
				</asp:TemplateColumn>
			</Columns>
		</asp:DataGrid>
		<asp:Panel id="myPL1" runat="server">
			新类别名称：<asp:TextBox id="txt_bigclass" runat="server"></asp:TextBox>
			<asp:Button id="Button2" runat="server" Text="添加" OnClick="btn_addbigclass"></asp:Button>
		</asp:Panel>
	</form>
</body>
</html>
