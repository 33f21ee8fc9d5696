Partial Public Class solct_detalle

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
    '''lblOrdServID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblOrdServID As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lblNoSolctdID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblNoSolctdID As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lblLaID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblLaID As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lblTipoID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblTipoID As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lblClaseID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblClaseID As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lblMotivoID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblMotivoID As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lblFecSolctID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblFecSolctID As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lblSolctntID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblSolctntID As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lblEstatusID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblEstatusID As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''dv_idaFligthID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents dv_idaFligthID As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lblRuta_idaID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblRuta_idaID As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''imgCorpLogID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imgCorpLogID As Global.System.Web.UI.HtmlControls.HtmlImage

    '''<summary>
    '''lblFec_idaID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblFec_idaID As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''dv_idaVueltaFlightID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents dv_idaVueltaFlightID As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lblRuta_idaVltID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblRuta_idaVltID As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''imgCorpLog_IdaVlt01ID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imgCorpLog_IdaVlt01ID As Global.System.Web.UI.HtmlControls.HtmlImage

    '''<summary>
    '''lblFecIda_idaVltID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblFecIda_idaVltID As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''imgCorpLog_IdaVlt02ID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imgCorpLog_IdaVlt02ID As Global.System.Web.UI.HtmlControls.HtmlImage

    '''<summary>
    '''lblFecVuelta_idaVltID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblFecVuelta_idaVltID As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lblObservacionesID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblObservacionesID As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''plcHold_PaxID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents plcHold_PaxID As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''lstMonedaID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lstMonedaID As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''inpEquipajeID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents inpEquipajeID As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''inpPenalID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents inpPenalID As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''inpLaID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents inpLaID As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''inpNoVueloID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents inpNoVueloID As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''inpFecViajeID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents inpFecViajeID As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''inpSalidaID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents inpSalidaID As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''inpLlegadaID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents inpLlegadaID As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''lstEstatusID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lstEstatusID As Global.System.Web.UI.HtmlControls.HtmlSelect

    '''<summary>
    '''btnEditStatusID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnEditStatusID As Global.System.Web.UI.HtmlControls.HtmlButton

    '''<summary>
    '''plhEditStatusID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents plhEditStatusID As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''ctrFooterID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ctrFooterID As Global.BraneNor.ctr_footer
End Class
