Option Strict On
Option Explicit On

Partial Public Class controles_tecnicos

    '''<summary>
    '''lbl_usuario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_usuario As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bus_usuario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_usuario As Global.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''bti_filtro control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bti_filtro As Global.controles.BotonImagen

    '''<summary>
    '''tbl_filtro control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbl_filtro As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''tbp control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbp As Global.samm_controles.controles_general_tabsPersonalizados

    '''<summary>
    '''grd_link control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents grd_link As Global.System.Web.UI.WebControls.GridView
End Class
