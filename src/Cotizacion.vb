' Defines a Web API controller that also serves as a data holder for a quote ("cotización") and
' records new quotes in SQL Server. Each value lives in a private field with a matching public
' property, and the constructor can fill any of them. Money amounts are kept as strings, while
' percentages, fee, VAT, status and registering-user values are kept as integer ids.
' Registrar_Cotizacion does not read this state. It sends its own arguments to a stored procedure
' on a fresh connection and returns the procedure's output code, or -1 if anything throws.
Imports System.Web.Http
Imports System.Data.SqlClient

Public Class Cotizacion
    Inherits ApiController

    ''' <summary>
    ''' Backing fields for the public properties below. Property names do not always match their
    ''' fields: for example, id_status reads and writes _idStatusCotizacion.
    ''' </summary>
    Private _id As Integer
    Private _idSolicitud As Integer
    Private _fechaCotiza As String
    ''' <summary>
    ''' Amounts such as the taxable base, bank charge, commission, subtotal and total are held as
    ''' text and stored as given, with no parsing or formatting here.
    ''' </summary>
    Private _baseImponible As String
    Private _idPorcBancario As Integer
    Private _montoBancario As String
    Private _idPorcComision As Integer
    Private _montoComision As String
    Private _idFeeQV As Integer
    Private _subTotal As String
    Private _idIva As Integer
    Private _total As String
    Private _Observaciones As String
    Private _idStatusCotizacion As Integer
    Private _fechaRegistro As String
    Private _idRegistro As Integer

    Public Property id As Integer
        Get
            Return _id
        End Get
        Set(value As Integer)
            _id = value
        End Set
    End Property

    Public Property id_solicitud As Integer
        Get
            Return _idSolicitud
        End Get
        Set(value As Integer)
            _idSolicitud = value
        End Set
    End Property

    Public Property str_fechaCotiza As String
        Get
            Return _fechaCotiza
        End Get
        Set(value As String)
            _fechaCotiza = value
        End Set
    End Property

    Public Property str_baseImponible As String
        Get
            Return _baseImponible
        End Get
        Set(value As String)
            _baseImponible = value
        End Set
    End Property

    Public Property id_PorcBancario As Integer
        Get
            Return _idPorcBancario
        End Get
        Set(value As Integer)
            _idPorcBancario = value
        End Set
    End Property

    Public Property str_montoBancario As String
        Get
            Return _montoBancario
        End Get
        Set(value As String)
            _montoBancario = value
        End Set
    End Property

    Public Property id_PorcComision As Integer
        Get
            Return _idPorcComision
        End Get
        Set(value As Integer)
            _idPorcComision = value
        End Set
    End Property

    Public Property str_montoComision As String
        Get
            Return _montoComision
        End Get
        Set(value As String)
            _montoComision = value
        End Set
    End Property

    Public Property id_FeeQV As Integer
        Get
            Return _idFeeQV
        End Get
        Set(value As Integer)
            _idFeeQV = value
        End Set
    End Property

    Public Property str_subTotal As String
        Get
            Return _subTotal
        End Get
        Set(value As String)
            _subTotal = value
        End Set
    End Property

    Public Property id_Iva As Integer
        Get
            Return _idIva
        End Get
        Set(value As Integer)
            _idIva = value
        End Set
    End Property

    Public Property str_total As String
        Get
            Return _total
        End Get
        Set(value As String)
            _total = value
        End Set
    End Property

    Public Property str_Observaciones As String
        Get
            Return _Observaciones
        End Get
        Set(value As String)
            _Observaciones = value
        End Set
    End Property

    Public Property id_status As Integer
        Get
            Return _idStatusCotizacion
        End Get
        Set(value As Integer)
            _idStatusCotizacion = value
        End Set
    End Property

    Public Property str_fechaRegistro As String
        Get
            Return _fechaRegistro
        End Get
        Set(value As String)
            _fechaRegistro = value
        End Set
    End Property

    Public Property id_Registro As Integer
        Get
            Return _idRegistro
        End Get
        Set(value As Integer)
            _idRegistro = value
        End Set
    End Property


    ''' <summary>
    ''' Every argument is optional. Omitted integers become 0 and omitted strings become Nothing, so
    ''' New() gives an empty quote. Values are copied into the fields as passed, without checks.
    ''' </summary>
    Sub New(
        Optional ByVal intid As Integer = 0,
        Optional ByVal intIdSolicitud As Integer = 0,
        Optional ByVal strFechaCotiza As String = Nothing,
        Optional ByVal strBaseImponible As String = Nothing,
        Optional ByVal intIdPorcBancario As Integer = 0,
        Optional ByVal strMontoBancario As String = Nothing,
        Optional ByVal intIdPorcComision As Integer = 0,
        Optional ByVal strMontoComision As String = Nothing,
        Optional ByVal intIdFeeQv As Integer = 0,
        Optional ByVal strSubtotal As String = Nothing,
        Optional ByVal intIdIva As Integer = 0,
        Optional ByVal strTotal As String = Nothing,
        Optional ByVal strObservaciones As String = Nothing,
        Optional ByVal intIdStatus As Integer = 0,
        Optional ByVal strFechaRegistro As String = Nothing,
        Optional ByVal intIdRegistro As Integer = 0
    )
        _id = intid
        _idSolicitud = intIdSolicitud
        _fechaCotiza = strFechaCotiza
        _baseImponible = strBaseImponible
        _idPorcBancario = intIdPorcBancario
        _montoBancario = strMontoBancario
        _idPorcComision = intIdPorcComision
        _montoComision = strMontoComision
        _idFeeQV = intIdFeeQv
        _subTotal = strSubtotal
        _idIva = intIdIva
        _total = strTotal
        _Observaciones = strObservaciones
        _idStatusCotizacion = intIdStatus
        _fechaRegistro = strFechaRegistro
        _idRegistro = intIdRegistro
    End Sub

    Public Function Registrar_Cotizacion(
        Optional ByVal idSolicitud As Integer = 0,
        Optional ByVal strBaseImponible As String = Nothing,
        Optional ByVal intPorcBancario As Integer = 0,
        Optional ByVal strMontoBancario As String = Nothing,
        Optional ByVal intPorcComision As Integer = 0,
        Optional ByVal strMontoComision As String = Nothing,
        Optional ByVal intFeeQv As Integer = 0,
        Optional ByVal strSubtotal As String = Nothing,
        Optional ByVal intIva As Integer = 0,
        Optional ByVal strTotal As String = Nothing,
        Optional ByVal strObservaciones As String = Nothing,
        Optional ByVal intStatus As Integer = 0,
        Optional ByVal intRegistro As Integer = 0
    ) As Integer
        Dim returnvalue As Integer = 0
        ' Runs as a stored procedure (see CommandType below), not as SQL text.
        Dim dc As New SqlCommand("sp_Htl_RegistroCotizacion")
        Try
            With dc
                .CommandType = CommandType.StoredProcedure
                ' Opens a new connection on each call, built from _str_Conexion. It is closed on
                ' both the success path and the exception path.
                .Connection = New SqlConnection(_str_Conexion)
                ' AddWithValue infers each parameter's SQL type from the argument, so amount
                ' parameters are sent as strings and percentage/fee/VAT ids as ints.
                .Parameters.AddWithValue("@IDSOLCTD", idSolicitud)
                .Parameters.AddWithValue("@BASE_IMPONIBLE", strBaseImponible)
                .Parameters.AddWithValue("@PORC_BANCARIO", intPorcBancario)
                .Parameters.AddWithValue("@MONTO_BANCARIO", strMontoBancario)
                .Parameters.AddWithValue("@POC_COMISION", intPorcComision)
                .Parameters.AddWithValue("@MONTO_COMISION", strMontoComision)
                .Parameters.AddWithValue("@ID_FEEQV", intFeeQv)
                .Parameters.AddWithValue("@SUBTOTAL", strSubtotal)
                .Parameters.AddWithValue("@ID_IVA", intIva)
                .Parameters.AddWithValue("@TOTAL", strTotal)
                .Parameters.AddWithValue("@OBSERVACIONES", strObservaciones)
                .Parameters.AddWithValue("@ID_ESTATUS", intStatus)
                .Parameters.AddWithValue("@ID_REGISTRO", intRegistro)
                ' The connection is opened before the output parameter is added. This works
                ' because parameters only need to exist when ExecuteNonQuery runs.
                .Connection.Open()
                ' The procedure writes its result code into this output parameter, and that code
                ' becomes the function's return value.
                .Parameters.Add("@INT_ERROR", SqlDbType.Int)
                .Parameters("@INT_ERROR").Direction = ParameterDirection.Output
                .ExecuteNonQuery()
                ' For example, if the procedure sets @INT_ERROR to 0, the function returns 0. If
                ' it leaves the parameter NULL, CInt on DBNull throws and the Catch returns -1.
                returnvalue = CInt(.Parameters("@INT_ERROR").Value)
            End With
        Catch ex As Exception
            dc.Connection.Close()
            Return -1
        End Try
        ' On the normal path the connection is closed only after the output value has been read.
        dc.Connection.Close()
        Return returnvalue
    End Function


End Class
