<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="login.aspx.vb" Inherits="BraneNor.login" %>

<!DOCTYPE html>
<html>
<head runat="server">
    <meta charset="utf-8" />
    <title>Iniciar sesión</title>
</head>
<body>
    <form id="form1" runat="server">
        <h2>Iniciar sesión</h2>
        <asp:PlaceHolder ID="plhAlertID" runat="server" />
        <label>Cédula <input type="text" id="inpCedulaID" runat="server" /></label>
        <label>Clave <input type="password" id="inpClaveID" runat="server" /></label>
        <button id="btnLoginID" runat="server" type="submit">Entrar</button>
    </form>
</body>
</html>
