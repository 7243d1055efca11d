<%@ Control Language="vb" AutoEventWireup="false" Codebehind="Default_Web_Head.ascx.vb" Inherits="SolvaRia.Default_Web_Head" %>
<div class="head">
	<h1>SolvaRia 虚拟主机与域名</h1>
	<a href="Default.aspx">首页</a> | <a href="UserRegister.aspx">用户注册</a> | <a href="CustomerHelp.aspx">客户帮助</a>
</div>
