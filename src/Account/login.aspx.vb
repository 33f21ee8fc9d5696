Public Class login
    Inherits System.Web.UI.Page

    Dim objFunciones As New Funciones

    ''' <summary>
    ''' Looks the user up by cédula and clave; on a match fills the session values that the other
    ''' pages read and goes to the dashboard, else shows the failure alert.
    ''' </summary>
    Private Sub btnLoginID_ServerClick(sender As Object, e As EventArgs) Handles btnLoginID.ServerClick
        Dim intCedula As Integer = 0
        Dim objLstUsuarios As List(Of Usuarios)

        If inpCedulaID.Value.Trim = "" Or inpClaveID.Value = "" Then
            FillAlert(_alertLogReg_ErrorA)
            Exit Sub
        End If

        ' A cédula that is not a number stays 0 and matches no user.
        Integer.TryParse(inpCedulaID.Value.Trim, intCedula)
        objLstUsuarios = New Usuarios().listarUsuarios(intCedula, inpClaveID.Value)

        If objLstUsuarios Is Nothing Then
            FillAlert(_alertLogin_ErrorB)
        ElseIf objLstUsuarios.Count = 0 Then
            FillAlert(_alertLogin_ErrorA)
        Else
            With objLstUsuarios(0)
                Session(_ses_userBitLogin) = True
                Session(_ses_userId) = .id
                Session(_ses_userNombre) = .str_nombre
                Session(_ses_userApellido) = .str_apellido
                Session(_ses_userFullName) = .str_fullName
                Session(_ses_userCargo) = .str_cargo
                Session(_ses_userEmail1) = .str_correo1
                Session(_ses_userEmail2) = .str_correo2
            End With
            Response.Redirect("~/dashboard.aspx")
        End If
    End Sub

    Sub FillAlert(ByVal strMensaje As String)
        plhAlertID.Controls.Add(New Literal With {.Text = objFunciones.Alerts(TIPO_ALERTS.FALLA, strMensaje)})
    End Sub

End Class
