<%@ Control Language="vb" AutoEventWireup="false" Codebehind="User_Domain_Search.ascx.vb" Inherits="SolvaRia.User_Domain_Search" %>
<div class="box">
	<b>域名查询</b>
	<asp:Panel id="pnl1" runat="server">
		www.<asp:TextBox id="txt_domain" runat="server" Columns="20"></asp:TextBox>
		<asp:CheckBoxList id="chklist" runat="server" RepeatColumns="4"></asp:CheckBoxList>
		<asp:ImageButton id="ibtn_Search" runat="server" ImageUrl="images/search.gif" AlternateText="查询" CausesValidation="False"></asp:ImageButton>
	</asp:Panel>
	<asp:Panel id="Pnl2" runat="server" Visible="False">
		<asp:Label id="lbl_Result" runat="server"></asp:Label>
		<asp:Label id="lbl_next" runat="server"></asp:Label>
	</asp:Panel>
</div>
