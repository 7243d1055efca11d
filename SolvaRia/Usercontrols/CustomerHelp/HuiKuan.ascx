<%@ Control Language="vb" AutoEventWireup="false" Codebehind="HuiKuan.ascx.vb" Inherits="SolvaRia.HuiKuan" %>
<h3>汇款方式</h3>
<p>您可以通过银行转账或邮局汇款支付订单款项。汇款时请在附言中注明订单号，汇款后请及时通知我们，以便尽快为您开通服务。</p>
