' SQL Server stand-in: one client connection. Reads TDS messages, answers PRELOGIN and LOGIN7,
' and runs each RPC request as a CALL of the MariaDB procedure of the same name.
Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports MySqlConnector

Public Class SesionTds

    Const TIPO_RPC As Byte = &H3, TIPO_RESPUESTA As Byte = &H4, TIPO_ATENCION As Byte = &H6
    Const TIPO_LOGIN7 As Byte = &H10, TIPO_PRELOGIN As Byte = &H12
    Const INTN As Byte = &H26, BITN As Byte = &H68, FLTN As Byte = &H6D, DATETIMN As Byte = &H6F, NVARCHAR As Byte = &HE7
    Shared ReadOnly COLACION As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    ''' <summary>A parameter as SqlClient sent it: its TYPE_INFO is kept to answer an output value.</summary>
    Class Parametro
        Public Nombre As String, Estado As Byte, Tipo As Byte, Largo As Integer, Valor As Object

        ''' <summary>Whether this is the procedure's parameter of that name ('@' aside, any case).</summary>
        Public Function Es(nombreProcedimiento As String) As Boolean
            Return String.Equals(Nombre.TrimStart("@"c), nombreProcedimiento, StringComparison.OrdinalIgnoreCase)
        End Function
    End Class

    ReadOnly _cliente As TcpClient, _red As NetworkStream, _servidor As String
    Dim _tamPaquete As Integer = 4096
    Dim _db As MySqlConnection

    Public Sub New(cliente As TcpClient, servidor As String)
        _cliente = cliente
        _red = cliente.GetStream()
        _servidor = servidor
    End Sub

    Public Sub Atender()
        Try
            Do
                Dim tipo As Byte
                Dim datos As Byte() = LeerMensaje(tipo)
                If datos Is Nothing Then Exit Do
                Select Case tipo
                    Case TIPO_PRELOGIN : Enviar(Prelogin())
                    Case TIPO_LOGIN7 : Enviar(Login(datos))
                    Case TIPO_RPC : Enviar(Rpc(datos))
                    Case TIPO_ATENCION : Enviar(Done(&HFD, &H20, 0))
                    ' A SQL batch, or any message type other than the ones above, gets an error
                    ' here, whereas SQL Server would run it. Only RPC requests reach MariaDB.
                    Case Else : Enviar(ErrorTds("Only stored procedure (RPC) requests are served.", &HFD))
                End Select
            Loop
        Catch ex As IOException
        Catch ex As Exception
            Console.Error.WriteLine(ex)
        Finally
            If _db IsNot Nothing Then _db.Dispose()
            _cliente.Close()
        End Try
    End Sub

#Region "Paquetes"

    ''' <summary>Reads packets up to the one marked end of message; Nothing when the client left.</summary>
    Function LeerMensaje(ByRef tipo As Byte) As Byte()
        Dim mensaje As New MemoryStream
        Do
            Dim cabecera As Byte() = LeerBytes(8)
            If cabecera Is Nothing Then Return Nothing
            tipo = cabecera(0)
            Dim largo As Integer = cabecera(2) * 256 + cabecera(3)
            Dim cuerpo As Byte() = LeerBytes(largo - 8)
            If cuerpo Is Nothing Then Return Nothing
            mensaje.Write(cuerpo, 0, cuerpo.Length)
            If (cabecera(1) And &H1) <> 0 Then Return mensaje.ToArray()
        Loop
    End Function

    Function LeerBytes(cantidad As Integer) As Byte()
        Dim buffer(cantidad - 1) As Byte, leidos As Integer = 0
        While leidos < cantidad
            Dim n As Integer = _red.Read(buffer, leidos, cantidad - leidos)
            If n = 0 Then Return Nothing
            leidos += n
        End While
        Return buffer
    End Function

    ''' <summary>Sends a reply, split in packets of the negotiated size.</summary>
    Sub Enviar(datos As Byte())
        Dim maximo As Integer = _tamPaquete - 8, posicion As Integer = 0, numero As Byte = 1
        Do
            Dim parte As Integer = Math.Min(maximo, datos.Length - posicion)
            Dim ultimo As Boolean = posicion + parte >= datos.Length
            Dim largo As Integer = parte + 8
            Dim cabecera As Byte() = {TIPO_RESPUESTA, If(ultimo, CByte(1), CByte(0)), CByte(largo >> 8), CByte(largo And &HFF), 0, 0, numero, 0}
            _red.Write(cabecera, 0, 8)
            _red.Write(datos, posicion, parte)
            posicion += parte
            numero = CByte((numero + 1) And &HFF)
            If ultimo Then Exit Do
        Loop
        _red.Flush()
    End Sub

#End Region

#Region "Inicio de sesión"

    ''' <summary>VERSION, ENCRYPTION = ENCRYPT_NOT_SUP (so no TLS), INSTOPT and MARS off.</summary>
    Function Prelogin() As Byte()
        Dim opciones As Byte()() = {New Byte() {13, 0, 0, 0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {0}}
        Dim tokens As Byte() = {0, 1, 2, 4}
        Dim s As New MemoryStream, posicion As Integer = opciones.Length * 5 + 1
        For i As Integer = 0 To opciones.Length - 1
            s.WriteByte(tokens(i))
            s.WriteByte(CByte(posicion >> 8)) : s.WriteByte(CByte(posicion And &HFF))
            s.WriteByte(0) : s.WriteByte(CByte(opciones(i).Length))
            posicion += opciones(i).Length
        Next
        s.WriteByte(&HFF)
        For Each opcion As Byte() In opciones
            s.Write(opcion, 0, opcion.Length)
        Next
        Return s.ToArray()
    End Function

    ''' <summary>
    ''' Opens MariaDB with the login's user, password and database: LOGINACK and ENVCHANGEs when it
    ''' opens, an ERROR token when MariaDB refuses.
    ''' </summary>
    Function Login(datos As Byte()) As Byte()
        Dim tamPedido As Integer = BitConverter.ToInt32(datos, 8)
        Dim usuario As String = Texto(datos, 40), basedatos As String = Texto(datos, 68)
        Dim clave As Byte() = New Byte(BitConverter.ToUInt16(datos, 46) * 2 - 1) {}
        Array.Copy(datos, BitConverter.ToUInt16(datos, 44), clave, 0, clave.Length)
        For i As Integer = 0 To clave.Length - 1
            Dim b As Byte = clave(i) Xor CByte(&HA5)
            clave(i) = CByte(((b And &HF) << 4) Or (b >> 4))
        Next
        Dim conexion As New MySqlConnectionStringBuilder(_servidor) With {
            .UserID = usuario, .Password = Encoding.Unicode.GetString(clave), .Database = basedatos, .AllowUserVariables = True}
        Try
            _db = New MySqlConnection(conexion.ConnectionString)
            _db.Open()
        Catch ex As Exception
            Return ErrorTds("Login failed for user '" & usuario & "'. " & ex.Message, &HFD, 18456, 14)
        End Try
        If tamPedido >= 512 AndAlso tamPedido <= 32767 Then _tamPaquete = tamPedido

        Dim s As New MemoryStream, w As New BinaryWriter(s, Encoding.Unicode)
        Dim ack As New MemoryStream, a As New BinaryWriter(ack, Encoding.Unicode)
        a.Write(CByte(1)) : a.Write(New Byte() {&H74, 0, 0, &H4}) : EscribirBVarchar(a, "SQL Server stand-in") : a.Write(New Byte() {13, 0, 0, 0})
        w.Write(CByte(&HAD)) : w.Write(CUShort(ack.Length)) : w.Write(ack.ToArray())
        EscribirEnv(w, 1, Cadena(basedatos), Cadena("master"))
        EscribirEnv(w, 7, Bytes(COLACION), Bytes(New Byte() {}))
        EscribirEnv(w, 4, Cadena(_tamPaquete.ToString), Cadena("4096"))
        w.Write(Done(&HFD, 0, 0))
        Return s.ToArray()
    End Function

    Shared Function Texto(datos As Byte(), campo As Integer) As String
        Return Encoding.Unicode.GetString(datos, BitConverter.ToUInt16(datos, campo), BitConverter.ToUInt16(datos, campo + 2) * 2)
    End Function

    Shared Function Cadena(valor As String) As Byte()
        Return Bytes(Encoding.Unicode.GetBytes(valor), CByte(valor.Length))
    End Function

    Shared Function Bytes(valor As Byte(), Optional largo As Integer = -1) As Byte()
        Dim r(valor.Length) As Byte
        r(0) = CByte(If(largo < 0, valor.Length, largo))
        Array.Copy(valor, 0, r, 1, valor.Length)
        Return r
    End Function

    Shared Sub EscribirEnv(w As BinaryWriter, tipo As Byte, nuevo As Byte(), anterior As Byte())
        w.Write(CByte(&HE3)) : w.Write(CUShort(1 + nuevo.Length + anterior.Length))
        w.Write(tipo) : w.Write(nuevo) : w.Write(anterior)
    End Sub

#End Region

#Region "RPC"

    ''' <summary>
    ''' Runs the procedure named in the request with the sent values as parameters, and answers its
    ''' result sets, the output parameters under the names the client sent, RETURNSTATUS and
    ''' DONEPROC; a MariaDB error becomes an ERROR token.
    ''' </summary>
    Function Rpc(datos As Byte()) As Byte()
        Dim s As New MemoryStream, w As New BinaryWriter(s, Encoding.Unicode)
        Try
            Dim posicion As Integer = CInt(BitConverter.ToUInt32(datos, 0))
            Dim largoNombre As Integer = BitConverter.ToUInt16(datos, posicion)
            ' SQL Server accepts a procedure named by its numeric id, but here such a request is
            ' refused with an ERROR token, so only procedures sent by name can run.
            If largoNombre = &HFFFF Then Throw New NotSupportedException("Procedure ids are not served.")
            Dim procedimiento As String = Encoding.Unicode.GetString(datos, posicion + 2, largoNombre * 2)
            procedimiento = procedimiento.Split("."c).Last().Trim("["c, "]"c)
            posicion += 2 + largoNombre * 2 + 2
            Dim enviados As New List(Of Parametro)
            While posicion < datos.Length
                enviados.Add(LeerParametro(datos, posicion))
            End While
            Ejecutar(w, procedimiento, enviados)
            ' RETURNSTATUS is always 0 here. SQL Server sends the value of the procedure's RETURN
            ' statement, so a client that reads the return value always sees 0.
            w.Write(CByte(&H79)) : w.Write(0)
            w.Write(Done(&HFE, 0, 0))
        Catch ex As Exception
            w.Write(ErrorTds(ex.Message, &HFE))
        End Try
        Return s.ToArray()
    End Function

    Function LeerParametro(datos As Byte(), ByRef posicion As Integer) As Parametro
        Dim p As New Parametro
        Dim largoNombre As Integer = datos(posicion)
        p.Nombre = Encoding.Unicode.GetString(datos, posicion + 1, largoNombre * 2)
        posicion += 1 + largoNombre * 2
        p.Estado = datos(posicion)
        p.Tipo = datos(posicion + 1)
        posicion += 2
        Select Case p.Tipo
            Case INTN, BITN
                p.Largo = datos(posicion)
                Dim n As Integer = datos(posicion + 1)
                posicion += 2
                Select Case n
                    Case 0 : p.Valor = DBNull.Value
                    Case 1 : p.Valor = If(p.Tipo = BITN, CObj(datos(posicion) <> 0), CObj(datos(posicion)))
                    Case 2 : p.Valor = BitConverter.ToInt16(datos, posicion)
                    Case 4 : p.Valor = BitConverter.ToInt32(datos, posicion)
                    Case 8 : p.Valor = BitConverter.ToInt64(datos, posicion)
                End Select
                posicion += n
            Case NVARCHAR
                p.Largo = BitConverter.ToUInt16(datos, posicion)
                posicion += 2 + 5
                If p.Largo = &HFFFF Then
                    p.Valor = LeerPlp(datos, posicion)
                Else
                    Dim n As Integer = BitConverter.ToUInt16(datos, posicion)
                    posicion += 2
                    If n = &HFFFF Then
                        p.Valor = DBNull.Value
                    Else
                        p.Valor = Encoding.Unicode.GetString(datos, posicion, n)
                        posicion += n
                    End If
                End If
            Case Else
                ' Only int, bit and nvarchar parameters are read. Any other type, such as decimal
                ' or datetime, ends the request with an error, although SQL Server accepts those
                ' types.
                Throw New NotSupportedException("Parameter " & p.Nombre & ": TDS type 0x" & Hex(p.Tipo) & " is not served.")
        End Select
        If (p.Estado And &H2) <> 0 Then p.Valor = DBNull.Value
        Return p
    End Function

    Shared Function LeerPlp(datos As Byte(), ByRef posicion As Integer) As Object
        Dim total As ULong = BitConverter.ToUInt64(datos, posicion)
        posicion += 8
        If total = ULong.MaxValue Then Return DBNull.Value
        Dim texto As New MemoryStream
        Do
            Dim parte As Integer = CInt(BitConverter.ToUInt32(datos, posicion))
            posicion += 4
            If parte = 0 Then Exit Do
            texto.Write(datos, posicion, parte)
            posicion += parte
        Loop
        Return Encoding.Unicode.GetString(texto.ToArray())
    End Function

    ''' <summary>
    ''' CALL proc(...) with the procedure's parameters in their declared order: IN ones as command
    ''' parameters, OUT and INOUT ones through user variables read back after the call. A
    ''' parameter left out arrives as NULL; a sent one that the procedure lacks is an error.
    ''' </summary>
    Sub Ejecutar(w As BinaryWriter, procedimiento As String, enviados As List(Of Parametro))
        Dim nombres As New List(Of String), modos As New List(Of String)
        Using cmd As New MySqlCommand("SELECT PARAMETER_NAME, PARAMETER_MODE FROM information_schema.PARAMETERS " &
                                      "WHERE SPECIFIC_SCHEMA = DATABASE() AND SPECIFIC_NAME = @nombre AND ROUTINE_TYPE = 'PROCEDURE' ORDER BY ORDINAL_POSITION", _db)
            cmd.Parameters.AddWithValue("@nombre", procedimiento)
            Using dr As MySqlDataReader = cmd.ExecuteReader()
                While dr.Read()
                    nombres.Add(dr.GetString(0)) : modos.Add(dr.GetString(1))
                End While
            End Using
        End Using
        For Each p As Parametro In enviados
            If Not nombres.Exists(AddressOf p.Es) Then
                Throw New ArgumentException(p.Nombre & " is not a parameter for procedure " & procedimiento & ".")
            End If
        Next

        Dim llamada As New MySqlCommand() With {.Connection = _db}, sql As New StringBuilder, args As New List(Of String), salidas As New List(Of String)
        For i As Integer = 0 To nombres.Count - 1
            Dim nombre As String = nombres(i)
            Dim enviado As Parametro = enviados.Find(Function(p) p.Es(nombre))
            llamada.Parameters.AddWithValue("@p" & i, If(enviado Is Nothing, DBNull.Value, enviado.Valor))
            If modos(i) = "IN" Then
                args.Add("@p" & i)
            Else
                sql.Append("SET @o" & i & " = @p" & i & "; ")
                args.Add("@o" & i)
                salidas.Add("@o" & i)
            End If
        Next
        llamada.CommandText = sql.ToString() & "CALL `" & procedimiento.Replace("`", "``") & "`(" & String.Join(", ", args) & ")"
        Using dr As MySqlDataReader = llamada.ExecuteReader()
            Do
                If dr.FieldCount > 0 Then EscribirResultado(w, dr)
            Loop While dr.NextResult()
        End Using

        If salidas.Count = 0 Then Return
        Using cmd As New MySqlCommand("SELECT " & String.Join(", ", salidas), _db)
            Using dr As MySqlDataReader = cmd.ExecuteReader()
                dr.Read()
                For orden As Integer = 0 To enviados.Count - 1
                    Dim p As Parametro = enviados(orden)
                    If (p.Estado And &H1) = 0 Then Continue For
                    Dim i As Integer = nombres.FindIndex(AddressOf p.Es)
                    Dim valor As Object = dr.GetValue(salidas.IndexOf("@o" & i))
                    w.Write(CByte(&HAC)) : w.Write(CUShort(orden)) : EscribirBVarchar(w, p.Nombre)
                    w.Write(CByte(1)) : w.Write(0) : w.Write(CUShort(1))
                    EscribirTipo(w, p.Tipo, p.Largo)
                    EscribirValor(w, p.Tipo, p.Largo, valor)
                Next
            End Using
        End Using
    End Sub

    ''' <summary>COLMETADATA, one ROW per row and DONEINPROC with the row count.</summary>
    Sub EscribirResultado(w As BinaryWriter, dr As MySqlDataReader)
        Dim tipos(dr.FieldCount - 1) As Byte, largos(dr.FieldCount - 1) As Integer
        w.Write(CByte(&H81)) : w.Write(CUShort(dr.FieldCount))
        For i As Integer = 0 To dr.FieldCount - 1
            Select Case Type.GetTypeCode(dr.GetFieldType(i))
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32 : tipos(i) = INTN : largos(i) = 4
                Case TypeCode.UInt32, TypeCode.Int64, TypeCode.UInt64 : tipos(i) = INTN : largos(i) = 8
                Case TypeCode.Boolean : tipos(i) = BITN : largos(i) = 1
                ' Decimal columns go out as float, so SqlClient reads them as Double. A SQL Server
                ' decimal column would come back as Decimal with its exact digits.
                Case TypeCode.Single, TypeCode.Double, TypeCode.Decimal : tipos(i) = FLTN : largos(i) = 8
                Case TypeCode.DateTime : tipos(i) = DATETIMN : largos(i) = 8
                Case Else : tipos(i) = NVARCHAR : largos(i) = 8000
            End Select
            w.Write(0) : w.Write(CUShort(1))
            EscribirTipo(w, tipos(i), largos(i))
            EscribirBVarchar(w, dr.GetName(i))
        Next
        Dim filas As Long = 0
        While dr.Read()
            w.Write(CByte(&HD1))
            For i As Integer = 0 To dr.FieldCount - 1
                EscribirValor(w, tipos(i), largos(i), dr.GetValue(i))
            Next
            filas += 1
        End While
        w.Write(Done(&HFF, &H11, filas))
    End Sub

    Shared Sub EscribirTipo(w As BinaryWriter, tipo As Byte, largo As Integer)
        w.Write(tipo)
        If tipo = NVARCHAR Then
            w.Write(CUShort(largo)) : w.Write(COLACION)
        Else
            w.Write(CByte(largo))
        End If
    End Sub

    Shared Sub EscribirValor(w As BinaryWriter, tipo As Byte, largo As Integer, valor As Object)
        Dim nulo As Boolean = valor Is Nothing OrElse TypeOf valor Is DBNull
        Select Case tipo
            Case NVARCHAR
                If nulo Then w.Write(CUShort(&HFFFF)) : Return
                Dim texto As Byte() = Encoding.Unicode.GetBytes(If(TypeOf valor Is Byte(), Encoding.UTF8.GetString(CType(valor, Byte())), Convert.ToString(valor, Globalization.CultureInfo.InvariantCulture)))
                ' A text longer than 4000 characters ends the request with an error here, whereas
                ' SQL Server returns long nvarchar(max) values of any length.
                If texto.Length > largo Then Throw New OverflowException("A text value is longer than " & largo \ 2 & " characters.")
                w.Write(CUShort(texto.Length)) : w.Write(texto)
            Case Else
                If nulo Then w.Write(CByte(0)) : Return
                w.Write(CByte(largo))
                Select Case tipo
                    Case BITN : w.Write(CByte(If(Convert.ToBoolean(valor), 1, 0)))
                    Case FLTN : w.Write(Convert.ToDouble(valor))
                    Case DATETIMN
                        Dim fecha As DateTime = Convert.ToDateTime(valor)
                        w.Write(CInt((fecha.Date - New DateTime(1900, 1, 1)).TotalDays))
                        w.Write(CUInt(Math.Round(fecha.TimeOfDay.TotalMilliseconds * 0.3)))
                    Case Else
                        If largo = 8 Then w.Write(Convert.ToInt64(valor)) Else If largo = 4 Then w.Write(Convert.ToInt32(valor)) Else w.Write(Convert.ToByte(valor))
                End Select
        End Select
    End Sub

#End Region

#Region "Tokens"

    Shared Sub EscribirBVarchar(w As BinaryWriter, valor As String)
        w.Write(CByte(valor.Length)) : w.Write(Encoding.Unicode.GetBytes(valor))
    End Sub

    Shared Function Done(token As Byte, estado As Integer, filas As Long) As Byte()
        Dim s As New MemoryStream, w As New BinaryWriter(s)
        w.Write(token) : w.Write(CUShort(estado)) : w.Write(CUShort(0)) : w.Write(filas)
        Return s.ToArray()
    End Function

    ''' <summary>An ERROR token (class 16 unless told) and the DONE token that closes the reply.</summary>
    Shared Function ErrorTds(mensaje As String, tokenDone As Byte, Optional numero As Integer = 50000, Optional clase As Byte = 16) As Byte()
        Dim e As New MemoryStream, a As New BinaryWriter(e, Encoding.Unicode)
        a.Write(numero) : a.Write(CByte(1)) : a.Write(clase)
        a.Write(CUShort(mensaje.Length)) : a.Write(Encoding.Unicode.GetBytes(mensaje))
        EscribirBVarchar(a, "127.0.0.1") : EscribirBVarchar(a, "") : a.Write(0)
        Dim s As New MemoryStream, w As New BinaryWriter(s)
        w.Write(CByte(&HAA)) : w.Write(CUShort(e.Length)) : w.Write(e.ToArray())
        w.Write(Done(tokenDone, &H2, 0))
        Return s.ToArray()
    End Function

#End Region

End Class
