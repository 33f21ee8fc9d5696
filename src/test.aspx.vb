''' <summary>
''' Page whose Load handler is empty, adding no server-side behavior on load.
''' </summary>
Public Class Test
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

End Class
