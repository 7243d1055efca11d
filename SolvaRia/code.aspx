<%@ Page Language="vb" AutoEventWireup="false" Codebehind="code.aspx.vb" Inherits="SolvaRia.codeGif" %>
