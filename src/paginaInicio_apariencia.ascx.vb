' Lets a user review and save personal display preferences for the start page: grid rows and
' columns, calendar and schedule columns, default document subtypes, the report tab to open, the
' technician home block, chart style and start page. On the first request, Page_Init fills every
' list and restricts each document selector to the subtypes of the current role. Page_Load then
' copies stored preferences into the controls, and on every request it decides whether the
' technician block is shown. The accept click checks the grid size, writes each control back
' through s_guardarPreferencia, clears the session copy of preferences and reloads the form.
' Multi-value preferences are stored as delimited strings, and the writer and reader must use the
' same separators and item values.
Imports samm_logica
Imports System.Configuration
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_web
Imports samm_web.web
Partial Public Class controles_paginaInicio_apariencia
    Inherits System.Web.UI.UserControl

#Region "Variables Web"
    ''' <summary>
    ''' Gives the page's code the request's profile object through the control's own context.
    ''' </summary>
    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return Me.Context.Profile
        End Get
    End Property
    ''' <summary>
    ''' Returns the application instance serving the current request, read from the control's
    ''' context.
    ''' </summary>
    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Me.Context.ApplicationInstance
        End Get
    End Property
#End Region
#Region "Propiedades"
	''' <summary>
	''' Kept in ViewState so the flag set by s_validarHome during load is still available when the
	''' click handler runs later in the same request.
	''' </summary>
	Property a_bol_homeTecnico() As Boolean
		Get
			' When the key has never been set, CType of Nothing to Boolean gives False, so the
			' technician block counts as hidden by default.
			Return CType(ViewState("a_bol_homeTecnico"), Boolean)
		End Get
		Set(ByVal Value As Boolean)
			ViewState("a_bol_homeTecnico") = Value
		End Set
	End Property
	''' <summary>
	''' Maximum allowed grid rows or columns, copied from configuration on every load and checked by
	''' the accept handler and both validators.
	''' </summary>
	Property t_int_limite() As Integer
		Get
			' A missing entry converts implicitly to 0, and validarH and validarV treat 0 as "no
			' limit configured".
			Return ViewState("t_int_limite")
		End Get
		Set(ByVal Value As Integer)
			ViewState("t_int_limite") = Value
		End Set
	End Property

#End Region

    ''' <summary>
    ''' Saves every preference from the form, but only when the grid boxes are both empty or both
    ''' hold positive numbers within t_int_limite. Otherwise nothing is stored and both boxes are
    ''' re-checked on the client.
    ''' </summary>
    Protected Sub imbAceptarIniciar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbAceptarIniciar.Click
        ' Both grid boxes left empty is accepted as is, and the empty strings are stored as the
        ' row and column preferences.
        If txt_horizontal.Text = "" AndAlso txt_vertical.Text = "" Then
            ' Negating a VB Boolean turns True (-1) into 1 and False into 0, so check boxes are
            ' stored as "1"/"0". s_cargarDatos converts these strings straight back into Checked.
            s_guardarPreferencia(enu_preferencias.bus_autofoco.ToString, -chbAutoFoco.Checked)
            s_guardarPreferencia(enu_preferencias.bus_filaGrilla.ToString, txt_vertical.Text)
            s_guardarPreferencia(enu_preferencias.bus_columnaGrilla.ToString, txt_horizontal.Text)
            s_guardarPreferencia(enu_preferencias.bus_edicion.ToString, -chbEdicion.Checked)
            s_guardarPreferencia(enu_preferencias.bus_crearReporte.ToString, -chbIngresarNuevoReporte.Checked)
            ' The calendar preference packs the checked column values and three layout settings
            ' into one string that s_cargarDatos splits apart again.
            Dim a_str_seleccion As String = ""
            For Each item As ListItem In chbOpcionescalendario.Items
                ' Each checked value is followed by "|", so the column part always ends with a
                ' separator when anything is checked.
                If item.Selected Then a_str_seleccion += (item.Value & "|")
            Next
            ' Example: columns 6 and 0 checked, width "300", order value v, hours summary checked
            ' gives "6|0|_300_v_1". The reader takes part 0 for the columns, 1 for the width, 2
            ' for the order and 3 for the summary flag.
            a_str_seleccion &= "_" & txt_ancho.Text & "_" & drp_calendOrg.Text & "_" & IIf(chb_mostrarResumenHoras.Checked, "1", "0")
            s_guardarPreferencia(enu_preferencias.bus_estado.ToString, a_str_seleccion)

            ' The schedule columns reuse the same variable and the same "|" separator, with no
            ' layout settings appended.
            a_str_seleccion = ""
            For Each item As ListItem In chb_cronograma.Items
                If item.Selected Then a_str_seleccion += (item.Value & "|")
            Next
            s_guardarPreferencia(enu_preferencias.bus_campos.ToString, a_str_seleccion)

            ' Stores the default subtype chosen in each document-type selector, one preference per
            ' type; s_cargarDatos restores each only when the stored text is numeric.
            s_guardarPreferencia(enu_preferencias.doc_docId.ToString, bus_ot.ValorSeleccionado)

            s_guardarPreferencia(enu_preferencias.doc_docIdOc.ToString, bus_oc.ValorSeleccionado)
            s_guardarPreferencia(enu_preferencias.doc_docIdRequ.ToString, bus_requisicion.ValorSeleccionado)
            s_guardarPreferencia(enu_preferencias.doc_docIdSalida.ToString, bus_salida.ValorSeleccionado)
            s_guardarPreferencia(enu_preferencias.doc_docIdSol.ToString, bus_sol.ValorSeleccionado)
            s_guardarPreferencia(enu_preferencias.doc_docIdEntrada.ToString, bus_entrada.ValorSeleccionado)
            s_guardarPreferencia(enu_preferencias.doc_docIdtraslado.ToString, bus_traslado.ValorSeleccionado)
            s_guardarPreferencia(enu_preferencias.doc_docIdCotizacion.ToString, bus_cotizacion.ValorSeleccionado)
            s_guardarPreferencia(enu_preferencias.doc_docIdAlquiler.ToString, bus_alquiler.ValorSeleccionado)

            ' The work-order document preference is written only for a positive selection, so
            ' choosing nothing leaves the earlier stored value untouched.
            If bus_documentoOt.ValorSeleccionado > 0 Then
                s_guardarPreferencia(enu_preferencias.ort_docIdOt.ToString, bus_documentoOt.ValorSeleccionado)
            End If

            ' The placeholder item added first in s_inicializarControles uses the same resource
            ' text. Choosing it stores an empty string, which makes s_cargarDatos skip restoring
            ' the tab.
            If drd_Reportetecnico.SelectedValue <> f_str_textoDesdeArchivoRecurso("res_controles", "seleccione") Then
                ' Spaces are turned back into underscores so the stored value matches the enum
                ' name. For example, "Otros Gastos" is saved as "Otros_Gastos".
                s_guardarPreferencia(enu_preferencias.doc_tipoDocumento.ToString, Replace(drd_Reportetecnico.SelectedValue, " ", "_"))
            Else
                s_guardarPreferencia(enu_preferencias.doc_tipoDocumento.ToString, "")
            End If

            ' With no radio option selected, the stored item-code and report-URL preferences are
            ' not overwritten.
            If rbl_codigoItem.SelectedValue <> "" Then
                s_guardarPreferencia(enu_preferencias.doc_campoItemDoc.ToString, rbl_codigoItem.SelectedValue)
            End If

            If rbl_urlReporte.SelectedValue <> "" Then
                s_guardarPreferencia(enu_preferencias.doc_urlReporte.ToString, rbl_urlReporte.SelectedValue)
            End If
            ' The technician settings are saved only when the role can see that block.
            ' a_bol_homeTecnico was already refreshed by s_validarHome in Page_Load, which runs
            ' before this handler.
            If a_bol_homeTecnico Then
                s_guardarPreferencia(enu_preferencias.home_numeroRegistroTecnico.ToString, txt_canOtHome.Text)
                s_guardarPreferencia(enu_preferencias.home_CampoTrecnico.ToString, f_str_CBLcampotecnico(cbl_campoTecnico))
            End If
            If drp_estiloGrafico.SelectedValue IsNot Nothing Then
                s_guardarPreferencia(enu_preferencias.gen_estilografico.ToString, drp_estiloGrafico.SelectedValue)
            End If
            If dpr_inicio.SelectedValue IsNot Nothing Then
                s_guardarPreferencia(enu_preferencias.gen_urlpaginainicio.ToString, dpr_inicio.SelectedValue)
            End If
            If dpr_inicio.SelectedValue IsNot Nothing Then
                s_guardarPreferencia(enu_preferencias.gen_urlpaginainicio.ToString, dpr_inicio.SelectedValue)
            End If
            If rbl_vercerrados.SelectedValue IsNot Nothing Then
                s_guardarPreferencia(enu_preferencias.doc_vercerrados.ToString, rbl_vercerrados.SelectedValue)
            End If
            If rbl_consultaVisita.SelectedValue IsNot Nothing Then
                s_guardarPreferencia(enu_preferencias.ort_consultaVisita.ToString, rbl_consultaVisita.SelectedValue)
            End If
            If rbl_descargarpdf.SelectedValue IsNot Nothing Then
                s_guardarPreferencia(enu_preferencias.ort_descargarpdf.ToString, rbl_descargarpdf.SelectedValue)
            End If

            ' Programming types are joined with "," instead of "|". For example, checking 1 and 3
            ' gives "1,3,", and s_enlazarCBL later splits this on ",".
            a_str_seleccion = ""
            For Each item As ListItem In chb_programacion.Items
                If item.Selected Then a_str_seleccion += (item.Value & ",")
            Next
            s_guardarPreferencia(enu_preferencias.home_tipoprogramacion.ToString, a_str_seleccion)

            ' Los criterios cambiaron, así que es preciso reiniciar la interfaz ...
            Page.Session.Item("preferencias") = Nothing
            ' Reloads the controls from the stored preferences so the form shows what was just
            ' saved.
            s_cargarDatos()

        ElseIf Miscelanea.EsNumero(txt_horizontal.Text) AndAlso Miscelanea.EsNumero(txt_vertical.Text) AndAlso txt_horizontal.Text <= t_int_limite AndAlso txt_vertical.Text <= t_int_limite AndAlso (txt_vertical.Text > 0 AndAlso txt_horizontal.Text > 0) Then
            If txt_horizontal.Text = "0" Then
                txt_horizontal.Text = "1"
            End If
            If txt_vertical.Text = "0" Then
                txt_vertical.Text = "1"
            End If
            ' Repeats the first branch's save sequence with the validated grid values. Any
            ' preference added to or removed from one branch has to be changed in the other as
            ' well.
            s_guardarPreferencia(enu_preferencias.bus_autofoco.ToString, -chbAutoFoco.Checked)
            s_guardarPreferencia(enu_preferencias.bus_filaGrilla.ToString, txt_vertical.Text)
            s_guardarPreferencia(enu_preferencias.bus_columnaGrilla.ToString, txt_horizontal.Text)
            s_guardarPreferencia(enu_preferencias.bus_edicion.ToString, -chbEdicion.Checked)
            s_guardarPreferencia(enu_preferencias.bus_crearReporte.ToString, -chbIngresarNuevoReporte.Checked)
            ' Same calendar packing as the first branch, for example "6|0|_300_v_1".
            Dim a_str_seleccion As String = ""
            For Each item As ListItem In chbOpcionescalendario.Items
                If item.Selected Then a_str_seleccion += (item.Value & "|")
            Next
            a_str_seleccion &= "_" & txt_ancho.Text & "_" & drp_calendOrg.Text & "_" & IIf(chb_mostrarResumenHoras.Checked, "1", "0")
            s_guardarPreferencia(enu_preferencias.bus_estado.ToString, a_str_seleccion)

            a_str_seleccion = ""
            For Each item As ListItem In chb_cronograma.Items
                If item.Selected Then a_str_seleccion += (item.Value & "|")
            Next
            s_guardarPreferencia(enu_preferencias.bus_campos.ToString, a_str_seleccion)

            s_guardarPreferencia(enu_preferencias.doc_docId.ToString, bus_ot.ValorSeleccionado)

            s_guardarPreferencia(enu_preferencias.doc_docIdOc.ToString, bus_oc.ValorSeleccionado)
            s_guardarPreferencia(enu_preferencias.doc_docIdRequ.ToString, bus_requisicion.ValorSeleccionado)
            s_guardarPreferencia(enu_preferencias.doc_docIdSalida.ToString, bus_salida.ValorSeleccionado)
            s_guardarPreferencia(enu_preferencias.doc_docIdSol.ToString, bus_sol.ValorSeleccionado)
            s_guardarPreferencia(enu_preferencias.doc_docIdEntrada.ToString, bus_entrada.ValorSeleccionado)
            s_guardarPreferencia(enu_preferencias.doc_docIdtraslado.ToString, bus_traslado.ValorSeleccionado)
            s_guardarPreferencia(enu_preferencias.doc_docIdCotizacion.ToString, bus_cotizacion.ValorSeleccionado)
            s_guardarPreferencia(enu_preferencias.doc_docIdAlquiler.ToString, bus_alquiler.ValorSeleccionado)

            If bus_documentoOt.ValorSeleccionado > 0 Then
                s_guardarPreferencia(enu_preferencias.ort_docIdOt.ToString, bus_documentoOt.ValorSeleccionado)
            End If

            ' The placeholder choice stores "", and a real tab name is stored with underscores, as
            ' in the first branch.
            If drd_Reportetecnico.SelectedValue <> f_str_textoDesdeArchivoRecurso("res_controles", "seleccione") Then
                s_guardarPreferencia(enu_preferencias.doc_tipoDocumento.ToString, Replace(drd_Reportetecnico.SelectedValue, " ", "_"))
            Else
                s_guardarPreferencia(enu_preferencias.doc_tipoDocumento.ToString, "")
            End If
            If rbl_codigoItem.SelectedValue <> "" Then
                s_guardarPreferencia(enu_preferencias.doc_campoItemDoc.ToString, rbl_codigoItem.SelectedValue)
            End If
            If rbl_urlReporte.SelectedValue <> "" Then
                s_guardarPreferencia(enu_preferencias.doc_urlReporte.ToString, rbl_urlReporte.SelectedValue)
            End If
            ' Technician preferences are again gated by the role flag computed during load.
            If a_bol_homeTecnico Then
                s_guardarPreferencia(enu_preferencias.home_numeroRegistroTecnico.ToString, txt_canOtHome.Text)
                s_guardarPreferencia(enu_preferencias.home_CampoTrecnico.ToString, f_str_CBLcampotecnico(cbl_campoTecnico))
            End If
            If drp_estiloGrafico.SelectedValue IsNot Nothing Then
                s_guardarPreferencia(enu_preferencias.gen_estilografico.ToString, drp_estiloGrafico.SelectedValue)
            End If
            If dpr_inicio.SelectedValue IsNot Nothing Then
                s_guardarPreferencia(enu_preferencias.gen_urlpaginainicio.ToString, dpr_inicio.SelectedValue)
            End If
            If rbl_vercerrados.SelectedValue IsNot Nothing Then
                s_guardarPreferencia(enu_preferencias.doc_vercerrados.ToString, rbl_vercerrados.SelectedValue)
            End If
            If rbl_descargarpdf.SelectedValue IsNot Nothing Then
                s_guardarPreferencia(enu_preferencias.ort_descargarpdf.ToString, rbl_descargarpdf.SelectedValue)
            End If
            If rbl_consultaVisita.SelectedValue IsNot Nothing Then
                s_guardarPreferencia(enu_preferencias.ort_consultaVisita.ToString, rbl_consultaVisita.SelectedValue)
            End If

            ' Comma-separated programming types, with the trailing comma tolerated by
            ' s_enlazarCBL.
            a_str_seleccion = ""
            For Each item As ListItem In chb_programacion.Items
                If item.Selected Then a_str_seleccion += (item.Value & ",")
            Next
            s_guardarPreferencia(enu_preferencias.home_tipoprogramacion.ToString, a_str_seleccion)

            ' Los criterios cambiaron, así que es preciso reiniciar la interfaz ...
            Page.Session.Item("preferencias") = Nothing
            s_cargarDatos()
        Else
            ' Invalid or out-of-range grid values are not saved. The validators either reset a "0"
            ' to 1 or send the cleaned value and the limit to client script.
            validarH()
            validarV()
        End If
    End Sub

    ''' <summary>
    ''' Lists and document filters are built only on the first request. On postbacks the controls
    ''' keep their items through their persisted state, so adding them again would duplicate
    ''' entries.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        If Not IsPostBack() Then
            s_inicializarControles()
        End If
    End Sub

    ''' <summary>
    ''' Builds every label, list item and document selector filter, and must run before
    ''' s_cargarDatos, which can only select items that already exist. Document selectors are
    ''' filtered by the current role's subtypes when the role has any for that type, and by document
    ''' type alone otherwise.
    ''' </summary>
    Public Sub s_inicializarControles()

        ' Holds the WHERE text passed to the data-layer queries; it is reused for two different
        ' queries.
        Dim t_str_sql As String
        Dim a_bol_presupuestos As Boolean = False
        Dim a_bol_pedidos As Boolean = False
        Dim a_bol_ordenes As Boolean = False
        Dim a_bol_requisicion As Boolean = False
        Dim a_bol_salidas As Boolean = False
        Dim a_bol_entradas As Boolean = False
        Dim a_bol_alquiler As Boolean = False
        Dim a_bol_traslado As Boolean = False
        Dim a_bol_peticiones As Boolean = False
        ' variables especiales para la tabla seg_perfil_documento
        Dim t_dttseg_perfil_documento As DataTable
        Dim t_dttdoc_tipoDocumento As DataTable
        Dim t_drwseg_perfil_documento As DataRow
        Dim t_drwdoc_tipoDocumento As DataRow

        ' Capitalizes only the first letter of the resource text. For example, "REPORTES" becomes
        ' "Reportes".
        lbl_tituloReporte.Text = UCase(Left(f_str_textoDesdeArchivoRecurso("res_etiquetas", "reportes"), 1)) & LCase(Mid(f_str_textoDesdeArchivoRecurso("res_etiquetas", "reportes"), 2))
        lbl_cronograma.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "homeCronograma")
        lbl_calendario3.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "homeOrdenCalendario")

        lbl_reporteTecnico.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "despuesReporteTecnico")
        lbl_programacion.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "vistaPrograma")
        chb_mostrarResumenHoras.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "mostrarResumenHoras")

        lbl_documento.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_documento")

        ' construir el CBL de campos del cronograma
        chb_cronograma.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_contrato_contrato"), 0))
        ' Item values are what bus_campos stores, not the display order: value 6 is shown third
        ' and value 11 is added last. Changing a value would break preferences already saved.
        chb_cronograma.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo"), 1))
        chb_cronograma.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "tempario"), 6))
        chb_cronograma.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_horometroactual"), 2))
        chb_cronograma.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero"), 3))
        chb_cronograma.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_sucursal"), 4))
        chb_cronograma.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_metadata", "gen_zona_zona"), 5))
        chb_cronograma.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_ubicacion"), 7))
        chb_cronograma.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_telefonocontacto"), 8))
        chb_cronograma.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "horometroEsperado"), 9))
        chb_cronograma.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_equipo_catalogo_equipo"), 10))
        ' Item text is the enum name and value its number: the saved layout is split on "_",
        ' which the names contain, and s_cargarDatos falls back to value 0.
        drp_calendOrg.Items.Add(New ListItem(enu_ordenamiento.cro_horometro.ToString, enu_ordenamiento.cro_horometro))
        drp_calendOrg.Items.Add(New ListItem(enu_ordenamiento.cro_diaentrada.ToString, enu_ordenamiento.cro_diaentrada))
        drp_calendOrg.Items.Add(New ListItem(enu_ordenamiento.cro_cliente.ToString, enu_ordenamiento.cro_cliente))
        drp_calendOrg.Attributes.Add("style", "text-align:left")
        ' Added after the ordering list, yet still part of the schedule columns with value 11.
        chb_cronograma.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo_serial"), 11))

        chbEdicion.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "edicionDesdePestana")


        ' construir el rbl de campos para código del item del documento
        rbl_codigoItem.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_codigoinventario"), 0))
        ' Values 0 and 1 are stored as doc_campoItemDoc and restored directly into SelectedValue.
        rbl_codigoItem.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_catalogo_codigo"), 1))

        ' construir el rbl_urlReporte
        rbl_urlReporte.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "redireccion_clasica"), 0))
        ' Values 0 and 1 are stored as doc_urlReporte, and that preference is only written when an
        ' option is selected.
        rbl_urlReporte.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "redireccion_nueva"), 1))

        lbl_entrada.Text = f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_doc_documento_entrada")
        lbl_cambiarUrlReporte.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "url_redireccion")

        lbl_cotizacion.Text = f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_doc_documento_cotizacion")
        lbl_oc.Text = f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_doc_documento_ordenCompra")
        lbl_ot.Text = f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_doc_documento_ot")
        lbl_alquiler.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_alquiler_alquiler")
        lbl_traslado.Text = f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_doc_documento_traslado")
        lbl_requisicion.Text = f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_doc_documento_requisicion")
        lbl_sol.Text = f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_doc_documento_solicitud")
        lbl_salida.Text = f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_doc_documento_salida")
        lbl_subtiposDEfecto.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_seg", "subtipoDefecto")

        lbl_tituloItemdocumento.Text = f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_doc_itemDocumento")
        lbl_consultaVisita.Text = f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_cnt_visitConsulta")
        lbl_codigoItem.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_itemdocumento_itemdocumento_codigo")

        '***************************************************************************************************
        'verificar si estan activos los tipos de documentos para el rol
        t_str_sql = "active = 1"
        ' Loads every active role-to-subtype link for the current company, taking only the subtype
        ' and role columns.
        t_dttseg_perfil_documento = seg_perfil_subtipoDocumento.f_dttseg_perfil_subtipoDocumentos(t_str_sql, "", "id_subtipoDocumento, id_perfil", f_str_empresaActual())
        ' Selects active subtypes linked to the current role through an inline subquery that
        ' includes the role id.
        t_str_sql = "active = 1 and id in (SELECT id_subtipoDocumento from seg_perfil_subtipoDocumento WHERE active=1 and id_perfil = " & f_str_rolActual() & ")"

        t_dttdoc_tipoDocumento = doc_subtipoDocumento.f_dttdoc_subtipoDocumentos(t_str_sql, "", "", f_str_empresaActual())
        ' With no active links at all, the Else branch gives each selector a filter by document
        ' type only.
        If t_dttseg_perfil_documento.Rows.Count > 0 Then
            ' Every link row is compared with every allowed subtype row. A type's flag becomes
            ' True as soon as one subtype of that type is found while a link row belongs to the
            ' current role.
            For Each t_drwseg_perfil_documento In t_dttseg_perfil_documento.Rows
                For Each t_drwdoc_tipoDocumento In t_dttdoc_tipoDocumento.Rows
                    'documentos
                    If t_drwdoc_tipoDocumento.Item("id_tipoDocumento") = enu_tipoDocumento.Presupuestos And t_drwseg_perfil_documento.Item("id_perfil") = f_str_rolActual Then
                        a_bol_presupuestos = True
                    End If

                    If t_drwdoc_tipoDocumento.Item("id_tipoDocumento") = enu_tipoDocumento.Entradas And t_drwseg_perfil_documento.Item("id_perfil") = f_str_rolActual Then
                        a_bol_entradas = True
                    End If

                    If t_drwdoc_tipoDocumento.Item("id_tipoDocumento") = enu_tipoDocumento.Ordenes_compra And t_drwseg_perfil_documento.Item("id_perfil") = f_str_rolActual Then
                        a_bol_pedidos = True
                    End If

                    If t_drwdoc_tipoDocumento.Item("id_tipoDocumento") = enu_tipoDocumento.Mantenimientos And t_drwseg_perfil_documento.Item("id_perfil") = f_str_rolActual Then
                        a_bol_ordenes = True
                    End If

                    If t_drwdoc_tipoDocumento.Item("id_tipoDocumento") = enu_tipoDocumento.Requisiciones And t_drwseg_perfil_documento.Item("id_perfil") = f_str_rolActual Then
                        a_bol_requisicion = True
                    End If

                    If t_drwdoc_tipoDocumento.Item("id_tipoDocumento") = enu_tipoDocumento.Salidas_x_protocolo And t_drwseg_perfil_documento.Item("id_perfil") = f_str_rolActual Then
                        a_bol_salidas = True
                    End If

                    If t_drwdoc_tipoDocumento.Item("id_tipoDocumento") = enu_tipoDocumento.Peticiones And t_drwseg_perfil_documento.Item("id_perfil") = f_str_rolActual Then
                        a_bol_peticiones = True
                    End If

                    If t_drwdoc_tipoDocumento.Item("id_tipoDocumento") = enu_tipoDocumento.Traslados And t_drwseg_perfil_documento.Item("id_perfil") = f_str_rolActual Then
                        a_bol_traslado = True
                    End If

                    If t_drwdoc_tipoDocumento.Item("id_tipoDocumento") = enu_tipoDocumento.Alquiler And t_drwseg_perfil_documento.Item("id_perfil") = f_str_rolActual Then
                        a_bol_alquiler = True
                    End If
                Next
            Next
        Else
            bus_cotizacion.a_str_filtros = "id_tipodocumento=" & enu_tipoDocumento.Presupuestos
            bus_entrada.a_str_filtros = "id_tipodocumento=" & enu_tipoDocumento.Entradas
            bus_oc.a_str_filtros = "id_tipodocumento=" & enu_tipoDocumento.Ordenes_compra
            bus_ot.a_str_filtros = "id_tipodocumento=" & enu_tipoDocumento.Mantenimientos
            bus_requisicion.a_str_filtros = "id_tipodocumento=" & enu_tipoDocumento.Requisiciones
            bus_salida.a_str_filtros = "id_tipodocumento=" & enu_tipoDocumento.Salidas_x_protocolo
            bus_sol.a_str_filtros = "id_tipodocumento=" & enu_tipoDocumento.Peticiones
            bus_traslado.a_str_filtros = "id_tipodocumento=" & enu_tipoDocumento.Traslados
            bus_alquiler.a_str_filtroTemporal = "id_tipodocumento=" & enu_tipoDocumento.Alquiler
        End If

        ' A True flag adds a subquery limiting the selector to subtypes linked to the role. For
        ' example, role 5 adds "AND id in (SELECT id_subtipoDocumento ... id_perfil=5)". A False
        ' flag filters by document type only.
        If a_bol_presupuestos = True Then
            bus_cotizacion.a_str_filtros = "id_tipodocumento=" & enu_tipoDocumento.Presupuestos & " AND id in (SELECT id_subtipoDocumento from seg_perfil_subtipoDocumento WHERE active=1 AND id_perfil=" & f_str_rolActual() & ")"
        Else
            bus_cotizacion.a_str_filtros = "id_tipodocumento=" & enu_tipoDocumento.Presupuestos
        End If

        If a_bol_entradas = True Then
            bus_entrada.a_str_filtros = "id_tipodocumento=" & enu_tipoDocumento.Entradas & " AND id in (SELECT id_subtipoDocumento from seg_perfil_subtipoDocumento WHERE active=1 AND id_perfil=" & f_str_rolActual() & ")"
        Else
            bus_entrada.a_str_filtros = "id_tipodocumento=" & enu_tipoDocumento.Entradas
        End If

        If a_bol_pedidos = True Then
            bus_oc.a_str_filtros = "id_tipodocumento=" & enu_tipoDocumento.Ordenes_compra & " AND id in (SELECT id_subtipoDocumento from seg_perfil_subtipoDocumento WHERE active=1 AND id_perfil=" & f_str_rolActual() & ")"
        Else
            bus_oc.a_str_filtros = "id_tipodocumento=" & enu_tipoDocumento.Ordenes_compra
        End If

        ' The work-order selector also requires active = 1 in both cases, unlike the other
        ' selectors.
        If a_bol_ordenes = True Then
            bus_ot.a_str_filtros = "active =1 and id_tipodocumento=" & enu_tipoDocumento.Mantenimientos & " AND id in (SELECT id_subtipoDocumento from seg_perfil_subtipoDocumento WHERE active=1 AND id_perfil=" & f_str_rolActual() & ")"
        Else
            bus_ot.a_str_filtros = "active =1 and id_tipodocumento=" & enu_tipoDocumento.Mantenimientos
        End If

        If a_bol_requisicion = True Then
            bus_requisicion.a_str_filtros = "id_tipodocumento=" & enu_tipoDocumento.Requisiciones & " AND id in (SELECT id_subtipoDocumento from seg_perfil_subtipoDocumento WHERE active=1 AND id_perfil=" & f_str_rolActual() & ")"
        Else
            bus_requisicion.a_str_filtros = "id_tipodocumento=" & enu_tipoDocumento.Requisiciones
        End If

        If a_bol_salidas = True Then
            bus_salida.a_str_filtros = "id_tipodocumento=" & enu_tipoDocumento.Salidas_x_protocolo & " AND id in (SELECT id_subtipoDocumento from seg_perfil_subtipoDocumento WHERE active=1 AND id_perfil=" & f_str_rolActual() & ")"
        Else
            bus_salida.a_str_filtros = "id_tipodocumento=" & enu_tipoDocumento.Salidas_x_protocolo
        End If

        If a_bol_peticiones = True Then
            bus_sol.a_str_filtros = "id_tipodocumento=" & enu_tipoDocumento.Peticiones & " AND id in (SELECT id_subtipoDocumento from seg_perfil_subtipoDocumento WHERE active=1 AND id_perfil=" & f_str_rolActual() & ")"
        Else
            bus_sol.a_str_filtros = "id_tipodocumento=" & enu_tipoDocumento.Peticiones
        End If

        If a_bol_traslado = True Then
            bus_traslado.a_str_filtros = "id_tipodocumento=" & enu_tipoDocumento.Traslados & " AND id in (SELECT id_subtipoDocumento from seg_perfil_subtipoDocumento WHERE active=1 AND id_perfil=" & f_str_rolActual() & ")"
        Else
            bus_traslado.a_str_filtros = "id_tipodocumento=" & enu_tipoDocumento.Traslados
        End If

        ' The rental selector receives its filter through a_str_filtroTemporal rather than
        ' a_str_filtros.
        If a_bol_alquiler Then
            bus_alquiler.a_str_filtroTemporal = "id_tipodocumento=" & enu_tipoDocumento.Alquiler & " AND id in (SELECT id_subtipoDocumento from seg_perfil_subtipoDocumento WHERE active=1 AND id_perfil=" & f_str_rolActual() & ")"
        Else
            bus_alquiler.a_str_filtroTemporal = "id_tipodocumento=" & enu_tipoDocumento.Alquiler
        End If

        ' Binding happens only after every filter is assigned, so each selector loads with its
        ' final filter.
        bus_cotizacion.s_enlazar()
        bus_entrada.s_enlazar()
        bus_oc.s_enlazar()
        bus_ot.s_enlazar()
        bus_requisicion.s_enlazar()
        bus_salida.s_enlazar()
        bus_sol.s_enlazar()
        bus_traslado.s_enlazar()
        bus_alquiler.s_enlazar()

        ' The first item is the placeholder text that the accept handler compares against, so it
        ' must stay first and keep the same resource key.
        drd_Reportetecnico.Items.Add(f_str_textoDesdeArchivoRecurso("res_controles", "seleccione"))
        ' Items show the enum names with underscores replaced by spaces. For example, Otros_Gastos
        ' appears as "Otros Gastos", and s_cargarDatos makes the same replacement to select it.
        drd_Reportetecnico.Items.Add(Replace(enu_tabsReporte.Repuestos.ToString, "_", " "))
        drd_Reportetecnico.Items.Add(Replace(enu_tabsReporte.Labor.ToString, "_", " "))
        drd_Reportetecnico.Items.Add(Replace(enu_tabsReporte.Otros_Gastos.ToString, "_", " "))
        drd_Reportetecnico.Items.Add(Replace(enu_tabsReporte.Compras.ToString, "_", " "))
        drd_Reportetecnico.Items.Add(Replace(enu_tabsReporte.Cantidades.ToString, "_", " "))
        ' The label is the name of Nuevo_Reporte with underscores shown as spaces, followed by the
        ' resource text in parentheses.
        chbIngresarNuevoReporte.Text = Replace(enu_tabsReporte.Nuevo_Reporte.ToString, "_", " ") & "(" & f_str_textoDesdeArchivoRecurso("res_etiquetas", "noReportadoTodas") & ")"

        lbl_homeTecnico.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tecnicos")
        lbl_exportarpdf.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "descargarpdf")
        lbl_canOtHome.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "numRegistroTecnico")
        lbl_campoTecnico.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "campoTecnico")
        lbl_tituloContrato.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_contrato_contrato")
        lbl_documentoOt.Text = f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_doc_documento_ot")

        ' Each of these helpers only fills its list when it is empty.
        s_llenarCBLCamposTecnico(cbl_campoTecnico)
        s_llenarCBLCampoProgramacion()
        s_llenarCBLtipoprogramacion()

        lbl_grafica.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "grafica")
        lbl_grafica2.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "pantallainicio")

        ' The count checks keep repeated calls from adding duplicate start-page, chart-style and
        ' closed-document items. Values "1", "2" and "3" are what s_cargarDatos restores via CInt.
        If dpr_inicio.Items.Count = 0 Then
            dpr_inicio.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas", "bhome"), "1"))
            dpr_inicio.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas", "seg_mientos"), "2"))
        End If
        If drp_estiloGrafico.Items.Count = 0 Then
            drp_estiloGrafico.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas", "textos"), "1"))
            drp_estiloGrafico.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas", "graficosconpie"), "2"))
            drp_estiloGrafico.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas", "graficossinpie"), "3"))
        End If
        If rbl_vercerrados.Items.Count = 0 Then
            rbl_vercerrados.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas", "si"), "1"))
            rbl_vercerrados.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas", "no"), "0"))
        End If
        lbl_vercerrados.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "vercerrados")

        lbl_graficar.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gui_bloquehome_bloquehome")
        lbl_inicio.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "pinicio")
        ' Yes/No options use "1"/"0", matching the numeric check in s_cargarDatos.
        rbl_descargarpdf.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas", "si"), "1"))
        rbl_descargarpdf.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas", "no"), "0"))

        rbl_consultaVisita.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas", "si"), "1"))
        rbl_consultaVisita.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas", "no"), "0"))

        ' The work-order document selector is bound here without a filter set in this control.
        bus_documentoOt.s_enlazar()
    End Sub

    ''' <summary>
    ''' Values 0 through 9 each appear once, although 6 is shown first. s_cargarDatos relies on them
    ''' being consecutive from 0 when it walks the items by value.
    ''' </summary>
    Private Sub s_llenarCBLCampoProgramacion()
        With chbOpcionescalendario
            ' Filling only an empty list keeps the items from doubling if the method runs again.
            If .Items.Count = 0 Then
                .Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_metadata", "doc_estadotipodocumento_estadotipodocumento"), 6))
                .Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_metadata", "gen_tiposervicio_tiposervicio"), 0))
                .Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero_cliente"), 1))
                .Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_sucursal"), 2))
                .Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo_serial"), 3))
                .Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo"), 4))
                .Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_metadata", "gen_zona_zona"), 5))
                .Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_contacto"), 7))
                .Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_direccion"), 8))
                .Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_codigo"), 9))
            End If
        End With
    End Sub
    ''' <summary>
    ''' Fills the programming-type options whose values are stored as a comma list in
    ''' home_tipoprogramacion. Value 4 and 5 are not used.
    ''' </summary>
    Private Sub s_llenarCBLtipoprogramacion()
        With chb_programacion
            If .Items.Count = 0 Then
                .Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "progDisponibles"), 1))
                .Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "progNoDisponibles"), 2))
                .Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "progProgramadas"), 3))
                ' Value 6 follows 3 with no items in between. Saved strings carry these exact
                ' numbers.
                .Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "progReportadas"), 6))
                .Visible = True
            End If
        End With
    End Sub
    ''' <summary>
    ''' Runs on every request, before any click or change handlers, so the limit and the technician
    ''' flag are fresh when they run.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Copied on every load so a configuration change applies at once. A missing key converts
        ' to 0, which the validators treat as no configured limit.
        t_int_limite = ConfigurationManager.AppSettings.Item("maxRegistrosGrilla")


        ' Preferences are copied into the controls only on the first request. After that, the
        ' user's edits persist through postbacks until a save reloads them.
        If Not IsPostBack() Then
            s_cargarDatos()
        End If
        ' Must run on every request because the click handler reads a_bol_homeTecnico to decide
        ' whether technician preferences are saved.
        s_validarHome()
    End Sub
    ''' <summary>
    ''' Shows the technician settings table only when the current role has the active home block
    ''' whose control name is 'tecnicos'.
    ''' </summary>
    Private Sub s_validarHome()
        Dim t_dtt_perfilbloquehome As DataTable
        ' The query returns one row per matching role-block link; only the row count is used.
        t_dtt_perfilbloquehome = seg_perfil_bloqueHome.f_dttseg_perfil_bloqueHomes("gui_bloquehome_nombrecontrol='tecnicos'and active=1 and id_perfil=" & f_str_rolActual(), "", "gui_bloquehome_nombrecontrol as nombrecontrol", f_str_empresaActual())
        ' Any matching row enables the block, and zero rows hides it and also stops the technician
        ' preferences from being saved.
        a_bol_homeTecnico = t_dtt_perfilbloquehome.Rows.Count > 0
        t_dtt_perfilbloquehome = Nothing
        tbl_tecnico.Visible = a_bol_homeTecnico
    End Sub
    ''' <summary>
    ''' Reads each stored preference and applies it to its control. Most values are applied only
    ''' when present, and numeric ones only when they are numbers, so missing or malformed values
    ''' leave the control as built by s_inicializarControles.
    ''' </summary>
    Public Sub s_cargarDatos()
		'Recupera los valores almacenados en Preferencias 
		' y los carga en los respectivos controles.

		Dim i_int_cantidadCri As Integer
		Dim t_str_temp As String
		Dim t_str_valor As String
		' "1" and "0" from the save handler convert directly to Checked True and False.
		If f_str_leerPreferencia(enu_preferencias.bus_autofoco.ToString) <> "" Then
			chbAutoFoco.Checked = f_str_leerPreferencia(enu_preferencias.bus_autofoco.ToString)
		End If
		If f_str_leerPreferencia(enu_preferencias.bus_filaGrilla.ToString) <> "" Then
			txt_vertical.Text = f_str_leerPreferencia(enu_preferencias.bus_filaGrilla.ToString)
		End If
		If f_str_leerPreferencia(enu_preferencias.bus_columnaGrilla.ToString) <> "" Then
			txt_horizontal.Text = f_str_leerPreferencia(enu_preferencias.bus_columnaGrilla.ToString)
		End If

		'Carga el grupo de opciones del calendario
		chbOpcionescalendario.ClearSelection()
		' The packed calendar string has the form "columns_width_order_summary". An empty
		' preference instead enables the column list based on a permission check.
		If f_str_leerPreferencia(enu_preferencias.bus_estado.ToString) <> "" Then 'Colocar opciones
			t_str_temp = f_str_leerPreferencia(enu_preferencias.bus_estado.ToString)
			' Layout parts are read only when the string contains at least one "_". A string
			' holding only columns skips straight to selecting them.
			Select Case t_str_temp.Split("_").Length
				Case Is > 1
					' Part 1 is the width. With "6|0|_300_v_1" the width box gets "300".
					txt_ancho.Text = t_str_temp.Split("_")(1)

					Try
						' Part 2 is the ordering value. When it is missing, for example
						' "6|0|_300", the index error is caught and the fallback in the Catch is
						' used.
						If t_str_temp.Split("_")(2) <> "" Then
							drp_calendOrg.SelectedValue = t_str_temp.Split("_")(2)
						End If
					Catch ex As Exception
						' Also reached when the stored order value is not one of the list's
						' values.
						drp_calendOrg.SelectedValue = 0
					End Try
					' The hours summary flag exists only when there are at least four parts. "1"
					' or "0" converts to Checked.
					If t_str_temp.Split("_").Length > 3 Then chb_mostrarResumenHoras.Checked = t_str_temp.Split("_")(3)
					Exit Select
				Case Else
			End Select

			' Part 0 split on "|" gives the column values. The empty piece after the trailing "|"
			' is ignored because no item matches it.
			For Each t_str_valor In f_str_leerPreferencia(enu_preferencias.bus_estado.ToString).Split("_")(0).Split("|")
				If chbOpcionescalendario.Items.FindByValue(t_str_valor) IsNot Nothing Then
					chbOpcionescalendario.Items.FindByValue(t_str_valor).Selected = True
				End If
			Next
		Else
			' With no stored calendar preference, the list is enabled only if the role may search
			' in ort_programacion.
			Dim t_seg_preferencia As New Seguridad
			t_seg_preferencia.s_setPermisos(f_str_rolActual())
			i_int_cantidadCri = 0
			' Walks values "0", "1", ... until one is missing; with the ten items 0–9 it stops at
			' 10. It sets Enabled to the same permission result on each pass, and does nothing if
			' the list is empty.
			Do Until chbOpcionescalendario.Items.FindByValue(i_int_cantidadCri.ToString) Is Nothing
				' The same permission result is assigned on every pass.
				chbOpcionescalendario.Enabled = t_seg_preferencia.f_bln_tienePermiso("ort_programacion", "buscar")
				i_int_cantidadCri += 1
			Loop
		End If
		'Carga el grupo de opciones del cronograma
		chb_cronograma.ClearSelection()
		' An empty preference splits into a single "" that matches no item, so no schedule column
		' stays checked.
		For Each t_str_valor In f_str_leerPreferencia(enu_preferencias.bus_campos.ToString).Split("|")
			If chb_cronograma.Items.FindByValue(t_str_valor) IsNot Nothing Then
				chb_cronograma.Items.FindByValue(t_str_valor).Selected = True
			End If
		Next

		' Each document selector is restored only from non-empty numeric text, so a corrupt value
		' cannot reach Integer.Parse.
		If f_str_leerPreferencia(enu_preferencias.doc_docIdAlquiler.ToString) <> "" AndAlso Miscelanea.EsNumero(f_str_leerPreferencia(enu_preferencias.doc_docIdAlquiler.ToString)) Then

			bus_alquiler.ValorSeleccionado = Integer.Parse(f_str_leerPreferencia(enu_preferencias.doc_docIdAlquiler.ToString))
		End If
		If f_str_leerPreferencia(enu_preferencias.doc_docIdCotizacion.ToString) <> "" AndAlso Miscelanea.EsNumero(f_str_leerPreferencia(enu_preferencias.doc_docIdCotizacion.ToString)) Then
			bus_cotizacion.ValorSeleccionado = Integer.Parse(f_str_leerPreferencia(enu_preferencias.doc_docIdCotizacion.ToString))
		End If


		If f_str_leerPreferencia(enu_preferencias.doc_docId.ToString) <> "" AndAlso Miscelanea.EsNumero(f_str_leerPreferencia(enu_preferencias.doc_docId.ToString)) Then
			bus_ot.ValorSeleccionado = Integer.Parse(f_str_leerPreferencia(enu_preferencias.doc_docId.ToString))
		End If

		If f_str_leerPreferencia(enu_preferencias.doc_docIdOc.ToString) <> "" AndAlso Miscelanea.EsNumero(f_str_leerPreferencia(enu_preferencias.doc_docIdOc.ToString)) Then
			bus_oc.ValorSeleccionado = Integer.Parse(f_str_leerPreferencia(enu_preferencias.doc_docIdOc.ToString))
		End If

		If f_str_leerPreferencia(enu_preferencias.doc_docIdRequ.ToString) <> "" AndAlso Miscelanea.EsNumero(f_str_leerPreferencia(enu_preferencias.doc_docIdRequ.ToString)) Then
			bus_requisicion.ValorSeleccionado = Integer.Parse(f_str_leerPreferencia(enu_preferencias.doc_docIdRequ.ToString))
		End If

		If f_str_leerPreferencia(enu_preferencias.doc_docIdSalida.ToString) <> "" AndAlso Miscelanea.EsNumero(f_str_leerPreferencia(enu_preferencias.doc_docIdSalida.ToString)) Then
			bus_salida.ValorSeleccionado = Integer.Parse(f_str_leerPreferencia(enu_preferencias.doc_docIdSalida.ToString))
		End If
		If f_str_leerPreferencia(enu_preferencias.doc_docIdSol.ToString) <> "" AndAlso Miscelanea.EsNumero(f_str_leerPreferencia(enu_preferencias.doc_docIdSol.ToString)) Then
			bus_sol.ValorSeleccionado = Integer.Parse(f_str_leerPreferencia(enu_preferencias.doc_docIdSol.ToString))
		End If

		If f_str_leerPreferencia(enu_preferencias.doc_docIdEntrada.ToString) <> "" AndAlso Miscelanea.EsNumero(f_str_leerPreferencia(enu_preferencias.doc_docIdEntrada.ToString)) Then
			bus_entrada.ValorSeleccionado = Integer.Parse(f_str_leerPreferencia(enu_preferencias.doc_docIdEntrada.ToString))
		End If

		If f_str_leerPreferencia(enu_preferencias.doc_docIdtraslado.ToString) <> "" AndAlso Miscelanea.EsNumero(f_str_leerPreferencia(enu_preferencias.doc_docIdtraslado.ToString)) Then
			bus_traslado.ValorSeleccionado = Integer.Parse(f_str_leerPreferencia(enu_preferencias.doc_docIdtraslado.ToString))
		End If

		' Restores the tab-editing checkbox from "1"/"0".
		If f_str_leerPreferencia(enu_preferencias.bus_edicion.ToString) <> "" Then
			chbEdicion.Checked = f_str_leerPreferencia(enu_preferencias.bus_edicion.ToString)
		End If

		If f_str_leerPreferencia(enu_preferencias.doc_tipoDocumento.ToString) <> "" Then
			' Reverses the save-time replacement so "Otros_Gastos" selects the "Otros Gastos"
			' item.
			drd_Reportetecnico.Text = Replace(f_str_leerPreferencia(enu_preferencias.doc_tipoDocumento.ToString), "_", " ")
		End If

		If f_str_leerPreferencia(enu_preferencias.bus_crearReporte.ToString) <> "" Then
			chbIngresarNuevoReporte.Checked = f_str_leerPreferencia(enu_preferencias.bus_crearReporte.ToString)
		End If

		' Restored without a numeric check; the stored value comes from the radio list's own
		' values "0"/"1".
		If f_str_leerPreferencia(enu_preferencias.doc_campoItemDoc.ToString) <> "" Then
			rbl_codigoItem.SelectedValue = f_str_leerPreferencia(enu_preferencias.doc_campoItemDoc.ToString)
		End If


		' Assigned even when the preference is empty, which clears the box.
		txt_canOtHome.Text = f_str_leerPreferencia(enu_preferencias.home_numeroRegistroTecnico.ToString)
		' The stored text is a comma list built by f_str_CBLcampotecnico, for example "1,3".
		If f_str_leerPreferencia(enu_preferencias.home_CampoTrecnico.ToString) <> "" Then
			s_enlazarCBL(cbl_campoTecnico, f_str_leerPreferencia(enu_preferencias.home_CampoTrecnico.ToString))
		End If

		' Numeric values "1" to "3" select the chart style.
		If f_str_leerPreferencia(enu_preferencias.gen_estilografico.ToString) <> "" AndAlso Miscelanea.EsNumero(f_str_leerPreferencia(enu_preferencias.gen_estilografico.ToString)) Then
			drp_estiloGrafico.SelectedValue = CInt(f_str_leerPreferencia(enu_preferencias.gen_estilografico.ToString))
		End If
		If f_str_leerPreferencia(enu_preferencias.gen_estilografico.ToString) <> "" AndAlso Miscelanea.EsNumero(f_str_leerPreferencia(enu_preferencias.gen_estilografico.ToString)) Then
			drp_estiloGrafico.SelectedValue = CInt(f_str_leerPreferencia(enu_preferencias.gen_estilografico.ToString))
		End If
		' Start-page, closed-document and PDF preferences are restored the same way, from numeric
		' text only.
		If f_str_leerPreferencia(enu_preferencias.gen_urlpaginainicio.ToString) <> "" AndAlso Miscelanea.EsNumero(f_str_leerPreferencia(enu_preferencias.gen_urlpaginainicio.ToString)) Then
			dpr_inicio.SelectedValue = CInt(f_str_leerPreferencia(enu_preferencias.gen_urlpaginainicio.ToString))
		End If
		If f_str_leerPreferencia(enu_preferencias.doc_vercerrados.ToString) <> "" AndAlso Miscelanea.EsNumero(f_str_leerPreferencia(enu_preferencias.doc_vercerrados.ToString)) Then
			rbl_vercerrados.SelectedValue = CInt(f_str_leerPreferencia(enu_preferencias.doc_vercerrados.ToString))
		End If
		If f_str_leerPreferencia(enu_preferencias.ort_descargarpdf.ToString) <> "" AndAlso Miscelanea.EsNumero(f_str_leerPreferencia(enu_preferencias.ort_descargarpdf.ToString)) Then
			rbl_descargarpdf.SelectedValue = CInt(f_str_leerPreferencia(enu_preferencias.ort_descargarpdf.ToString))
		End If
		' The work-order document is only saved when positive and is restored here when numeric.
		If f_str_leerPreferencia(enu_preferencias.ort_docIdOt.ToString) <> "" AndAlso Miscelanea.EsNumero(f_str_leerPreferencia(enu_preferencias.ort_docIdOt.ToString)) Then
			bus_documentoOt.ValorSeleccionado = Integer.Parse(f_str_leerPreferencia(enu_preferencias.ort_docIdOt.ToString))
		End If
		' Programming types are stored with a trailing comma, for example "1,3,", and s_enlazarCBL
		' ignores the empty last piece.
		If f_str_leerPreferencia(enu_preferencias.home_tipoprogramacion.ToString) <> "" Then
			s_enlazarCBL(chb_programacion, f_str_leerPreferencia(enu_preferencias.home_tipoprogramacion.ToString))
		End If
		' Restored without a numeric check, like the item-code preference.
		If f_str_leerPreferencia(enu_preferencias.doc_urlReporte.ToString) <> "" Then
			rbl_urlReporte.SelectedValue = f_str_leerPreferencia(enu_preferencias.doc_urlReporte.ToString)
		End If
		If f_str_leerPreferencia(enu_preferencias.ort_consultaVisita.ToString) <> "" AndAlso Miscelanea.EsNumero(f_str_leerPreferencia(enu_preferencias.ort_consultaVisita.ToString)) Then
			rbl_consultaVisita.SelectedValue = CInt(f_str_leerPreferencia(enu_preferencias.ort_consultaVisita.ToString))
		End If


    End Sub
	''' <summary>
	''' Fills the technician-field options once. Values 1, 3, 2, 4 and 5 appear in display order,
	''' and the saved comma list refers to these numbers.
	''' </summary>
	Private Sub s_llenarCBLCamposTecnico(ByVal cbl As System.Web.UI.WebControls.CheckBoxList)

        With cbl
            If .Items.Count = 0 Then
                ' The resource key is built from the enum member's name. For example, the
                ' t_str_rutas member gives "doc_documento_ot_id_t_str_rutas".
                .Items.Add(New System.Web.UI.WebControls.ListItem(f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_id_" & enu_campoTecnico.Taxi.ToString), 1))
                .Items.Add(New System.Web.UI.WebControls.ListItem(f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_id_" & enu_campoTecnico.t_str_centroCosto.ToString), 3))
                .Items.Add(New System.Web.UI.WebControls.ListItem(f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_id_" & enu_campoTecnico.t_str_rutas.ToString), 2))
                .Items.Add(New System.Web.UI.WebControls.ListItem(f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_fecha_fh"), 4))
                .Items.Add(New System.Web.UI.WebControls.ListItem(f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_centrocosto_id_documento_ot"), 5))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Returns the checked values joined by commas without a trailing comma. For example, checking
    ''' 1 and 3 gives "1,3,", which is trimmed to "1,3". No selection gives "".
    ''' </summary>
    Private Function f_str_CBLcampotecnico(ByRef cbl As CheckBoxList) As String
        Dim t_str_cbl As String = ""
        For Each t_itm As ListItem In cbl.Items
            If t_itm.Selected Then
                t_str_cbl += t_itm.Value & ","
            End If
        Next
        ' LastIndexOf finds the trailing comma, which is only present when something was selected.
        If t_str_cbl <> "" Then
            t_str_cbl = t_str_cbl.Remove(t_str_cbl.LastIndexOf(","), 1)
        End If
        Return t_str_cbl
    End Function

    ''' <summary>
    ''' Replaces the list's selection with the values in a comma-separated string. Every item is
    ''' cleared first, so values missing from the string end up unchecked.
    ''' </summary>
    Private Sub s_enlazarCBL(ByRef cbl As CheckBoxList, ByVal t_str_valor As String)

        ' Clearing first keeps selections from an earlier load from surviving when the stored list
        ' no longer contains them.
        For Each t_lit As System.Web.UI.WebControls.ListItem In cbl.Items
            t_lit.Selected = False
        Next
        ' Each piece is compared with each item's value. Empty pieces and unknown values match
        ' nothing, so "1,3," checks items 1 and 3.
        For Each t_str_temp As String In t_str_valor.Split(",")
            For Each t_lit As System.Web.UI.WebControls.ListItem In cbl.Items
                If t_str_temp = t_lit.Value Then t_lit.Selected = True
            Next
        Next
    End Sub
    ''' <summary>
    ''' Asks for confirmation before preferences are deleted, using the popup of the hosting page.
    ''' The page must be a FormularioASPX or the cast fails.
    ''' </summary>
    Protected Sub btn_eliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_eliminar.Click
		Dim t_app_automs As FormularioASPX
		t_app_automs = Page
		t_app_automs.popup.a_str_titulo = Resources.res_controles.eliminar
		t_app_automs.popup.a_str_control = ""
		t_app_automs.popup.a_bol_mostrarSAMM = True
		' The parameter carries the action name and the confirmation text separated by "|".
		t_app_automs.popup.a_str_parametro = "eliminarPreferencias|" & Resources.res_mensajes.confirmarCambio
		t_app_automs.popup.a_bol_visible = True
	End Sub
    ''' <summary>
    ''' Text-change events run after Page_Load, so t_int_limite is already loaded when the validator
    ''' reads it.
    ''' </summary>
    Protected Sub txt_horizontal_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_horizontal.TextChanged
        validarH()
    End Sub

    Protected Sub txt_vertical_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_vertical.TextChanged
        validarV()
    End Sub
    ''' <summary>
    ''' Client-side check of the column count. A "0" becomes 1 on the server; any other value is
    ''' sent to script with the limit. With no limit configured, a script is registered that tells
    ''' the user the setting is missing.
    ''' </summary>
    Private Sub validarH()
        If t_int_limite > 0 Then
            ' Assigning the number 1 to Text stores "1".
            If txt_horizontal.Text = "0" Then
                txt_horizontal.Text = 1
            Else
                ' Removes every non-digit so only digits are placed inside the script's quotes.
                ' For example, "1a2" becomes "12".
                Dim t_str_valor As String = Text.RegularExpressions.Regex.Replace(txt_horizontal.Text, "[^\d]", "")
                ' The "txtHorizontal" key registers this script once per request, even if validarH
                ' runs twice.
                ScriptManager.RegisterStartupScript(Page, GetType(Page), "txtHorizontal", "valueH_changed('" & t_str_valor & "','" & t_int_limite & "'); ", True)
            End If

        Else
            ' validarV uses the same "SinVariable" key, so when both validators run only one
            ' missing-setting script is emitted.
            ScriptManager.RegisterStartupScript(Page, GetType(Page), "SinVariable", "variableNoExiste(); ", True)
        End If

    End Sub
    ''' <summary>
    ''' Same checks as validarH for the row count, with its own "txtVertical" script key and the
    ''' client function valueV_changed.
    ''' </summary>
    Private Sub validarV()
        If t_int_limite > 0 Then
            If txt_vertical.Text = "0" Then
                txt_vertical.Text = 1
            Else
                Dim t_str_valor As String = Text.RegularExpressions.Regex.Replace(txt_vertical.Text, "[^\d]", "")
                ScriptManager.RegisterStartupScript(Page, GetType(Page), "txtVertical", "valueV_changed('" & t_str_valor & "','" & t_int_limite & "'); ", True)
            End If

        Else
            ScriptManager.RegisterStartupScript(Page, GetType(Page), "SinVariable", "variableNoExiste(); ", True)
        End If

    End Sub
End Class
