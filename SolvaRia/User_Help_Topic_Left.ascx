<%@ Control Language="vb" AutoEventWireup="false" Codebehind="User_Help_Topic_Left.ascx.vb" Inherits="SolvaRia.User_Help_Topic_Left" %>
<div class="box">
	<b>帮助主题</b><br>
	<a href="CustomerHelp.aspx?Topic=HuiKuan">汇款方式</a><br>
	<a href="CustomerHelp.aspx?Topic=LiuCheng">订购流程</a><br>
	<a href="CustomerHelp.aspx?Topic=JiaGe">产品价格</a><br>
	<a href="CustomerHelp.aspx?Topic=CaiWu">财务与发票</a><br>
	<a href="CustomerHelp.aspx?Topic=DomainHelp">域名帮助</a><br>
	<a href="CustomerHelp.aspx?Topic=HostHelp">虚拟主机帮助</a><br>
	<a href="CustomerHelp.aspx?Topic=MailHelp">企业邮局帮助</a><br>
	<a href="CustomerHelp.aspx?Topic=ShengJi">产品升级</a>
</div>
