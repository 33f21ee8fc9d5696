' Represents a hotel record and loads hotel data from the stored procedure sp_ListHoteles. Each of
' the three query methods opens its own SqlConnection from _str_Conexion, sends one mode flag plus
' the national and international flags, and closes the connection before returning. Two methods
' read rows with a SqlDataReader and build one Hoteles per row through the positional constructor,
' replacing empty or NULL columns with placeholders. The third fills a DataTable instead. The
' query methods read no instance state, so they can be called on an instance created with no
' arguments.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.Http

''' <summary>
''' The class is both the hotel data holder, whose properties mirror the procedure's columns, and
''' the object that runs the queries. Each row read becomes a new instance of this same
''' ApiController-derived class.
''' </summary>
Public Class Hoteles
    Inherits ApiController

    ''' <summary>
    ''' Filled from ID_Hoteles with no empty-value substitution, so a NULL there fails the
    ''' conversion to Integer and sends the read into the Catch.
    ''' </summary>
    Private _id As Integer
    Private _codSipro As String
    Private _nombre As String
    Private _razonSocial As String
    Private _rif As String
    Private _Contacto As String
    Private _direccion As String
    Private _ciudad As String
    Private _estado As String
    Private _pais As String
    ''' <summary>
    ''' The three telephone fields fall back to "0", not "-", when their column is empty or NULL.
    ''' </summary>
    Private _telefono_1 As String
    Private _telefono_2 As String
    Private _telefono_3 As String
    Private _codCiudad As String
    ''' <summary>
    ''' Filled from Posee_Credito. A NULL there is passed as Nothing, which converts to False.
    ''' </summary>
    Private _credito As Boolean
    ''' <summary>
    ''' A NULL DiasCredito arrives as the string "0", which converts to 0 when it reaches this
    ''' Integer.
    ''' </summary>
    Private _diasCredito As Integer
    Private _correo_1 As String
    Private _correo_2 As String
    Private _web As String
    Private _twitter As String
    Private _instagram As String
    Private _whatsapp As String
    Private _registro As String
    ''' <summary>
    ''' Holds the registration date as text. Fecha_Registro is converted to String when passed to
    ''' the constructor, or becomes "-" when empty, so the dt_ prefix on its property does not mean
    ''' a date type.
    ''' </summary>
    Private _fec_reg As String
    ''' <summary>
    ''' Taken from Activo. A NULL there becomes False, the same as _credito.
    ''' </summary>
    Private _estatus As Boolean

    Public Property id() As Integer
        Get
            Return Me._id
        End Get
        Set(ByVal value As Integer)
            Me._id = value
        End Set
    End Property

    Public Property str_codSipro() As String
        Get
            Return Me._codSipro
        End Get
        Set(ByVal value As String)
            Me._codSipro = value
        End Set
    End Property

    Public Property str_nombre() As String
        Get
            Return Me._nombre
        End Get
        Set(ByVal value As String)
            Me._nombre = value
        End Set
    End Property

    Public Property str_razonSocial() As String
        Get
            Return Me._razonSocial
        End Get
        Set(ByVal value As String)
            Me._razonSocial = value
        End Set
    End Property

    Public Property str_rif() As String
        Get
            Return Me._rif
        End Get
        Set(ByVal value As String)
            Me._rif = value
        End Set
    End Property

    Public Property str_contacto() As String
        Get
            Return Me._Contacto
        End Get
        Set(ByVal value As String)
            Me._Contacto = value
        End Set
    End Property

    Public Property str_direccion() As String
        Get
            Return Me._direccion
        End Get
        Set(ByVal value As String)
            Me._direccion = value
        End Set
    End Property

    Public Property str_ciudad() As String
        Get
            Return Me._ciudad
        End Get
        Set(ByVal value As String)
            Me._ciudad = value
        End Set
    End Property

    Public Property str_estado() As String
        Get
            Return Me._estado
        End Get
        Set(ByVal value As String)
            Me._estado = value
        End Set
    End Property

    Public Property str_pais() As String
        Get
            Return Me._pais
        End Get
        Set(ByVal value As String)
            Me._pais = value
        End Set
    End Property

    Public Property str_telefono_1() As String
        Get
            Return Me._telefono_1
        End Get
        Set(ByVal value As String)
            Me._telefono_1 = value
        End Set
    End Property

    Public Property str_telefono_2() As String
        Get
            Return Me._telefono_2
        End Get
        Set(ByVal value As String)
            Me._telefono_2 = value
        End Set
    End Property

    Public Property str_telefono_3() As String
        Get
            Return Me._telefono_3
        End Get
        Set(ByVal value As String)
            Me._telefono_3 = value
        End Set
    End Property

    Public Property str_codCiudad() As String
        Get
            Return Me._codCiudad
        End Get
        Set(ByVal value As String)
            Me._codCiudad = value
        End Set
    End Property

    Public Property bit_credito() As Boolean
        Get
            Return Me._credito
        End Get
        Set(ByVal value As Boolean)
            Me._credito = value
        End Set
    End Property

    Public Property int_diasCredito() As Integer
        Get
            Return Me._diasCredito
        End Get
        Set(ByVal value As Integer)
            Me._diasCredito = value
        End Set
    End Property

    Public Property str_correo_1() As String
        Get
            Return Me._correo_1
        End Get
        Set(ByVal value As String)
            Me._correo_1 = value
        End Set
    End Property

    Public Property str_correo_2() As String
        Get
            Return Me._correo_2
        End Get
        Set(ByVal value As String)
            Me._correo_2 = value
        End Set
    End Property

    Public Property str_web() As String
        Get
            Return Me._web
        End Get
        Set(ByVal value As String)
            Me._web = value
        End Set
    End Property

    Public Property str_twitter() As String
        Get
            Return Me._twitter
        End Get
        Set(ByVal value As String)
            Me._twitter = value
        End Set
    End Property

    Public Property str_instagram() As String
        Get
            Return Me._instagram
        End Get
        Set(ByVal value As String)
            Me._instagram = value
        End Set
    End Property

    Public Property str_whatsapp() As String
        Get
            Return Me._whatsapp
        End Get
        Set(ByVal value As String)
            Me._whatsapp = value
        End Set
    End Property

    Public Property str_registro() As String
        Get
            Return Me._registro
        End Get
        Set(ByVal value As String)
            Me._registro = value
        End Set
    End Property

    Public Property dt_fecRegistro() As String
        Get
            Return Me._fec_reg
        End Get
        Set(ByVal value As String)
            Me._fec_reg = value
        End Set
    End Property

    Public Property bit_estatus() As Boolean
        Get
            Return Me._estatus
        End Get
        Set(ByVal value As Boolean)
            Me._estatus = value
        End Set
    End Property

    ''' <summary>
    ''' Every argument is optional, so New Hoteles() gives a blank instance for calling the query
    ''' methods. The reader loops pass all 25 values by position, so inserting or reordering a
    ''' parameter here shifts columns into the wrong fields.
    ''' </summary>
    Public Sub New(
            Optional ByVal intid As Integer = 0,
            Optional ByVal strcodSipro As String = Nothing,
            Optional ByVal strnombre As String = Nothing,
            Optional ByVal strRazonSocial As String = Nothing,
            Optional ByVal strRif As String = Nothing,
            Optional ByVal strcontacto As String = Nothing,
            Optional ByVal strdireccion As String = Nothing,
            Optional ByVal strciudad As String = Nothing,
            Optional ByVal strestado As String = Nothing,
            Optional ByVal strpais As String = Nothing,
            Optional ByVal strtelefono_1 As String = Nothing,
            Optional ByVal strtelefono_2 As String = Nothing,
            Optional ByVal strtelefono_3 As String = Nothing,
            Optional ByVal strcodciudad As String = Nothing,
            Optional ByVal bitcredito As Boolean = False,
            Optional ByVal intdiascredito As Integer = 0,
            Optional ByVal strcorreo_1 As String = Nothing,
            Optional ByVal strcorreo_2 As String = Nothing,
            Optional ByVal strweb As String = Nothing,
            Optional ByVal strtwitter As String = Nothing,
            Optional ByVal strinstagram As String = Nothing,
            Optional ByVal strwhatsapp As String = Nothing,
            Optional ByVal strRegistro As String = Nothing,
            Optional ByVal dtfecharegistro As String = Nothing,
            Optional ByVal bitstatus As Boolean = False
        )

        ' Values are stored as given, with no trimming or validation. The "-" and "0" placeholders
        ' come from the callers, not from here.
        Me._id = intid
        Me._codSipro = strcodSipro
        Me._nombre = strnombre
        Me._razonSocial = strRazonSocial
        Me._rif = strRif
        Me._Contacto = strcontacto
        Me._direccion = strdireccion
        Me._ciudad = strciudad
        Me._estado = strestado
        Me._pais = strpais
        Me._telefono_1 = strtelefono_1
        Me._telefono_2 = strtelefono_2
        Me._telefono_3 = strtelefono_3
        Me._codCiudad = strcodciudad
        Me._credito = bitcredito
        Me._diasCredito = intdiascredito
        Me._correo_1 = strcorreo_1
        Me._correo_2 = strcorreo_2
        Me._web = strweb
        Me._twitter = strtwitter
        Me._instagram = strinstagram
        Me._whatsapp = strwhatsapp
        Me._registro = strRegistro
        Me._fec_reg = dtfecharegistro
        Me._estatus = bitstatus
    End Sub

    ''' <summary>
    ''' Returns the rows of sp_ListHoteles called with BIT_HOTELES, one Hoteles per row. An empty
    ''' result gives an empty list, but any exception gives Nothing, so callers must tell the two
    ''' apart.
    ''' </summary>
    Public Function listarHoteles(Optional ByVal bitHoteles As Boolean = True, Optional ByVal bitNacional As Boolean = False, Optional ByVal bitInternacional As Boolean = False) As List(Of Hoteles)
        Dim listHoteles As New List(Of Hoteles)
        Dim cmd As SqlCommand

        ' The command starts without a connection. The connection is attached only after the
        ' parameters are added.
        cmd = New SqlCommand("sp_ListHoteles")
        Dim dr As SqlDataReader = Nothing

        Try
            cmd.CommandType = CommandType.StoredProcedure

            ' Only this method sends BIT_HOTELES. The other two methods call the same procedure
            ' with BIT_CIUDADXHOTEL or BIT_HOTELXCIUDAD instead.
            cmd.Parameters.AddWithValue("BIT_HOTELES", bitHoteles)
            cmd.Parameters.AddWithValue("BIT_NACIONAL", bitNacional)
            cmd.Parameters.AddWithValue("BIT_INTERNACIONAL", bitInternacional)

            ' A new connection is created on every call from the shared connection string
            ' _str_Conexion and is opened just below.
            cmd.Connection = New SqlConnection(_str_Conexion)

            cmd.Connection.Open()

            dr = cmd.ExecuteReader()
            While dr.Read()
                ' Each column goes through IIf. DBNull.ToString() and an empty string both give
                ' "", so either becomes "-" for text, "0" for the phones and DiasCredito, and
                ' Nothing for the two flags. For example, a row with NULL Rif and NULL DiasCredito
                ' yields str_rif = "-" and int_diasCredito = 0. IIf evaluates both branches, so
                ' each column is read twice. Values are handed over as Object and converted to the
                ' constructor's types at run time.
                listHoteles.Add(New Hoteles(dr("ID_Hoteles"),
                                      IIf(dr("CodigoSipro").ToString = "", "-", dr("CodigoSipro")),
                                      IIf(dr("Nombre").ToString = "", "-", dr("Nombre")),
                                      IIf(dr("Razon_Social").ToString = "", "-", dr("Razon_Social")),
                                      IIf(dr("Rif").ToString = "", "-", dr("Rif")),
                                      IIf(dr("Persona_Contacto").ToString = "", "-", dr("Persona_Contacto")),
                                      IIf(dr("Direccion").ToString = "", "-", dr("Direccion")),
                                      IIf(dr("Ciudad").ToString = "", "-", dr("Ciudad")),
                                      IIf(dr("Estado").ToString = "", "-", dr("Estado")),
                                      IIf(dr("Pais").ToString = "", "-", dr("Pais")),
                                      IIf(dr("Telefono").ToString = "", "0", dr("Telefono")),
                                      IIf(dr("Telefono_2").ToString = "", "0", dr("Telefono_2")),
                                      IIf(dr("Telefono_3").ToString = "", "0", dr("Telefono_3")),
                                      IIf(dr("Codigo_Ciudad").ToString = "", "-", dr("Codigo_Ciudad")),
                                      IIf(dr("Posee_Credito").ToString = "", Nothing, dr("Posee_Credito")),
                                      IIf(dr("DiasCredito").ToString = "", "0", dr("DiasCredito")),
                                      IIf(dr("Correo_1").ToString = "", "-", dr("Correo_1")),
                                      IIf(dr("Correo_2").ToString = "", "-", dr("Correo_2")),
                                      IIf(dr("Web").ToString = "", "-", dr("Web")),
                                      IIf(dr("Twitter").ToString = "", "-", dr("Twitter")),
                                      IIf(dr("Instagram").ToString = "", "-", dr("Instagram")),
                                      IIf(dr("Whatsapp").ToString = "", "-", dr("Whatsapp")),
                                      IIf(dr("Registro").ToString = "", "-", dr("Registro")),
                                      IIf(dr("Fecha_Registro").ToString = "", "-", dr("Fecha_Registro")),
                                      IIf(dr("Activo").ToString = "", Nothing, dr("Activo"))
                                      ))
            End While

            ' The reader is closed before its connection. Reaching this point means every row
            ' converted without error.
            dr.Close()
            cmd.Connection.Close()

        Catch ex As Exception
            ' On any failure, the partly built list is discarded and Nothing is returned. The
            ' exception itself is not passed on to the caller.
            cmd.Connection.Close()
            listHoteles = Nothing
            Return listHoteles
        End Try

        Return listHoteles
    End Function

    ''' <summary>
    ''' Returns the result of sp_ListHoteles called with BIT_CIUDADXHOTEL as an untyped DataTable.
    ''' Its columns are whatever the procedure returns, with no placeholder substitution. Returns
    ''' Nothing on failure.
    ''' </summary>
    Public Function listarCiudadxHotel(Optional ByVal bitCiudadxHotel As Boolean = True, Optional ByVal bitNacional As Boolean = False, Optional ByVal bitInternacional As Boolean = False) As DataTable
        Dim dtCiudadxHotel As New DataTable
        Dim cmd As SqlCommand

        cmd = New SqlCommand("sp_ListHoteles")

        Try
            cmd.CommandType = CommandType.StoredProcedure

            cmd.Parameters.AddWithValue("BIT_CIUDADXHOTEL", bitCiudadxHotel)
            cmd.Parameters.AddWithValue("BIT_NACIONAL", bitNacional)
            cmd.Parameters.AddWithValue("BIT_INTERNACIONAL", bitInternacional)

            cmd.Connection = New SqlConnection(_str_Conexion)

            cmd.Connection.Open()
            ' ExecuteNonQuery runs the procedure and its rows are not kept. The table gets its
            ' rows only from the adapter's Fill below, which runs the procedure again.
            cmd.ExecuteNonQuery()

            ' The adapter reuses this command and its already-open connection. Fill leaves a
            ' connection it did not open still open, which is why Close is called explicitly
            ' afterwards.
            Dim DA_Reservas As New SqlDataAdapter(cmd)
            DA_Reservas.Fill(dtCiudadxHotel)

            cmd.Connection.Close()

        Catch ex As Exception
            ' Follows the same failure rule as listarHoteles: Nothing is returned instead of an
            ' empty table.
            cmd.Connection.Close()
            dtCiudadxHotel = Nothing
            Return dtCiudadxHotel
        End Try

        Return dtCiudadxHotel
    End Function

    ''' <summary>
    ''' Uses the same row mapping as listarHoteles but sends BIT_HOTELXCIUDAD plus a CIUDAD value
    ''' taken from strCiudad. No matching rows gives an empty list, and a failure gives Nothing.
    ''' </summary>
    Public Function listarHotelxCiudad(Optional ByVal bitHotelxCiudad As Boolean = True, Optional ByVal bitNacional As Boolean = False, Optional ByVal bitInternacional As Boolean = False,
                                       Optional ByVal strCiudad As String = Nothing) As List(Of Hoteles)
        Dim listHoteles As New List(Of Hoteles)
        Dim cmd As SqlCommand

        cmd = New SqlCommand("sp_ListHoteles")
        Dim dr As SqlDataReader = Nothing

        Try
            cmd.CommandType = CommandType.StoredProcedure

            cmd.Parameters.AddWithValue("BIT_HOTELXCIUDAD", bitHotelxCiudad)
            cmd.Parameters.AddWithValue("BIT_NACIONAL", bitNacional)
            cmd.Parameters.AddWithValue("BIT_INTERNACIONAL", bitInternacional)
            ' The city is sent as a command parameter rather than being concatenated into SQL
            ' text.
            cmd.Parameters.AddWithValue("CIUDAD", strCiudad)

            cmd.Connection = New SqlConnection(_str_Conexion)

            cmd.Connection.Open()

            dr = cmd.ExecuteReader()
            While dr.Read()
                ' The column mapping and placeholders match listarHoteles exactly. A change to
                ' either loop must be copied to the other, or the two methods will build hotels
                ' differently.
                listHoteles.Add(New Hoteles(dr("ID_Hoteles"),
                                      IIf(dr("CodigoSipro").ToString = "", "-", dr("CodigoSipro")),
                                      IIf(dr("Nombre").ToString = "", "-", dr("Nombre")),
                                      IIf(dr("Razon_Social").ToString = "", "-", dr("Razon_Social")),
                                      IIf(dr("Rif").ToString = "", "-", dr("Rif")),
                                      IIf(dr("Persona_Contacto").ToString = "", "-", dr("Persona_Contacto")),
                                      IIf(dr("Direccion").ToString = "", "-", dr("Direccion")),
                                      IIf(dr("Ciudad").ToString = "", "-", dr("Ciudad")),
                                      IIf(dr("Estado").ToString = "", "-", dr("Estado")),
                                      IIf(dr("Pais").ToString = "", "-", dr("Pais")),
                                      IIf(dr("Telefono").ToString = "", "0", dr("Telefono")),
                                      IIf(dr("Telefono_2").ToString = "", "0", dr("Telefono_2")),
                                      IIf(dr("Telefono_3").ToString = "", "0", dr("Telefono_3")),
                                      IIf(dr("Codigo_Ciudad").ToString = "", "-", dr("Codigo_Ciudad")),
                                      IIf(dr("Posee_Credito").ToString = "", Nothing, dr("Posee_Credito")),
                                      IIf(dr("DiasCredito").ToString = "", "0", dr("DiasCredito")),
                                      IIf(dr("Correo_1").ToString = "", "-", dr("Correo_1")),
                                      IIf(dr("Correo_2").ToString = "", "-", dr("Correo_2")),
                                      IIf(dr("Web").ToString = "", "-", dr("Web")),
                                      IIf(dr("Twitter").ToString = "", "-", dr("Twitter")),
                                      IIf(dr("Instagram").ToString = "", "-", dr("Instagram")),
                                      IIf(dr("Whatsapp").ToString = "", "-", dr("Whatsapp")),
                                      IIf(dr("Registro").ToString = "", "-", dr("Registro")),
                                      IIf(dr("Fecha_Registro").ToString = "", "-", dr("Fecha_Registro")),
                                      IIf(dr("Activo").ToString = "", Nothing, dr("Activo"))
                                      ))
            End While

            ' Both closes run only when every row converted. An exception skips them and goes to
            ' the Catch.
            dr.Close()
            cmd.Connection.Close()

        Catch ex As Exception
            ' Returns Nothing on failure, discarding any hotels already added from earlier rows.
            cmd.Connection.Close()
            listHoteles = Nothing
            Return listHoteles
        End Try

        ' This line is reached only when the reader loop and both closes succeeded.
        Return listHoteles
    End Function

End Class
