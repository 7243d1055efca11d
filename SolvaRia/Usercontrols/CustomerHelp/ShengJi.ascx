<%@ Control Language="vb" AutoEventWireup="false" Codebehind="ShengJi.ascx.vb" Inherits="SolvaRia.ShengJi" %>
<h3>产品升级</h3>
<p>如需升级主机空间或邮箱容量，请订购升级产品并在备注中注明原订单号，我们会在确认付款后为您升级，数据保持不变。</p>
