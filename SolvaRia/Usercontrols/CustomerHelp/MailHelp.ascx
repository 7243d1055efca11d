<%@ Control Language="vb" AutoEventWireup="false" Codebehind="MailHelp.ascx.vb" Inherits="SolvaRia.MailHelp" %>
<h3>企业邮局帮助</h3>
<p>企业邮局开通后，您可以在管理后台添加邮箱帐号，并用网页或常用的邮件客户端收发邮件。</p>
