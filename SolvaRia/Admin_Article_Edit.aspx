<%@ Page Language="vb" AutoEventWireup="false" Codebehind="Admin_edit_article.aspx.vb" Inherits="SolvaRia.Admin_edit_article" ValidateRequest="false" EnableEventValidation="false" %>
<%@ Register TagPrefix="FTB" Namespace="FreeTextBoxControls" Assembly="FreeTextBox" %>
<html>
<head>
	<title>页面管理--修改文章</title>
	<link href="styles.css" type="text/css" rel="stylesheet">
</head>
<body>
	<form id="Form1" method="post" runat="server">
		<b>修改文章</b>
		<table>
			<tr><td>所属类别：</td>
				<td><asp:DropDownList id="ddl_bigclass" runat="server"></asp:DropDownList>
					<asp:DropDownList id="ddl_smallclass" runat="server"></asp:DropDownList></td></tr>
			<tr><td>文章标题：</td>
				<td><asp:TextBox id="txt_title" runat="server" Columns="50"></asp:TextBox>
					<asp:RequiredFieldValidator id="rfv1" runat="server" ControlToValidate="txt_title" ErrorMessage="请输入标题">*</asp:RequiredFieldValidator></td></tr>
			<tr><td>作　　者：</td>
				<td><asp:TextBox id="txt_author" runat="server"></asp:TextBox>
					<asp:RequiredFieldValidator id="rfv2" runat="server" ControlToValidate="txt_author" ErrorMessage="请输入作者">*</asp:RequiredFieldValidator></td></tr>
			<tr><td>关 键 字：</td>
				<td><asp:TextBox id="txt_keyword" runat="server"></asp:TextBox>
					<asp:RequiredFieldValidator id="rfv3" runat="server" ControlToValidate="txt_keyword" ErrorMessage="请输入关键字">*</asp:RequiredFieldValidator></td></tr>
			<tr><td>文章来源：</td>
				<td><asp:TextBox id="txt_from" runat="server"></asp:TextBox>
					<asp:RequiredFieldValidator id="rfv4" runat="server" ControlToValidate="txt_from" ErrorMessage="请输入文章来源">*</asp:RequiredFieldValidator></td></tr>
			<tr><td>图　　片：</td>
				<td><asp:TextBox id="txt_uploadIMG" runat="server" Columns="40"></asp:TextBox>
					<input type="button" value="上传图片" onclick="OpenWin()"></td></tr>
			<tr><td valign="top">文章内容：</td>
				<td><FTB:FreeTextBox id="ftb1" runat="server" Columns="70" Rows="15"></FTB:FreeTextBox>
					<asp:RequiredFieldValidator id="rfv5" runat="server" ControlToValidate="ftb1" ErrorMessage="请输入文章内容">*</asp:RequiredFieldValidator></td></tr>
			<tr><td></td>
				<td><asp:Button id="Button1" runat="server" Text="保存" OnClick="btn_updateAll"></asp:Button>
					<asp:Button id="Button2" runat="server" Text="重置" CausesValidation="False"></asp:Button></td></tr>
		</table>
	</form>
</body>
</html>
