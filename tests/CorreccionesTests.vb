''' <summary>Slips in the pages that gave wrong results, over HTTP against the started site.</summary>
Public Class CorreccionesTests

    <Fact>
    Public Sub Estatus_que_no_cambia_muestra_su_alerta_de_error()
        ' The test expects that posting the status button for id 999, which has no request in the
        ' test data, renders the failed-status alert and not a success.
        Dim pagina = Sitio.Entrar().Abrir("Servicios/Boleteria/solct_detalle.aspx?id=999").PostBack("btnEditStatusID")
        Assert.Contains("<strong>Error!</strong>Error en el cambio del estatus. Contacte al administrador del sistema.", pagina.Texto)
    End Sub

    <Fact>
    Public Sub Detalle_sin_id_muestra_el_error_de_la_carga_y_el_del_boton()
        ' With no id in the query string, the load alert must appear on the first GET. The
        ' button's postback must then show the separate id alert, so each alert is checked on its
        ' own.
        Dim pagina = Sitio.Entrar().Abrir("Servicios/Boleteria/solct_detalle.aspx")
        Assert.Contains("<strong>Error!</strong>Error al cargar la solicitud.", pagina.Texto)
        Assert.Contains("<strong>Error!</strong>Error en el id de la solicitud.", pagina.PostBack("btnEditStatusID").Texto)
    End Sub

    <Fact>
    Public Sub Corporativa_sin_contactos_avisa_en_la_lista_de_contactos()
        ' lstCorpID is both the event target and the posted value "2", as the list's auto-postback
        ' would send it. The contacts list must then hold only the load-error entry, while the
        ' company list keeps all three options.
        Dim pagina = New Sitio().Abrir("reg_solicitud1.aspx").PostBack("lstCorpID", "lstCorpID", "2")
        Assert.Equal({"Error al cargar los solicitantes…"}, pagina.Opciones("lstContactoCorpID"))
        Assert.Equal({"Seleccione...", "Petroandina", "Sin Contactos"}, pagina.Opciones("lstCorpID"))
    End Sub

    <Fact>
    Public Sub Detalle_lista_las_monedas()
        Dim pagina = Sitio.Entrar().Abrir("Servicios/Boleteria/solct_detalle.aspx?id=1")
        ' The currency list must hold exactly these three entries, in this order.
        Assert.Equal({"Bolívares", "Dólares", "Euros"}, pagina.Opciones("lstMonedaID"))
    End Sub

    <Fact>
    Public Sub Otro_contacto_llena_su_cargo_correo_y_telefono()
        Dim pagina = New Sitio().Abrir("reg_solicitud1.aspx").PostBack("lstCorpID", "lstCorpID", "1")
        ' lstCorpID=1 is posted again because PostBack sends only hidden inputs plus the given
        ' pairs, so a select's value is lost unless repeated. Contact value 2 must then refill the
        ' cargo, mail and phone boxes.
        pagina.PostBack("lstContactoCorpID", "lstCorpID", "1", "lstContactoCorpID", "2")
        Assert.Equal("Asistente Administrativa", pagina.Valor("inpContCargoID"))
        Assert.Equal("emarquez@petroandina.example", pagina.Valor("inpContCorreoID"))
        Assert.Equal("0212-5550102", pagina.Valor("inpContTelefID"))
    End Sub

End Class
