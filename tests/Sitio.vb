Imports System.Net
Imports System.Text.RegularExpressions

''' <summary>
''' A browser session against the started site (App.config: Sitio): keeps the cookies, follows
''' redirects and posts a page back with its hidden fields, as __doPostBack does.
''' </summary>
Public Class Sitio

    ''' <summary>
    ''' One cookie container is shared by every request of this instance, so a login made through
    ''' Entrar carries on to later Abrir and PostBack calls.
    ''' </summary>
    ReadOnly _cookies As New CookieContainer
    ''' <summary>
    ''' Url is set from the response URI, which is after any redirects. PostBack posts to this
    ''' address.
    ''' </summary>
    Public Property Url As Uri
    Public Property Html As String

    ''' <summary>The page's text with its entities decoded.</summary>
    Public ReadOnly Property Texto As String
        Get
            Return WebUtility.HtmlDecode(Html)
        End Get
    End Property

    Public Function Abrir(ruta As String) As Sitio
        ' The path is resolved against the configured base URI. A Nothing body makes Pedir send a
        ' GET.
        Return Pedir(New Uri(New Uri(ConfigurationManager.AppSettings("Sitio")), ruta), Nothing)
    End Function

    Public Function PostBack(objetivo As String, ParamArray campos() As String) As Sitio
        Dim datos As New Dictionary(Of String, String)
        ' Every hidden input, such as the view state, is collected. The name and value are matched
        ' separately, so their order within the tag does not matter. Values are decoded here and
        ' re-escaped when the body is built.
        For Each m As Match In Regex.Matches(Html, "<input[^>]*type=""hidden""[^>]*>")
            datos(Regex.Match(m.Value, "name=""([^""]*)""").Groups(1).Value) = WebUtility.HtmlDecode(Regex.Match(m.Value, "value=""([^""]*)""").Groups(1).Value)
        Next
        ' ASP.NET reads __EVENTTARGET to know which control raised the postback.
        datos("__EVENTTARGET") = objetivo
        ' campos holds name/value pairs that override any hidden field of the same name. An odd
        ' count throws at i + 1.
        For i As Integer = 0 To campos.Length - 1 Step 2
            datos(campos(i)) = campos(i + 1)
        Next
        ' Only the values are escaped. The keys are sent as they are.
        Return Pedir(Url, String.Join("&", datos.Select(Function(d) d.Key & "=" & Uri.EscapeDataString(d.Value))))
    End Function

    Function Pedir(destino As Uri, cuerpo As String) As Sitio
        ' HttpWebRequest follows redirects by default, and cookies set along the way go into
        ' _cookies.
        Dim pedido As HttpWebRequest = WebRequest.Create(destino)
        pedido.CookieContainer = _cookies
        If cuerpo IsNot Nothing Then
            pedido.Method = "POST"
            pedido.ContentType = "application/x-www-form-urlencoded"
            Using w As New IO.StreamWriter(pedido.GetRequestStream())
                w.Write(cuerpo)
            End Using
        End If
        ' GetResponse throws a WebException on an error status, so a failing page stops the test
        ' instead of being read.
        Using respuesta = pedido.GetResponse(), r As New IO.StreamReader(respuesta.GetResponseStream())
            Url = respuesta.ResponseUri
            Html = r.ReadToEnd()
        End Using
        ' Returning Me allows chaining. Abrir and PostBack change this same instance, so a caller
        ' holding an earlier reference sees the newest page.
        Return Me
    End Function

    ''' <summary>Logs in as the tests' user (tests/data.sql).</summary>
    Public Shared Function Entrar() As Sitio
        Return New Sitio().Abrir("Account/login.aspx").PostBack("btnLoginID", "inpCedulaID", "12345678", "inpClaveID", "clave123")
    End Function

    ''' <summary>The options of a drop-down list, as text.</summary>
    Public Function Opciones(lista As String) As List(Of String)
        ' The non-greedy match stops at the first </select>. An unknown id gives an empty string
        ' and so an empty list.
        Dim lista_html As String = Regex.Match(Html, "<select[^>]*id=""" & lista & """[\s\S]*?</select>").Value
        Return Regex.Matches(lista_html, "<option[^>]*>([^<]*)</option>").Cast(Of Match).Select(Function(m) WebUtility.HtmlDecode(m.Groups(1).Value)).ToList()
    End Function

    Public Function Valor(control As String) As String
        ' The result is "" when the input is missing or has no value attribute.
        Dim campo As String = Regex.Match(Html, "<input[^>]*id=""" & control & """[^>]*>").Value
        Return WebUtility.HtmlDecode(Regex.Match(campo, "value=""([^""]*)""").Groups(1).Value)
    End Function

End Class
