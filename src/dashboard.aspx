<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="dashboard.aspx.vb" Inherits="BraneNor.dashboard" %>
<%@ Register Src="~/ctr_header.ascx" TagPrefix="uc" TagName="ctr_header" %>
<%@ Register Src="~/ctr_footer.ascx" TagPrefix="uc" TagName="ctr_footer" %>

<!DOCTYPE html>
<html>
<head runat="server">
    <meta charset="utf-8" />
    <title>Mis solicitudes</title>
</head>
<body>
    <form id="form1" runat="server">
        <uc:ctr_header ID="ctrHeaderID" runat="server" />
        <section id="content">
            <h2>Solicitudes</h2>
            <asp:PlaceHolder ID="plhSolicitudesID" runat="server" />
        </section>
        <aside>
            <h4 id="lblUserNameID" runat="server"></h4>
            <p id="lblUserCargoID" runat="server"></p>
        </aside>
        <uc:ctr_footer ID="ctrFooterID" runat="server" />
    </form>
</body>
</html>
