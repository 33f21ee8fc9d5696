<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="reg_solicitud1.aspx.vb" Inherits="BraneNor.reg_solicitud1" %>
<%@ Register Src="~/ctr_header.ascx" TagPrefix="uc" TagName="ctr_header" %>
<%@ Register Src="~/ctr_footer.ascx" TagPrefix="uc" TagName="ctr_footer" %>

<!DOCTYPE html>
<html>
<head runat="server">
    <meta charset="utf-8" />
    <title>Nueva solicitud</title>
</head>
<body>
    <form id="form1" runat="server">
        <uc:ctr_header ID="ctrHeaderID" runat="server" />
        <asp:ScriptManager ID="ScriptManager1" runat="server" />
        <h2>Nueva solicitud</h2>
        <asp:UpdatePanel ID="UpdatePanel2" runat="server">
            <ContentTemplate>
                <fieldset>
                    <legend>Solicitante</legend>
                    <label>Corporativa <asp:DropDownList ID="lstCorpID" runat="server" AutoPostBack="true" /></label>
                    <label>Contacto <asp:DropDownList ID="lstContactoCorpID" runat="server" AutoPostBack="true" /></label>
                    <label>Cargo <input type="text" id="inpContCargoID" runat="server" readonly="readonly" /></label>
                    <label>Correo <input type="text" id="inpContCorreoID" runat="server" readonly="readonly" /></label>
                    <label>Teléfono <input type="text" id="inpContTelefID" runat="server" readonly="readonly" /></label>
                </fieldset>
                <fieldset>
                    <legend>Boletería</legend>
                    <asp:CheckBox ID="chkNcnalID" runat="server" Text="Nacional" AutoPostBack="true" />
                    <asp:CheckBox ID="chkIntrnalID" runat="server" Text="Internacional" AutoPostBack="true" />
                    <label>Origen <asp:DropDownList ID="lstCiudadOrigenID" runat="server" /></label>
                    <label>Destino <asp:DropDownList ID="lstCiudadDestinoID" runat="server" /></label>
                    <label>Pasajeros <input type="text" id="inpCantPaxID" runat="server" /></label>
                    <label>Clase
                        <asp:DropDownList ID="lstClaseID" runat="server">
                            <asp:ListItem>Económica</asp:ListItem>
                            <asp:ListItem>Ejecutiva</asp:ListItem>
                            <asp:ListItem>Primera</asp:ListItem>
                        </asp:DropDownList>
                    </label>
                    <label>Línea aérea
                        <asp:DropDownList ID="lstLaID" runat="server">
                            <asp:ListItem>Cualquiera</asp:ListItem>
                        </asp:DropDownList>
                    </label>
                </fieldset>
            </ContentTemplate>
        </asp:UpdatePanel>
        <asp:UpdatePanel ID="UpdatePanel1" runat="server">
            <ContentTemplate>
                <fieldset>
                    <legend>Hospedaje</legend>
                    <label>Tipo de hospedaje
                        <asp:DropDownList ID="DropDownList1" runat="server">
                            <asp:ListItem>Nacional</asp:ListItem>
                            <asp:ListItem>Internacional</asp:ListItem>
                        </asp:DropDownList>
                    </label>
                    <label>Habitación
                        <asp:DropDownList ID="DropDownList2" runat="server">
                            <asp:ListItem>Sencilla</asp:ListItem>
                            <asp:ListItem>Doble</asp:ListItem>
                        </asp:DropDownList>
                    </label>
                    <label>Check In <input type="text" id="Text1" runat="server" /></label>
                    <label>Check Out <input type="text" id="Text2" runat="server" /></label>
                    <label>Habitaciones <input type="text" id="Text3" runat="server" /></label>
                    <label>Ciudad <asp:DropDownList ID="lstCiudadID" runat="server" /></label>
                    <label>Huéspedes <input type="text" id="inpCantHspdsID" runat="server" /></label>
                    <asp:Panel ID="pnlLiAdicID" runat="server">
                        <div id="dvAdcAlmuerzoID" runat="server"><label><input type="checkbox" /> Almuerzo</label></div>
                        <div id="dvAdcAlqVhclID" runat="server"><label><input type="checkbox" /> Alquiler de vehículo</label></div>
                        <div id="dvAdcAstncID" runat="server"><label><input type="checkbox" /> Asistencia</label></div>
                        <div id="dvAdcBbdAlchID" runat="server"><label><input type="checkbox" /> Bebidas alcohólicas</label></div>
                        <div id="dvAdcCenaID" runat="server"><label><input type="checkbox" /> Cena</label></div>
                        <div id="dvAdcDesynID" runat="server"><label><input type="checkbox" /> Desayuno</label></div>
                        <div id="dvAdcHotelID" runat="server"><label><input type="checkbox" /> Hotel</label></div>
                        <div id="dvAdcLavndID" runat="server"><label><input type="checkbox" /> Lavandería</label></div>
                        <div id="dvAdcLlmdIntID" runat="server"><label><input type="checkbox" /> Llamadas internacionales</label></div>
                        <div id="dvAdcLlmdLocID" runat="server"><label><input type="checkbox" /> Llamadas locales</label></div>
                        <div id="dvAdcLlmdNacID" runat="server"><label><input type="checkbox" /> Llamadas nacionales</label></div>
                        <div id="dvAdcMiniBarID" runat="server"><label><input type="checkbox" /> Mini bar</label></div>
                        <div id="dvAdcTrasladoID" runat="server"><label><input type="checkbox" /> Traslado</label></div>
                    </asp:Panel>
                </fieldset>
                <h3>Pasajeros de la corporativa</h3>
                <asp:GridView ID="grvPaxCorpID" runat="server" AutoGenerateColumns="false" ShowHeaderWhenEmpty="true"
                    OnRowDataBound="grvPaxCorpID_RowDataBound" OnRowCommand="grvPaxCorpID_RowCommand">
                    <Columns>
                        <asp:BoundField DataField="str_cedula" HeaderText="Cédula" />
                        <asp:BoundField DataField="str_nombre" HeaderText="Nombres" />
                        <asp:BoundField DataField="str_apellido" HeaderText="Apellidos" />
                        <asp:BoundField DataField="str_cargo" HeaderText="Cargo" />
                        <asp:BoundField DataField="str_correo1" HeaderText="Correo" />
                        <asp:BoundField DataField="str_codEmpleado" HeaderText="Código de empleado" />
                    </Columns>
                </asp:GridView>
            </ContentTemplate>
        </asp:UpdatePanel>
        <uc:ctr_footer ID="ctrFooterID" runat="server" />
    </form>
</body>
</html>
