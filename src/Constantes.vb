''' <summary>
''' Shared constants reachable without qualification because this is a Module: numbered enums for
''' database actions, services, guests, tabs, request types, alert and modal kinds, plus the Spanish
''' texts shown to users, session key names, notification mail settings and the database connection
''' string. Usuarios opens every connection through _str_Conexion, and Funciones.Alerts compares its
''' integer type against TIPO_ALERTS. No enum here names 0, so a zero value always means that no
''' member was chosen. Every session constant holds its own name as its value.
''' </summary>
Module Constantes

    ''' <summary>
    ''' The first member is 1 and the rest count up from it: Insertar is 2, Eliminar is 3 and Update
    ''' is 4.
    ''' </summary>
    Public Enum DB_Accion
        Consulta = 1
        Insertar
        Eliminar
        Update
    End Enum

    ''' <summary>
    ''' Auto-numbered from 1: ListCorp is 1, ContxCorp is 2 and Cont_Unico is 3.
    ''' </summary>
    Public Enum DB_Corp_Accion
        ListCorp = 1
        ContxCorp
        Cont_Unico
    End Enum

    ''' <summary>
    ''' Values are explicit and out of order, with TKT_DOL below TKT_BS. A new member added after
    ''' HOTEL_CORP without its own value would get 12.
    ''' </summary>
    Public Enum QVSERVICIO
        TKT_BS = 2
        TKT_DOL = 1
        HOTEL_CORP = 11
    End Enum

    ''' <summary>
    ''' Huesped_01 through Huesped_05 map to 1 through 5, so a guest's position converts directly to
    ''' and from this enum.
    ''' </summary>
    Public Enum Huesped_Numero
        Huesped_01 = 1
        Huesped_02
        Huesped_03
        Huesped_04
        Huesped_05
    End Enum

    ''' <summary>
    ''' Tab indexes start at 1: Detalle is 1, Huespedes is 2 and Cotizar is 3.
    ''' </summary>
    Public Enum Tabs_HtlRsrva
        Detalle = 1
        Huespedes
        Cotizar
    End Enum
    ''' <summary>
    ''' Both values are explicit, so reordering the members does not change what they map to.
    ''' </summary>
    Public Enum TIPO_SOLICITUD
        Nacional = 1
        Internacional = 2
    End Enum

    ''' <summary>
    ''' Funciones.Alerts builds markup only for FALLA (1) and EXITO (4). Passing WARNING (2) or INFO
    ''' (3) makes it return an empty string.
    ''' </summary>
    Public Enum TIPO_ALERTS
        FALLA = 1
        WARNING
        INFO
        EXITO
    End Enum

    ''' <summary>
    ''' Auto-numbered from 1, so advertencia is 5. That matches the "Tipo 5" label on the warning
    ''' messages below.
    ''' </summary>
    Public Enum Modal_Tipo
        informacion = 1
        confirmar
        exito
        falla
        advertencia
    End Enum

    ''' <summary>
    ''' abrir is 1 and cerrar is 2.
    ''' </summary>
    Public Enum Modal_Accion
        abrir = 1
        cerrar
    End Enum

    ''' <summary>
    ''' The only member is negative (-1), so it cannot collide with any other enum value here, since
    ''' they are all positive.
    ''' </summary>
    Public Enum Error_HtlRegHospEmail
        ParmServMail = -1
    End Enum

#Region "CONSTANTES GLOBALES"
    ''' <summary>
    ''' The connection string named QVTA_FV in Web.config (connectionStrings).
    ''' </summary>
    Public ReadOnly Property _str_Conexion As String
        Get
            ' Read from ConfigurationManager on every access, with no caching. If no QVTA_FV entry
            ' exists, the indexer returns Nothing and reading ConnectionString throws
            ' NullReferenceException.
            Return ConfigurationManager.ConnectionStrings("QVTA_FV").ConnectionString
        End Get
    End Property
#End Region

#Region "MODAL ERRORES"
    'Tipo 5 -> ADVERTENCIAS
    Public Const _Modal_adv_idCorporativa As String = "Debe seleccionar una corporativa."
    ''' <summary>
    ''' These texts are plain strings. The required-field warnings come first, followed by the
    ''' error, success and title texts for the reservation and quotation modals.
    ''' </summary>
    Public Const _Modal_adv_idContacto As String = "Debe seleccionar un contacto de la corporativa."
    Public Const _Modal_adv_chkNacInter As String = "Debe seleccionar si el hotel es nacional o internacional."
    Public Const _Modal_adv_ciudad As String = "Debe seleccionar la ciudad destino."
    Public Const _Modal_adv_hotel As String = "Debe seleccionar el hotel destino."
    Public Const _Modal_adv_fecha As String = "Debe seleccionar la fecha de Check In y Check Out."
    Public Const _Modal_adv_fechaIgual As String = "La fecha de Check In y Check Out no pueden ser iguales."
    Public Const _Modal_adv_cantHabt As String = "Debe llenar la cantidad de habitaciones."
    Public Const _Modal_adv_cantNochesCotiza As String = "Debe llenar las noches cotizadas."
    Public Const _Modal_adv_idSolicitud As String = "No se encuentra el número de solicitud de la reserva."
    ''' <summary>
    ''' Error texts start with _Mdl_error_, success texts with _Mdl_Ok_ and modal titles with
    ''' _Modal_Ttl_.
    ''' </summary>
    Public Const _Mdl_error_HtlRegReserva As String = "Hubo un error al registrar la solicitud. Por favor contactar al área de Desarrollo QV."
    ''' <summary>
    ''' The text states a limit of 3 quotations per request.
    ''' </summary>
    Public Const _Mdl_error_HtlCantCotiza As String = "Error. No puede registrar más de 3 cotizaciones por solicitud."
    Public Const _Mdl_error_Generico As String = "Hubo un error. Por favor contacte al área de Desarrollo QV."
    Public Const _Mdl_Ok_HtlRegReserva As String = "Se registró la solicitud correctamente."
    Public Const _Mdl_Ok_HtlRegCotiza As String = "Se registró la cotización correctamente."
    Public Const _Mdl_adv_nullHuesped As String = "No hay huespedes asociados a la corporativa."
    Public Const _Modal_Ttl_RegSolicitud As String = "Registro de solicitud"
    Public Const _Modal_Ttl_RegCotizacion As String = "Registro de Cotización"
#End Region

#Region "SESSION STRING"
    ''' <summary>
    ''' The value equals the constant's name, so keys stay unique as long as constant names do.
    ''' </summary>
    Public Const _ses_userBitLogin As String = "_ses_userBitLogin"
#End Region

#Region "Correos"
    ''' <summary>
    ''' A single sender address.
    ''' </summary>
    Public Const _emailRemitente As String = "notificaciones@servicios.example"
    ''' <summary>
    ''' Holds two addresses joined by a semicolon, so whatever consumes it must split on ';' to add
    ''' each recipient separately.
    ''' </summary>
    Public Const _emailCopyQv As String = "notificaciones@servicios.example;operaciones@servicios.example"
#End Region

#Region "CONSTANTES ALERTS"
    ''' <summary>
    ''' Funciones.Alerts HTML-encodes the message it receives, so accented letters and symbols in
    ''' these texts appear literally in the page.
    ''' </summary>
    Public Const _alertLogReg_Exito As String = "El registro fue exitoso. Por favor inicie sesión con los datos registrados."
    Public Const _alertLogin_ErrorA As String = "Usuario o clave incorrectas."
    Public Const _alertLogin_ErrorB As String = "No se pudo cargar la información del usuario. Contacte con el administrador."

    ''' <summary>
    ''' The registration failures are lettered A to G. F and G differ only in the tag inside the
    ''' parentheses of the message.
    ''' </summary>
    Public Const _alertLogReg_ErrorA As String = "Debe llenar todos los campos del formulario."
    Public Const _alertLogReg_ErrorB As String = "Ambas claves deben coincidir."
    Public Const _alertLogReg_ErrorC As String = "El usuario no se encuentra asociado a la corporativa."
    Public Const _alertLogReg_ErrorD As String = "El usuario ya existe en el sistema."
    Public Const _alertLogReg_ErrorE As String = "Hubo un error al intentar registrar el usuario. Por favor contacte al administrador del sistema"
    Public Const _alertLogReg_ErrorF As String = "Se generó un error interno(DB). Por favor contacte al administrador del sistema"
    Public Const _alertLogReg_ErrorG As String = "Se generó un error interno(CB). Por favor contacte al administrador del sistema"

    ''' <summary>
    ''' These validation texts cover corporate selection and ticket requests: missing origin or
    ''' destination, origin equal to destination, and a return date earlier than the departure date.
    ''' </summary>
    Public Const _alert_Corp As String = "No se obtuvo la información de la corporativa. Por favor contacte al administrador del sistema."
    Public Const _alert_Corp_A As String = "Debe seleccionar la corporativa."
    Public Const _alert_Tkt_Tipo As String = "Debe seleccionar el tipo de vuelo."
    Public Const _alert_Tkt_Origen As String = "Debe seleccionar el lugar de origen."
    Public Const _alert_Tkt_Destino As String = "Debe seleccionar el lugar de destino."
    Public Const _alert_Tkt_Lugar As String = "El origen y el destino no pueden ser el mismo."
    Public Const _alert_Tkt_FecVlta As String = "Debe seleccionar una fecha de regreso."
    Public Const _alert_Tkt_Fecha As String = "La fecha de vuelta no puede ser anterior a la fecha de ida."
    Public Const _alert_Tkt_Fecha_A As String = "Debe registrar la fecha de solicitud."
    Public Const _alert_Tkt_FecIda As String = "Debe seleccionar una fecha de ida."
    Public Const _alert_Tkt_Solctnt As String = "No se obtuvo la información del solicitante. Por favor contacte al administador del sistema."
    Public Const _alert_Tkt_Pasajeros As String = "No se registraron los pasajeros asociados a la solicitud. Por favor contacte al administrador del sistema."
    Public Const _alert_Tkt_RegError As String = "Hubo un error en el registro de la solicitud. Por favor contacte al administrador del sistema."
    Public Const _alert_Tkt_RegOk As String = "Registro exitoso"

    ''' <summary>
    ''' These texts cover hotel lodging requests and quotations: missing dates, check-in later than
    ''' check-out, zero nights, a missing request number and the quotation limit.
    ''' </summary>
    Public Const _alert_Htl_Tipo As String = "Debe seleccionar el tipo de Hospedaje."
    Public Const _alert_Htl_Ciudad As String = "Debe seleccionar la ciudad destino."
    Public Const _alert_Htl_CheckIn As String = "Debe llenar el checkin."
    Public Const _alert_Htl_CheckOut As String = "Debe llenar el checkOut."
    Public Const _alert_Htl_FechaVal As String = "La fecha checkin no puede ser mayor a la fecha checkout."
    Public Const _alert_Htl_Huespedes As String = "Hubo un problema cargando los huéspedes. Por favor contacte al administrador del sistema."
    Public Const _alert_Htl_Fecha_A As String = "Debe registrar la fecha de solicitud."
    Public Const _alert_Htl_RegCotizaError As String = "Error al registrar la cotización. Por favor contacte al administrador del sistema."
    Public Const _alert_Htl_RegCotiza_A As String = "El límite de cotizaciones ya fue registrada."
    Public Const _alert_Htl_RegCotiza_B As String = "No se obtuvo el N° de solicitud. Por favor contacte al administrador del sistema."
    Public Const _alert_Htl_RegCotiza_C As String = "Debe seleccionar el hotel."
    Public Const _alert_Htl_RegCotiza_D As String = "La cantidad de noches no puede estar en 0."
    Public Const _alert_Htl_RegCotiza_E As String = "Para poder generar la ."
    Public Const _alert_Htl_RegCotizaOk As String = "La cotización se registro de manera exitosa."

#End Region

#Region "Session Constantes"
    ''' <summary>
    ''' Session keys for the logged-in user's data, one per user attribute. Each value equals the
    ''' constant's own name.
    ''' </summary>
    Public Const _ses_userActivo As String = "_ses_userActivo"
    Public Const _ses_userCodDpto As String = "_ses_userCodDpto"
    Public Const _ses_userId As String = "_ses_userId"
    Public Const _ses_userIdAliado As String = "_ses_userIdAliado"
    Public Const _ses_userIdQv As String = "_ses_userIdQv"
    Public Const _ses_userIdRol As String = "_ses_userIdRol"
    Public Const _ses_userIdTipo As String = "_ses_userIdTipo"
    Public Const _ses_userApellido As String = "_ses_userApellido"
    Public Const _ses_userCargo As String = "_ses_userCargo"
    Public Const _ses_userCedula As String = "_ses_userCedula"
    Public Const _ses_userCentroCosto As String = "_ses_userCentroCosto"
    Public Const _ses_userClave As String = "_ses_userClave"
    Public Const _ses_userCodFact As String = "_ses_userCodFact"
    Public Const _ses_userEmail1 As String = "_ses_userEmail1"
    Public Const _ses_userEmail2 As String = "_ses_userEmail2"
    Public Const _ses_userDirecc As String = "_ses_userDirecc"
    Public Const _ses_userEditReg As String = "_ses_userEditReg"
    Public Const _ses_userEstCivil As String = "_ses_userEstCivil"
    Public Const _ses_userFecEditReg As String = "_ses_userFecEditReg"
    Public Const _ses_userFecNcmnto As String = "_ses_userFecNcmnto"
    Public Const _ses_userFecReg As String = "_ses_userFecReg"
    Public Const _ses_userFullName As String = "_ses_userFullName"
    Public Const _ses_userNombre As String = "_ses_userNombre"
    Public Const _ses_userNotas As String = "_ses_userNotas"
    Public Const _ses_userRegistro As String = "_ses_userRegistro"
    Public Const _ses_userRif As String = "_ses_userRif"
    Public Const _ses_userSexo As String = "_ses_userSexo"
    Public Const _ses_userTlf1 As String = "_ses_userTlf1"
    Public Const _ses_userTlf2 As String = "_ses_userTlf2"
    Public Const _ses_userMachine As String = "_ses_userMachine"

#End Region
End Module
