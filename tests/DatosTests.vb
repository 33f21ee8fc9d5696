''' <summary>The data calls, through the real classes against the SQL Server stand-in and tests/data.sql.</summary>
Public Class DatosTests

#Region "Hoteles"

    <Fact>
    Public Sub listarHoteles_da_los_nacionales_o_los_internacionales()
        ' The three flags choose the set. (True, True, False) gives the national hotels in name
        ' order, (True, False, True) the single international one, and (True, False, False) all
        ' four.
        Dim nacionales = New Hoteles().listarHoteles(True, True, False)
        Assert.Equal({"Hotel Ávila", "Hotel del Lago", "Hotel Tamanaco"}, nacionales.Select(Function(h) h.str_nombre))
        ' The second national hotel has empty columns in the data. They come back as False, 0 and
        ' "-", which pins the default that each field gets.
        Dim lago = nacionales(1)
        Assert.False(lago.bit_credito)
        Assert.Equal(0, lago.int_diasCredito)
        Assert.Equal("-", lago.str_rif)
        Assert.Equal({"Hotel Biscayne"}, New Hoteles().listarHoteles(True, False, True).Select(Function(h) h.str_nombre))
        Assert.Equal(4, New Hoteles().listarHoteles(True, False, False).Count)
    End Sub

    <Fact>
    Public Sub listarCiudadxHotel_da_las_ciudades_con_hoteles()
        ' Rows are read by the column name "Ciudad", so the result must keep that column name.
        ' Only cities that have a matching hotel appear.
        Dim ciudades As DataTable = New Hoteles().listarCiudadxHotel(True, True, False)
        Assert.Equal({"Caracas", "Maracaibo"}, ciudades.Rows.Cast(Of DataRow).Select(Function(r) r("Ciudad").ToString))
    End Sub

    <Fact>
    Public Sub listarHotelxCiudad_da_los_hoteles_de_una_ciudad_o_Nothing_si_falla()
        Dim caracas = New Hoteles().listarHotelxCiudad(True, False, False, "Caracas")
        Assert.Equal({"Hotel Ávila", "Hotel Tamanaco"}, caracas.Select(Function(h) h.str_nombre))
        ' Each failed call gives its connection back: six kept ones would use up the tests' pool of five (App.config).
        For i As Integer = 1 To 6
            ' A 101-character city makes the query fail. The method must then return Nothing
            ' rather than throw.
            Assert.Null(New Hoteles().listarHotelxCiudad(True, False, False, New String("x"c, 101)))
        Next
        ' This call succeeds only if the six failed calls above released their connections.
        Assert.NotEmpty(New Hoteles().listarHotelxCiudad(True, False, False, "Caracas"))
    End Sub

#End Region

    <Fact>
    Public Sub Registrar_Cotizacion_admite_tres_por_solicitud()
        For i As Integer = 1 To 3
            ' The same request 2 takes three quotes, each returning a positive id. The amounts are
            ' passed as strings.
            Assert.True(New Cotizacion().Registrar_Cotizacion(2, "100.50", 1, "2.01", 1, "3", 1, "105.51", 1, "122.39", "Cotización " & i, 1, 1) > 0)
        Next
        ' A fourth quote on request 2 is refused with -2, and no exception is thrown.
        Assert.Equal(-2, New Cotizacion().Registrar_Cotizacion(2, "90", 1, "1", 1, "2", 1, "93", 1, "108", "Cuarta", 1, 1))
    End Sub

#Region "Usuarios"

    <Fact>
    Public Sub Registro_UsersB2B_registra_un_cliente_una_sola_vez()
        Dim usuarios As New Usuarios
        ' Against one cédula, the first call returns a positive id and a repeat returns -2.
        Assert.True(usuarios.Registro_UsersB2B(45678901, "clave789", "prueba") > 0)
        Assert.Equal(-2, usuarios.Registro_UsersB2B(45678901, "clave789", "prueba"))
        ' -3 comes for a cédula absent from the test data. -1 comes when the 101-character
        ' password makes the write fail.
        Assert.Equal(-3, usuarios.Registro_UsersB2B(99999999, "clave789", "prueba"))
        Assert.Equal(-1, usuarios.Registro_UsersB2B(34567890, New String("x"c, 101), "prueba"))
    End Sub

    <Fact>
    Public Sub Registro_UserActivarB2B_activa_al_usuario()
        Dim usuarios As New Usuarios
        ' Before activation the right password still yields an empty list, so listarUsuarios finds
        ' only active users.
        Assert.Empty(usuarios.listarUsuarios(23456789, "clave456"))
        Assert.True(usuarios.Registro_UserActivarB2B("23456789"))
        Assert.Equal("Luis Pardo", usuarios.listarUsuarios(23456789, "clave456").Single().str_fullName)
        ' An unknown cédula gives False instead of an error.
        Assert.False(usuarios.Registro_UserActivarB2B("99999999"))
    End Sub

    <Fact>
    Public Sub Recuperar_Clave_solo_para_usuarios_registrados()
        ' True only for a cédula registered in the test data, False otherwise.
        Assert.True(New Usuarios().Recuperar_Clave(12345678))
        Assert.False(New Usuarios().Recuperar_Clave(99999999))
    End Sub

    <Fact>
    Public Sub listarUsuarios_da_el_usuario_de_esa_cedula_y_clave()
        Dim usuario = New Usuarios().listarUsuarios(12345678, "clave123").Single()
        Assert.Equal("Ana", usuario.str_nombre)
        Assert.Equal("Pérez", usuario.str_apellido)
        Assert.Equal("Analista de Viajes", usuario.str_cargo)
        Assert.Equal("aperez@petroandina.example", usuario.str_correo1)
        ' A wrong password gives an empty list, while a failing query gives Nothing, so callers
        ' can tell the two apart.
        Assert.Empty(New Usuarios().listarUsuarios(12345678, "otra"))
        For i As Integer = 1 To 6
            Assert.Null(New Usuarios().listarUsuarios(12345678, New String("x"c, 101)))
        Next
        Assert.NotEmpty(New Usuarios().listarUsuarios(12345678, "clave123"))
    End Sub

#End Region

#Region "Corporativas"

    <Fact>
    Public Sub listarCorporativa_da_las_empresas()
        Dim empresas = New Corporativa().listarCorporativa(1, 0)
        Assert.Equal({"Petroandina", "Sin Contactos"}, empresas.Select(Function(c) c.str_empresa))
        Assert.Equal(1, empresas(0).id)
        ' The percentages come back as strings. A missing gasto value becomes "", but a missing
        ' address becomes "0", so each column has its own default.
        Assert.Equal("3", empresas(0).str_comisionPorc)
        Assert.Equal("", empresas(1).str_gastoAdmPorc)
        Assert.Equal("0", empresas(1).str_direccion)
    End Sub

    <Fact>
    Public Sub listarContacto_Corporativa_da_los_contactos_de_la_empresa()
        ' The contacts of company 1 come in name order. The same call with second argument 2 finds
        ' no contacts.
        Dim contactos = New ContactoxCorp().listarContacto_Corporativa(2, 1)
        Assert.Equal({"Carlos Rivas", "Elena Márquez"}, contactos.Select(Function(c) c.str_contacto))
        Assert.Equal(2, contactos(1).idContacto)
        ' A missing second e-mail reads "-" and a missing mobile "0", as with the companies.
        Assert.Equal("-", contactos(0).str_email_2)
        Assert.Equal("0", contactos(0).str_celular)
        Assert.Empty(New ContactoxCorp().listarContacto_Corporativa(2, 2))
    End Sub

    <Fact>
    Public Sub listarClientes_da_los_viajeros_activos_o_todos()
        ' With False only active travellers are listed, sorted by surname. True adds the inactive
        ' one for four in all.
        Dim activos = New Clientes().listarClientes(1, 0, False)
        Assert.Equal({"Nuevo", "Pardo", "Pérez"}, activos.Select(Function(c) c.str_apellido))
        Assert.Equal("E-002", activos(1).str_codEmpleado)
        Assert.Equal(4, New Clientes().listarClientes(1, 0, True).Count)
        ' A second argument of 2 narrows the list to a single traveller.
        Assert.Equal({"Luis"}, New Clientes().listarClientes(1, 2, False).Select(Function(c) c.str_nombre))
    End Sub

#End Region

End Class
