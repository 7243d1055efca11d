<%@ Page Language="vb" AutoEventWireup="false" Codebehind="UserViewMessage.aspx.vb" Inherits="SolvaRia.UserViewOrder" %>
<%@ Register TagPrefix="uc1" TagName="Default_Web_Head" Src="Default_Web_Head.ascx" %>
<%@ Register TagPrefix="uc1" TagName="User_Order_List" Src="User_Order_List.ascx" %>
<html>
<head>
	<title>我的订单</title>
	<link href="styles.css" type="text/css" rel="stylesheet">
</head>
<body>
	<form id="Form1" method="post" runat="server">
		<uc1:Default_Web_Head id="Default_Web_Head1" runat="server"></uc1:Default_Web_Head>
		<uc1:User_Order_List id="User_Order_List1" runat="server"></uc1:User_Order_List>
	</form>
</body>
</html>
