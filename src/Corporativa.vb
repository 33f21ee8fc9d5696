' Represents a corporate client with identity, address, region, status and fee settings, and loads
' a list of them from SQL Server. listarCorporativa calls the sp_ListCorporativa stored procedure
' with an action code and a company id, then maps each result row through the positional
' constructor into a new Corporativa. From each row it reads only identity, address, region, the
' active flag, and the administrative-expense, commission and fee columns. The phone, email,
' social, advisor, supplier, registration and date fields are left at fixed defaults. Any failure
' during the query makes the method return Nothing, and the instance it is called on is not read
' or changed.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web

Public Class Corporativa
    Inherits System.Web.Http.ApiController

#Region "Atributos"

    ''' <summary>
    ''' Typed Object although the constructor takes an Integer, so an instance built by the
    ''' constructor holds a boxed Integer here. Any Integer use of id goes through a conversion from
    ''' Object.
    ''' </summary>
    Dim _id As Object
    ''' <summary>
    ''' In listarCorporativa the identity and address strings get a placeholder instead of Nothing
    ''' when their column is NULL, while the phone and email fields stay Nothing.
    ''' </summary>
    Dim _empresa, _razonsocial, _tiporif, _rif, _nit, _direccion, _telefono_1, _telefono_2, _email_1, _email_2 As String
    Dim _web, _twitter, _instagram As String
    ''' <summary>
    ''' Region id, which is 0 both when the column is NULL and when the constructor default is used.
    ''' </summary>
    Dim _idregion As Integer
    Dim _asesor_1, _asesor_2, _comercial_1, _comercial_2 As String
    ''' <summary>
    ''' Not filled from the database in this class, because listarCorporativa always passes False.
    ''' </summary>
    Dim _proveedor As Boolean
    Dim _registro As String
    ''' <summary>
    ''' Dates are kept as strings, not DateTime. listarCorporativa passes Nothing for all three, so
    ''' any format comes only from whoever sets them.
    ''' </summary>
    Dim _fechareg, _fecha_aniversario, _fecha_afiliacion As String
    Dim _activo As Boolean
    ''' <summary>
    ''' Percentages and amounts for administrative expense, commission and fee, carried as text
    ''' converted from the reader value. They hold an empty string when the column is NULL, and no
    ''' arithmetic is done on them here.
    ''' </summary>
    Dim _gastoAdmPorc, _gastoAdmValor, _comisionPorc, _comisionValor, _qvFeePorc, _qvFeeValor As String
    ''' <summary>
    ''' Ids of the chosen expense, commission and fee settings; in listarCorporativa, 0 stands for a
    ''' NULL column.
    ''' </summary>
    Dim _idGastoAdm, _idPorcComision, _idFeeQv As Integer

#End Region

#Region "Propiedades"

    ''' <summary>
    ''' The setter accepts any object, so a caller can replace the Integer set by the constructor
    ''' with a value of another type.
    ''' </summary>
    Public Property id As Object
        Get
            Return _id
        End Get
        Set(value As Object)
            _id = value
        End Set
    End Property

    Public Property str_empresa As String
        Get
            Return _empresa
        End Get
        Set(value As String)
            _empresa = value
        End Set
    End Property
    Public Property str_razonSocial As String
        Get
            Return _razonsocial
        End Get
        Set(value As String)
            _razonsocial = value
        End Set
    End Property
    Public Property str_tipoRif As String
        Get
            Return _tiporif
        End Get
        Set(value As String)
            _tiporif = value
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
    Public Property str_nit As String
        Get
            Return _nit
        End Get
        Set(value As String)
            _nit = value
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
    Public Property str_telefono_1 As String
        Get
            Return _telefono_1
        End Get
        Set(value As String)
            _telefono_1 = value
        End Set
    End Property
    Public Property str_telefono_2 As String
        Get
            Return _telefono_2
        End Get
        Set(value As String)
            _telefono_2 = value
        End Set
    End Property
    Public Property str_email_1 As String
        Get
            Return _email_1
        End Get
        Set(value As String)
            _email_1 = value
        End Set
    End Property
    Public Property str_email_2 As String
        Get
            Return _email_2
        End Get
        Set(value As String)
            _email_2 = value
        End Set
    End Property
    Public Property str_web As String
        Get
            Return _web
        End Get
        Set(value As String)
            _web = value
        End Set
    End Property
    Public Property str_twitter As String
        Get
            Return _twitter
        End Get
        Set(value As String)
            _twitter = value
        End Set
    End Property
    Public Property str_instagram As String
        Get
            Return _instagram
        End Get
        Set(value As String)
            _instagram = value
        End Set
    End Property
    Public Property int_region As Integer
        Get
            Return _idregion
        End Get
        Set(value As Integer)
            _idregion = value
        End Set
    End Property

    Public Property str_asesor_1 As String
        Get
            Return _asesor_1
        End Get
        Set(value As String)
            _asesor_1 = value
        End Set
    End Property
    Public Property str_asesor_2 As String
        Get
            Return _asesor_2
        End Get
        Set(value As String)
            _asesor_2 = value
        End Set
    End Property
    Public Property str_comercial_1 As String
        Get
            Return _comercial_1
        End Get
        Set(value As String)
            _comercial_1 = value
        End Set
    End Property
    Public Property str_comercial_2 As String
        Get
            Return _comercial_2
        End Get
        Set(value As String)
            _comercial_2 = value
        End Set
    End Property
    Public Property bit_proveedor As Boolean
        Get
            Return _proveedor
        End Get
        Set(value As Boolean)
            _proveedor = value
        End Set
    End Property
    ''' <summary>
    ''' listarCorporativa always leaves this Nothing.
    ''' </summary>
    Public Property str_registro As String
        Get
            Return _registro
        End Get
        Set(value As String)
            _registro = value
        End Set
    End Property

    Public Property fec_registro As String
        Get
            Return _fechareg
        End Get
        Set(value As String)
            _fechareg = value
        End Set
    End Property
    Public Property fec_aniversario As String
        Get
            Return _fecha_aniversario
        End Get
        Set(value As String)
            _fecha_aniversario = value
        End Set
    End Property
    Public Property fec_afiliacion As String
        Get
            Return _fecha_afiliacion
        End Get
        Set(value As String)
            _fecha_afiliacion = value
        End Set
    End Property

    ''' <summary>
    ''' False both for an inactive record and for a NULL Activo column, so the two cannot be told
    ''' apart after loading.
    ''' </summary>
    Public Property bit_activo As Boolean
        Get
            Return _activo
        End Get
        Set(value As Boolean)
            _activo = value
        End Set
    End Property

    ''' <summary>
    ''' Filled from the GastoAdm column, with str_gastoAdmValor coming from GastoAdm_Valor.
    ''' </summary>
    Public Property str_gastoAdmPorc As String
        Get
            Return _gastoAdmPorc
        End Get
        Set(value As String)
            _gastoAdmPorc = value
        End Set
    End Property
    Public Property str_gastoAdmValor As String
        Get
            Return _gastoAdmValor
        End Get
        Set(value As String)
            _gastoAdmValor = value
        End Set
    End Property
    ''' <summary>
    ''' Filled from the Porcentaje column, with the matching amount coming from Comision_Valor.
    ''' </summary>
    Public Property str_comisionPorc As String
        Get
            Return _comisionPorc
        End Get
        Set(value As String)
            _comisionPorc = value
        End Set
    End Property
    Public Property str_comisionValor As String
        Get
            Return _comisionValor
        End Get
        Set(value As String)
            _comisionValor = value
        End Set
    End Property
    ''' <summary>
    ''' Filled from the Valor column, with its amount pair str_qvFeeValor coming from FeeQV_Valor.
    ''' </summary>
    Public Property str_qvFeePorc As String
        Get
            Return _qvFeePorc
        End Get
        Set(value As String)
            _qvFeePorc = value
        End Set
    End Property
    Public Property str_qvFeeValor As String
        Get
            Return _qvFeeValor
        End Get
        Set(value As String)
            _qvFeeValor = value
        End Set
    End Property

    Public Property id_gastoAdm As Integer
        Get
            Return _idGastoAdm
        End Get
        Set(value As Integer)
            _idGastoAdm = value
        End Set
    End Property

    Public Property id_porcComision As Integer
        Get
            Return _idPorcComision
        End Get
        Set(value As Integer)
            _idPorcComision = value
        End Set
    End Property
    Public Property id_feeQv As Integer
        Get
            Return _idFeeQv
        End Get
        Set(value As Integer)
            _idFeeQv = value
        End Set
    End Property

#End Region

#Region "Constructores"

    ''' <summary>
    ''' All 34 parameters are optional and each is assigned to its field, so New Corporativa()
    ''' yields 0, Nothing and False everywhere. listarCorporativa fills it by position, so adding,
    ''' removing or reordering a parameter shifts every later value it passes.
    ''' </summary>
    Public Sub New(Optional intid As Integer = 0, Optional strempresa As String = Nothing, Optional strRazonSocial As String = Nothing, Optional strtiporif As String = Nothing, Optional strRif As String = Nothing, Optional strnit As String = Nothing,
                   Optional strdireccion As String = Nothing, Optional strtelefono_1 As String = Nothing, Optional strtelefono_2 As String = Nothing, Optional stremail_1 As String = Nothing, Optional stremail_2 As String = Nothing, Optional strweb As String = Nothing,
                   Optional strtwitter As String = Nothing, Optional strinstagram As String = Nothing, Optional intidregion As Integer = 0, Optional strasesor_1 As String = Nothing, Optional strasesor_2 As String = Nothing,
                   Optional strcomercial_1 As String = Nothing, Optional strcomercial_2 As String = Nothing, Optional bitproveedor As Boolean = False, Optional strRegistro As String = Nothing,
                   Optional dtfecregistro As String = Nothing, Optional dtfecaniversario As String = Nothing, Optional dtfecafiliacion As String = Nothing, Optional bitactivo As Boolean = False,
                   Optional strGastoAdmPorc As String = Nothing, Optional strGastoAdmValor As String = Nothing, Optional strComisionPorc As String = Nothing, Optional strComisionValor As String = Nothing, Optional strFeeQvPorc As String = Nothing, Optional strFeeQvValor As String = Nothing,
                   Optional intIdGastoAdm As Integer = 0, Optional intIdPorcComision As Integer = 0, Optional intIdFeeQv As Integer = 0)
        _id = intid
        _empresa = strempresa
        _razonsocial = strRazonSocial
        _tiporif = strtiporif
        _rif = strRif
        _nit = strnit
        _direccion = strdireccion
        _telefono_1 = strtelefono_1
        _telefono_2 = strtelefono_2
        _email_1 = stremail_1
        _email_2 = stremail_2
        _web = strweb
        _twitter = strtwitter
        _instagram = strinstagram
        _idregion = intidregion
        _asesor_1 = strasesor_1
        _asesor_2 = strasesor_2

        _comercial_1 = strcomercial_1
        _comercial_2 = strcomercial_2
        _proveedor = bitproveedor
        _registro = strRegistro
        _fechareg = dtfecregistro
        _fecha_aniversario = dtfecaniversario
        _fecha_afiliacion = dtfecafiliacion
        _activo = bitactivo
        _gastoAdmPorc = strGastoAdmPorc
        _gastoAdmValor = strGastoAdmValor
        _comisionPorc = strComisionPorc
        _comisionValor = strComisionValor
        _qvFeePorc = strFeeQvPorc
        _qvFeeValor = strFeeQvValor
        _idGastoAdm = intIdGastoAdm
        _idPorcComision = intIdPorcComision
        _idFeeQv = intIdFeeQv
    End Sub

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Returns one Corporativa per row of sp_ListCorporativa for the given action code and company
    ''' id. It returns an empty list when the procedure yields no rows and Nothing on any error.
    ''' ContactoxCorp.listarContacto_Corporativa calls the same procedure with the same parameters
    ''' but reads other columns from the result.
    ''' </summary>
    Public Function listarCorporativa(Optional intAccion As Integer = 0, Optional idEmpresa As Integer = 0) As List(Of Corporativa)
        Dim listEmpresas As New List(Of Corporativa), cmd As New SqlCommand("sp_ListCorporativa"), dr As SqlDataReader = Nothing

        Try

            With cmd
                .CommandType = CommandType.StoredProcedure
                .Parameters.AddWithValue("ACCION", intAccion)
                .Parameters.AddWithValue("IDEMPRESA", idEmpresa)
                ' A new connection is opened on every call from the connection string in
                ' _str_Conexion, and no connection is kept on the instance.
                .Connection = New SqlConnection(_str_Conexion)
                .Connection.Open()
            End With

            ' Columns are looked up by name in the loop below, so a result set missing any of them
            ' throws and sends control to the Catch.
            dr = cmd.ExecuteReader()

            While dr.Read()
                ' Each IIf tests the column's text, which is empty for DBNull. Empresa,
                ' Razon_Social, TipoRif and Nit fall back to "-", Rif and Direccion to "0",
                ' id_region and the three Id_ columns to 0, Activo to False, and the six fee and
                ' commission columns to an empty string. By position, Porcentaje becomes the
                ' commission percentage and Valor the fee percentage, while fifteen Nothing values
                ' and one False fill the fields this query does not read. For example, a row with
                ' NULL Rif and a true Activo yields str_rif "0" and bit_activo True.
                listEmpresas.Add(New Corporativa(dr("id_corporativa"), IIf(dr("Empresa").ToString = "", "-", dr("Empresa")), IIf(dr("Razon_Social").ToString = "", "-", dr("Razon_Social")), IIf(dr("TipoRif").ToString = "", "-", dr("TipoRif")),
                                                IIf(dr("Rif").ToString = "", "0", dr("Rif")), IIf(dr("Nit").ToString = "", "-", dr("Nit")), IIf(dr("Direccion").ToString = "", "0", dr("Direccion")), Nothing, Nothing, Nothing,
                                                Nothing, Nothing, Nothing, Nothing, IIf(dr("id_region").ToString = "", 0, dr("id_region")), Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, Nothing, Nothing,
                                                IIf(dr("Activo").ToString = "", False, dr("Activo")), IIf(dr("GastoAdm").ToString = "", "", dr("GastoAdm")), IIf(dr("GastoAdm_Valor").ToString = "", "", dr("GastoAdm_Valor")), IIf(dr("Porcentaje").ToString = "", "", dr("Porcentaje")),
                                                IIf(dr("Comision_Valor").ToString = "", "", dr("Comision_Valor")), IIf(dr("Valor").ToString = "", "", dr("Valor")), IIf(dr("FeeQV_Valor").ToString = "", "", dr("FeeQV_Valor")), IIf(dr("Id_GastoAdm").ToString = "", 0,
                                                dr("Id_GastoAdm")), IIf(dr("Id_PorcComision").ToString = "", 0, dr("Id_PorcComision")), IIf(dr("ID_FeeQv").ToString = "", 0, dr("ID_FeeQv"))))
            End While
            ' Reached only when every row was read without error; the Catch does its own closing.
            dr.Close()
            cmd.Connection.Close()

        Catch ex As Exception
            ' Any error, including a failed conversion on a single row, discards the rows already
            ' read and returns Nothing instead of rethrowing, so callers must check for Nothing.
            cmd.Connection.Close()
            listEmpresas = Nothing
        End Try
        Return listEmpresas

    End Function

#End Region

End Class
