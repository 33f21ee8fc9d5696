<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="registro.aspx.vb" Inherits="BraneNor.registro" %>

<!DOCTYPE html>
<html>
<head runat="server">
    <meta charset="utf-8" />
    <title>Registro de usuario</title>
</head>
<body>
    <form id="form1" runat="server">
        <h2>Registro de usuario</h2>
        <label>Cédula <input type="text" name="cedula" /></label>
        <label>Clave <input type="password" name="clave" /></label>
        <label>Repita la clave <input type="password" name="clave2" /></label>
        <button type="submit">Registrarse</button>
    </form>
</body>
</html>
