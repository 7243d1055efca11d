<%@ Control Language="vb" AutoEventWireup="false" Codebehind="LiuCheng.ascx.vb" Inherits="SolvaRia.LiuCheng" %>
<h3>订购流程</h3>
<p>先注册成为会员并登录，选择需要的产品后填写订单并提交；付款确认后，我们会为您开通服务，您可以在“我的订单”中查看订单状态。</p>
