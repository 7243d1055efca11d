<%@ Control Language="vb" AutoEventWireup="false" Codebehind="User_News_List.ascx.vb" Inherits="SolvaRia.Web_News_List" %>
<div class="box">
	<b>网站公告</b>
	<asp:DataList id="DL_NewsList" runat="server">
		<ItemTemplate>
			<a href='UserViewMessage.aspx?Note_ID=<%# Eval("Note_ID") %>'><%# Eval("Note_Title") %></a>
			(<%# Eval("Note_Add_Date", "{0:yyyy-MM-dd}") %>)
		</ItemTemplate>
	</asp:DataList>
</div>
