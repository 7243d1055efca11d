<%@ Page Language="vb" AutoEventWireup="false" Codebehind="index.aspx.vb" Inherits="SolvaRia.Admin_index" %>
<html>
<head>
	<title>后台管理首页</title>
	<link href="styles.css" type="text/css" rel="stylesheet">
</head>
<body>
	<div class="box">
		<b>欢迎使用 SolvaRia 后台管理</b><br>
		当前管理员：<%= Server.HtmlEncode(User.Identity.Name) %><br>
		请从左侧菜单选择要管理的项目。
	</div>
</body>
</html>
