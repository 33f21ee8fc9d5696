<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="solct_detalle.aspx.vb" Inherits="BraneNor.solct_detalle" %>
<%@ Register Src="~/ctr_header.ascx" TagPrefix="uc" TagName="ctr_header" %>
<%@ Register Src="~/ctr_footer.ascx" TagPrefix="uc" TagName="ctr_footer" %>

<!DOCTYPE html>
<html>
<head runat="server">
    <meta charset="utf-8" />
    <title>Detalle de la solicitud</title>
</head>
<body>
    <form id="form1" runat="server">
        <uc:ctr_header ID="ctrHeaderID" runat="server" />
        <h2>Orden de servicio <span id="lblOrdServID" runat="server"></span></h2>
        <dl>
            <dt>Solicitud N°</dt><dd id="lblNoSolctdID" runat="server"></dd>
            <dt>Línea aérea</dt><dd id="lblLaID" runat="server"></dd>
            <dt>Tipo</dt><dd id="lblTipoID" runat="server"></dd>
            <dt>Clase</dt><dd id="lblClaseID" runat="server"></dd>
            <dt>Motivo del viaje</dt><dd id="lblMotivoID" runat="server"></dd>
            <dt>Fecha de solicitud</dt><dd id="lblFecSolctID" runat="server"></dd>
            <dt>Solicitante</dt><dd id="lblSolctntID" runat="server"></dd>
            <dt>Estatus</dt><dd id="lblEstatusID" runat="server"></dd>
        </dl>
        <div id="dv_idaFligthID" runat="server">
            <h4>Solo ida: <span id="lblRuta_idaID" runat="server"></span></h4>
            <img id="imgCorpLogID" runat="server" alt="" />
            <p>Salida: <span id="lblFec_idaID" runat="server"></span></p>
        </div>
        <div id="dv_idaVueltaFlightID" runat="server">
            <h4>Ida y vuelta: <span id="lblRuta_idaVltID" runat="server"></span></h4>
            <img id="imgCorpLog_IdaVlt01ID" runat="server" alt="" />
            <p>Ida: <span id="lblFecIda_idaVltID" runat="server"></span></p>
            <img id="imgCorpLog_IdaVlt02ID" runat="server" alt="" />
            <p>Vuelta: <span id="lblFecVuelta_idaVltID" runat="server"></span></p>
        </div>
        <p>Observaciones: <span id="lblObservacionesID" runat="server"></span></p>
        <h3>Pasajeros</h3>
        <asp:PlaceHolder ID="plcHold_PaxID" runat="server" />
        <h3>Segmento</h3>
        <label>Moneda <asp:DropDownList ID="lstMonedaID" runat="server" /></label>
        <label>Equipaje <input type="text" id="inpEquipajeID" runat="server" /></label>
        <label>Penalidad <input type="text" id="inpPenalID" runat="server" /></label>
        <label>Línea aérea <input type="text" id="inpLaID" runat="server" /></label>
        <label>N° de vuelo <input type="text" id="inpNoVueloID" runat="server" /></label>
        <label>Fecha de viaje <input type="text" id="inpFecViajeID" runat="server" /></label>
        <label>Salida <input type="text" id="inpSalidaID" runat="server" /></label>
        <label>Llegada <input type="text" id="inpLlegadaID" runat="server" /></label>
        <h3>Estatus</h3>
        <select id="lstEstatusID" runat="server"></select>
        <button id="btnEditStatusID" runat="server" type="button">Procesar solicitud</button>
        <asp:PlaceHolder ID="plhEditStatusID" runat="server" />
        <uc:ctr_footer ID="ctrFooterID" runat="server" />
    </form>
</body>
</html>
