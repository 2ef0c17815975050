' Lists fixed visits whose [id_documento.ot] is 0, grouped by week, client or zone, and binds them
' to grd_link. Each row carries a count and a link to the maintenance schedule page. Each request
' rebuilds the overdue and upcoming tabs in s_enlazarTabs, then runs s_seleccionTab, then
' f_dtt_buscar. f_dtt_buscar runs the query, refreshes the tab titles through s_tituloTabs and
' hands the rows to one of the grouping helpers. tbp.a_str_tabActivo holds the active tab key
' ("vencida|1" or "prox|2") across requests. Both the date filter in s_seleccionTab and the week
' ordering in f_dtt_acomodarFechas read that key.
Imports samm_componentes.s_funciones

Imports capadatos.samm_datos
Imports samm_controles
Imports samm_web.web
Imports samm_controles.controles_general_fechaAvanzada
Imports System.Web.HttpApplication
Imports System.Web.UI.WebControls
Imports controles
Public Class controles_visitas
    Inherits samm_componentes.Componente


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Only the first request runs s_inicializarcontroles, and it runs before s_enlazarTabs.
        ' The first grid binding therefore finds the view list, the searchers and the default date
        ' range already set.
        If Not IsPostBack Then

            s_inicializarcontroles()

        End If
        ' Tabs are dynamic controls, so they are rebuilt on every request, including postbacks,
        ' for their events to fire. This call also rebinds the grid to the active tab (the overdue
        ' tab on the first request) before any tab or filter event runs.
        s_enlazarTabs()


    End Sub
    Public Sub s_inicializarcontroles()

        lbl_clientes.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero")
        lbl_contratos.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_tipocontrato_tipocontrato")
        lbl_vista.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "vistaPor")
        lbl_hasta.Text = f_str_textoDesdeArchivoRecurso("res_controles", "a")
        lbl_desde.Text = f_str_textoDesdeArchivoRecurso("res_controles", "desde")
        ' The values 1, 2 and 3 are what f_dtt_buscar's Select Case branches on: grouping by week,
        ' by client and by zone.
        drp_vistas.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_visitafija_fecha_ff"), 1))
        drp_vistas.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero_cliente"), 2))
        drp_vistas.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_metadata", "gen_zona_zona"), 3))

        s_enlazarBus()
        ' The default window runs from one month back to three months ahead. f_dtt_buscar turns
        ' each picker into a fecha_ff bound only when its date is later than 1/1/1900.
        fec_buscarDesde.FechaSeleccionada = Today.AddMonths(-1)
        fec_buscarDesde.a_str_prefijo = "ff"
        fec_buscarHasta.a_str_prefijo = "ff"
        fec_buscarHasta.FechaSeleccionada = Today.AddMonths(3)

    End Sub
    Public Sub s_enlazarBus()

        bus_tipocontrato.a_str_tabla = "cnt_tipoContrato"
        bus_tercero.a_str_tabla = "ter_tercero"
        bus_tipocontrato.s_enlazar()
        bus_tercero.s_enlazar()

    End Sub
    ''' <summary>
    ''' The two buttons get fixed IDs. s_tituloTabs finds them by these IDs to write the counts, so
    ''' it only works after this method has run in the same request.
    ''' </summary>
    Public Sub s_enlazarTabs()

        Dim lnk_btn_vencida As New LinkButton
        lnk_btn_vencida.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "vistaVencida")
        lnk_btn_vencida.ID = "lnk_vencida|" & 1
        lnk_btn_vencida.CssClass = "lnk_tab"
        lnk_btn_vencida.CommandName = "Tab"
        lnk_btn_vencida.CommandArgument = "vencida" + "|" & 1
        lnk_btn_vencida.CausesValidation = False
        tbp.s_crearControlTab(lnk_btn_vencida)


        Dim lnk_btn_prox As New LinkButton
        lnk_btn_prox.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "visitaProx")
        lnk_btn_prox.ID = "lnk_prox|" & 2
        lnk_btn_prox.CssClass = "lnk_tab"
        lnk_btn_prox.CommandArgument = "prox" + "|" & 2
        lnk_btn_prox.CommandName = "Tab"
        lnk_btn_prox.CausesValidation = False
        tbp.s_crearControlTab(lnk_btn_prox)
        ' "lnk_vencida|1" has 13 characters, so Substring(4, 9) gives "vencida|1", the same key as
        ' the button's CommandArgument. Later postbacks keep the tab stored by tbp.
        If Not IsPostBack Then tbp.a_str_tabActivo = lnk_btn_vencida.ID.Substring(4, lnk_btn_vencida.ID.Length - 4)
        s_seleccionTab(tbp.a_str_tabActivo)


    End Sub

    Protected Sub tbp_Tab(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbp.Tab

        ' The CommandArgument is "vencida|1" or "prox|2", which is the key format that
        ' s_seleccionTab and f_dtt_acomodarFechas compare against.
        s_seleccionTab(CType(e, CommandEventArgs).CommandArgument)

    End Sub
    Protected Sub bti_filtro_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_filtro.Click

        ' Rebinds under the current tab so the new searcher and date values apply without
        ' switching tabs.
        s_seleccionTab(tbp.a_str_tabActivo)

    End Sub
    Public Sub s_seleccionTab(ByVal p_str As String)
        tbp.a_str_tabActivo = p_str
        Dim str_filtroTab As String = ""

        ' Only the exact key "prox|2" selects upcoming visits. Any other value, including an empty
        ' one, falls back to overdue. getdate() is evaluated by the database, not the web server.
        If tbp.a_str_tabActivo = "prox|2" Then
            str_filtroTab = " and fecha_ff >= getdate() "
        Else

            str_filtroTab = " and fecha_ff < getdate() "
        End If
        grd_link.DataSource = f_dtt_buscar(str_filtroTab)
        grd_link.DataBind()

    End Sub
    ''' <summary>
    ''' Shifts the date by p_int_add hours, then by p_int_tamaño whole weeks; a negative size moves
    ''' backwards. The time of day is then dropped by the format, so the hour shift only changes the
    ''' result when it crosses midnight.
    ''' </summary>
    Public Function f_str_fecha(ByVal p_dat_fecha As Date, ByVal p_int_tamaño As Integer, Optional ByVal p_int_add As Integer = 0) As String

        Dim str_fecha As String
        p_dat_fecha = p_dat_fecha.AddHours(p_int_add)
        str_fecha = Format(p_dat_fecha.AddDays(p_int_tamaño * 7), "MM/dd/yyyy")
        Return str_fecha

    End Function
    ''' <summary>
    ''' Builds one row per week, walking back from the Monday after p_dat_principal, and counts the
    ''' visits in p_dtv that fall in each week. Columns are added without a type, so every value,
    ''' including cantidad, is stored as a string.
    ''' </summary>
    Public Function f_dtt_acomodarFechas(ByVal p_dat_principal As Date, ByVal p_dtv As DataView, ByVal p_int_items As Double, ByVal p_str_columna As String) As DataTable

        Dim dat_lunesSiguiente As Date
        Dim dtt As New DataTable
        Dim dtr As DataRow
        Dim str_fecha, str_fechaArriba, str_filtro As String
        dtt.Columns.Add(p_str_columna)
        dtt.Columns.Add("cantidad")
        dtt.Columns.Add("filtro")
        dtt.Columns.Add("fechaenFormato")

        ' The loop bound is inclusive, so p_int_items = 3 yields four candidate weeks.
        For i As Integer = 0 To CInt(p_int_items)

            dtr = dtt.NewRow
            ' DayOfWeek counts Sunday as 0. A Wednesday (3) therefore gets 5 days added and lands
            ' on the next Monday, while a Sunday gets 8 days and lands on the Monday after the
            ' coming one. The value does not depend on i.
            dat_lunesSiguiente = p_dat_principal.AddDays(7 - (p_dat_principal.DayOfWeek) + 1)
            If i = 0 Then
                ' Only the newest bucket's upper bound gets the one-hour shift.
                str_fecha = f_str_fecha(dat_lunesSiguiente, (0 - i), 1) + " 00:00"
            Else
                str_fecha = f_str_fecha(dat_lunesSiguiente, (0 - i)) + " 00:00"
            End If

            str_fechaArriba = f_str_fecha(dat_lunesSiguiente, (0 - i) - 1) + " 00:00"

            ' The label is fixed-width, "MM/dd/yyyy 00:00 - MM/dd/yyyy 00:00": the upper date sits
            ' at offsets 0-15 and the lower date starts at offset 19. The substring offsets used
            ' for filtro here and in f_dtt_buscar depend on this exact layout.
            dtr(p_str_columna) = str_fecha + " - " + str_fechaArriba

            ' Each week is half-open: from its lower Monday (inclusive) up to its upper Monday
            ' (exclusive). Adjacent buckets therefore never count the same visit twice.
            str_filtro = p_str_columna + ">='" + str_fechaArriba + "' and " + p_str_columna + "<'" + str_fecha + "'"

            dtr("cantidad") = p_dtv.ToTable.Select(str_filtro).Length
            ' Rebuilds the lower Monday as "yyyyMMdd 00:00:00". Because it is a string in
            ' year-month-day order, sorting on it is also chronological.
            dtr("filtro") = dtr(p_str_columna).ToString.Substring(25, 4) & dtr(p_str_columna).ToString.Substring(19, 2) & dtr(p_str_columna).ToString.Substring(22, 2) & " 00:00:00"
            dtr("fechaenFormato") = f_str_fechaEnFormato(str_fechaArriba, "dd/MMMM/yyyy") + " - " + f_str_fechaEnFormato(str_fecha, "dd/MMMM/yyyy")
            ' Weeks with no visits are dropped. InsertAt with a position past the end appends, so
            ' the newest-first order is kept.
            If dtr("cantidad") > 0 Then dtt.Rows.InsertAt(dtr, i)

        Next

        ' Upcoming weeks are returned oldest-first by sorting on filtro. Overdue weeks keep the
        ' newest-first order in which they were generated.
        If tbp.a_str_tabActivo = "prox|" & 2 Then
            Dim dtv As New DataView(dtt, "", "filtro", DataViewRowState.CurrentRows)
            Return dtv.ToTable
        Else

            Return dtt
        End If

    End Function
    ''' <summary>
    ''' p_dtt holds the distinct client ids. Each id is replaced by the name from ter_tercero, and
    ''' its visits are counted in p_dtv by matching id_cliente.
    ''' </summary>
    Public Function f_dtt_acomodarClientes(ByVal p_dtv As DataView, ByVal p_dtt As DataTable, ByVal p_str_columna As String) As DataTable


        Dim dtt As New DataTable
        Dim dtr As DataRow
        dtt.Columns.Add(p_str_columna)
        dtt.Columns.Add("cantidad")
        dtt.Columns.Add("filtro")
        Dim int_posicion As Integer = 0
        Dim ter_tercero As capadatos.samm_datos.ter_tercero

        For Each dr As DataRow In p_dtt.Rows
            dtr = dtt.NewRow
            ter_tercero = New ter_tercero(dr(p_str_columna), 1)
            dtr(p_str_columna) = ter_tercero.a_str_tercero
            ' The f parameter comes from the first row of p_dtv. In the client and zone views that
            ' view is never sorted, so this is whichever visit the query returned first.
            dtr("filtro") = ter_tercero.a_int_id & "&f=" & Format(p_dtv.ToTable.Rows(0)("fecha_ff"), "yyyyMMdd HH:mm")
            dtr("cantidad") = p_dtv.ToTable.Select(p_str_columna & "=" & dr(p_str_columna)).Length
            ' int_posicion advances even for skipped rows. Out-of-range positions append, so the order of
            ' the distinct query is kept.
            If dtr("cantidad") > 0 Then dtt.Rows.InsertAt(dtr, int_posicion)
            int_posicion += 1
        Next

        Return dtt

    End Function
    ''' <summary>
    ''' Mirrors f_dtt_acomodarClientes for zones: the names come from gen_zona, and visits are
    ''' counted by matching id_zona.
    ''' </summary>
    Public Function f_dtt_acomodarZonas(ByVal p_dtv As DataView, ByVal p_dtt As DataTable, ByVal p_str_columna As String) As DataTable


        Dim dtt As New DataTable
        Dim dtr As DataRow
        dtt.Columns.Add(p_str_columna)
        dtt.Columns.Add("cantidad")
        dtt.Columns.Add("filtro")
        Dim int_posicion As Integer = 0
        Dim gen_zona As capadatos.samm_datos.gen_zona

        For Each dr As DataRow In p_dtt.Rows
            dtr = dtt.NewRow
            gen_zona = New gen_zona(dr(p_str_columna), 1)
            dtr(p_str_columna) = gen_zona.a_str_zona
            dtr("filtro") = gen_zona.a_int_id & "&f=" & Format(p_dtv.ToTable.Rows(0)("fecha_ff"), "yyyyMMdd HH:mm")
            dtr("cantidad") = p_dtv.ToTable.Select(p_str_columna & "=" & dr(p_str_columna)).Length
            If dtr("cantidad") > 0 Then dtt.Rows.InsertAt(dtr, int_posicion)
            int_posicion += 1
        Next

        Return dtt

    End Function
    Public Function f_str_fechaEnFormato(ByVal p_fecha As String, ByVal p_str_formato As String) As String
        ' Swaps the first two "/"-separated parts, turning "MM/dd/yyyy 00:00" into "dd/MM/yyyy
        ' 00:00". It then parses the result with the current culture before applying
        ' p_str_formato.
        f_str_fechaEnFormato = Format(Convert.ToDateTime(p_fecha.Split("/")(1) & "/" & p_fecha.Split("/")(0) & "/" & p_fecha.Split("/")(2)), p_str_formato)

    End Function

    ''' <summary>
    ''' Runs three count queries with the same search filter: overdue, upcoming, and all with no
    ''' date split. Only the row counts are used, so the tab titles show both tabs' totals whichever
    ''' tab is active.
    ''' </summary>
    Public Sub s_tituloTabs(ByVal p_str_filtroTabBus As String)

        Dim dtt_temp As DataTable

        Dim str_filtroTab As String = ""

        str_filtroTab = " and fecha_ff < getdate() "

        dtt_temp = cnt_visitaFija.f_dttcnt_visitaFijas("[id_documento.ot]=0 " + p_str_filtroTabBus + str_filtroTab, "", _
        "fecha_ff,doc_documento_ot_id_tercero_cliente as id_cliente,[doc_documento.ot_id_zona] as id_zona", "")

        CType(Me.tbp.FindControl("lnk_vencida|1"), LinkButton).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "vistaVencida") + "(" + dtt_temp.Rows.Count.ToString + " )"


        str_filtroTab = " and fecha_ff >= getdate() "

        dtt_temp = cnt_visitaFija.f_dttcnt_visitaFijas("[id_documento.ot]=0 " + p_str_filtroTabBus + str_filtroTab, "", _
        "fecha_ff,doc_documento_ot_id_tercero_cliente as id_cliente,[doc_documento.ot_id_zona] as id_zona", "")

        CType(Me.tbp.FindControl("lnk_prox|2"), LinkButton).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "visitaProx") + "( " + dtt_temp.Rows.Count.ToString + " )"

        str_filtroTab = " "

        dtt_temp = cnt_visitaFija.f_dttcnt_visitaFijas("[id_documento.ot]=0 " + p_str_filtroTabBus + str_filtroTab, "", _
        "fecha_ff,doc_documento_ot_id_tercero_cliente as id_cliente,[doc_documento.ot_id_zona] as id_zona", "")

        ' The title label is looked up in the parent's naming container, so this control assumes
        ' it is placed where a Label named lbl_titulo exists there.
        CType(Me.Parent.NamingContainer.FindControl("lbl_titulo"), Label).Text = "Visitas (Sin OT Asignada: " + dtt_temp.Rows.Count.ToString + ")"

    End Sub

    ''' <summary>
    ''' Returns the rows for grd_link: texto and cantidad for display, a link to
    ''' cronogramaMantenimiento.aspx, and a table name and filter for the group.
    ''' </summary>
    Public Function f_dtt_buscar(ByVal p_str_filtroTab As String) As DataTable

        Dim dtt As New DataTable
        dtt.Columns.Add("link")
        dtt.Columns.Add("texto")
        dtt.Columns.Add("cantidad")
        dtt.Columns.Add("tabla")
        dtt.Columns.Add("filtro")

        Dim dtt_temp As DataTable
        Dim dtv_temp As DataView

        Dim str_columna As String = ""

        Dim str_filtroBusqueda As String = ""
        Dim str_variablesUrl As String = ""

        ' A searcher value of 0 or less means nothing is selected. Each selected searcher adds
        ' both a SQL condition and a query-string variable that is appended to every link.
        If bus_tipocontrato.ValorSeleccionado > 0 Then
            str_filtroBusqueda = " and cnt_tipocontrato_id=" + bus_tipocontrato.ValorSeleccionado.ToString
            str_variablesUrl = "&tc=" + bus_tipocontrato.ValorSeleccionado.ToString
        End If
        If bus_tercero.ValorSeleccionado > 0 Then
            str_filtroBusqueda = str_filtroBusqueda + " and cnt_contrato_id_tercero=" + bus_tercero.ValorSeleccionado.ToString
            str_variablesUrl = str_variablesUrl + "&te=" + bus_tercero.ValorSeleccionado.ToString

        End If

        If Me.fec_buscarDesde.FechaSeleccionada > #1/1/1900# Then
            str_filtroBusqueda = str_filtroBusqueda + " and fecha_ff>=" + Fechas.f_str_fechaBD_hora(Me.fec_buscarDesde.FechaSeleccionada)
        End If
        If Me.fec_buscarHasta.FechaSeleccionada > #1/1/1900# Then
            str_filtroBusqueda = str_filtroBusqueda + " and fecha_ff<=" + Fechas.f_str_fechaBD_hora(Me.fec_buscarHasta.FechaSeleccionada)
        End If

        dtt_temp = cnt_visitaFija.f_dttcnt_visitaFijas("[id_documento.ot]=0 " + p_str_filtroTab + str_filtroBusqueda, "", _
        "fecha_ff,cnt_contrato_id_tercero as id_cliente,gen_zona_id as id_zona", "")
        dtv_temp = New DataView(dtt_temp)
        ' The tab counts are refreshed on every search, using the search filter without the tab's
        ' date filter.
        s_tituloTabs(str_filtroBusqueda)

        ' With no rows, the table is returned with its columns but empty, so the grid binds to
        ' nothing.
        If dtt_temp.Rows.Count > 0 Then
            Dim bdr_nueva As DataRow
            Select Case drp_vistas.SelectedValue
                Case 1  'cuando es por fecha
                    str_columna = "fecha_ff"
                    dtv_temp.Sort = "fecha_ff desc"
                    Dim dat_fechaIni As Date = dtv_temp.ToTable.Rows(0)("fecha_ff")
                    Dim dat_fechaFin As Date = dtv_temp.ToTable.Rows(dtv_temp.ToTable.Rows.Count - 1)("fecha_ff")

                    ' The rows are sorted descending, so dat_fechaIni is the latest visit and
                    ' dat_fechaFin the earliest. DateInterval.Weekday counts whole weeks, so a
                    ' 20-day span gives 2 + 1 = 3, and f_dtt_acomodarFechas then builds four
                    ' weeks.
                    Dim lngFecha As Long = DateDiff(DateInterval.Weekday, dat_fechaFin, dat_fechaIni, Microsoft.VisualBasic.FirstDayOfWeek.Sunday, _
                                                    FirstWeekOfYear.Jan1) + 1

                    dtt_temp = f_dtt_acomodarFechas(dat_fechaIni, dtv_temp, lngFecha, str_columna)
                Case 2  'cuando es por clientes
                    dtt_temp = cnt_visitaFija.f_dttcnt_visitaFijas("[id_documento.ot]=0 " + p_str_filtroTab + str_filtroBusqueda, _
                    "cnt_contrato_id_tercero", "distinct cnt_contrato_id_tercero as id_cliente", "")
                    str_columna = "id_cliente"
                    dtt_temp = f_dtt_acomodarClientes(dtv_temp, dtt_temp, str_columna)
                Case 3  'cuando es por zonas
                    dtt_temp = cnt_visitaFija.f_dttcnt_visitaFijas("[id_documento.ot]=0 " + p_str_filtroTab + str_filtroBusqueda, _
                        "gen_zona_id", "distinct gen_zona_id as id_zona", "")
                    str_columna = "id_zona"
                    dtt_temp = f_dtt_acomodarZonas(dtv_temp, dtt_temp, str_columna)
            End Select

            Dim str_filtroFecha As String = ""
            Dim str_fechaIni, str_fechafin As String

            For Each dtr_temp As DataRow In dtt_temp.Rows
                bdr_nueva = dtt.NewRow
                bdr_nueva("texto") = dtr_temp(str_columna)
                bdr_nueva("cantidad") = dtr_temp("cantidad")
                str_filtroFecha = ""
                Select Case Me.drp_vistas.SelectedValue

                    Case 1
                        ' Reads the upper date of the fixed-width week label at offsets 0, 3, 6,
                        ' 11 and 14 and the lower date at 19, 22, 25, 30 and 33. Both are rebuilt
                        ' as "yyyyMMdd HH:mm:00".
                        str_fechaIni = dtr_temp(str_columna).ToString.Substring(6, 4) + dtr_temp(str_columna).ToString.Substring(0, 2) + dtr_temp(str_columna).ToString.Substring(3, 2) + " " + dtr_temp(str_columna).ToString.Substring(11, 2) + ":" + dtr_temp(str_columna).ToString.Substring(14, 2) + ":00"
                        str_fechafin = dtr_temp(str_columna).ToString.Substring(25, 4) + dtr_temp(str_columna).ToString.Substring(19, 2) + dtr_temp(str_columna).ToString.Substring(22, 2) + " " + dtr_temp(str_columna).ToString.Substring(30, 2) + ":" + dtr_temp(str_columna).ToString.Substring(33, 2) + ":00"

                        ' When a week's lower bound falls before 1901, the filter matches fecha_ff
                        ' exactly at 19000101 instead of a range.
                        If CType(str_fechafin.Substring(0, 4), Integer) < 1901 Then
                            str_filtroFecha = str_filtroFecha + str_columna + "='19000101" + " 00:00:00'"
                        Else


                            str_filtroFecha = str_filtroFecha + str_columna + ">='" + str_fechafin + "' and " + str_columna + "<'" + str_fechaIni + "'"
                        End If

                        ' The displayed text is replaced by the dd/MMMM/yyyy range, and the link's
                        ' f parameter carries the week's lower Monday.
                        bdr_nueva("texto") = dtr_temp("fechaenFormato")
                        bdr_nueva("link") = "~/forms/cnt/cronogramaMantenimiento.aspx?f=" & dtr_temp("filtro") & str_variablesUrl
                    Case 2
                        bdr_nueva("link") = "~/forms/cnt/cronogramaMantenimiento.aspx?te=" & dtr_temp("filtro") & str_variablesUrl
                    Case 3
                        bdr_nueva("link") = "~/forms/cnt/cronogramaMantenimiento.aspx?z=" & dtr_temp("filtro") & str_variablesUrl
                End Select

                If bdr_nueva("link").ToString.Split("&").Length > 0 Then
                    bdr_nueva("link") = f_str_limpiarUrl(bdr_nueva("link"), False)
                Else
                    bdr_nueva("link") = f_str_limpiarUrl(bdr_nueva("link"))
                End If


                bdr_nueva("tabla") = "cnt_visitaFija"
                ' str_filtroFecha is only filled in the week view. In the client and zone views
                ' only the fixed [id_documento.ot]=0 part is meaningful.
                bdr_nueva("filtro") = "[id_documento.ot]=0 and " + str_filtroFecha
                dtt.Rows.Add(bdr_nueva)
            Next
        End If

        Return dtt
    End Function

End Class
