Imports System.Web.Http
Imports System.Data.SqlClient

''' <summary>
''' A traveller (cliente) of a corporate client company. The class holds the fields that the
''' travellers grid shows and the query that lists the travellers of one company.
''' </summary>
Public Class Clientes
    Inherits ApiController

#Region "Atributos"

    ''' <summary>
    ''' _idCorporativa ties each traveller to its client company; listarClientes fills it from the
    ''' id_corporativa column of each row.
    ''' </summary>
    Dim _id, _idCorporativa As Integer
    ''' <summary>
    ''' When built by listarClientes, an empty or NULL column reaches these fields as "-" (and as
    ''' "0" for _cedula), so the grid shows a dash rather than a blank cell.
    ''' </summary>
    Dim _cedula, _nombre, _apellido, _cargo, _correo1, _codEmpleado As String

#End Region

#Region "Propiedades"

    ''' <summary>
    ''' Id_Cliente of the row. An object made with no constructor arguments has id 0 and Nothing in
    ''' every text field, and it can still call listarClientes, which reads no instance field.
    ''' </summary>
    Public Property id As Integer
        Get
            Return _id
        End Get
        Set(value As Integer)
            _id = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as text. listarClientes puts "0" here when the Cedula column is empty or NULL, so a
    ''' missing cédula reads as "0" and not as Nothing.
    ''' </summary>
    Public Property str_cedula As String
        Get
            Return _cedula
        End Get
        Set(value As String)
            _cedula = value
        End Set
    End Property

    Public Property str_nombre As String
        Get
            Return _nombre
        End Get
        Set(value As String)
            _nombre = value
        End Set
    End Property

    Public Property str_apellido As String
        Get
            Return _apellido
        End Get
        Set(value As String)
            _apellido = value
        End Set
    End Property

    Public Property id_corporativa As Integer
        Get
            Return _idCorporativa
        End Get
        Set(value As Integer)
            _idCorporativa = value
        End Set
    End Property

    Public Property str_cargo As String
        Get
            Return _cargo
        End Get
        Set(value As String)
            _cargo = value
        End Set
    End Property

    Public Property str_correo1 As String
        Get
            Return _correo1
        End Get
        Set(value As String)
            _correo1 = value
        End Set
    End Property

    Public Property str_codEmpleado As String
        Get
            Return _codEmpleado
        End Get
        Set(value As String)
            _codEmpleado = value
        End Set
    End Property

#End Region

#Region "Constructores"

    ''' <summary>
    ''' Every argument is optional and goes by position, as reg_solicitud1.Llenar_Pax passes them.
    ''' Only the fields that the travellers grid shows are kept.
    ''' </summary>
    Public Sub New(Optional intid As Integer = 0, Optional strCedula As String = Nothing, Optional strNombre As String = Nothing, Optional strApellido As String = Nothing, Optional strFullName As String = Nothing,
                   Optional strRif As String = Nothing, Optional strFechaNacmto As String = Nothing, Optional strSexo As String = Nothing, Optional strEstCivil As String = Nothing, Optional strDireccion As String = Nothing,
                   Optional strTelefono1 As String = Nothing, Optional strTelefono2 As String = Nothing, Optional strCelular As String = Nothing, Optional strCorreo1 As String = Nothing, Optional strCorreo2 As String = Nothing,
                   Optional strObservaciones As String = Nothing, Optional intIdCorporativa As Integer = 0, Optional strCargo As String = Nothing, Optional strCodEmpleado As String = Nothing, Optional strCodDpto As String = Nothing,
                   Optional strCentroCosto As String = Nothing, Optional intIdRol As Integer = 0, Optional intTipo As Integer = 0, Optional intIdRegion As Integer = 0, Optional strPasaporte As String = Nothing,
                   Optional strFecVencPasaporte As String = Nothing, Optional strNacionalidad As String = Nothing, Optional strVisa As String = Nothing, Optional strFecVencVisa As String = Nothing, Optional bitVisa As Boolean = False,
                   Optional strRegistro As String = Nothing, Optional strFechaReg As String = Nothing, Optional intIdAliado As Integer = 0, Optional strEditReg As String = Nothing, Optional bitActivo As Boolean = False,
                   Optional strAsiento As String = Nothing, Optional strComida As String = Nothing, Optional strAerolinea As String = Nothing, Optional strViajeroFrec As String = Nothing, Optional strNotas As String = Nothing,
                   Optional bitViajero As Boolean = False, Optional bitHuesped As Boolean = False, Optional intIdUserQv As Integer = 0, Optional strContEmergencia As String = Nothing, Optional strTlfEmergencia As String = Nothing,
                   Optional strParentesco As String = Nothing, Optional strCiudad As String = Nothing, Optional strEstado As String = Nothing, Optional strPais As String = Nothing, Optional strCodPostal As String = Nothing,
                   Optional strFechaEditReg As String = Nothing, Optional strCodFact As String = Nothing, Optional intIdContacto As Integer = 0, Optional intIdDpto As Integer = 0, Optional bitAprobador As Boolean = False,
                   Optional bitSolicitante As Boolean = False)
        ' Arguments go by position. listarClientes passes the e-mail as the 14th argument, the
        ' company as the 17th, and cargo and employee code as the 18th and 19th, so adding or
        ' moving a parameter changes which field each value lands in.
        _id = intid
        _cedula = strCedula
        _nombre = strNombre
        _apellido = strApellido
        _idCorporativa = intIdCorporativa
        _cargo = strCargo
        _correo1 = strCorreo1
        _codEmpleado = strCodEmpleado
    End Sub

#End Region

#Region "Métodos"

    ''' <summary>
    ''' The travellers of idCorporativa: idCliente 0 lists them all, one id only that one;
    ''' bitTodos False leaves the inactive ones out. Nothing on any error.
    ''' </summary>
    Public Function listarClientes(Optional idCorporativa As Integer = 0, Optional idCliente As Integer = 0, Optional bitTodos As Boolean = False) As List(Of Clientes)
        ' The list starts empty, so a company with no travellers gives an empty list and not
        ' Nothing. dr is declared before the Try so it exists for the whole method.
        Dim listClientes As New List(Of Clientes), cmd As New SqlCommand("sp_ListClientes"), dr As SqlDataReader = Nothing

        Try
            With cmd
                .CommandType = CommandType.StoredProcedure
                ' These names must match the parameters of sp_ListClientes. A call with no
                ' arguments sends 0, 0 and False, which are the defaults.
                .Parameters.AddWithValue("@ID_CORPORATIVA", idCorporativa)
                .Parameters.AddWithValue("@ID_CLIENTE", idCliente)
                .Parameters.AddWithValue("@BIT_TODOS", bitTodos)
                ' Each call opens its own connection from _str_Conexion.
                .Connection = New SqlConnection(_str_Conexion)
                .Connection.Open()
            End With

            dr = cmd.ExecuteReader()
            While dr.Read()
                ' Each IIf tests the column's ToString, which is "" both for an empty text and for
                ' DBNull. For example, a row with Cedula NULL, Nombres "Ana" and Email_1 "" gives
                ' cédula "0", nombre "Ana" and correo1 "-". Id_Cliente and id_corporativa are not
                ' tested, so a NULL in either one fails the conversion to Integer; that throws,
                ' and the call returns Nothing.
                listClientes.Add(New Clientes(dr("Id_Cliente"), IIf(dr("Cedula").ToString = "", "0", dr("Cedula")), IIf(dr("Nombres").ToString = "", "-", dr("Nombres")), IIf(dr("Apellidos").ToString = "", "-", dr("Apellidos")),
                                              Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, IIf(dr("Email_1").ToString = "", "-", dr("Email_1")), Nothing, Nothing,
                                              dr("id_corporativa"), IIf(dr("Cargo").ToString = "", "-", dr("Cargo")), IIf(dr("CodigoEmpleado").ToString = "", "-", dr("CodigoEmpleado")), Nothing,
                                              Nothing, 0, 0, 0, Nothing, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, 0, Nothing, False, Nothing, Nothing, Nothing, Nothing, Nothing,
                                              False, False, 0, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, 0, 0, False, False))
            End While
            dr.Close()
            cmd.Connection.Close()

        Catch ex As Exception
            ' Any failure while connecting, executing or reading drops the rows already read, so
            ' callers get Nothing and never a partial list. They must tell Nothing (an error)
            ' apart from an empty list (no travellers).
            listClientes = Nothing
        End Try
        Return listClientes

    End Function

#End Region

End Class
