<%@ Page Language="vb" AutoEventWireup="false" Codebehind="CustomerHelp.aspx.vb" Inherits="SolvaRia.CustomerHelp" %>
<%@ Register TagPrefix="uc1" TagName="Default_Web_Head" Src="Default_Web_Head.ascx" %>
<%@ Register TagPrefix="uc1" TagName="User_Help_Topic_Left" Src="User_Help_Topic_Left.ascx" %>
<html>
<head>
	<title>客户帮助</title>
	<link href="styles.css" type="text/css" rel="stylesheet">
</head>
<body>
	<form id="Form1" method="post" runat="server">
		<uc1:Default_Web_Head id="Default_Web_Head1" runat="server"></uc1:Default_Web_Head>
		<table width="100%">
			<tr valign="top">
				<td width="25%"><uc1:User_Help_Topic_Left id="User_Help_Topic_Left1" runat="server"></uc1:User_Help_Topic_Left></td>
				<td><div class="box"><asp:PlaceHolder id="phd" runat="server"></asp:PlaceHolder></div></td>
			</tr>
		</table>
	</form>
</body>
</html>
