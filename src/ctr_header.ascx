<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="ctr_header.ascx.vb" Inherits="BraneNor.ctr_header" %>
<header id="header">
    <nav>
        <a href="<%= ResolveUrl("~/dashboard.aspx") %>">Mis solicitudes</a> |
        <a href="<%= ResolveUrl("~/reg_solicitud1.aspx") %>">Nueva solicitud</a>
    </nav>
</header>
