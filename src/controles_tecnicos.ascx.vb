' Shows a technician's home panel that lists upcoming scheduled work orders. On each load it
' rebuilds one tab and rebinds the grid; the user picker is bound only on the first request.
' f_dtt_buscar works out whose schedule to show: the picked user, otherwise the current user when
' their role is technician. It finds when that user's latest type-6 programming ended and lists,
' oldest first, a preference-limited number of type-3 programmings starting at or after that time
' whose work order state is active and not CAN or CER. f_str_textoInfo builds each row's text from
' a digit preference, and rows whose start has passed get a report link. Tab clicks and the filter
' button rebind through s_seleccionTab.
Imports capadatos.samm_datos
Imports controles
Imports samm_controles
Imports samm_logica
Imports samm_web.web


Partial Class controles_tecnicos
    Inherits Componente


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        s_inicializarcontroles()
    End Sub

    Protected Sub tbp_Tab(sender As Object, e As System.EventArgs) Handles tbp.Tab
        s_seleccionTab(CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument)
    End Sub

    Public Sub s_inicializarcontroles()
        If Not Me.IsPostBack Then
            lbl_usuario.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "seg_usuario_usuario")
            s_enlazarBus()
        End If
        ' The tab is a dynamically added control, so it is recreated on every request, postbacks
        ' included, to keep its Tab event working; this also rebinds the grid each time.
        s_enlazarTabs()
    End Sub

    Public Sub s_enlazarBus()
        bus_usuario.a_str_tabla = "seg_usuario"
        Dim usuarioT As New capadatos.samm_datos.seg_usuario(f_int_usuarioActual, f_int_usuarioActual)
        Dim cargo As New capadatos.samm_datos.seg_cargo(usuarioT.a_int_id_cargo, f_int_usuarioActual)
        ' If the role is both technician and coordinator, the coordinator block runs last and
        ' shows the picker again; with neither flag, visibility is left as the markup sets it.
        If cargo.a_bol_esTecnico Then
            bus_usuario.Visible = False
            lbl_usuario.Visible = False
            bti_filtro.Visible = False
        End If
        If cargo.a_bol_esCoordinador Then
            ' For group 4 and user 17 the picker is limited to "id_grupo=4 or id_usuario=17", the
            ' coordinator's group plus themselves.
            bus_usuario.a_str_filtroTemporal = "id_grupo=" & usuarioT.a_int_id_grupo & " or id_usuario=" & usuarioT.a_int_id
            bus_usuario.Visible = True
            lbl_usuario.Visible = True
            bti_filtro.Visible = True
        End If
        bus_usuario.s_enlazar()

    End Sub

    Public Sub s_enlazarTabs()

        Dim LinkButton As New System.Web.UI.WebControls.LinkButton
        LinkButton.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ort_programacion_programacion")
        LinkButton.ID = "lnk_vencida|" & 1
        LinkButton.CssClass = "lnk_tab"
        LinkButton.CommandName = "Tab"
        LinkButton.CommandArgument = "vencida|" & 1
        LinkButton.CausesValidation = False
        tbp.s_crearControlTab(LinkButton)
        ' Cutting the four-character "lnk_" prefix from the ID "lnk_vencida|1" leaves "vencida|1",
        ' the same text as the CommandArgument.
        tbp.a_str_tabActivo = LinkButton.ID.Substring(4, LinkButton.ID.Length - 4)
        s_seleccionTab(LinkButton.CommandArgument)

    End Sub

    Protected Sub bti_filtro_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_filtro.Click
        s_seleccionTab(tbp.a_str_tabActivo)
    End Sub
    Public Sub s_seleccionTab(p_str As String)
        tbp.a_str_tabActivo = p_str
        ' The grid content does not depend on the tab: the filter passed here is empty, and
        ' f_dtt_buscar never reads it.
        grd_link.DataSource = f_dtt_buscar("")
        grd_link.DataBind()
        grd_link.CellPadding = 5


    End Sub

    Public Function f_dtt_buscar(p_str_filtroTab As String) As DataTable
        ' The row limit comes from a user preference: an empty or non-numeric value such as "abc"
        ' falls back to 10, while "25" yields "top 25".
        Dim cantidadVencidos = f_str_leerPreferencia(enu_preferencias.home_numeroRegistroTecnico.ToString)
        If cantidadVencidos = "" Then cantidadVencidos = "10"
        Dim cantidadNumero As Integer
        If Not Integer.TryParse(cantidadVencidos, cantidadNumero) Then cantidadVencidos = "10"
        Dim _dtt As New DataTable
        _dtt.Columns.Add("link")
        _dtt.Columns.Add("texto")
        _dtt.Columns.Add("cantidad")
        _dtt.Columns.Add("desde_fh")
        Dim _dtrFila As DataRow
        ' The value stays "-1" when nobody is picked in the picker and the current user's role is
        ' not technician.
        Dim idUsuario As String = "-1"
        If bus_usuario.ValorSeleccionado > 0 Then
            idUsuario = CStr(bus_usuario.ValorSeleccionado)
        Else
            Dim usuarioT As New capadatos.samm_datos.seg_usuario(f_int_usuarioActual, f_int_usuarioActual)
            Dim cargoT As New capadatos.samm_datos.seg_cargo(usuarioT.a_int_id_cargo, f_int_usuarioActual)
            If cargoT.a_bol_esTecnico Then
                idUsuario = usuarioT.a_int_id

            End If
        End If
        ' Newest-first with "top 1" returns only the latest type-6 programming for this user.
        Dim prog = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_tipoprogramacion=" & 6 & " and id_usuario=" & idUsuario, "desde_fh desc",
                                                                       "top 1  id,[id_documento.ot] as ot,doc_documento_ot_prefijo as prefijo, doc_documento_ot_documento_numero as numero,desde_fh,duracion", f_str_empresaActual)
        ' The end of that programming is its start plus its duration in hours: a 08:00 start with
        ' 2.5 gives 10:30. With no such row, the 1900 date puts no practical lower bound on the
        ' next query.
        Dim fechaUltimoLog As DateTime = #1/1/1900#
        If prog.Rows.Count > 0 Then
            fechaUltimoLog = prog.Rows(0).Item("desde_fh")
            fechaUltimoLog = fechaUltimoLog.AddHours(prog.Rows(0).Item("duracion"))
        End If
        ' Only rows with id_programacion = 0 are listed; f_str_textoInfo uses that column to
        ' gather a programming's linked rows into its duration.
        Dim dtt As DataTable = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_programacion=0 and desde_fh>=" & capadatos.samm_datos.Fechas.f_str_fechaBD_hora(fechaUltimoLog) _
                                                                                       & " and [doc_documento_ot_id_estadoTipoDocumento] in(select id from doc_estadoTipoDocumento where active=1 and estadoTipoDocumento_codigo not in ('CAN','CER')) and id_tipoprogramacion=" & 3 & " and id_usuario=" & idUsuario, "desde_fh",
                                                                                       "top " & cantidadVencidos & "  id,[id_documento.ot] as ot,doc_documento_ot_prefijo as prefijo, doc_documento_ot_documento_numero as numero,desde_fh",
                                                                                                               f_str_empresaActual)
        For Each pro As DataRow In dtt.Rows
            _dtrFila = _dtt.NewRow
            _dtrFila("texto") = f_str_textoInfo(pro("id"), pro.Item("ot"))
            ' Rows that start in the future keep an empty link.
            If CType(pro("desde_fh"), DateTime) < Now Then
                Dim preferenciaTec = f_str_leerPreferencia(enu_preferencias.doc_urlReporte.ToString)
                ' A report-URL preference that is empty or "0" opens the internal technician
                ' report; any other value opens the service report page, which also receives the
                ' work order id.
                If preferenciaTec = "" Or preferenciaTec = "0" Then
                    _dtrFila("link") = "~/forms/ort/ort_reporteTecnico.aspx?prog=" & pro("id")
                Else
                    _dtrFila("link") = "~/interfaces/servicio/reporte.aspx?prog=" & pro("id") & "&idot=" & pro.Item("ot")
                End If
            End If
            _dtrFila("desde_fh") = pro("desde_fh")
            _dtt.Rows.Add(_dtrFila)
        Next
        f_dtt_buscar = _dtt

    End Function

    Public Function f_str_textoInfo(ByVal p_int_idprogramacion As Integer, p_int_idot As Integer) As String
        Dim preferencia = f_str_leerPreferencia(enu_preferencias.home_CampoTrecnico.ToString)
        Dim _ot As New doc_documento_ot(p_int_idot, f_int_usuarioActual)
        Dim _prog As New ort_programacion(p_int_idprogramacion, f_int_usuarioActual)
        ' The end time is the start plus the summed durations of the type-3 programming and the
        ' rows whose id_programacion points at it: a 09:00 start with durations 2 and 1.5 ends at
        ' 12:30.
        Dim _desde_fh_extendida As DateTime = _prog.a_dat_desde_fh.AddHours(ort_programacion.f_dttort_programaciones("id_tipoprogramacion=3 and (id=" & p_int_idprogramacion & " or [id_programacion]=" & p_int_idprogramacion & ") ) group by (id ", "",
                                  " top 1 id ," &
                                  "( select  sum(pro.duracion) from ort_programacion pro where(pro.id=" & p_int_idprogramacion & " or pro.id_programacion=" & p_int_idprogramacion & ") and pro.id_tipoProgramacion =3) as 'duracion'",
                                                                              f_str_empresaActual).Rows(0).Item("duracion"))
        Dim texto As String = ""
        ' Each digit in the preference turns on one part of the text, and an empty preference
        ' turns on all parts. "45" shows the date and time range plus the order's prefix and
        ' number, and "13" shows the client and the equipment. Parts always appear in the order 4,
        ' 5, 1, 2, 3, whatever order the digits are in.
        If preferencia.Contains("4") Or preferencia = "" Then
            texto = texto & Format(_prog.a_dat_desde_fh, "ddddd dd MMM") & " ["
            texto = texto & Format(_prog.a_dat_desde_fh, "HH:mm") & "-" & Format(_desde_fh_extendida, "HH:mm")
            ' The "</br>" puts the date line above the order details when the grid renders the
            ' text as HTML.
            texto = texto & "]</br>"
        End If


        If preferencia.Contains("5") Or preferencia = "" Then
            texto = texto & _ot.a_str_prefijo & "-" & _ot.a_int_documento_numero & "  "
        End If
        If preferencia.Contains("1") Or preferencia = "" Then
            texto = texto & New capadatos.samm_datos.ter_tercero(_ot.a_int_id_tercero_cliente, f_int_usuarioActual).a_str_tercero_nombreCorto & "  "
        End If
        If preferencia.Contains("2") Or preferencia = "" Then
            texto = texto & New capadatos.samm_datos.ter_sucursal(_ot.a_int_id_sucursal, f_int_usuarioActual).a_str_sucursal & "  "
        End If
        If preferencia.Contains("3") Or preferencia = "" Then
            texto = texto & New capadatos.samm_datos.equ_equipo(_ot.a_int_id_equipo, -1).a_str_equipo
        End If
        f_str_textoInfo = texto
    End Function
End Class
