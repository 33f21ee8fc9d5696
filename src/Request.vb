Imports System.Net.Mail
Imports System.Web.Http
Imports System.Data.SqlClient

''' <summary>
''' Travel requests of the corporate clients (flight tickets and hotel stays): their list and
''' detail, the reference lists that the request pages show, the status change and its e-mail
''' notice. Every list comes back as a DataTable, or Nothing on any error.
''' </summary>
Public Class Request
    Inherits ApiController

#Region "Listas"

    ''' <summary>
    ''' Columns are read by position by the dashboard and the detail page. idSolicitud 0 lists
    ''' every request; idCorporativa 0 applies no company filter.
    ''' </summary>
    Public Function Listar_Solicitud_B2B(Optional ByVal idSolicitud As Integer = 0, Optional ByVal idCorporativa As Integer = 0) As DataTable
        Return Listar("sp_ListSolicitud_B2B", "@ID_SOLICITUD", idSolicitud, "@ID_CORPORATIVA", idCorporativa)
    End Function

    ''' <summary>
    ''' intTipo follows TIPO_SOLICITUD: 1 national airports, 2 international ones.
    ''' </summary>
    Public Function ListarAeropuertos(Optional ByVal intTipo As Integer = 0) As DataTable
        Return Listar("sp_ListAeropuertos", "@TIPO", intTipo)
    End Function

    Public Function Listar_Estatus(Optional ByVal idEstatus As Integer = 0) As DataTable
        Return Listar("sp_ListEstatus", "@ID_ESTATUS", idEstatus)
    End Function

    Public Function Listar_Moneda(Optional ByVal idMoneda As Integer = 0) As DataTable
        Return Listar("sp_ListMoneda", "@ID_MONEDA", idMoneda)
    End Function

    Public Function Listar_PasajerosxSolicitud(ByVal idSolicitud As Integer) As DataTable
        Return Listar("sp_ListPasajerosxSolicitud", "@ID_SOLICITUD", idSolicitud)
    End Function

    ''' <summary>
    ''' Runs the procedure with the name/value pairs given and fills a DataTable through
    ''' SqlDataAdapter, as Hoteles.listarCiudadxHotel does.
    ''' </summary>
    Private Function Listar(ByVal strProcedimiento As String, ByVal ParamArray parametros() As Object) As DataTable
        Dim dtLista As New DataTable
        Dim cmd As New SqlCommand(strProcedimiento)

        Try
            cmd.CommandType = CommandType.StoredProcedure
            For i As Integer = 0 To parametros.Length - 1 Step 2
                cmd.Parameters.AddWithValue(parametros(i), parametros(i + 1))
            Next
            cmd.Connection = New SqlConnection(_str_Conexion)
            cmd.Connection.Open()

            Dim daLista As New SqlDataAdapter(cmd)
            daLista.Fill(dtLista)

            cmd.Connection.Close()
        Catch ex As Exception
            If cmd.Connection IsNot Nothing Then cmd.Connection.Close()
            Return Nothing
        End Try

        Return dtLista
    End Function

#End Region

#Region "Actualizar"

    ''' <summary>
    ''' Sets the request's status on behalf of idUsuario; idMoneda 0 leaves its currency as it is.
    ''' Returns @INT_ERROR (negative when there is no such request), or -1 on any error.
    ''' </summary>
    Public Function Actualizar_Solicitud(ByVal idSolicitud As Integer, ByVal idEstatus As Integer, ByVal idUsuario As Object, Optional ByVal idMoneda As Integer = 0) As Integer
        Dim returnvalue As Integer = 0
        Dim cmd As New SqlCommand("sp_ActualizarSolicitud")

        Try
            With cmd
                .CommandType = CommandType.StoredProcedure
                .Connection = New SqlConnection(_str_Conexion)
                .Parameters.AddWithValue("@ID_SOLICITUD", idSolicitud)
                .Parameters.AddWithValue("@ID_ESTATUS", idEstatus)
                .Parameters.AddWithValue("@ID_USUARIO", idUsuario)
                .Parameters.AddWithValue("@ID_MONEDA", idMoneda)
                .Parameters.Add("@INT_ERROR", SqlDbType.Int)
                .Parameters("@INT_ERROR").Direction = ParameterDirection.Output
                .Connection.Open()
                .ExecuteNonQuery()
                returnvalue = CInt(.Parameters("@INT_ERROR").Value)
            End With
        Catch ex As Exception
            If cmd.Connection IsNot Nothing Then cmd.Connection.Close()
            Return -1
        End Try
        cmd.Connection.Close()
        Return returnvalue
    End Function

#End Region

#Region "Correos"

    ''' <summary>
    ''' Sends an HTML mail through the SMTP settings of Web.config (system.net/mailSettings).
    ''' strCC and strPara are ';'-separated lists; their empty parts are skipped. Returns 0 when the
    ''' mail was sent, -1 when it was not.
    ''' </summary>
    Public Function EnviarCorreo(ByVal strDe As String, ByVal strCC As String, ByVal strPara As String, ByVal strCuerpoHtml As String, ByVal strAsunto As String) As Integer
        Try
            Using correo As New MailMessage()
                correo.From = New MailAddress(strDe)
                AgregarCorreos(correo.To, strPara)
                AgregarCorreos(correo.CC, strCC)
                correo.Subject = strAsunto
                correo.Body = strCuerpoHtml
                correo.IsBodyHtml = True
                Using smtp As New SmtpClient()
                    smtp.Send(correo)
                End Using
            End Using
        Catch ex As Exception
            Return -1
        End Try
        Return 0
    End Function

    Private Sub AgregarCorreos(ByVal lista As MailAddressCollection, ByVal strCorreos As String)
        For Each strCorreo As String In strCorreos.Split(";"c)
            If strCorreo.Trim <> "" Then lista.Add(strCorreo.Trim)
        Next
    End Sub

#End Region

End Class
