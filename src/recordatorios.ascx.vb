Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports samm_web
Imports samm_controles
Imports capadatos

Partial Class controles_paginaInicio_recordatorios
    Inherits Componente

    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return Context.Profile
        End Get
    End Property
    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property

    ''' <summary>
    ''' Kept in ViewState so it survives postbacks. s_cargarControles fills it from the "tabla"
    ''' column of the block's first detail row. It is then used as the resource table for criterion
    ''' labels and, in f_str_filtro, as the table for mapping drop-down fields to view columns.
    ''' </summary>
    Public Property a_str_tabla() As String
        Get
            Return CType(ViewState("a_str_tabla"), String)
        End Get
        Set(ByVal value As String)
            ViewState("a_str_tabla") = value
        End Set
    End Property
    ''' <summary>
    ''' Base WHERE condition for the document query, taken from the block configuration with
    ''' [USUARIOACTUAL] already replaced by the current user id. f_str_filtro starts every filter
    ''' from it. With no ViewState entry the getter returns Nothing, which VB's = treats as equal to
    ''' "".
    ''' </summary>
    Public Property a_str_filtro() As String
        Get
            Return CType(ViewState("a_str_filtro"), String)
        End Get
        Set(ByVal value As String)
            ViewState("a_str_filtro") = value
        End Set
    End Property

    ''' <summary>
    ''' A missing ViewState entry converts to False. Page_Load resets it on the first request and
    ''' the filter button sets it to True.
    ''' </summary>
    Public Property a_bol_aplicaFiltro() As Boolean
        Get
            Return CType(ViewState("a_bol_aplicaFiltro"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_aplicaFiltro") = value
        End Set
    End Property

    ''' <summary>
    ''' Remembers whether the overdue tab was the last one chosen, so the tabs rebuilt on each
    ''' request reselect it. With no stored value it reads False, which makes the upcoming tab the
    ''' default on a first load.
    ''' </summary>
    Private Property m_bol_vencidaSeleccionada() As Boolean
        Get
            Return CType(ViewState("m_bol_vencidaSeleccionada"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            ViewState("m_bol_vencidaSeleccionada") = value
        End Set
    End Property
    ''' <summary>
    ''' Binding only happens when the company has exactly one home-block row named 'recordatorios';
    ''' with none or several, nothing is bound. The same query runs twice, once to count the rows
    ''' and once to read the id.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim li_id As Integer
        If samm_datos.gui_bloqueHome.f_dttgui_bloqueHomes("nombreControl='" & "recordatorios" & "'", "", "id", web.f_str_empresaActual).Rows.Count = 1 Then
            li_id = CType(samm_datos.gui_bloqueHome.f_dttgui_bloqueHomes("nombreControl='" & "recordatorios" & "'", "", "id", web.f_str_empresaActual).Rows(0)("id"), Integer)
            If Not IsPostBack Then
                a_bol_aplicaFiltro = False
            End If
            ' Appending the application version to the script URL makes the URL change whenever
            ' the version does.
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "barraHerramientas", ResolveUrl("../../js/Interfaz/barraHerramientas.js?") & Aplicacion.f_str_version)
            ' Runs on postbacks as well as on the first request. The tab link buttons are created
            ' in code and must be recreated on every request for their clicks to be handled, and
            ' the reminder counts are queried again each time.
            s_enlazar(li_id)
        End If
    End Sub
    Protected Sub tbp_Tab(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbp.Tab
        ' The argument is expected to be the CommandArgument of the clicked tab built in
        ' s_enlazarTabs, "vencida|1" or "proxima|2".
        s_seleccionTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub
    Protected Sub bti_filtro_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_filtro.Click
        ' Re-queries the currently active tab so the counts reflect the criteria now entered in
        ' grd_buscar.
        a_bol_aplicaFiltro = True
        s_seleccionTab(tbp.a_str_tabActivo)
    End Sub

    Protected Sub grd_link_RowCommand(sender As Object, e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grd_link.RowCommand
        ' The row's command argument is passed on unchanged, and s_activarPopup appends "|1". The
        ' popup loads the document comment control with the "recordatorios" resource label as its
        ' title.
        s_activarPopup("/doc/pop_documentocomentario.ascx", web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "recordatorios"), e.CommandArgument)
    End Sub
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        ' The base call comes first, because s_cargarControles then queries the detail rows by
        ' a_int_idRegistro.
        MyBase.s_enlazar(p_id)
        s_cargarControles()
    End Sub
    ''' <summary>
    ''' Reads the block's detail rows ordered by "orden" and splits them by tipoBloqueHome.
    ''' TabBusqueda rows become search criteria in grd_buscar, and TabData rows go to s_enlazarTabs,
    ''' which builds the two tabs and binds the reminder counts. Only the first row's tabla and
    ''' filtro values are read.
    ''' </summary>
    Public Sub s_cargarControles()
        Dim ldtt_bloques As DataTable
        ldtt_bloques = samm_datos.gui_detalleBloqueHome.f_dttgui_detalleBloqueHomes("id_bloquehome=" & a_int_idRegistro, "orden", "id,gui_bloquehome_nombreControl as tabla,gui_bloquehome_filtro as filtro,detalleBloqueHome,detalleBloqueHome_codigo as codigo,tipoCampo,tipoBloqueHome", web.f_str_empresaActual("gui_detalleBloqueHome"))
        If ldtt_bloques.Rows.Count > 0 Then
            ' With no detail rows, both properties keep whatever ViewState already holds. On a
            ' first load that means the filter falls back to "1=1 " in f_str_filtro.
            a_str_tabla = ldtt_bloques.Rows(0)("tabla")
            a_str_filtro = ldtt_bloques.Rows(0)("filtro")
            ' For example, a configured filter "id_responsable=[USUARIOACTUAL]" becomes
            ' "id_responsable=42" for user 42.
            a_str_filtro = a_str_filtro.Replace("[USUARIOACTUAL]", web.f_int_usuarioActual)
        End If

        Dim ldtt_criterios As DataTable
        ' One DataView is reused: each time RowFilter changes, ToTable returns a separate copy of
        ' the matching rows.
        Dim ldtv_detallesBloque As New DataView(ldtt_bloques, "", "", DataViewRowState.CurrentRows)
        ldtv_detallesBloque.RowFilter = "tipoBloquehome=" & enu_bloqueHomeTipo.TabBusqueda
        ldtt_criterios = ldtv_detallesBloque.ToTable
        ' With no search criteria configured, the whole filter table is hidden.
        If ldtt_criterios.Rows.Count = 0 Then tbl_filtro.Visible = False
        ' Criteria are bound only on the first request. On postbacks grd_buscar rebuilds its rows
        ' from ViewState, which keeps the values the user entered.
        If Not IsPostBack Then s_enlazarCriteriosBusqueda(ldtt_criterios)

        ldtv_detallesBloque.RowFilter = "tipoBloquehome=" & enu_bloqueHomeTipo.TabData
        ldtt_criterios = ldtv_detallesBloque.ToTable
        s_enlazarTabs(ldtt_criterios)
    End Sub
    ''' <summary>
    ''' Turns each configured criterion into a row with a type, field, label, attribute flag, lookup
    ''' table and code, binds grd_buscar, and then prepares the input controls in each grid row. The
    ''' grid template decides which input rows (number, drop-down, date) are visible, and the second
    ''' loop only touches the visible ones.
    ''' </summary>
    Public Sub s_enlazarCriteriosBusqueda(ByVal p_dtt_busqueda As DataTable)
        Dim ldtt_criterios As New DataTable
        ldtt_criterios.Columns.Add("tipo", GetType(Integer))
        ldtt_criterios.Columns.Add("campo", GetType(String))
        ldtt_criterios.Columns.Add("label", GetType(String))
        ldtt_criterios.Columns.Add("atributo", GetType(String))
        ldtt_criterios.Columns.Add("tabla", GetType(String))
        ldtt_criterios.Columns.Add("codigo", GetType(String))
        Dim ldtr_criterio As DataRow

        Dim ldtr_row As DataRow
        For Each ldtr_row In p_dtt_busqueda.Rows
            ldtr_criterio = ldtt_criterios.NewRow
            ' Attribute criteria are document attributes rather than columns. The attribute name
            ' serves as both label and field, the type comes from f_int_tipoAtributo, and
            ' atributo=1 is the flag read back through lbl_atributo here and in f_str_filtro.
            If ldtr_row("tipoCampo") = enu_tipoCampo.Atributo Then
                ldtr_criterio("label") = ldtr_row("detalleBloqueHome")
                ldtr_criterio("campo") = ldtr_row("detalleBloqueHome")
                ldtr_criterio("tipo") = Me.f_int_tipoAtributo(ldtr_row("detalleBloqueHome"))
                ldtr_criterio("atributo") = 1
                ldtr_criterio("tabla") = "equ_opcionAtributo"
                ldtr_criterio("codigo") = ldtr_row("codigo")
            Else
                ' Column criteria take their label from the field's resource text in a_str_tabla
                ' and keep the configured tipoCampo as their type.
                ldtr_criterio("label") = web.f_str_textoRecurso(ldtr_row("detalleBloqueHome"), a_str_tabla, True)
                ldtr_criterio("campo") = ldtr_row("detalleBloqueHome")
                ldtr_criterio("tipo") = ldtr_row("tipoCampo")
                ldtr_criterio("codigo") = ldtr_row("codigo")
                ' Fields containing "id_" reference another table, whose name is derived from the
                ' field name here and again in f_dtt_infoDrop.
                If ldtr_row("detalleBloqueHome").ToString.Contains("id_") Then
                    Dim ls_nTabla As String
                    Dim ls_columna As String
                    ' Split is case-insensitive here. For "id_estado", the text after "id_" gives
                    ' "estado". For a three-part name such as "id_usuario_responsable", the second
                    ' underscore segment, "usuario", is used instead.
                    ls_columna = Split(ldtr_row("detalleBloqueHome"), "id_", -1, CompareMethod.Text)(1)
                    If ldtr_row("detalleBloqueHome").ToString.Split("_").Length = 3 Then
                        ls_columna = Split(ldtr_row("detalleBloqueHome"), "_", -1, CompareMethod.Text)(1)
                    End If
                    ls_nTabla = Aplicacion.f_str_nombreTabla(ls_columna)
                    ldtr_criterio("tabla") = ls_nTabla
                    ' Assigning Nothing to a DataRow cell stores DBNull, so this fallback runs
                    ' when the lookup against a_str_tabla found no text. The label is then looked
                    ' up under the derived column and its table.
                    If ldtr_criterio("label").GetType Is GetType(DBNull) Then ldtr_criterio("label") = web.f_str_textoRecurso(ls_columna, ls_nTabla, True)
                Else
                    ' Same fallback for plain fields, with the lookup table resolved from the full
                    ' field name.
                    If ldtr_criterio("label").GetType Is GetType(DBNull) Then
                        Dim ls_campo As String
                        Dim ls_tabla As String
                        ls_campo = ldtr_row("detalleBloqueHome")
                        ls_tabla = Aplicacion.f_str_nombreTabla(ls_campo)
                        ldtr_criterio("label") = web.f_str_textoRecurso(ls_campo, ls_tabla, True)
                    End If
                    ldtr_criterio("tabla") = "doc_tipoDocumento"
                End If
            End If
            ldtt_criterios.Rows.Add(ldtr_criterio)
        Next

        grd_buscar.DataSource = ldtt_criterios
        grd_buscar.DataBind()

        Dim lbus_busqueda As controles_busquedaAvanzada
        Dim llbl_campo As Label, llbl_codigo As Label
        Dim lfec_campo As controles_general_fechaAvanzada, lfec_campo1 As controles_general_fechaAvanzada
        Dim lhtr_fila As HtmlControls.HtmlTableRow
        Dim ltxt_numero As TextBox
        Dim llbl_atributo As Label
        For Each lgrv_row As GridViewRow In grd_buscar.Rows
            llbl_campo = CType(lgrv_row.FindControl("lbl_campo"), Label)
            llbl_atributo = CType(lgrv_row.FindControl("lbl_atributo"), Label)
            lhtr_fila = CType(lgrv_row.FindControl("tr_numero"), HtmlControls.HtmlTableRow)
            If lhtr_fila.Visible Then
                ltxt_numero = CType(lgrv_row.FindControl("txt_numero"), TextBox)
                ' The client-side key filter receives the current culture's currency decimal
                ' separator. This matches f_str_filtro, which parses the text in the current
                ' culture through IsNumeric and CDbl.
                ltxt_numero.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            End If

            lhtr_fila = CType(lgrv_row.FindControl("tr_drop"), HtmlControls.HtmlTableRow)
            If lhtr_fila.Visible Then
                llbl_codigo = CType(lgrv_row.FindControl("lbl_codigo"), Label)
                lbus_busqueda = CType(lgrv_row.FindControl("bus_buscar"), controles_busquedaAvanzada)
                ' Attribute criteria list the options of that attribute, while column criteria
                ' list rows of the referenced table filtered by the criterion's code. Both calls
                ' only set properties, so lbus_busqueda.s_enlazar must run after them.
                If llbl_atributo.Text = "1" Then
                    Me.f_dtt_opcionesAtributo(llbl_campo.Text, lbus_busqueda)
                Else
                    Me.f_dtt_infoDrop(llbl_campo.Text, llbl_codigo.Text, lbus_busqueda)
                End If
                lbus_busqueda.s_enlazar()
            End If

            lhtr_fila = CType(lgrv_row.FindControl("tr_fecha"), HtmlControls.HtmlTableRow)
            If lhtr_fila.Visible Then
                lfec_campo = CType(lgrv_row.FindControl("fec_buscar"), controles_general_fechaAvanzada)
                If llbl_atributo.Text = "1" Then
                    ' Attribute dates use the prefix "ff", and column dates use the field's last
                    ' two characters, e.g. "fechaAlta" gives "ta". Both date controls of a row get
                    ' the same prefix.
                    lfec_campo.a_str_prefijo = "ff"
                Else
                    lfec_campo.a_str_prefijo = Right(llbl_campo.Text, 2)
                End If
                lfec_campo1 = CType(lgrv_row.FindControl("fec_buscar1"), controles_general_fechaAvanzada)
                If llbl_atributo.Text = "1" Then
                    lfec_campo1.a_str_prefijo = "ff"
                Else
                    lfec_campo1.a_str_prefijo = Right(llbl_campo.Text, 2)
                End If
            End If

        Next


    End Sub
    ''' <summary>
    ''' Adds two tabs to tbp: overdue ("vencida|1") and upcoming ("proxima|2"). Both use CommandName
    ''' "Tab" with validation off. It then binds the counts of the remembered tab; the control IDs
    ''' keep the "|" of the arguments.
    ''' </summary>
    Public Sub s_enlazarTabs(ByVal p_dtt_busqueda As DataTable)
        Dim lLinkBoton As LinkButton = New LinkButton
        lLinkBoton.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "vencidos")
        lLinkBoton.ID = "lnk_vencida|" & 1
        lLinkBoton.CssClass = "lnk_tab"
        lLinkBoton.CommandName = "Tab"
        lLinkBoton.CommandArgument = "vencida|" & 1
        lLinkBoton.CausesValidation = False
        tbp.s_crearControlTab(lLinkBoton)

        Dim lLinkBotonProxima As LinkButton = New LinkButton
        lLinkBotonProxima.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "proximos")
        lLinkBotonProxima.ID = "lnk_proxima|" & 2
        lLinkBotonProxima.CssClass = "lnk_tab"
        lLinkBotonProxima.CommandArgument = "proxima|" & 2
        lLinkBotonProxima.CommandName = "Tab"
        lLinkBotonProxima.CausesValidation = False
        tbp.s_crearControlTab(lLinkBotonProxima)

        ' Removing the four-character "lnk_" prefix turns "lnk_vencida|1" into "vencida|1", the
        ' same text as the first tab's CommandArgument. s_seleccionTab below then sets the tab
        ' that is actually shown.
        tbp.a_str_tabActivo = lLinkBoton.ID.Substring(4, lLinkBoton.ID.Length - 4)

        ' On a first load the flag reads False, so the upcoming tab is shown.
        If m_bol_vencidaSeleccionada Then
            s_seleccionTab(lLinkBoton.CommandArgument)
        Else
            s_seleccionTab(lLinkBotonProxima.CommandArgument)
        End If

    End Sub
    ''' <summary>
    ''' Only the exact text "vencida|1" selects overdue reminders; any other argument, "proxima|2"
    ''' included, counts as upcoming. The choice is stored in m_bol_vencidaSeleccionada so
    ''' s_enlazarTabs can restore it on the next request.
    ''' </summary>
    Public Sub s_seleccionTab(ByVal p_str As String)
        Dim ldtt_buscar As DataTable
        tbp.a_str_tabActivo = p_str

        Dim lbol_proxima As Boolean = False
        If tbp.a_str_tabActivo = "vencida|1" Then
            m_bol_vencidaSeleccionada = True
            lbol_proxima = False
        Else
            m_bol_vencidaSeleccionada = False
            lbol_proxima = True
        End If

        ' Each call re-runs the query with the criteria currently in grd_buscar and rebinds
        ' grd_link, whose RowDataBound handler disables empty entries.
        ldtt_buscar = f_dtt_buscar(lbol_proxima, p_str)
        grd_link.DataSource = ldtt_buscar
        grd_link.DataBind()

    End Sub

    ''' <summary>
    ''' Asks doc_documentoComentario for reminder counts of the current user's documents that pass
    ''' the built filter, passing True for overdue and False for upcoming. Each result column whose
    ''' name contains neither "min" nor "total" becomes one link row. Its label is the resource text
    ''' named after the column, cantidad is its count, and id joins the matching "min" column's
    ''' value with the filter.
    ''' </summary>
    Public Function f_dtt_buscar(ByVal p_bol_proxima As Boolean, ByVal p_str_campo As String) As DataTable
        Dim ldtt_buscar As New DataTable
        Dim ldtt_original As DataTable
        Dim ls_filtro As String
        ls_filtro = f_str_filtro(grd_buscar)
        ldtt_original = samm_datos.doc_documentoComentario.f_dtt_recordatorios(Not p_bol_proxima, "id_documento in " & _
                            "(select id from view_doc_documento where " & ls_filtro & " and " & "id_usuario=" & web.f_int_usuarioActual & ")")

        Dim ldtr_fila As DataRow
        Dim li_total As Integer = 0
        Dim ldtc_columna As DataColumn
        Dim llbl_titulo As Label = Nothing

        ldtt_buscar.Columns.Add("link")
        ldtt_buscar.Columns.Add("id")
        ldtt_buscar.Columns.Add("cantidad")
        For Each ldtc_columna In ldtt_original.Columns
            ldtr_fila = ldtt_buscar.NewRow
            ' Both name tests are case-sensitive. Example: with result columns hoy=3, minhoy=17
            ' and total, one row is added with cantidad 3 and an id of "17|" followed by the
            ' filter, and 3 is added to li_total.
            If ldtc_columna.ToString.IndexOf("min") = -1 And ldtc_columna.ToString.IndexOf("total") = -1 Then
                ldtr_fila("link") = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", ldtc_columna.ToString)
                ' Rows(0) requires the query to return at least one row.
                ldtr_fila("id") = ldtt_original.Rows(0)("min" & ldtc_columna.ToString) & "|" & ls_filtro
                ldtr_fila("cantidad") = ldtt_original.Rows(0)(ldtc_columna.ToString)
                li_total = li_total + CInt(ldtr_fila("cantidad"))
                ldtt_buscar.Rows.Add(ldtr_fila)
            End If
        Next

        'Poner la cantidad en el titulo
        llbl_titulo = CType(NamingContainer.FindControl("lbl_titulo"), Label)
        ' Everything from the first "(" onward is replaced, so re-binding on later requests
        ' updates the count instead of appending another one: "Recordatorios(5)" becomes
        ' "Recordatorios(8)". The label is found in this control's naming container.
        If llbl_titulo.Text.Contains("(") Then
            llbl_titulo.Text = llbl_titulo.Text.Split("(")(0) & "(" & li_total & ")"
        Else
            llbl_titulo.Text = llbl_titulo.Text & "(" & li_total & ")"
        End If

        Return ldtt_buscar
    End Function
    ''' <summary>
    ''' The page must be a FormularioASPX, otherwise the cast throws. The popup receives the title,
    ''' the control path and the parameter with "|1" appended, and it is made visible last.
    ''' </summary>
    Private Sub s_activarPopup(ByVal p_str_control As String, ByVal p_str_titulo As String, ByVal p_str_parametro As String)
        Dim lfor As FormularioASPX
        lfor = CType(Page, FormularioASPX)
        lfor.popup.a_str_titulo = p_str_titulo
        lfor.popup.a_str_control = p_str_control
        lfor.popup.a_str_parametro = p_str_parametro & "|1"
        lfor.popup.a_bol_mostrarSAMM = True
        lfor.popup.a_bol_visible = True
    End Sub
    ''' <summary>
    ''' Maps an attribute's type to the criterion type stored in the grid. Fecha gives 5, Opcion and
    ''' OpcionAdicional give 3, any other type id is returned as is, and an attribute name that is
    ''' not found gives 1.
    ''' </summary>
    Public Function f_int_tipoAtributo(ByVal p_str_atributo As String) As Integer
        Dim ldtt_tipoatributo As DataTable
        ldtt_tipoatributo = samm_datos.cat_atributo.f_dttcat_atributos("atributo='" & p_str_atributo & "'", "1", "id_tipoAtributo", web.f_str_empresaActual("cat_atributo"))
        If ldtt_tipoatributo.Rows.Count > 0 Then
            Dim li_tipoAtributo As Integer
            li_tipoAtributo = CType(ldtt_tipoatributo.Rows(0)("id_tipoAtributo"), Integer)
            If li_tipoAtributo = enu_tipoAtributo.Fecha Then
                Return 5
            ElseIf li_tipoAtributo = enu_tipoAtributo.Opcion Or li_tipoAtributo = enu_tipoAtributo.OpcionAdicional Then
                Return 3
            Else
                Return li_tipoAtributo
            End If
        Else
            Return 1
        End If
    End Function
    Public Function f_dtt_opcionesAtributo(ByVal p_str_atributo As String, ByRef p_bus As controles_busquedaAvanzada) As DataTable
        ' Points the search control at the options of the named attribute in equ_opcionAtributo,
        ' displayed by the opcionAtributo field. The returned table is always Nothing; the effect
        ' lies in the properties set on p_bus.
        p_bus.a_str_tabla = "equ_opcionAtributo"
        p_bus.a_str_filtros = "cat_atributo_atributo='" & p_str_atributo & "'"
        p_bus.a_str_campo = "opcionAtributo"
        Return Nothing
    End Function
    Public Function f_dtt_infoDrop(ByVal p_str_campo As String, _
                                    ByVal p_str_filtro As String, _
                                    ByRef p_bus As controles_busquedaAvanzada) As DataTable
        Dim ldtt_matriz As New DataTable
        Dim ls_columna As String

        ' p_str_campo must contain "id_", or indexing the split result at 1 throws. The column is
        ' derived by the same rule as in s_enlazarCriteriosBusqueda, so "id_usuario_responsable"
        ' gives "usuario".
        ls_columna = Split(p_str_campo, "id_", -1, CompareMethod.Text)(1)
        If p_str_campo.Split("_").Length = 3 Then
            ls_columna = Split(p_str_campo, "_", -1, CompareMethod.Text)(1)
        End If

        Dim ls_nTabla As String
        Dim ldtt_campos As DataTable
        ls_nTabla = Aplicacion.f_str_nombreTabla(ls_columna)
        ldtt_campos = Aplicacion.f_dtt_datosXtabla(ls_nTabla, "", "id,[" & ls_columna & "]", web.f_str_empresaActual(ls_nTabla))
        ' The search control lists rows of the resolved table by that column, limited by
        ' p_str_filtro, which the caller fills with the criterion's code.
        p_bus.a_str_tabla = ls_nTabla
        p_bus.a_str_campo = ls_columna
        p_bus.a_str_filtros = p_str_filtro

        Return Nothing
    End Function
    ''' <summary>
    ''' Builds the WHERE condition for the document query from every visible input in the grid.
    ''' Column criteria are appended to ls_filtro as conditions on the column. Attribute criteria
    ''' are first resolved to the ids of documents whose attribute matches, then appended to
    ''' ls_camposAtributo as "id in (...)". Both strings start from the base filter, or "1=1 " when
    ''' none is set, so each addition can begin with " and ".
    ''' </summary>
    Private Function f_str_filtro(ByVal p_grd As GridView) As String
        Dim ls_filtro As String

        Dim lbus_busqueda As controles_busquedaAvanzada
        Dim lfec_campo As controles_general_fechaAvanzada
        Dim llbl_campo As Label
        Dim lhtr_fila As HtmlControls.HtmlTableRow
        Dim ltxt_buscar As TextBox
        Dim lrbl_bit As RadioButtonList
        Dim llbl_atributo As Label
        Dim ls_camposAtributo As String

        ls_filtro = IIf(Me.a_str_filtro = "", "1=1 ", Me.a_str_filtro & " ")
        ls_camposAtributo = IIf(Me.a_str_filtro = "", "1=1 ", Me.a_str_filtro & " ")
        Dim ls_necesarioAtributo As String = ""
        For Each lgrv_row As GridViewRow In p_grd.Rows
            llbl_campo = CType(lgrv_row.FindControl("lbl_campo"), Label)
            lhtr_fila = CType(lgrv_row.FindControl("tr_texto"), HtmlControls.HtmlTableRow)
            llbl_atributo = CType(lgrv_row.FindControl("lbl_atributo"), Label)
            If lhtr_fila.Visible Then
                ltxt_buscar = CType(lgrv_row.FindControl("txt_buscar"), TextBox)
                ' Empty text boxes add nothing, so only filled criteria restrict the result.
                If ltxt_buscar.Text <> "" Then
                    If llbl_atributo.Text = "1" Then
                        Dim ls_idsDocumento As String
                        ls_idsDocumento = f_str_idsDocumentoXAtributo(ltxt_buscar.Text,
                                                                            enu_tipoAtributo.Texto,
                                                                            " > ")
                        If ls_idsDocumento <> "" Then
                            ls_camposAtributo = ls_camposAtributo + " and id in (" & ls_idsDocumento & ") "
                        Else
                            ' When no document matches, -1 stands in for the ids, which keeps the
                            ' IN list syntactically valid.
                            ls_camposAtributo = ls_camposAtributo & " and id in (-1) "
                        End If
                    Else
                        ' Single quotes are doubled inside the pattern, so "O'Neil" becomes like
                        ' '%O''Neil%'.
                        ls_filtro = ls_filtro & " and [" & llbl_campo.Text & "] like '%" & _
                        Replace(ltxt_buscar.Text, "'", "''") & "%'"
                    End If
                End If
            End If

            lhtr_fila = CType(lgrv_row.FindControl("tr_numero"), HtmlControls.HtmlTableRow)
            If lhtr_fila.Visible Then
                ltxt_buscar = CType(lgrv_row.FindControl("txt_numero"), TextBox)
                If ltxt_buscar.Text <> "" Then
                    If llbl_atributo.Text = "1" Then
                        Dim ls_idsDocumento As String
                        ls_idsDocumento = f_str_idsDocumentoXAtributo(ltxt_buscar.Text, _
                                                                            enu_tipoAtributo.Numero, _
                                                                            " > ")
                        If ls_idsDocumento <> "" Then
                            ls_camposAtributo = ls_camposAtributo + " and id in (" & ls_idsDocumento & ") "
                        Else
                            ls_camposAtributo = ls_camposAtributo & " and id in (-1) "
                        End If
                    ElseIf IsNumeric(ltxt_buscar.Text) Then
                        ls_filtro = ls_filtro & " and [" & llbl_campo.Text & "] =" & _
                        CDbl(ltxt_buscar.Text).ToString(Globalization.CultureInfo.InvariantCulture)
                    End If
                End If
            End If

            lhtr_fila = CType(lgrv_row.FindControl("tr_drop"), HtmlControls.HtmlTableRow)
            If lhtr_fila.Visible Then
                lbus_busqueda = CType(lgrv_row.FindControl("bus_buscar"), controles_busquedaAvanzada)
                ' A value of 0 or less means nothing is selected.
                If lbus_busqueda.ValorSeleccionado > 0 Then
                    If llbl_atributo.Text = "1" Then
                        Dim ls_idsDocumento As String
                        ls_idsDocumento = f_str_idsDocumentoXAtributo(lbus_busqueda.ValorSeleccionado, _
                                                                            enu_tipoAtributo.Opcion, _
                                                                            " > ")
                        If ls_idsDocumento <> "" Then
                            ls_camposAtributo = ls_camposAtributo + " and id in (" & ls_idsDocumento & ") "
                        Else
                            ls_camposAtributo = ls_camposAtributo & " and id in (-1) "
                        End If
                    Else
                        ' The field name is translated into the matching view column for
                        ' a_str_tabla before being compared with the selected id.
                        ls_filtro = ls_filtro & " and [" & Aplicacion.f_str_nombreColumnaVista(llbl_campo.Text, a_str_tabla) & "] =" & _
                        lbus_busqueda.ValorSeleccionado
                    End If
                End If
            End If

            lhtr_fila = CType(lgrv_row.FindControl("tr_fecha"), HtmlControls.HtmlTableRow)
            If lhtr_fila.Visible Then
                lfec_campo = CType(lgrv_row.FindControl("fec_buscar"), controles_general_fechaAvanzada)
                ' Comparing a Date with Nothing compares it with the default Date value, so an
                ' empty picker is skipped. fec_buscar sets a strict lower bound and fec_buscar1 a
                ' strict upper bound; together they form a range.
                If lfec_campo.FechaSeleccionada <> Nothing Then
                    If llbl_atributo.Text = "1" Then
                        Dim ls_idsDocumento As String
                        ls_idsDocumento = f_str_idsDocumentoXAtributo(samm_datos.Fechas.f_str_fechaBD(lfec_campo.FechaSeleccionada), _
                                                                            enu_tipoAtributo.Fecha, _
                                                                            " > ")
                        If ls_idsDocumento <> "" Then
                            ls_camposAtributo = ls_camposAtributo + " and id in (" & ls_idsDocumento & ") "
                        Else
                            ls_camposAtributo = ls_camposAtributo & " and id in (-1) "
                        End If
                    Else
                        ls_filtro = ls_filtro & " and [" & llbl_campo.Text & "] >" & samm_datos.Fechas.f_str_fechaBD(lfec_campo.FechaSeleccionada)
                    End If
                End If

                lfec_campo = CType(lgrv_row.FindControl("fec_buscar1"), controles_general_fechaAvanzada)
                If lfec_campo.FechaSeleccionada <> Nothing Then
                    If llbl_atributo.Text = "1" Then
                        Dim ls_idsDocumento As String
                        ls_idsDocumento = f_str_idsDocumentoXAtributo(samm_datos.Fechas.f_str_fechaBD(lfec_campo.FechaSeleccionada), _
                                                                            enu_tipoAtributo.Fecha, _
                                                                            " < ")
                        If ls_idsDocumento <> "" Then
                            ls_camposAtributo = ls_camposAtributo + " and id in (" & ls_idsDocumento & ") "
                        Else
                            ls_camposAtributo = ls_camposAtributo & " and id in (-1) "
                        End If
                    Else
                        ls_filtro = ls_filtro & " and [" & llbl_campo.Text & "] <" & samm_datos.Fechas.f_str_fechaBD(lfec_campo.FechaSeleccionada)
                    End If
                End If
            End If

            lhtr_fila = CType(lgrv_row.FindControl("tr_bit"), HtmlControls.HtmlTableRow)
            If lhtr_fila.Visible Then
                lrbl_bit = CType(lgrv_row.FindControl("rbl_buscar"), RadioButtonList)
                If lrbl_bit.SelectedValue <> "" Then
                    ' For fields containing "id_", a value that converts to True is compared with
                    ' >= rather than =. Other fields always use equality with the selected value.
                    If llbl_campo.Text.Contains("id_") Then
                        If CType(lrbl_bit.SelectedValue, Boolean) Then
                            ls_filtro = ls_filtro & " and [" & llbl_campo.Text & "] >=" & _
                            lrbl_bit.SelectedValue
                        Else
                            ls_filtro = ls_filtro & " and [" & llbl_campo.Text & "] =" & _
                            lrbl_bit.SelectedValue
                        End If
                    Else
                        ls_filtro = ls_filtro & " and [" & llbl_campo.Text & "] =" & _
                        lrbl_bit.SelectedValue
                    End If
                End If
            End If
        Next

        'Revisar filtros de atributo
        If ls_filtro = ls_camposAtributo Then
            ' The two strings start out equal and each criterion extends only one of them. When no
            ' criterion was added they are still equal, and the base filter is returned once.
            Return ls_filtro
        Else
            ' Otherwise both strings are joined, so the base filter appears twice. With base "x=1
            ' " and a text criterion "a" on c, the result is "x=1  and [c] like '%a%' and x=1 ".
            Return ls_filtro & " and " & ls_camposAtributo
        End If
    End Function
    ''' <summary>
    ''' Returns the comma-separated ids of documents whose attribute value matches p_str_filtro.
    ''' Texto uses a like search, Numero an exact comparison of the text, Fecha a comparison using
    ''' p_str_signoFecha, and the option-like types compare id_opcionAtributo. Callers treat an
    ''' empty result as no match.
    ''' </summary>
    Public Function f_str_idsDocumentoXAtributo(ByVal p_str_filtro As String, _
                                                    ByVal p_tipoAtributo As enu_tipoAtributo, _
                                                    Optional ByVal p_str_signoFecha As String = " > ") As String
        Dim ldtt_documento As DataTable = Nothing
        If p_tipoAtributo = enu_tipoAtributo.Texto Then
            ldtt_documento = samm_datos.doc_documentoAtributo.f_dttdoc_documentoAtributos("documentoAtributo like '%" & Replace(p_str_filtro, "'", "''") & _
                                                                                            "%'", "1", "id_documento as id", web.f_str_empresaActual("doc_documentoAtributo"))

        ElseIf p_tipoAtributo = enu_tipoAtributo.Numero Then
            ldtt_documento = samm_datos.doc_documentoAtributo.f_dttdoc_documentoAtributos("documentoAtributo ='" & Replace(p_str_filtro, "'", "''") & _
                                                                                            "'", "1", "id_documento as id", web.f_str_empresaActual("doc_documentoAtributo"))

        ElseIf p_tipoAtributo = enu_tipoAtributo.Fecha Then
            ' Here p_str_filtro is already a database-formatted date from Fechas.f_str_fechaBD and
            ' is wrapped in quotes. The sign is " > " for the lower bound and " < " for the upper
            ' bound.
            ldtt_documento = samm_datos.doc_documentoAtributo.f_dttdoc_documentoAtributos("documentoAtributo " & p_str_signoFecha & "'" & p_str_filtro & _
                                                                                            "'", "1", "id_documento as id", web.f_str_empresaActual("doc_documentoAtributo"))

        ElseIf p_tipoAtributo = enu_tipoAtributo.Opcion Or p_tipoAtributo = enu_tipoAtributo.OpcionAdicional Or p_tipoAtributo = enu_tipoAtributo.SelectorContactos Or p_tipoAtributo = enu_tipoAtributo.TextoPredecible Then
            ' Here p_str_filtro is the selected option id, inserted without quotes.
            ldtt_documento = samm_datos.doc_documentoAtributo.f_dttdoc_documentoAtributos("id_opcionAtributo=" & p_str_filtro, "1", "id_documento as id", web.f_str_empresaActual("doc_documentoAtributo"))
        End If
        Return Miscelanea.f_str_campoToComas(ldtt_documento, "id", ",")
    End Function
    ''' <summary>
    ''' Entries whose count is 0 get both their count link and item link disabled, so they cannot
    ''' post back to open the popup. The count text must convert to an integer. Validation is
    ''' switched off on both links so that validators elsewhere on the page do not block their
    ''' clicks.
    ''' </summary>
    Protected Sub grd_link_RowDataBound(sender As Object, e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_link.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim llbtn_cantidad As LinkButton
            llbtn_cantidad = CType(e.Row.FindControl("lnk_cantidad"), LinkButton)
            If CType(llbtn_cantidad.Text, Integer) = 0 Then
                llbtn_cantidad.Enabled = False
                CType(e.Row.FindControl("lnk_item"), LinkButton).Enabled = False
            End If
            llbtn_cantidad.CausesValidation = False
            llbtn_cantidad = Nothing

            Dim llbtn_boton As LinkButton
            llbtn_boton = CType(e.Row.FindControl("lnk_item"), LinkButton)
            llbtn_boton.CausesValidation = False
            llbtn_boton = Nothing
        End If
    End Sub
End Class
