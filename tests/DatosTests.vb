Public Class DatosTests

    <Fact>
    Public Sub Corporativas_y_contactos()
        Dim corps = New Corporativa().listarCorporativa(1, 0)
        Assert.NotNull(corps)
        Assert.Equal(2, corps.Count)
        Dim contactos = New ContactoxCorp().listarContacto_Corporativa(2, 1)
        Assert.Equal(2, contactos.Count)
        Assert.Equal("Carlos Rivas", contactos(0).str_contacto)
    End Sub

    <Fact>
    Public Sub Hoteles_nacionales()
        Dim h = New Hoteles().listarHoteles(True, True, False)
        Assert.NotNull(h)
        Assert.Equal(3, h.Count)
    End Sub

    <Fact>
    Public Sub Usuario()
        Dim u = New Usuarios().listarUsuarios(12345678, "clave123")
        Assert.NotNull(u)
        Assert.Equal("Ana Pérez", u(0).str_fullName)
    End Sub

    <Fact>
    Public Sub Cotiza()
        Assert.True(New Cotizacion().Registrar_Cotizacion(1, "100.50", 1, "2", 1, "3", 1, "105", 1, "120", "obs", 1, 1) > 0)
    End Sub

    <Fact>
    Public Sub Solicitudes()
        Dim dt = New Request().Listar_Solicitud_B2B(0, 0)
        Assert.NotNull(dt)
        Assert.Equal(56, dt.Columns.Count)
    End Sub
End Class
