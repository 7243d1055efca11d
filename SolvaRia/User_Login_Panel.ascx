<%@ Control Language="vb" AutoEventWireup="false" Codebehind="User_Login_Panel.ascx.vb" Inherits="SolvaRia.User_Login_Panel" %>
<%@ Register TagPrefix="uc1" TagName="User_Toolbar" Src="User_Toolbar.ascx" %>
<div class="box">
	<b>用户登录</b>
	<asp:Panel id="pnl1" runat="server">
		用户名：<asp:TextBox id="txt_username" runat="server" Columns="15"></asp:TextBox><br>
		密　码：<asp:TextBox id="txt_password" runat="server" Columns="15" TextMode="Password"></asp:TextBox><br>
		<asp:ImageButton id="img_login" runat="server" ImageUrl="images/login.gif" AlternateText="登录" CausesValidation="False"></asp:ImageButton>
		<a href="UserRegister.aspx">注册</a>
	</asp:Panel>
	<asp:Panel id="pnl2" runat="server">
		<%-- UserName is kept as saved, already HTML-encoded. --%>
		欢迎您，<%= Session("UserName") %>！<br>
		<uc1:User_Toolbar id="User_Toolbar1" runat="server"></uc1:User_Toolbar>
	</asp:Panel>
</div>
