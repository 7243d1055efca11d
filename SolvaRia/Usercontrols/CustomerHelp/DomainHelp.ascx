<%@ Control Language="vb" AutoEventWireup="false" Codebehind="DomainHelp.ascx.vb" Inherits="SolvaRia.DomainHelp" %>
<h3>域名帮助</h3>
<p>在首页的域名查询中输入想要的名称并选择后缀，即可查询是否已被注册。未被注册的域名可以直接在线订购。</p>
