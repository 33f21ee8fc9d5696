''' <summary>
''' The footer line that every page shows.
''' </summary>
Public Class ctr_footer
    Inherits System.Web.UI.UserControl

End Class
