<%@ Page Language="vb" AutoEventWireup="false" Codebehind="UserViewMessage.aspx.vb" Inherits="SolvaRia.UserViewOrder" %>
<%@ Register TagPrefix="uc1" TagName="Default_Web_Head" Src="Default_Web_Head.ascx" %>
<%@ Register TagPrefix="uc1" TagName="User_News_Content" Src="User_News_Content.ascx" %>
<html>
<head>
	<title>网站公告</title>
	<link href="styles.css" type="text/css" rel="stylesheet">
</head>
<body>
	<form id="Form1" method="post" runat="server">
		<uc1:Default_Web_Head id="Default_Web_Head1" runat="server"></uc1:Default_Web_Head>
		<uc1:User_News_Content id="User_News_Content1" runat="server"></uc1:User_News_Content>
	</form>
</body>
</html>
