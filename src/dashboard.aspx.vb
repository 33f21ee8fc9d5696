' Code-behind for a dashboard page that shows the logged-in user's name and position and lists
' requests as HTML cards. Page_Load checks a session login flag and sends visitors without it to
' the login page. On a non-postback load it runs CargaVariables, which fills the user labels from
' session values and fetches requests through the objRequest field. Seccion_Actividades reads the
' returned DataTable by column position, picks icon, route text and date per service type, and
' builds every card into one string that goes into a placeholder as a single Literal.
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports System.Text

Public Class dashboard
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' One instance per page object, used only to fetch the request table in InfoSolicitudes.
    ''' </summary>
    Dim objRequest As New Request


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' A missing session value does not compare as True, so a session without the flag is
        ' redirected to login.
        If Session.Item(_ses_userBitLogin) = True Then
            ' Postbacks skip loading, so session data and the request list are read only on a
            ' non-postback load.
            If IsPostBack Then

            Else
                CargaVariables()
            End If
        Else
            Response.Redirect("~/Account/login.aspx")
        End If
    End Sub

    Sub CargaVariables()
        InfoUser()
        InfoSolicitudes()
    End Sub

#Region "Datos de Usuario logeado"

    Sub InfoUser()
        lblUserNameID.InnerText = Session.Item(_ses_userFullName)
        lblUserCargoID.InnerText = Session.Item(_ses_userCargo)

    End Sub

    Sub InfoSolicitudes()
        Dim dt_solctd As DataTable = Nothing
        ' Both arguments are passed as zero; a Nothing or empty table leaves the placeholder
        ' without cards.
        dt_solctd = objRequest.Listar_Solicitud_B2B(0, 0)

        If dt_solctd IsNot Nothing Then
            If dt_solctd.Rows.Count > 0 Then
                Seccion_Actividades(dt_solctd)
            End If
        End If
    End Sub
#End Region

    Sub Seccion_Actividades(ByVal dt_solctd As DataTable)

        Dim sb_html As New StringBuilder

        Dim i_idsolicitud As Integer = 0
        Dim s_nombreContrato As String = Nothing
        Dim s_textoTrayecto As String = Nothing
        Dim s_estado As String = Nothing
        Dim d_fec_solicitud As DateTime = Nothing
        Dim d_fechaBusqueda As DateTime = Nothing
        Dim s_iconClass As String = Nothing
        Dim s_tipoBusqueda As String = Nothing
        Dim s_diaVuelo As String = Nothing
        Dim s_mes As String = Nothing
        Dim d_signInDate As DateTime = Nothing

        Dim s_dia As String = Nothing
        Dim s_signInMes As String = Nothing
        Dim i_vuelo_dia As Integer = 0
        Dim i_vuelo_anio As Integer = 0
        Dim i_hosp_dia As Integer = 0
        Dim i_hosp_anio As Integer = 0
        Dim s_fechaBusqueda As String = Nothing

        Dim i_tipoServicio As Integer = 0


        ' Column positions are fixed: 0 id, 1 service type, 6 request date, 11 flight date, 32
        ' check-in date, 41 status, 45 contract, 52 and 53 route ends, 54 hotel text. The table
        ' returned by Listar_Solicitud_B2B must keep this order, or the casts fail and the text is
        ' wrong.
        For Each row As DataRow In dt_solctd.Rows

            'Id Solictud
            i_idsolicitud = row.Item(0)
            i_tipoServicio = row.Item(1)
            'Nombre del contrato
            s_nombreContrato = row.Item(45).ToString
            'Estado 
            s_estado = row.Item(41).ToString


            ' Detectar el tipo si es un vuelo o hospedaje segun el sql
            Select Case i_tipoServicio
                ' Variables live outside the loop; any other type shows no icon, text or date.
                Case QVSERVICIO.TKT_DOL
                    s_iconClass = "icon soap-icon-plane-right takeoff-effect yellow-color circle"
                    s_textoTrayecto = row.Item(52).ToString.ToUpper & " a " & row.Item(53).ToString.ToUpper
                    d_fechaBusqueda = row.Item(11)
                    s_tipoBusqueda = "Fecha de vuelo"
                    s_diaVuelo = Format(d_fechaBusqueda.Date, "dddd")
                    s_mes = Format(d_fechaBusqueda.Date, "MMMM")
                    i_vuelo_dia = d_fechaBusqueda.Date.Day
                    i_vuelo_anio = d_fechaBusqueda.Date.Year

                    ' The full month name is cut to three letters, and the day and year integers
                    ' are joined as text; for example, a Friday the 15th in March gives "Friday,
                    ' Mar 15, " followed by the year. Names follow the current culture.
                    s_fechaBusqueda = s_diaVuelo & ", " & s_mes.Substring(0, 3) & " " & i_vuelo_dia & ", " & i_vuelo_anio

                Case QVSERVICIO.TKT_BS
                    s_iconClass = "icon soap-icon-plane-right takeoff-effect yellow-color circle"
                    s_textoTrayecto = row.Item(52).ToString.ToUpper & " a " & row.Item(53).ToString.ToUpper
                    d_fechaBusqueda = row.Item(11)
                    s_tipoBusqueda = "Fecha de vuelo"
                    s_diaVuelo = Format(d_fechaBusqueda.Date, "dddd")
                    s_mes = Format(d_fechaBusqueda.Date, "MMMM")
                    i_vuelo_dia = d_fechaBusqueda.Date.Day
                    i_vuelo_anio = d_fechaBusqueda.Date.Year

                    s_fechaBusqueda = s_diaVuelo & ", " & s_mes.Substring(0, 3) & " " & i_vuelo_dia & ", " & i_vuelo_anio
                Case QVSERVICIO.HOTEL_CORP
                    s_iconClass = "icon soap-icon-hotel blue-color circle"
                    s_textoTrayecto = row.Item(54).ToString
                    ' Hotel cards use the check-in date column instead of the flight date and
                    ' format it the same way.
                    d_signInDate = row.Item(32)
                    s_tipoBusqueda = "Fecha Hospedaje"
                    s_dia = Format(d_signInDate.Date, "dddd")
                    s_signInMes = Format(d_signInDate.Date, "MMMM")
                    i_hosp_dia = d_signInDate.Date.Day
                    i_hosp_anio = d_signInDate.Date.Year

                    s_fechaBusqueda = s_dia & ", " & s_signInMes.Substring(0, 3) & " " & i_hosp_dia & ", " & i_hosp_anio
                Case Else
                    s_iconClass = Nothing
                    s_textoTrayecto = Nothing
                    s_tipoBusqueda = Nothing
                    s_fechaBusqueda = Nothing
            End Select

            ' A null request date leaves the default DateTime, so the card shows that value's
            ' month, day 1 and weekday instead of failing the cast.
            If row.Item(6) Is DBNull.Value Then
                d_fec_solicitud = Nothing
            Else
                d_fec_solicitud = row.Item(6)
            End If

            ' Text values are HTML-encoded. The icon class is one of the literal strings above or
            ' Nothing, and the id is an integer, so both are appended directly.
            sb_html.Append("<div class='booking-info clearfix'><div class='date'><label class='month'>" & Server.HtmlEncode(Format(d_fec_solicitud.Date, "MMMM")) & "</label><label class='date'>" & d_fec_solicitud.Date.Day & "</label><label class='day'>" & Server.HtmlEncode(Format(d_fec_solicitud.Date, "dddd")) & "</label></div><h4 class='box-title'><i class='" & s_iconClass & "'></i>" & Server.HtmlEncode(s_textoTrayecto) & "<small>" & Server.HtmlEncode(s_nombreContrato) & "</small></h4><dl class='info'><dt>Solicitud ID</dt><dd>" & i_idsolicitud & "</dd><dt>" & Server.HtmlEncode(s_tipoBusqueda) & "</dt><dd>" & Server.HtmlEncode(s_fechaBusqueda) & "</dd></dl><button class='btn-mini status'>" & Server.HtmlEncode(s_estado) & "</button></div>")
        Next

        ' All cards go into one Literal, added after the loop, so the placeholder gets a single
        ' child.
        plhSolicitudesID.Controls.Add(New Literal With {.Text = sb_html.ToString})

    End Sub

End Class
