<%@ Control Language="vb" AutoEventWireup="false" Codebehind="User_Toolbar.ascx.vb" Inherits="SolvaRia.User_Control_panel" %>
<a href="UserViewOrder.aspx">我的订单</a> | <asp:LinkButton id="lk_logout" runat="server" OnClick="btn_logout" CausesValidation="False">退出登录</asp:LinkButton>
