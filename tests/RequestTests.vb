''' <summary>Request's members, against the SQL Server stand-in, tests/data.sql and the tests' mail server.</summary>
Public Class RequestTests

    <Fact>
    Public Sub Listar_Solicitud_B2B_da_las_columnas_en_sus_posiciones()
        ' (0, 0) returns every request, here two, with 56 columns. Callers read the columns by
        ' position, so their order is fixed.
        Dim todas As DataTable = New Request().Listar_Solicitud_B2B(0, 0)
        Assert.Equal(2, todas.Rows.Count)
        Assert.Equal(56, todas.Columns.Count)

        ' A first argument of 1 narrows the result to request 1.
        Dim vuelo As DataRow = New Request().Listar_Solicitud_B2B(1, 0).Rows.Cast(Of DataRow).Single()
        Assert.Equal(1, vuelo(1))
        Assert.Equal(0, vuelo(2))
        ' Position 11 holds the flight date, 41 the status name, 44 the contact, 45 the company,
        ' 52 the origin airport and 55 the logo path.
        Assert.Equal(New DateTime(2026, 11, 20, 7, 0, 0), vuelo(11))
        Assert.Equal(True, vuelo(20))
        Assert.Equal("Registrada", vuelo(41))
        Assert.Equal("Carlos Rivas", vuelo(44))
        Assert.Equal("Petroandina", vuelo(45))
        Assert.Equal("Caracas - Simón Bolívar (CCS)", vuelo(52))
        Assert.Equal("/img/petroandina.png", vuelo(55))
        ' A second argument of 2 matches no request.
        Assert.Empty(New Request().Listar_Solicitud_B2B(0, 2).Rows)
    End Sub

    <Fact>
    Public Sub Listas_de_aeropuertos_estatus_monedas_y_pasajeros()
        Dim request As New Request
        Assert.Equal(5, request.ListarAeropuertos(TIPO_SOLICITUD.Nacional).Rows.Count)
        ' The international airports are ordered so that the first one's code is BOG.
        Assert.Equal("BOG", request.ListarAeropuertos(TIPO_SOLICITUD.Internacional).Rows(0)("Id_CodAeropuerto"))
        Assert.Equal("Procesada", request.Listar_Estatus(3).Rows(0)("Nombre"))
        Assert.Equal(3, request.Listar_Moneda(0).Rows.Count)

        Dim pasajero As DataRow = request.Listar_PasajerosxSolicitud(1).Rows(0)
        ' Passenger fields sit at positions 4, 5, 6, 8 and 9. The columns in between are skipped.
        Assert.Equal({"Ana", "Pérez", "aperez@petroandina.example", "Analista de Viajes", "E-001"}, {pasajero(4), pasajero(5), pasajero(6), pasajero(8), pasajero(9)})
    End Sub

    <Fact>
    Public Sub Actualizar_Solicitud_cambia_el_estatus_o_da_negativo_sin_solicitud()
        ' The call returns 0 on success. Afterwards request 2's row shows the new status at 41 and
        ' the currency at 42.
        Assert.Equal(0, New Request().Actualizar_Solicitud(2, 3, 1, 2))
        Dim hotel As DataRow = New Request().Listar_Solicitud_B2B(2, 0).Rows(0)
        Assert.Equal("Procesada", hotel(41))
        Assert.Equal("Dólares", hotel(42))
        ' A request id with no row gives a negative result and no exception.
        Assert.True(New Request().Actualizar_Solicitud(999, 3, 1, 0) < 0)
    End Sub

    <Fact>
    Public Sub EnviarCorreo_salta_las_direcciones_vacias_y_da_menos_uno_si_no_envia()
        Dim antes As String() = Correos.Archivos()
        ' Leading, doubled and trailing semicolons are skipped, so only the real addresses reach
        ' the To and Cc headers. The result is 0 once the message is sent.
        Assert.Equal(0, New Request().EnviarCorreo("de@agencia.example", ";copia@agencia.example;", "uno@agencia.example;;dos@agencia.example;", "<b>Hola</b>", "Aviso de prueba"))
        Dim correo As String = Correos.Nuevos(antes).Single()
        Assert.Contains("To: uno@agencia.example, dos@agencia.example", correo)
        Assert.Contains("Cc: copia@agencia.example", correo)
        Assert.Contains("Content-Type: text/html", correo)

        ' A From value that is not an address makes the send fail, and the method returns -1
        ' instead of throwing.
        Assert.Equal(-1, New Request().EnviarCorreo("no es un correo", "", "uno@agencia.example", "<b>Hola</b>", "Aviso de prueba"))
    End Sub

End Class
