Option Strict On
Option Explicit On


Partial Public Class login

    '''<summary>
    '''form1 control.
    '''</summary>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''plhAlertID control.
    '''</summary>
    Protected WithEvents plhAlertID As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''inpCedulaID control.
    '''</summary>
    Protected WithEvents inpCedulaID As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''inpClaveID control.
    '''</summary>
    Protected WithEvents inpClaveID As Global.System.Web.UI.HtmlControls.HtmlInputPassword

    '''<summary>
    '''btnLoginID control.
    '''</summary>
    Protected WithEvents btnLoginID As Global.System.Web.UI.HtmlControls.HtmlButton
End Class
