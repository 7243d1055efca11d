<%@ Control Language="vb" AutoEventWireup="false" Codebehind="User_News_Content.ascx.vb" Inherits="SolvaRia.Web_News_Content" %>
<div class="box">
	<b>网站公告：<asp:Label id="lbl_title_s" runat="server"></asp:Label></b>
	<h2><asp:Label id="lbl_title_b" runat="server"></asp:Label></h2>
	<p><asp:Label id="lbl_content" runat="server"></asp:Label></p>
	发布日期：<asp:Label id="lbl_date" runat="server"></asp:Label>
</div>
