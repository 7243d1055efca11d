<%@ Page Language="vb" AutoEventWireup="false" Codebehind="Default.aspx.vb" Inherits="SolvaRia._Default" %>
<%@ Register TagPrefix="uc1" TagName="Default_Web_Head" Src="Default_Web_Head.ascx" %>
<%@ Register TagPrefix="uc1" TagName="User_Login_Panel" Src="User_Login_Panel.ascx" %>
<%@ Register TagPrefix="uc1" TagName="User_Domain_Search" Src="User_Domain_Search.ascx" %>
<%@ Register TagPrefix="uc1" TagName="User_News_List" Src="User_News_List.ascx" %>
<%@ Register TagPrefix="uc1" TagName="User_Example_List" Src="User_Example_List.ascx" %>
<html>
<head>
	<title>SolvaRia 首页</title>
	<link href="styles.css" type="text/css" rel="stylesheet">
</head>
<body>
	<form id="Form1" method="post" runat="server">
		<uc1:Default_Web_Head id="Default_Web_Head1" runat="server"></uc1:Default_Web_Head>
		<table width="100%">
			<tr valign="top">
				<td width="30%">
					<asp:Panel id="pnl1" runat="server">
						<uc1:User_Login_Panel id="User_Login_Panel1" runat="server"></uc1:User_Login_Panel>
						<uc1:User_Domain_Search id="User_Domain_Search1" runat="server"></uc1:User_Domain_Search>
					</asp:Panel>
				</td>
				<td>
					<asp:Panel id="pnl2" runat="server">
						<uc1:User_News_List id="User_News_List1" runat="server"></uc1:User_News_List>
						<uc1:User_Example_List id="User_Example_List1" runat="server"></uc1:User_Example_List>
					</asp:Panel>
				</td>
			</tr>
		</table>
	</form>
</body>
</html>
