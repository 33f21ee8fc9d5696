''' <summary>
''' The header that every page shows: links to the dashboard and to the new-request form.
''' </summary>
Public Class ctr_header
    Inherits System.Web.UI.UserControl

End Class
