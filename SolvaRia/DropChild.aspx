<%@ Page Language="vb" AutoEventWireup="false" Codebehind="DropChild.aspx.vb" Inherits="SolvaRia.DropChild" %>
