<%@ Control Language="vb" AutoEventWireup="false" Codebehind="Admin_article_search.ascx.vb" Inherits="SolvaRia.Admin_article_search" %>
标题：<asp:TextBox id="txt_title" runat="server" Columns="30"></asp:TextBox>
大类：<asp:DropDownList id="ddl_bigclass" runat="server" DataTextField="bc_name" DataValueField="bc_id"></asp:DropDownList>
<asp:Button id="btn_search" runat="server" Text="搜索"></asp:Button>
