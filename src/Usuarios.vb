Imports System.Web.Http
Imports System.Data.SqlClient

''' <summary>
''' Serves both as the user record and as its data access. Each method creates its own SqlConnection
''' from _str_Conexion, runs one stored procedure, reads the result from an output parameter or a
''' reader, and closes the connection on both success and failure paths.
''' </summary>
Public Class Usuarios
    Inherits ApiController

#Region "Variables privadas"
    ''' <summary>
    ''' Backing fields for the properties below. Dates, codes and most identifiers are kept as
    ''' strings, and only the ids, role and user type are Integer.
    ''' </summary>
    Private _id, _Rol, _idAliado, _idUserQv As Integer,
        _apellidos, _nombres, _fullName, _cedula, _rif As String,
        _fechaNacimiento, _telefono1, _telefono2 As String,
        _correo1, _correo2, _direccion As String,
        _sexo, _estCivil, _observaciones As String,
        _Activo As Boolean,
        _cargo, _clave As String,
        _fechaReg As String, _tipoUser As Integer,
        _codDpto, _centroCosto As String,
        _codFacturacion, _registro As String,
        _editReg, _fechaEditReg As String
#End Region

#Region "Propiedades"
    Public Property id As Integer
        Get
            Return _id
        End Get
        Set(value As Integer)
            _id = value
        End Set
    End Property
    Public Property str_apellido As String
        Get
            Return _apellidos
        End Get
        Set(value As String)
            _apellidos = value
        End Set
    End Property
    Public Property str_nombre As String
        Get
            Return _nombres
        End Get
        Set(value As String)
            _nombres = value
        End Set
    End Property
    Public Property str_fullName As String
        Get
            Return _fullName
        End Get
        Set(value As String)
            _fullName = value
        End Set
    End Property
    Public Property str_cedula As String
        Get
            Return _cedula
        End Get
        Set(value As String)
            _cedula = value
        End Set
    End Property
    Public Property str_rif As String
        Get
            Return _rif
        End Get
        Set(value As String)
            _rif = value
        End Set
    End Property
    Public Property str_fechaNacimiento As String
        Get
            Return _fechaNacimiento
        End Get
        Set(value As String)
            _fechaNacimiento = value
        End Set
    End Property
    Public Property str_telefono1 As String
        Get
            Return _telefono1
        End Get
        Set(value As String)
            _telefono1 = value
        End Set
    End Property
    Public Property str_telefono2 As String
        Get
            Return _telefono2
        End Get
        Set(value As String)
            _telefono2 = value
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
    Public Property str_correo2 As String
        Get
            Return _correo2
        End Get
        Set(value As String)
            _correo2 = value
        End Set
    End Property
    Public Property str_direccion As String
        Get
            Return _direccion
        End Get
        Set(value As String)
            _direccion = value
        End Set
    End Property
    Public Property str_sexo As String
        Get
            Return _sexo
        End Get
        Set(value As String)
            _sexo = value
        End Set
    End Property
    Public Property str_estCivil As String
        Get
            Return _estCivil
        End Get
        Set(value As String)
            _estCivil = value
        End Set
    End Property
    Public Property str_observaciones As String
        Get
            Return _observaciones
        End Get
        Set(value As String)
            _observaciones = value
        End Set
    End Property
    ''' <summary>
    ''' The property is String but its backing field is Boolean. Get yields "True" or "False", and
    ''' Set converts the string through VB rules: "True" or "1" become True, while a text that
    ''' parses as neither a Boolean nor a number throws InvalidCastException.
    ''' </summary>
    Public Property bit_activo As String
        Get
            Return _Activo
        End Get
        Set(value As String)
            _Activo = value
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
    Public Property int_rol As Integer
        Get
            Return _Rol
        End Get
        Set(value As Integer)
            _Rol = value
        End Set
    End Property
    Public Property str_clave As String
        Get
            Return _clave
        End Get
        Set(value As String)
            _clave = value
        End Set
    End Property
    Public Property str_fechaReg As String
        Get
            Return _fechaReg
        End Get
        Set(value As String)
            _fechaReg = value
        End Set
    End Property
    Public Property int_tipoUser As Integer
        Get
            Return _tipoUser
        End Get
        Set(value As Integer)
            _tipoUser = value
        End Set
    End Property
    Public Property cod_Dpto As String
        Get
            Return _codDpto
        End Get
        Set(value As String)
            _codDpto = value
        End Set
    End Property
    Public Property str_centroCosto As String
        Get
            Return _centroCosto
        End Get
        Set(value As String)
            _centroCosto = value
        End Set
    End Property
    Public Property str_codFactu As String
        Get
            Return _codFacturacion
        End Get
        Set(value As String)
            _codFacturacion = value
        End Set
    End Property
    Public Property int_idAliado As Integer
        Get
            Return _idAliado
        End Get
        Set(value As Integer)
            _idAliado = value
        End Set
    End Property
    Public Property int_idUserQv As Integer
        Get
            Return _idUserQv
        End Get
        Set(value As Integer)
            _idUserQv = value
        End Set
    End Property
    Public Property str_registro As String
        Get
            Return _registro
        End Get
        Set(value As String)
            _registro = value
        End Set
    End Property
    Public Property str_editRegistro As String
        Get
            Return _editReg
        End Get
        Set(value As String)
            _editReg = value
        End Set
    End Property
    Public Property str_fechaEditReg As String
        Get
            Return _fechaEditReg
        End Get
        Set(value As String)
            _fechaEditReg = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Every parameter is optional and positional, and the order differs from the field order
    ''' (nombre before apellido). Callers that pass arguments by position, like listarUsuarios,
    ''' depend on this exact sequence. Omitted Integer arguments become 0, and bitActivo becomes
    ''' False.
    ''' </summary>
    Public Sub New(Optional intid As Integer = 0,
                   Optional strNombre As String = Nothing,
                   Optional strApellido As String = Nothing,
                   Optional strFullName As String = Nothing,
                   Optional strCedula As String = Nothing,
                   Optional strRif As String = Nothing,
                   Optional strFechaNacmto As String = Nothing,
                   Optional strTelefono1 As String = Nothing,
                   Optional strTelefono2 As String = Nothing,
                   Optional strCorreo1 As String = Nothing,
                   Optional strCorreo2 As String = Nothing,
                   Optional strDireccion As String = Nothing,
                   Optional strSexo As String = Nothing,
                   Optional strEstCivil As String = Nothing,
                   Optional strObservaciones As String = Nothing,
                   Optional bitActivo As Boolean = Nothing,
                   Optional strCargo As String = Nothing,
                   Optional intRol As Integer = 0,
                   Optional strClave As String = Nothing,
                   Optional strFechaReg As String = Nothing,
                   Optional intTipoUser As Integer = 0,
                   Optional strCodDpto As String = Nothing,
                   Optional strCentroCosto As String = Nothing,
                   Optional strCodFact As String = Nothing,
                   Optional intIdAliado As Integer = 0,
                   Optional intIdUserQv As Integer = 0,
                   Optional strRegistro As String = Nothing,
                   Optional strEditReg As String = Nothing,
                   Optional strFechaEditReg As String = Nothing)

        _id = intid
        _nombres = strNombre
        _apellidos = strApellido
        _fullName = strFullName
        _cedula = strCedula
        _rif = strRif
        _fechaNacimiento = strFechaNacmto
        _telefono1 = strTelefono1
        _telefono2 = strTelefono2
        _correo1 = strCorreo1
        _correo2 = strCorreo2
        _direccion = strDireccion
        _sexo = strSexo
        _estCivil = strEstCivil
        _observaciones = strObservaciones
        _Activo = bitActivo
        _cargo = strCargo
        ' VB names are case-insensitive, so _rol is the same field as _Rol declared above.
        _rol = intRol
        _clave = strClave
        _fechaReg = strFechaReg
        _tipoUser = intTipoUser
        _codDpto = strCodDpto
        _centroCosto = strCentroCosto
        _codFacturacion = strCodFact
        _idAliado = intIdAliado
        _idUserQv = intIdUserQv
        _registro = strRegistro
        _editReg = strEditReg
        _fechaEditReg = strFechaEditReg
    End Sub
    Public Function Registro_UsersB2B(Optional intCedula As Integer = 0,
                                      Optional strClave As String = Nothing,
                                      Optional strRegistro As String = Nothing) As Integer

        Dim cmd As SqlCommand
        Dim idNew As Integer = 0
        cmd = New SqlCommand("sp_RegistrarUserB2B_QVTAG")

        Try
            With cmd
                .CommandType = CommandType.StoredProcedure
                .Connection = New SqlConnection(_str_Conexion)
                .Parameters.AddWithValue("@CEDULA", intCedula)
                .Parameters.AddWithValue("@CLAVE", strClave)
                .Parameters.AddWithValue("@REGISTRO", strRegistro)
                .Connection.Open()
                ' The output parameter only has to exist before ExecuteNonQuery. Adding it after
                ' Open is harmless because parameters are sent at execution time.
                .Parameters.Add("@INT_ERROR", SqlDbType.Int)
                .Parameters("@INT_ERROR").Direction = ParameterDirection.Output
                .ExecuteNonQuery()
                ' Implicit conversion to Integer. A NULL output arrives as DBNull, fails the
                ' conversion with InvalidCastException, and ends in the Catch, which returns -1.
                idNew = .Parameters("@INT_ERROR").Value
            End With

        Catch ex As Exception
            cmd.Connection.Close()
            Return -1
        End Try

        ' On the success path the connection is closed here, after the output value has already
        ' been copied into idNew.
        cmd.Connection.Close()
        Return idNew
    End Function

    Public Function Registro_UserActivarB2B(strCedula As String) As Boolean
        Dim cmd As SqlCommand
        cmd = New SqlCommand("sp_ActivarUserB2B_QVTAG")

        Try
            With cmd
                .CommandType = CommandType.StoredProcedure
                .Connection = New SqlConnection(_str_Conexion)
                .Parameters.AddWithValue("@CEDULA", strCedula)
                .Connection.Open()
                .Parameters.Add("@INT_ERROR", SqlDbType.Int)
                .Parameters("@INT_ERROR").Direction = ParameterDirection.Output
                .ExecuteNonQuery()
                ' Closing before reading is fine because output parameter values stay on the
                ' SqlParameter once execution finishes.
                .Connection.Close()
                If .Parameters("@INT_ERROR").Value >= 0 Then
                    Return True
                End If
                Return False
            End With
        Catch ex As Exception
            cmd.Connection.Close()
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Runs sp_ListUserB2B with the given cedula and clave and maps each row to a Usuarios. The
    ''' result is an empty list when no rows match, and Nothing when anything throws, so callers
    ''' must check for both.
    ''' </summary>
    Public Function listarUsuarios(Optional intCedula As Integer = 0,
                                   Optional strClave As String = Nothing) As List(Of Usuarios)
        Dim cmd As SqlCommand
        Dim lista As New List(Of Usuarios)
        Dim dr As SqlDataReader = Nothing
        cmd = New SqlCommand("sp_ListUserB2B")
        Try
            With cmd
                .CommandType = CommandType.StoredProcedure
                .Parameters.AddWithValue("@INTCEDULA", intCedula)
                .Parameters.AddWithValue("@CLAVE", strClave)
                .Connection = New SqlConnection(_str_Conexion)
                .Connection.Open()
                dr = .ExecuteReader
                While dr.Read
                    ' Arguments are positional: CI_Rif fills strCedula, Email fills strCorreo1,
                    ' Denominacion fills strCargo, and the clave is not copied into the items. A
                    ' NULL column reads as DBNull, whose ToString is "", so NULL and empty both
                    ' become "-", "0" or False. The "0" strings are converted to Integer for
                    ' id_Rol and Tipo.
                    lista.Add(New Usuarios(dr("Id_RegistroUsuarios"),
                                           IIf(dr("Nombres").ToString = "", "-", dr("Nombres")),
                                           IIf(dr("Apellidos").ToString = "", "-", dr("Apellidos")),
                                           IIf(dr("FULLNAME").ToString = "", "-", dr("FULLNAME")),
                                           IIf(dr("CI_Rif").ToString = "", "0", dr("CI_Rif")),
                                           Nothing,
                                           Nothing,
                                           Nothing,
                                           Nothing,
                                           IIf(dr("Email").ToString = "", "-", dr("Email")),
                                           Nothing,
                                           Nothing,
                                           Nothing,
                                           Nothing,
                                           Nothing,
                                           IIf(dr("Activo").ToString = "", False, dr("Activo")),
                                           IIf(dr("Denominacion").ToString = "", "-", dr("Denominacion")),
                                           IIf(dr("id_Rol").ToString = "", "0", dr("id_Rol")),
                                           Nothing,
                                           IIf(dr("FechaRegistro").ToString = "", "-", dr("FechaRegistro")),
                                           IIf(dr("Tipo").ToString = "", "0", dr("Tipo")),
                                           IIf(dr("CodigoDpto").ToString = "", "-", dr("CodigoDpto")),
                                           IIf(dr("CentroDeCostos").ToString = "", "-", dr("CentroDeCostos")),
                                           Nothing,
                                           0, 0,
                                           Nothing, Nothing, Nothing))
                End While
                ' The reader is closed before its connection. On an exception only the connection
                ' is closed, in the Catch.
                dr.Close()
                .Connection.Close()
            End With
        Catch ex As Exception
            cmd.Connection.Close()
            Return Nothing
        End Try
        Return lista
    End Function

    Public Function Recuperar_Clave(ByVal intCedula As Integer) As Boolean
        Dim cmd As SqlCommand
        cmd = New SqlCommand("sp_RecuperarClave_B2B")
        Try
            With cmd
                .CommandType = CommandType.StoredProcedure
                .Connection = New SqlConnection(_str_Conexion)
                .Parameters.AddWithValue("@INTCEDULA", intCedula)
                .Connection.Open()
                .Parameters.Add("@BITCAMBIO", SqlDbType.Bit)
                .Parameters("@BITCAMBIO").Direction = ParameterDirection.Output
                .ExecuteNonQuery()
                .Connection.Close()
                If .Parameters("@BITCAMBIO").Value = True Then
                    Return True
                End If
                Return False
            End With
        Catch ex As Exception
            cmd.Connection.Close()
            Return False
        End Try
    End Function
End Class
