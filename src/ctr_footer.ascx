<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="ctr_footer.ascx.vb" Inherits="BraneNor.ctr_footer" %>
<footer id="footer">
    <p>Servicios corporativos de viaje - Boletería y hospedaje</p>
</footer>
