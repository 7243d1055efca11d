<%@ Application Codebehind="Global.asax.vb" Inherits="SolvaRia.Global" %>
