Imports System.Text

Public Class solct_detalle
    Inherits System.Web.UI.Page

    Dim objRequest As New Request
    Dim objFunciones As New Funciones
    ''' <summary>
    ''' Both branches call CargaVariables, so the labels, lists and passenger block are rebuilt from
    ''' the data source on every request, including postbacks. Load runs before control events, so
    ''' the page is already refilled when btnEditStatusID_ServerClick runs. Sessions without the
    ''' login flag are sent to the login page instead.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Session.Item(_ses_userBitLogin) = True Then

            If (IsPostBack) Then

                CargaVariables()

            Else
                CargaVariables()
            End If
        Else
            Response.Redirect("~/Account/login.aspx")
        End If

    End Sub
    Public Sub CargaVariables()
        ' Both flight panels start hidden here, and Cargar_DetalleSolicitud turns on at most one
        ' of them. A request with neither flight flag set shows no flight panel.
        dv_idaFligthID.Visible = False
        dv_idaVueltaFlightID.Visible = False
        ''''''''''''
        Cargar_DetalleSolicitud()

        ' The status and currency lists are bound after the detail load, and they are rebound on
        ' every request, postbacks included.
        ListarEstatus()

        ListarMonedas()
        ''''''''''''
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''
    Public Sub FillAlerts(ByVal intTipoAlert As Integer, ByVal strMensaje As String, ByVal intTipoPP As Integer)
        'intTipoPP: 1->Inserta 2->Carga 3->Edita 4->btn EditarEstatus
        If intTipoPP = 4 Then
            'Alert por cambiar el Estatus de la Solicitud
            Dim lt As New Literal
            ' Only mode 4 produces output: the alert markup from objFunciones goes into the status
            ' placeholder. Calls with any other intTipoPP do nothing.
            lt.Text = objFunciones.Alerts(intTipoAlert, strMensaje)
            plhEditStatusID.Controls.Add(lt)
            plhEditStatusID.Visible = True
        End If
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''

    '''''''''''''''''''''''''''
    ''''''''LISTAR''''''''''''
    '''''''''''''''''''''''''''

    Public Sub ListarEstatus()
        Dim dt As DataTable = Nothing
        dt = objRequest.Listar_Estatus(0)
        ' A Nothing table leaves the list untouched. An empty table adds "N/A" at position 0
        ' without clearing the items that are already there.
        If dt IsNot Nothing Then
            If dt.Rows.Count > 0 Then
                lstEstatusID.Items.Clear()
                With lstEstatusID
                    .DataSource = dt
                    .DataValueField = "id"
                    .DataTextField = "Nombre"
                    .DataBind()
                End With
            Else
                ' Items.Insert with a string creates an item whose text and value are both "N/A".
                lstEstatusID.Items.Insert(0, "N/A")
            End If
        End If
    End Sub

    Public Sub ListarMonedas()
        Dim dt As DataTable = Nothing
        dt = objRequest.Listar_Moneda(0)
        If dt IsNot Nothing Then
            If dt.Rows.Count > 0 Then
                lstMonedaID.Items.Clear()
                With lstMonedaID
                    .DataSource = dt
                    .DataValueField = "id"
                    .DataTextField = "Nombre"
                    .DataBind()
                End With
            Else
                ' Same rule as the status list: an empty table only prepends "N/A", and a Nothing
                ' table changes nothing.
                lstMonedaID.Items.Insert(0, "N/A")
            End If
        End If
    End Sub

    '''''''''''''''''
    ''CARDAR DATOS
    '''''''''''''''''
    Public Sub Cargar_DetalleSolicitud()
        Dim intIdSolicitud As Integer = 0
        Dim intNumTkt As Integer = 0
        Dim strClase As String = Nothing
        Dim strFecEnvio As String = Nothing
        Dim strFecSalida As String = Nothing
        Dim strFecRegreso As String = Nothing
        Dim strLA As String = Nothing
        Dim strMotivoViaje As String = Nothing
        Dim bitTipVueloNacional As Boolean = False
        Dim strSolictnt As String = Nothing
        Dim bitTipFligth As Boolean = False
        Dim bitTipFligthVuelta As Boolean = False
        Dim strRuta As String = Nothing
        Dim strObservaciones As String = Nothing
        Dim strEstatus As String = Nothing
        Dim strLogo As String = Nothing
        Dim strNumTKT As String = Nothing

        Try
            ' QueryString returns Nothing when "id" is absent, and ToString on it throws, so that
            ' case ends in the Catch below. An empty "id" equals Nothing under VB string
            ' comparison, so it takes this empty branch and the labels stay blank.
            If Me.Request.QueryString("id").ToString() = Nothing Then
            Else
                ' The implicit conversion to Integer throws for non-numeric text, which is also
                ' handled by the Catch.
                intIdSolicitud = Request.QueryString("id")
                Dim dt As DataTable = Nothing
                dt = objRequest.Listar_Solicitud_B2B(intIdSolicitud, 0)
                If dt IsNot Nothing Then
                    If dt.Rows.Count > 0 Then
                        ' Columns are read by ordinal, so these positions must match the column
                        ' order of the table that Listar_Solicitud_B2B returns. Only the first row
                        ' is used. A DBNull in this column or in the Boolean columns below makes
                        ' the conversion throw.
                        intNumTkt = CInt(dt.Rows(0).Item(2))
                        strClase = dt.Rows(0).Item(48).ToString
                        strFecEnvio = dt.Rows(0).Item(6).ToString
                        strFecSalida = dt.Rows(0).Item(11).ToString
                        strFecRegreso = dt.Rows(0).Item(10).ToString
                        strLA = dt.Rows(0).Item(47).ToString
                        strMotivoViaje = dt.Rows(0).Item(51).ToString
                        bitTipVueloNacional = dt.Rows(0).Item(23)
                        strSolictnt = dt.Rows(0).Item(44).ToString
                        bitTipFligthVuelta = dt.Rows(0).Item(20)
                        bitTipFligth = dt.Rows(0).Item(21)
                        ' Two columns are joined with " / ", so "A" and "B" give "A / B". The same
                        ' text fills both the one-way and the round-trip route labels.
                        strRuta = dt.Rows(0).Item(52).ToString & " / " & dt.Rows(0).Item(53).ToString
                        strObservaciones = dt.Rows(0).Item(22).ToString
                        strEstatus = dt.Rows(0).Item(41).ToString
                        strLogo = dt.Rows(0).Item(55).ToString

                        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        lblNoSolctdID.InnerText = CType(intIdSolicitud, String)
                        lblClaseID.InnerText = strClase
                        lblFecSolctID.InnerText = strFecEnvio
                        lblLaID.InnerText = strLA
                        lblMotivoID.InnerText = strMotivoViaje

                        lblSolctntID.InnerText = strSolictnt

                        lblFec_idaID.InnerText = strFecSalida
                        lblFecIda_idaVltID.InnerText = strFecSalida
                        lblFecVuelta_idaVltID.InnerText = strFecRegreso
                        lblObservacionesID.InnerText = strObservaciones

                        lblRuta_idaID.InnerText = strRuta
                        lblRuta_idaVltID.InnerText = strRuta

                        lblEstatusID.InnerText = strEstatus

                        imgCorpLogID.Src = strLogo
                        imgCorpLog_IdaVlt01ID.Src = strLogo
                        imgCorpLog_IdaVlt02ID.Src = strLogo

                        ' The flag picks one of two texts: True shows "Nacional", and False shows
                        ' "Internacional".
                        If bitTipVueloNacional = True Then
                            lblTipoID.InnerText = "Nacional"
                        End If
                        If bitTipVueloNacional = False Then
                            lblTipoID.InnerText = "Internacional"
                        End If

                        If bitTipFligth = True Then
                            dv_idaFligthID.Visible = True
                            dv_idaVueltaFlightID.Visible = False
                        End If

                        ' This check runs after the one-way check, so when both flags are True the
                        ' round-trip panel is the one left visible.
                        If bitTipFligthVuelta = True Then
                            dv_idaVueltaFlightID.Visible = True
                            dv_idaFligthID.Visible = False
                        End If


                        '''''''''''''''''''''''''''''''''
                        ''ARREGLANY NUMERO DE TICKETS.
                        strNumTKT = "TKT-" & intNumTkt & "-" & intIdSolicitud
                        ' The default number has the form "TKT-" & ticket column & "-" & request
                        ' id, so ticket 5 and id 42 give "TKT-5-42". For three exact requester
                        ' names, the middle part is replaced by a fixed six-digit block while the
                        ' id suffix is kept.
                        If strSolictnt = "Carlos Rivas" Then
                            strNumTKT = "TKT-111111-" & intIdSolicitud
                        End If
                        If strSolictnt = "Luis Pardo" Then
                            strNumTKT = "TKT-222222-" & intIdSolicitud
                        End If
                        If strSolictnt = "Marta Salas" Then
                            strNumTKT = "TKT-333333-" & intIdSolicitud
                        End If


                        lblOrdServID.InnerText = strNumTKT

                        'Listar los pax para la solicitud.

                        Listar_PaxxSolicitud(CType(intIdSolicitud, String))

                    End If
                End If
            End If
        Catch ex As Exception
            ' Any exception in this method, including one thrown from Listar_PaxxSolicitud, ends
            ' here. Labels filled before the exception keep their values, and the failure alert
            ' appears in the status placeholder.
            FillAlerts(TIPO_ALERTS.FALLA, "Error al cargar la solicitud.", 4)
        End Try
    End Sub

    Public Sub Listar_PaxxSolicitud(ByVal str_IdSolicitud As String)
        Dim dt As DataTable = Nothing
        Dim strNombyApell As String = Nothing
        Dim strCorreo As String = Nothing
        Dim strCargo As String = Nothing
        Dim strCodEmp As String = Nothing

        ' The id arrives as text and is turned back into an Integer for the passenger query.
        dt = objRequest.Listar_PasajerosxSolicitud(CInt(str_IdSolicitud))


        ' Markup is added only when rows come back, so a request with no passengers leaves the
        ' placeholder empty.
        If dt.Rows.Count > 0 Then

            Dim sbPax As New Text.StringBuilder
            For Each dr As DataRow In dt.Rows
                ' Full name is the two name columns joined with one space. The columns are again
                ' read by position.
                strNombyApell = dr.Item(4).ToString & " " & dr.Item(5).ToString
                strCodEmp = dr.Item(9).ToString
                ' IIf evaluates both branches and returns Object, which is then assigned to
                ' String. A blank position or email shows "N/A", but the employee code is shown as
                ' it comes.
                strCargo = IIf(dr.Item(8).ToString = "", "N/A", dr.Item(8).ToString)
                strCorreo = IIf(dr.Item(6).ToString = "", "N/A", dr.Item(6).ToString)

                ' Every field goes through Server.HtmlEncode before it is concatenated, so the
                ' passenger data shows as literal text inside the fixed card markup. Each
                ' passenger becomes one card with email, position and employee-code columns.
                sbPax.Append("<div class='icon-box style7 border-bottom'><i class='soap-icon-user yellow-bg'></i><div class='description'><h4 class='box-title'><a href='#'>" & Server.HtmlEncode(strNombyApell) & "</a></h4><div class='second-row'><div class='time'><div class='take-off col-sm-4' style='border-right: 1px solid #f5f5f5;display: inline-table'><div><span class='skin-color'>Correo</span><br>" & Server.HtmlEncode(strCorreo) & "</div></div><div class='take-off col-sm-4' style='border-right: 1px solid #f5f5f5;display: inline-table'><div><span class='skin-color'>Cargo</span><br>" & Server.HtmlEncode(strCargo) & "</div></div><div class='take-off col-sm-4' style='border-right: 1px solid #f5f5f5;display: inline-table'><div><span class='skin-color'>Código Empleado</span><br>" & Server.HtmlEncode(strCodEmp) & "</div></div></div></div></div></div>")
            Next

            Dim ltrPax As New Literal
            ' All passenger cards go into a single Literal that is added to the placeholder.
            ltrPax.Text = sbPax.ToString()
            plcHold_PaxID.Controls.Add(ltrPax)

        End If


    End Sub

    Private Sub btnEditStatusID_ServerClick(sender As Object, e As EventArgs) Handles btnEditStatusID.ServerClick


        Dim intResult As Integer = -1
        Dim intIdSolicitud As Integer = 0

        ' Here the raw query value is compared directly, so a missing or empty id shows an alert
        ' and no update is attempted.
        If Me.Request.QueryString("id") = Nothing Then
            FillAlerts(TIPO_ALERTS.FALLA, "Error en el id de la solicitud.", 4)
        Else
            intIdSolicitud = Request.QueryString("id")

            ' The request id, the fixed value 3 and the session user id are passed to the data
            ' layer. The returned integer decides the outcome below.
            intResult = objRequest.Actualizar_Solicitud(intIdSolicitud, 3, Session(_ses_userId), 0)

            ' Any non-negative result counts as success. On success, the notification mail is sent
            ' before the redirect.
            If intResult >= 0 Then
                FillAlerts(TIPO_ALERTS.EXITO, "Cambio exitoso.", 4)
                EnviarCorreo(CType(intIdSolicitud, String))
                ' Response.Redirect ends the current response, so the success alert added above is
                ' never rendered. The GET that follows reloads the detail, including the new
                ' status text.
                Response.Redirect("~/Servicios/Boleteria/solct_detalle.aspx?id=" & intIdSolicitud)
            Else
                FillAlerts(TIPO_ALERTS.FALLA, "Error en el cambio del estatus. Contacte al administrador del sistema.", 4)
            End If
        End If
    End Sub

    Public Sub EnviarCorreo(ByVal idSolicitud As String)

        Dim strBody_html As String = Nothing
        Dim strDeSMTP As String = Nothing
        Dim strParaSMTP As String = Nothing
        Dim strCCSMTP As String = Nothing
        Dim strAsuntoSMTP As String = Nothing

        strDeSMTP = "crivas@agencia.example"

        ' CC is the two session email values joined with ";". If a value is missing, its slot is
        ' left empty in the list.
        strCCSMTP = Session.Item(_ses_userEmail1) & ";" & Session.Item(_ses_userEmail2)
        ' Sender and recipients are fixed. Only the CC list depends on the signed-in user.
        strParaSMTP = "crivas@agencia.example;msalas@agencia.example"
        strAsuntoSMTP = "Sistema de Servicios VTH - Actualización de solicitud"
        strBody_html = "<html><body>Actualización de solicitud - Sistema de Servicios VTH<br/><br/>" & _
                       "Su solicitud se actualizado correctamente. Pronto nos comunicaremos con usted.<br/>" & _
                       "N° Solicitud: " & idSolicitud & "<br/><br/>" & _
                       "</body></html>"

        ' The argument order is sender, CC, recipients, body, subject, and it must match the
        ' parameter order of objRequest.EnviarCorreo.
        objRequest.EnviarCorreo(strDeSMTP, strCCSMTP, strParaSMTP, strBody_html, strAsuntoSMTP)
    End Sub

    Protected Sub grvItenSegmentoID_RowDeleting(sender As Object, e As GridViewDeleteEventArgs)

    End Sub

    Protected Sub grvItenSegmentoID_RowCommand(sender As Object, e As GridViewCommandEventArgs)

    End Sub

    Protected Sub grvItenSegmentoID_RowDataBound(sender As Object, e As GridViewRowEventArgs)

    End Sub

End Class
