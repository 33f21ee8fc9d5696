''' <summary>
''' Checks that Alerts wraps a message in a danger or a success box with a bold heading,
''' HTML-encodes the message text, and gives an empty string for the WARNING type.
''' </summary>
Public Class FuncionesTests

    <Fact>
    Public Sub Alerts_da_la_alerta_de_falla_y_la_de_exito()
        Dim funciones As New Funciones
        Dim falla As String = funciones.Alerts(TIPO_ALERTS.FALLA, _alertLogin_ErrorA)
        Dim exito As String = funciones.Alerts(TIPO_ALERTS.EXITO, _alertLogReg_Exito)

        Assert.Contains("alert-danger", falla)
        Assert.Contains("<strong>Error!</strong>" & _alertLogin_ErrorA, falla)
        Assert.Contains("alert-success", exito)
        Assert.Contains("<strong>Éxito!</strong>El registro fue exitoso. Por favor inicie sesi&#243;n con los datos registrados.", exito)
        Assert.Contains("<strong>Error!</strong>&lt;b&gt;Clave&lt;/b&gt;</div>", funciones.Alerts(TIPO_ALERTS.FALLA, "<b>Clave</b>"))
        Assert.Equal("", funciones.Alerts(TIPO_ALERTS.WARNING, "x"))
    End Sub

End Class
