Partial Public Class controles_paginaInicio_inc_grafica

    '''<summary>
    '''Control cnv_home.
    '''</summary>
    Protected WithEvents cnv_home As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''Control td_detalle.
    '''</summary>
    Protected WithEvents td_detalle As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''Control tr_canvas.
    '''</summary>
    Protected WithEvents tr_canvas As Global.System.Web.UI.HtmlControls.HtmlTableRow
End Class
