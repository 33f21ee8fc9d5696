<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="test.aspx.vb" Inherits="BraneNor.Test" %>

<!DOCTYPE html>
<html>
<head runat="server">
    <meta charset="utf-8" />
    <title>Prueba</title>
</head>
<body>
    <form id="form1" runat="server">
        <h1>Prueba</h1>
    </form>
</body>
</html>
