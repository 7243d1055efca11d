<%@ Control Language="vb" AutoEventWireup="false" Codebehind="CaiWu.ascx.vb" Inherits="SolvaRia.CaiWu" %>
<h3>财务与发票</h3>
<p>款项到账后我们会为您确认订单。如需发票，请在订单备注中注明发票抬头和邮寄地址，我们会在确认付款后寄出。</p>
