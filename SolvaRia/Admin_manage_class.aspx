<%@ Page Language="vb" AutoEventWireup="false" Codebehind="Admin_manage_class.aspx.vb" Inherits="SolvaRia.Admin_manage_class" %>
<html>
<head>
	<title>文章分类管理</title>
	<link href="styles.css" type="text/css" rel="stylesheet">
</head>
<body>
	<form id="Form1" method="post" runat="server">
		<b>文章大类</b>
		<table width="520" cellpadding="3" cellspacing="0">
			<tr><td width="200"><asp:LinkButton id="lb1" runat="server" CausesValidation="False">大类名称</asp:LinkButton></td>
				<td width="60"><asp:LinkButton id="lb2" runat="server" CausesValidation="False">排序</asp:LinkButton></td>
				<td><asp:LinkButton id="lb3" runat="server" CausesValidation="False">操作</asp:LinkButton></td></tr>
		</table>
		<asp:DataGrid id="myDG1" runat="server" Width="520" CellPadding="3" ShowHeader="False" AutoGenerateColumns="False" DataKeyField="bc_id"
			OnEditCommand="editClass" OnCancelCommand="cancelEdit" OnUpdateCommand="updateClass" OnDeleteCommand="deleteClass"
			OnItemCommand="ShowSmallClass" OnItemDataBound="myDG1ItemDataBound">
			<Columns>
				<asp:TemplateColumn ItemStyle-Width="200">
					<ItemTemplate><%# Eval("bc_name") %></ItemTemplate>
					<EditItemTemplate><asp:TextBox id="BigClassName" runat="server" Text='<%# Eval("bc_name") %>'></asp:TextBox></EditItemTemplate>
				</asp:TemplateColumn>
				<asp:TemplateColumn ItemStyle-Width="60">
					<ItemTemplate><%# Eval("bc_order") %></ItemTemplate>
					<EditItemTemplate><asp:TextBox id="BigClassOrder" runat="server" Columns="4" Text='<%# Eval("bc_order") %>'></asp:TextBox></EditItemTemplate>
				</asp:TemplateColumn>
				<asp:EditCommandColumn EditText="编辑" UpdateText="更新" CancelText="取消"></asp:EditCommandColumn>
				<asp:TemplateColumn>
					<ItemTemplate><asp:LinkButton id="lb_small" runat="server" CausesValidation="False" CommandName="ShowSmallClass" CommandArgument='<%# Eval("bc_id") %>'>小类</asp:LinkButton></ItemTemplate>
				</asp:TemplateColumn>
				<asp:TemplateColumn>
					<ItemTemplate>
						<asp:LinkButton id="lb_del" runat="server" CausesValidation="False" CommandName="Delete" CommandArgument='<%# Eval("bc_id") %>'>删除</asp:LinkButton>
					</ItemTemplate>
				</asp:TemplateColumn>
			</Columns>
		</asp:DataGrid>
		<asp:Panel id="smallCP" runat="server" Visible="False">
			<br><b>文章小类</b>
			<table width="520" cellpadding="3" cellspacing="0">
				<tr><td width="200"><asp:LinkButton id="lb4" runat="server" CausesValidation="False">小类名称</asp:LinkButton></td>
					<td width="60"><asp:LinkButton id="lb5" runat="server" CausesValidation="False">排序</asp:LinkButton></td>
					<td><asp:LinkButton id="lb6" runat="server" CausesValidation="False">操作</asp:LinkButton></td></tr>
			</table>
		</asp:Panel>
		<asp:Panel id="myPL2" runat="server" Visible="False">
			<asp:DataGrid id="myDG2" runat="server" Width="520" CellPadding="3" ShowHeader="False" AutoGenerateColumns="False" DataKeyField="sc_id"
				OnEditCommand="editsmallClass" OnCancelCommand="cancelsmallEdit" OnUpdateCommand="updatesmallClass" OnDeleteCommand="deletesmallClass"
				OnItemDataBound="myDG2ItemDataBound">
				<Columns>
					<asp:TemplateColumn ItemStyle-Width="200">
						<ItemTemplate><%# Eval("sc_name") %></ItemTemplate>
						<EditItemTemplate><asp:TextBox id="SmallClassName" runat="server" Text='<%# Eval("sc_name") %>'></asp:TextBox></EditItemTemplate>
					</asp:TemplateColumn>
					<asp:TemplateColumn ItemStyle-Width="60">
						<ItemTemplate><%# Eval("sc_order") %></ItemTemplate>
						<EditItemTemplate><asp:TextBox id="SmallClassOrder" runat="server" Columns="4" Text='<%# Eval("sc_order") %>'></asp:TextBox></EditItemTemplate>
					</asp:TemplateColumn>
					<asp:EditCommandColumn EditText="编辑" UpdateText="更新" CancelText="取消"></asp:EditCommandColumn>
					<asp:BoundColumn DataField="sc_id" ReadOnly="True" Visible="False"></asp:BoundColumn>
					<asp:TemplateColumn>
						<ItemTemplate>
							<asp:LinkButton id="lb_del" runat="server" CausesValidation="False" CommandName="Delete" CommandArgument='<%# Eval("sc_id") %>'>删除</asp:LinkButton>
						</ItemTemplate>
					</asp:TemplateColumn>
				</Columns>
			</asp:DataGrid>
			添加小类：<asp:TextBox id="txt_smallclass" runat="server"></asp:TextBox>
			<asp:Button id="Button1" runat="server" Text="添加" OnClick="btn_addsmallclass" ValidationGroup="small"></asp:Button>
			<asp:RequiredFieldValidator id="RequiredFieldValidator3" runat="server" ControlToValidate="txt_smallclass" ErrorMessage="请输入小类名称" ValidationGroup="small">*</asp:RequiredFieldValidator>
		</asp:Panel>
		<asp:Panel id="myPL1" runat="server">
			<br>添加大类：<asp:TextBox id="txt_bigclass" runat="server"></asp:TextBox>
			<asp:Button id="Button2" runat="server" Text="添加" OnClick="btn_addbigclass"></asp:Button>
		</asp:Panel>
	</form>
</body>
</html>
