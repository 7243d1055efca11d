<%@ Page Language="vb" AutoEventWireup="false" Codebehind="Admin_logout.aspx.vb" Inherits="SolvaRia.Admin_logout" %>
