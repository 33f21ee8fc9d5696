' Code-behind for a page that, on first load, checks the national box, fills the origin and
' destination airport lists and fills the company list. Later postbacks are handled by control
' events. Choosing a company refreshes its contact list, the chosen contact's position, e-mail and
' phone, and the grid of that company's clients. The national and international checkboxes work as
' an exclusive pair, and each reloads both airport lists for its type. ListarContacto_Corporativa
' serves first load and both list events, and its mode argument decides whether the contact list
' is rebound.
Imports System
Imports System.Collections.Generic
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data

Partial Public Class reg_solicitud1
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' One instance per page object, used by ListarAeropuertos to fetch the airport table for the
    ''' chosen type.
    ''' </summary>
    Dim objRequest As New Request

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Postbacks return at once so these defaults do not overwrite the user's choices; the
        ' event handlers do the work on later requests.
        If IsPostBack Then Exit Sub
        CargaVariables()

    End Sub

    Sub CargaVariables()
        chkNcnalID.Checked = True
        ListarAeropuertos(TIPO_SOLICITUD.Nacional)
        ListarCorporativa()

    End Sub

    Sub ListarCorporativa()
        Dim vCorporativa As New Corporativa
        Dim objLstcorp As List(Of Corporativa)
        Dim intAccionCorp As Integer = DB_Corp_Accion.ListCorp
        Dim id_corporativa As Integer = 0
        ' Action ListCorp with id 0 fetches the company list; the result is read through Count, so
        ' it must not be Nothing.
        objLstcorp = vCorporativa.listarCorporativa(intAccionCorp, id_corporativa)
        ' Validamos respuesta para saber si hay clientes registrados 
        If objLstcorp.Count > 0 Then
            lstCorpID.DataSource = objLstcorp
            lstCorpID.DataValueField = "id"
            lstCorpID.DataTextField = "str_empresa"
            lstCorpID.DataBind()
            ' The placeholder takes position 0 after binding, so SelectedIndex 0 means "no
            ' company" everywhere on this page.
            lstCorpID.Items.Insert(0, "Seleccione...")
            ' Mode 2 rebinds the contacts; with the placeholder selected it falls through to the
            ' "-" branch instead.
            ListarContacto_Corporativa(2)
        Else
            lstCorpID.Items.Clear()
            lstCorpID.Items.Insert(0, "Error al cargar las corporativas…")
        End If
    End Sub

    Sub ListarContacto_Corporativa(Optional ByVal intAccion As Integer = 0)
        Dim vContxCorp As New ContactoxCorp
        Dim objLstContxCorp As List(Of ContactoxCorp)
        Dim id_corporativa As Integer = 0
        Dim intIndex As Integer = 0

        ' Only a real company, past the placeholder, is queried and converted with CInt.
        If (lstCorpID.SelectedIndex > 0) Then
            id_corporativa = CInt(lstCorpID.SelectedValue)

            objLstContxCorp = vContxCorp.listarContacto_Corporativa(DB_Corp_Accion.ContxCorp, id_corporativa)
            ' Validamos respuesta para saber si hay contactos registrados 
            If objLstContxCorp.Count > 0 Then
                ' Modes 1 and 2 rebind the contact list from the fresh query; mode 3 keeps the
                ' bound items and only reads the record at the selected position. Any other mode,
                ' including the default 0, changes nothing.
                Select Case intAccion
                    Case 1
                        lstContactoCorpID.DataSource = objLstContxCorp
                        lstContactoCorpID.DataValueField = "idContacto"
                        lstContactoCorpID.DataTextField = "str_contacto"
                        lstContactoCorpID.DataBind()
                        ' The list position is used as an index into the query result, so both
                        ' must be in the same order; for example, the third contact shown reads
                        ' objLstContxCorp.Item(2).
                        intIndex = lstContactoCorpID.SelectedIndex
                        inpContCargoID.Value = objLstContxCorp.Item(intIndex).str_cargo
                        inpContCorreoID.Value = objLstContxCorp.Item(intIndex).str_email_1
                        inpContTelefID.Value = objLstContxCorp.Item(intIndex).str_telefono_1
                    Case 2
                        lstContactoCorpID.DataSource = objLstContxCorp
                        lstContactoCorpID.DataValueField = "idContacto"
                        lstContactoCorpID.DataTextField = "str_contacto"
                        lstContactoCorpID.DataBind()
                        intIndex = lstContactoCorpID.SelectedIndex
                        inpContCargoID.Value = objLstContxCorp.Item(intIndex).str_cargo
                        inpContCorreoID.Value = objLstContxCorp.Item(intIndex).str_email_1
                        inpContTelefID.Value = objLstContxCorp.Item(intIndex).str_telefono_1
                    Case 3
                        ' The items here were bound on an earlier request, so the index matches
                        ' only while the query returns contacts in the order they were bound.
                        intIndex = lstContactoCorpID.SelectedIndex
                        inpContCargoID.Value = objLstContxCorp.Item(intIndex).str_cargo
                        inpContCorreoID.Value = objLstContxCorp.Item(intIndex).str_email_1
                        inpContTelefID.Value = objLstContxCorp.Item(intIndex).str_telefono_1
                End Select
            Else
                ' An empty result leaves the position, e-mail and phone inputs with their previous
                ' values.
                lstContactoCorpID.Items.Clear()
                lstContactoCorpID.Items.Insert(0, "Error al cargar los solicitantes…")
            End If
        Else
            ' With no company chosen, "-" is the only contact entry and the contact's fields are empty.
            lstContactoCorpID.Items.Clear()
            lstContactoCorpID.Items.Insert(0, "-")
            inpContCargoID.Value = ""
            inpContCorreoID.Value = ""
            inpContTelefID.Value = ""
        End If
    End Sub

    Sub ListarAeropuertos(Optional ByVal intTipo As Integer = 0)
        Dim dtListaAero As Data.DataTable = Nothing
        ' The checkbox handlers pass TIPO_SOLICITUD.Nacional or TIPO_SOLICITUD.Internacional.
        dtListaAero = objRequest.ListarAeropuertos(intTipo)

        If Not dtListaAero Is Nothing Then
            If dtListaAero.Rows.Count > 0 Then

                ' Clearing first keeps airports of the other type from staying in the lists when
                ' the checkboxes switch.
                lstCiudadOrigenID.Items.Clear()
                lstCiudadDestinoID.Items.Clear()

                ' Both lists bind the same table, so origin and destination offer the same
                ' airports.
                lstCiudadOrigenID.DataSource = dtListaAero
                lstCiudadDestinoID.DataSource = dtListaAero

                lstCiudadOrigenID.DataValueField = "Id_CodAeropuerto"
                lstCiudadDestinoID.DataValueField = "Id_CodAeropuerto"

                lstCiudadOrigenID.DataTextField = "Name"
                lstCiudadDestinoID.DataTextField = "Name"

                lstCiudadOrigenID.DataBind()
                lstCiudadDestinoID.DataBind()

                ' The first airport is preselected in each list.
                lstCiudadOrigenID.SelectedIndex = 0
                lstCiudadDestinoID.SelectedIndex = 0
            Else
                ' With no rows the existing items are kept and "N/A" is put first.
                lstCiudadOrigenID.Items.Insert(0, "N/A")
                lstCiudadDestinoID.Items.Insert(0, "N/A")
            End If
        Else
            lstCiudadOrigenID.Items.Insert(0, "N/A")
            lstCiudadDestinoID.Items.Insert(0, "N/A")
        End If


    End Sub

    Private Sub lstCorpID_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstCorpID.SelectedIndexChanged
        ' Contacts are refreshed before the client grid; both read the same selected company.
        ListarContacto_Corporativa(2)
        Llenar_Pax()
    End Sub

    ''' <summary>
    ''' Another contact of the same company refills its cargo, e-mail and phone.
    ''' </summary>
    Private Sub lstContactoCorpID_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstContactoCorpID.SelectedIndexChanged
        ListarContacto_Corporativa(3)
    End Sub

    Private Sub chkNcnalID_CheckedChanged(sender As Object, e As EventArgs) Handles chkNcnalID.CheckedChanged
        If chkNcnalID.Checked = True Then
            ' Disabling the checked box means the user can only switch by checking the other one,
            ' so the pair acts like two radio buttons. Unchecking triggers no reload because of
            ' the Checked test.
            chkNcnalID.Enabled = False
            chkIntrnalID.Enabled = True
            chkIntrnalID.Checked = False
            ListarAeropuertos(TIPO_SOLICITUD.Nacional)
        End If
    End Sub

    Private Sub chkIntrnalID_CheckedChanged(sender As Object, e As EventArgs) Handles chkIntrnalID.CheckedChanged
        If chkIntrnalID.Checked = True Then
            chkIntrnalID.Enabled = False
            chkNcnalID.Enabled = True
            chkNcnalID.Checked = False
            ListarAeropuertos(TIPO_SOLICITUD.Internacional)
        End If
    End Sub

    Sub Llenar_Pax()
        Dim vClientes As New Clientes
        Dim objLstClientes As List(Of Clientes)

        Dim id_corporativa As Integer

        ' With the placeholder selected, the grid keeps whatever it showed before.
        If lstCorpID.SelectedIndex > 0 Then
            id_corporativa = CInt(lstCorpID.SelectedValue)
            objLstClientes = vClientes.listarClientes(id_corporativa, 0, False)

            Me.grvPaxCorpID.DataSource = objLstClientes
            Me.grvPaxCorpID.DataBind()
            Me.grvPaxCorpID.UseAccessibleHeader = True
            ' HeaderRow exists only after DataBind, so this comes last; it renders the header row
            ' inside a thead section.
            Me.grvPaxCorpID.HeaderRow.TableSection = TableRowSection.TableHeader

        End If
    End Sub

    Protected Sub grvPaxCorpID_RowDataBound(sender As Object, e As GridViewRowEventArgs)


    End Sub

    Protected Sub grvPaxCorpID_RowCommand(sender As Object, e As GridViewCommandEventArgs)

    End Sub

End Class
