Imports System.Web.Http

#Region "Funciones Globales"
''' <summary>
''' Although it derives from ApiController, the only member shown builds HTML strings for the page,
''' not HTTP responses.
''' </summary>
Public Class Funciones
    Inherits ApiController

    ''' <summary>
    ''' Returns a dismissible Bootstrap alert block for FALLA or EXITO. Any other intTipo matches no
    ''' Case, so the builder stays empty and "" is returned. The message is HTML-encoded, so markup
    ''' passed in strMensaje appears as text.
    ''' </summary>
    Public Function Alerts(intTipo As Integer, strMensaje As String) As String
        Dim sbAlert As New System.Text.StringBuilder
        Select Case intTipo
            Case TIPO_ALERTS.FALLA
                sbAlert.Append("<div id='dvAlertID' " &
                                       "class='alert alert-danger alert-dismissible fade in' " &
                                       "style='display: flow-root;' runat='server'>" &
                                       "<a href='#' class='close' data-dismiss='alert' aria-label='close'></a>" &
                                       "<strong>Error!</strong>" & System.Net.WebUtility.HtmlEncode(strMensaje) & "</div>")
            Case TIPO_ALERTS.EXITO
                sbAlert.Append("<div id='dvAlertID' " &
                                    "class='alert alert-success alert-dismissible fade in' " &
                                    "style='display: flow-root;' runat='server'>" &
                                    "<a href='#' class='close' data-dismiss='alert' aria-label='close'></a>" &
                                    "<strong>Éxito!</strong>" & System.Net.WebUtility.HtmlEncode(strMensaje) & "</div>")
        End Select
        Return sbAlert.ToString
    End Function

End Class
#End Region
