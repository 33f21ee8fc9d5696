''' <summary>The page jobs, over HTTP against the started site (scripts/test.sh starts it).</summary>
Public Class PaginasTests

    <Fact>
    Public Sub Login_lleva_al_dashboard_y_muestra_sus_alertas()
        ' An empty password and a wrong one lead to two different alert constants, so each is
        ' checked on its own page.
        Dim vacio = New Sitio().Abrir("Account/login.aspx").PostBack("btnLoginID", "inpCedulaID", "12345678", "inpClaveID", "")
        Assert.Contains(_alertLogReg_ErrorA, vacio.Texto)
        Dim errado = New Sitio().Abrir("Account/login.aspx").PostBack("btnLoginID", "inpCedulaID", "12345678", "inpClaveID", "otra")
        Assert.Contains(_alertLogin_ErrorA, errado.Texto)

        ' Entrar posts the real credentials. Because Sitio follows redirects, Url holds the
        ' landing page, not the login form.
        Dim pagina = Sitio.Entrar()
        Assert.EndsWith("/dashboard.aspx", pagina.Url.AbsolutePath)
        Assert.Contains("Ana Pérez", pagina.Texto)
    End Sub

    <Fact>
    Public Sub Dashboard_muestra_vuelos_y_hospedajes_del_usuario()
        ' Without the session cookie, the dashboard redirects to the login page.
        Assert.EndsWith("/Account/login.aspx", New Sitio().Abrir("dashboard.aspx").Url.AbsolutePath)

        Dim texto As String = Sitio.Entrar().Texto
        Assert.Contains("Ana Pérez", texto)
        Assert.Contains("Analista de Viajes", texto)
        Assert.Contains("CARACAS - SIMÓN BOLÍVAR (CCS) a MARACAIBO - LA CHINITA (MAR)<small>Petroandina</small>", texto)
        ' A regex is used because the weekday and month text depend on the server's culture. Only
        ' the day and year are pinned.
        Assert.Matches("Fecha de vuelo</dt><dd>[^<]*, [^<]{3} 20, 2026</dd></dl><button class='btn-mini status'>Registrada</button>", texto)
        Assert.Contains("Hotel Ávila - Caracas<small>Petroandina</small>", texto)
        Assert.Matches("Fecha Hospedaje</dt><dd>[^<]*, [^<]{3} 1, 2026</dd>", texto)
    End Sub

    <Fact>
    Public Sub Nueva_solicitud_lista_contactos_pasajeros_y_aeropuertos()
        ' The new-request form opens without logging in, and the origin airports are listed at
        ' once.
        Dim pagina = New Sitio().Abrir("reg_solicitud1.aspx")
        Assert.Contains("Caracas - Simón Bolívar (CCS)", pagina.Opciones("lstCiudadOrigenID"))

        pagina.PostBack("lstCorpID", "lstCorpID", "1")
        Assert.Equal({"Carlos Rivas", "Elena Márquez"}, pagina.Opciones("lstContactoCorpID"))
        Assert.Equal("Gerente de Compras", pagina.Valor("inpContCargoID"))
        Assert.Equal("crivas@petroandina.example", pagina.Valor("inpContCorreoID"))
        ' The passengers table shows the company's active travellers only, so the inactive marker
        ' must not appear.
        Assert.Contains("<td>Pérez</td>", pagina.Texto)
        Assert.Contains("<td>E-002</td>", pagina.Texto)
        Assert.DoesNotContain("Inactiva", pagina.Texto)

        ' A checked box posts "on". lstCorpID is repeated so the company stays selected, and the
        ' destinations switch to the international airports.
        pagina.PostBack("chkIntrnalID", "lstCorpID", "1", "chkIntrnalID", "on")
        Assert.Equal({"Bogotá - El Dorado (BOG)", "Madrid - Barajas (MAD)", "Miami International (MIA)", "Panamá - Tocumen (PTY)"}, pagina.Opciones("lstCiudadDestinoID"))
    End Sub

    <Fact>
    Public Sub Detalle_muestra_la_solicitud_y_el_boton_la_procesa_con_aviso_por_correo()
        ' The detail page also redirects to login without a session.
        Assert.EndsWith("/Account/login.aspx", New Sitio().Abrir("Servicios/Boleteria/solct_detalle.aspx?id=1").Url.AbsolutePath)

        Dim pagina = Sitio.Entrar().Abrir("Servicios/Boleteria/solct_detalle.aspx?id=1")
        Dim texto As String = pagina.Texto
        Assert.Contains("TKT-111111-1", texto)
        Assert.Contains("Ida y vuelta: <span id=""lblRuta_idaVltID"">Caracas - Simón Bolívar (CCS) / Maracaibo - La Chinita (MAR)</span>", texto)
        Assert.Contains("Auditoría de planta", texto)
        Assert.Contains("Luis Pardo", texto)
        Assert.Contains("E-001", texto)
        ' The status list must offer the state that the button sets.
        Assert.Contains("Procesada", pagina.Opciones("lstEstatusID"))

        ' The mailbox is read before the postback so that Nuevos sees only the notice this
        ' postback sends.
        Dim antes As String() = Correos.Archivos()
        ' Request 2 is used so that request 1, checked above, keeps its original status.
        pagina = Sitio.Entrar().Abrir("Servicios/Boleteria/solct_detalle.aspx?id=2").PostBack("btnEditStatusID")
        Assert.Contains("<dd id=""lblEstatusID"">Procesada</dd>", pagina.Texto)
        Assert.Contains("TKT-445566-2", pagina.Texto)

        ' The notice reaches the mail server, with the user's e-mail in copy.
        Dim correo As String = Correos.Nuevos(antes).Single()
        ' Single() already proved that exactly one message arrived. Both the recipient and the
        ' user's copy address must be in it.
        Assert.Contains("crivas@agencia.example", correo)
        Assert.Contains("aperez@petroandina.example", correo)
    End Sub

    <Fact>
    Public Sub Registro_y_prueba_muestran_su_formulario()
        ' The raw Html is compared, because the form tag's quotes and attributes must match
        ' literally.
        Assert.Contains("<form method=""post"" action=""registro.aspx"" id=""form1"">", New Sitio().Abrir("registro.aspx").Html)
        Assert.Contains("<form method=""post"" action=""test.aspx"" id=""form1"">", New Sitio().Abrir("test.aspx").Html)
    End Sub

End Class
