' Represents one contact linked to a corporate client and loads lists of them from SQL Server.
' listarContacto_Corporativa runs the sp_ListCorporativa stored procedure with an action code and
' a company id. It reads each row through a SqlDataReader and builds one ContactoxCorp per row
' with the all-optional constructor, putting placeholder text in place of empty columns. The
' instance it is called on only serves as an entry point, and its own fields are neither read nor
' changed. A failure anywhere in the query gives Nothing rather than an exception.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web

Public Class ContactoxCorp
    Inherits System.Web.Http.ApiController

#Region "Atributos"

    Dim _id, _idCorporativa, _idContacto As Integer
    Dim _cedula, _contacto, _cargo, _email_1, _email_2, _telefono_1, _telefono_2, _celular As String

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

    Public Property idCorporativa As Integer
        Get
            Return _idCorporativa
        End Get
        Set(value As Integer)
            _idCorporativa = value
        End Set
    End Property

    Public Property idContacto As Integer
        Get
            Return _idContacto
        End Get
        Set(value As Integer)
            _idContacto = value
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

    Public Property str_contacto As String
        Get
            Return _contacto
        End Get
        Set(value As String)
            _contacto = value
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

    Public Property str_celular As String
        Get
            Return _celular
        End Get
        Set(value As String)
            _celular = value
        End Set
    End Property

#End Region

#Region "Constructores"

    ''' <summary>
    ''' Every argument is optional, so New ContactoxCorp() gives ids of 0 and Nothing for every
    ''' string. The reader loop fills it by position: id, corporate id and contact id first, then
    ''' the eight strings in the order the fields are declared.
    ''' </summary>
    Public Sub New(Optional intid As Integer = 0, Optional intidCorporativa As Integer = 0, Optional intidContacto As Integer = 0, Optional strcedula As String = Nothing,
                   Optional strcontacto As String = Nothing, Optional strcargo As String = Nothing, Optional stremail_1 As String = Nothing, Optional stremail_2 As String = Nothing, Optional strtelefono_1 As String = Nothing, Optional strtelefono_2 As String = Nothing, Optional strcelular As String = Nothing)
        _id = intid
        _idCorporativa = intidCorporativa
        _idContacto = intidContacto
        _cedula = strcedula
        _contacto = strcontacto
        _cargo = strcargo
        _email_1 = stremail_1
        _email_2 = stremail_2
        _telefono_1 = strtelefono_1
        _telefono_2 = strtelefono_2
        _celular = strcelular

    End Sub

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Returns one contact per result row for the given action code and company id. It returns an
    ''' empty list when the procedure yields no rows and Nothing on any error.
    ''' </summary>
    Public Function listarContacto_Corporativa(Optional intAccion As Integer = 0, Optional idEmpresa As Integer = 0) As List(Of ContactoxCorp)
        Dim listContactos As New List(Of ContactoxCorp), cmd As New SqlCommand("sp_ListCorporativa"), dr As SqlDataReader = Nothing

        Try

            With cmd
                .CommandType = CommandType.StoredProcedure
                ' The same procedure and parameter names are used by
                ' Corporativa.listarCorporativa. Each row must carry every column named in the
                ' loop below, or dr(...) throws and the method returns Nothing.
                .Parameters.AddWithValue("ACCION", intAccion)
                .Parameters.AddWithValue("IDEMPRESA", idEmpresa)
                .Connection = New SqlConnection(_str_Conexion)
                .Connection.Open()
            End With

            dr = cmd.ExecuteReader()

            While dr.Read()
                ' A NULL column comes back as DBNull, whose ToString is an empty string, so it is
                ' replaced: Cedula and the three phone columns become "0", and contact name,
                ' position and both emails become "-". IIf evaluates both branches and returns
                ' Object, which is then converted to the constructor's parameter types. The three
                ' id columns are converted to Integer with no null check.
                listContactos.Add(New ContactoxCorp(dr("id"), dr("id_corporativa"), dr("id_contacto"), IIf(dr("Cedula").ToString = "", "0", dr("Cedula")), IIf(dr("CONTACTO").ToString = "", "-", dr("CONTACTO")), IIf(dr("Cargo").ToString = "", "-", dr("Cargo")), IIf(dr("Email_1").ToString = "", "-", dr("Email_1")), IIf(dr("Email_2").ToString = "", "-", dr("Email_2")), IIf(dr("Telefono_1").ToString = "", "0", dr("Telefono_1")), IIf(dr("Telefono_2").ToString = "", "0", dr("Telefono_2")), IIf(dr("Celular").ToString = "", "0", dr("Celular"))))
            End While
            ' Reached only after every row has been read; the Catch does its own closing.
            dr.Close()
            cmd.Connection.Close()

        Catch ex As Exception
            ' On any exception the rows gathered so far are discarded. Callers then receive
            ' Nothing, never a partly filled list, and no exception reaches them.
            cmd.Connection.Close()
            listContactos = Nothing
        End Try
        Return listContactos

    End Function

#End Region

End Class
