Option Strict On
Option Explicit On


Partial Public Class dashboard

    '''<summary>
    '''form1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''ctrHeaderID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ctrHeaderID As Global.BraneNor.ctr_header

    '''<summary>
    '''plhSolicitudesID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents plhSolicitudesID As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''lblUserNameID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblUserNameID As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lblUserCargoID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblUserCargoID As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''ctrFooterID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ctrFooterID As Global.BraneNor.ctr_footer
End Class
