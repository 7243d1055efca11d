<%@ Page Language="vb" AutoEventWireup="false" Codebehind="Admin_menu.aspx.vb" Inherits="SolvaRia.Admin_menu" %>
<html>
<head>
	<title>管理菜单</title>
	<link href="styles.css" type="text/css" rel="stylesheet">
</head>
<body>
	<b>管理员</b><br>
	<a href="Admin_Admin_Add.aspx" target="main">添加管理员</a><br>
	<a href="Admin_Admin_Manage.aspx" target="main">管理管理员</a><br>
	<b>用户</b><br>
	<a href="Admin_User_Add.aspx" target="main">添加用户</a><br>
	<a href="Admin_User_Manage.aspx" target="main">管理用户</a><br>
	<b>网站公告</b><br>
	<a href="Admin_Note_Add.aspx" target="main">添加公告</a><br>
	<a href="Admin_Note_Manage.aspx" target="main">管理公告</a><br>
	<b>网站案例</b><br>
	<a href="Admin_SiteInfo_Add.aspx" target="main">添加案例</a><br>
	<a href="Admin_SiteInfo_Manage.aspx" target="main">管理案例</a><br>
	<b>文章</b><br>
	<a href="Admin_manage_class.aspx" target="main">文章分类</a><br>
	<a href="Admin_Article_Add.aspx" target="main">添加文章</a><br>
	<a href="Admin_Article_Manage.aspx" target="main">管理文章</a><br>
	<b>产品</b><br>
	<a href="Admin_Product_Category.aspx" target="main">产品分类</a><br>
	<a href="Admin_Product_Add.aspx" target="main">添加产品</a><br>
	<a href="Admin_Product_Manage.aspx" target="main">管理产品</a><br>
	<b>订单</b><br>
	<a href="Admin_Order_Manage.aspx" target="main">未确认订单</a><br>
	<a href="Admin_Order_Conformed_Manage.aspx" target="main">已确认订单</a><br>
	<br>
	<a href="Admin_logout.aspx" target="_top">退出登录</a>
</body>
</html>
