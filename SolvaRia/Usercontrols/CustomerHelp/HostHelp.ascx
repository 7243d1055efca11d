<%@ Control Language="vb" AutoEventWireup="false" Codebehind="HostHelp.ascx.vb" Inherits="SolvaRia.HostHelp" %>
<h3>虚拟主机帮助</h3>
<p>虚拟主机开通后，您会收到 FTP 帐号和密码，用它把网站文件上传到主机即可访问。主机支持 ASP.NET 与 Access 数据库。</p>
