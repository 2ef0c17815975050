''' <summary>
''' The example host of the chart (controles_paginaInicio_inc_grafica): two tabs, each a count of
''' the user's company (documents per state, pending items per document type), handed to the
''' chart as a table (texto, cantidad, porh, link). The user comes from
''' the sign-in stand-in of FormularioASPX (?usuario=N). The links carry the
''' item's id for the list the application would open; here they lead back to this page.
''' The markup holds a ScriptManager: under Mono, ScriptManager.RegisterStartupScript (which the
''' chart calls) registers nothing on a page without one.
''' </summary>
Public Class ejemploGrafica
    Inherits samm_web.FormularioASPX
    Protected WithEvents tbp As samm_controles.controles_general_tabsPersonalizados
    Protected WithEvents grf_grafica As controles_paginaInicio_inc_grafica
    Private ReadOnly m_lst_tabs As New List(Of LinkButton)

    Protected Overrides Sub OnInit(ByVal e As EventArgs)
        MyBase.OnInit(e)
        s_crearTab("estados|1", samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_estadotipodocumento_estadotipodocumento"))
        s_crearTab("pendientes|2", samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "sugeridos_tab_tipoDocumento"))
    End Sub

    Private Sub s_crearTab(ByVal p_str_tab As String, ByVal p_str_texto As String)
        m_lst_tabs.Add(New LinkButton With {.ID = "lnk_" & p_str_tab, .Text = p_str_texto, .CommandName = "Tab", .CommandArgument = p_str_tab, .CausesValidation = False})
        tbp.s_crearControlTab(m_lst_tabs.Last)
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        If Not IsPostBack Then s_seleccionTab("estados|1")
    End Sub

    ''' <summary>
    ''' The active tab is no link: the tab IDs do not name the chart's field, so on a tab click the
    ''' chart blanks the previous chart's script key, which for the same tab is its own.
    ''' </summary>
    Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
        For Each lnk As LinkButton In m_lst_tabs
            lnk.Enabled = lnk.CommandArgument <> tbp.a_str_tabActivo
        Next
        MyBase.OnPreRender(e)
    End Sub

    Protected Sub tbp_Tab(ByVal sender As Object, ByVal e As EventArgs) Handles tbp.Tab
        s_seleccionTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>The chart's table for the tab: the groups by count, porh of their total.</summary>
    Private Sub s_seleccionTab(ByVal p_str_tab As String)
        tbp.a_str_tabActivo = p_str_tab
        Dim dtt As DataTable
        If p_str_tab = "estados|1" Then
            grf_grafica.a_str_tabla = "doc_documento"
            grf_grafica.a_str_campo = "id_estadoTipoDocumento"
            dtt = capadatos.samm_datos.tablas.f_dtt_ejecutarcomando("SELECT e.id, e.estadoTipoDocumento AS texto, COUNT(*) AS cantidad FROM doc_documento d " &
                "JOIN doc_estadoTipoDocumento e ON e.id = d.id_estadoTipoDocumento WHERE d.active = 1 AND d.id_empresa = @p0 " &
                "GROUP BY e.id, e.estadoTipoDocumento ORDER BY cantidad DESC", samm_web.web.f_str_empresaActual)
        Else
            grf_grafica.a_str_tabla = "doc_pendienteDocumento"
            grf_grafica.a_str_campo = "id_tipoDocumento"
            dtt = capadatos.samm_datos.tablas.f_dtt_ejecutarcomando("SELECT t.id, t.tipoDocumento AS texto, COUNT(*) AS cantidad FROM doc_pendienteDocumento p " &
                "JOIN doc_documento d ON d.id = p.id_documento JOIN doc_tipoDocumento t ON t.id = p.id_tipoDocumento " &
                "WHERE p.active = 1 AND p.olvidar = 0 AND d.active = 1 AND d.id_empresa = @p0 " &
                "GROUP BY t.id, t.tipoDocumento ORDER BY cantidad DESC", samm_web.web.f_str_empresaActual)
        End If
        dtt.Columns.Add("porh", GetType(Integer))
        dtt.Columns.Add("link", GetType(String))
        Dim int_total As Integer = 0
        For Each dtr As DataRow In dtt.Rows
            int_total += CInt(dtr("cantidad"))
        Next
        For Each dtr As DataRow In dtt.Rows
            dtr("porh") = CInt(Math.Round(100 * CInt(dtr("cantidad")) / int_total))
            dtr("link") = "ejemploGrafica.aspx?" & grf_grafica.a_str_campo & "=" & dtr("id")
        Next
        grf_grafica.a_dtt_tabla = dtt
        grf_grafica.a_int_ancho = 220
        grf_grafica.a_int_largo = 220
        grf_grafica.s_enlazar(0)
    End Sub
End Class
