<%@ Control Language="vb" AutoEventWireup="false" Codebehind="User_Example_List.ascx.vb" Inherits="SolvaRia.User_Example_List" %>
<div class="box">
	<b>网站案例</b>
	<asp:DataList id="DL_Example" runat="server">
		<ItemTemplate>
			<a href='<%# Eval("Site_Url") %>' target="_blank"><%# Eval("Site_Name") %></a><br>
			<%# Eval("Site_Intro") %>
		</ItemTemplate>
	</asp:DataList>
</div>
