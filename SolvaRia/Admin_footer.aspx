<%@ Page Language="vb" AutoEventWireup="false" Codebehind="footer.aspx.vb" Inherits="SolvaRia.Admin_footer" %>
<html>
<head>
	<title>页脚</title>
	<link href="styles.css" type="text/css" rel="stylesheet">
</head>
<body style="margin: 5px; text-align: center;">SolvaRia 后台管理系统</body>
</html>
