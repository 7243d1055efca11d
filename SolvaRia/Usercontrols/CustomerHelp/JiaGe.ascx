<%@ Control Language="vb" AutoEventWireup="false" Codebehind="JiaGe.ascx.vb" Inherits="SolvaRia.JiaGe" %>
<h3>产品价格</h3>
<p>各产品的价格以产品页面标示为准，会员订购时按会员价计算。价格如有调整，以订购时的价格为准。</p>
