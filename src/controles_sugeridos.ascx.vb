Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_web
Imports samm_logica

Partial Public Class controles_sugeridos
    Inherits Componente

    ''' <summary>
    ''' pagina  para crear variables locales para el manejo del perfil que se esta utilizando.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected ReadOnly Property Profile As System.Web.Profile.DefaultProfile
        Get
            Return Context.Profile
        End Get
    End Property
    ''' <summary>
    ''' Retorna la aplicacion actual de la pagina
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected ReadOnly Property ApplicationInstance As HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property
    '*********************************************
    '*********************************************
    '*********************************************
    '******EVENTOS***INICIO***********************
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        s_inicializarcontroles()
    End Sub
    Protected Sub tbp_Tab(sender As Object, e As EventArgs) Handles tbp.Tab
        s_seleccionTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub
    '******EVENTOS**FIN*************************
    '*********************************************
    '*********************************************
    '*********************************************
    '******METODOS***INICIO**********************

    '-------------------------------------------------------------      

#Region "Controles"
    ''' <summary>
    ''' permite inicilizar los controles
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    '''    [19/Octubre/2019]    Creado 
    ''' </history>
    Public Sub s_inicializarcontroles()
        ' Label texts and the initial search bindings are set only on the first load. On postbacks
        ' they keep the state carried over in ViewState.
        If Not IsPostBack Then
            lbl_terceros.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero")
            lbl_id_sucursal.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_solicitud_id_sucursal")
            bus_sucursal.a_bol_recursivoTodoelArbol = True
            lbl_familia.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_familia_familia")
            bus_familia.a_bol_recursivoTodoelArbol = True
            lbl_clasificacion.Text = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "ter_tercero_clasificacion")
            s_enlazarBus()
        End If

        ' This runs on every request, postbacks included, so the tab link is created again each
        ' time and s_seleccionTab rebinds the grid on every load. A filter click therefore queries
        ' once here and again in bti_filtro_Click.
        s_enlazarTabs()

    End Sub
    ''' <summary>
    ''' Permite crear los filtros iniciales de las busquedas avanzadas
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    '''    [02/JUL/2019]    Creado 
    ''' </history>
    Public Sub s_enlazarBus()
        bus_usuarios.a_str_tabla = "ter_tercero"
        ' Only active clients with at least one active document that has an active, not forgotten
        ' pending item are offered. This keeps the client list to clients that can produce rows.
        bus_usuarios.a_str_filtroTemporal = "active = 1 and esCliente = 1 and id in (select id_tercero_cliente from doc_documento where active = 1 and id in (select id_documento from doc_pendienteDocumento where active = 1 and olvidar = 0))"
        bus_usuarios.s_enlazar()
        bus_clasificacion.a_str_tabla = "doc_tipoPendiente"
        bus_clasificacion.s_enlazar()
    End Sub
#End Region

#Region "Pestañas"
    Public Property p_sucursal As String
        Get
            ' This returns Nothing until a search with a branch selected has run on this page.
            Return ViewState("p_sucursal")
        End Get
        Set(ByVal value As String)
            ViewState("p_sucursal") = value
        End Set
    End Property
    ''' <summary>
    ''' Permite crear las pestañas de la aplicacion de abastecimiento
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    '''    [23/Octubre/2019]    Creado 
    ''' </history>
    Public Sub s_enlazarTabs()
        'Tipo solicitud
        Dim lnk_tipoDocumento As New LinkButton
        lnk_tipoDocumento.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "sugeridos_tab_tipoDocumento")
        lnk_tipoDocumento.ID = "lnk_tipoDocumento|" & 1
        lnk_tipoDocumento.CssClass = "lnk_tab"
        lnk_tipoDocumento.CommandName = "Tab"
        lnk_tipoDocumento.CommandArgument = "tipoDocumento|" & 1
        lnk_tipoDocumento.CausesValidation = False
        tbp.s_crearControlTab(lnk_tipoDocumento)
        ' Dropping the first four characters ("lnk_") turns the ID "lnk_tipoDocumento|1" into
        ' "tipoDocumento|1", the same value as the CommandArgument. The filter button relies on
        ' this when it passes a_str_tabActivo back to s_seleccionTab.
        tbp.a_str_tabActivo = lnk_tipoDocumento.ID.Substring(4, lnk_tipoDocumento.ID.Length - 4)
        s_seleccionTab(lnk_tipoDocumento.CommandArgument)
    End Sub

#Region "Metodos de Carga"
    ''' <summary>
    ''' Carga los metodos de carga para cada pestaña
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    '''    [23/Octubre/2019]    Creado 
    ''' </history>
    Protected Sub bti_filtro_Click(sender As Object, e As ImageClickEventArgs) Handles bti_filtro.Click
        ' Reruns the search for the active tab so the current filter selections take effect.
        s_seleccionTab(tbp.a_str_tabActivo)
    End Sub
    ''' <summary>
    ''' Permite seleccionar la pestaña actica
    ''' </summary>
    ''' <param name="p_str"></param>
    ''' <remarks></remarks>
    ''' <history>
    '''    [23/Octubre/2019]    Creado 
    ''' </history>
    Public Sub s_seleccionTab(p_str As String)
        'Buscar los filtros
        grd_link.DataSource = f_dtt_buscar(p_str)
        grd_link.DataBind()

        grd_link.CellPadding = 5
    End Sub

    ''' <summary>
    ''' Busca los tipos de documentos sugeridos de acuerdo a los filtros de la aplicacion
    ''' </summary>
    ''' <param name="p_str_filtroTab">Determina el filtro secundario que se tendria en cuenta para el filtro de la consulta de acuerdo a las pestañas, es muy importante saber que en este caso se tienen que utilizar alguna consulta sobre los pendientes de la aplicacion
    ''' </param>
    ''' <returns>Retorna en un DataTable los tipos de documento con la cantidad de pendientes</returns>
    ''' <remarks></remarks>
    Public Function f_dtt_buscar(p_str_filtroTab As String) As DataTable
        Dim dtt_busqueda As DataTable
        Dim dtr_busqueda As DataRow ' datarow para la conculta

        'nuevo datatable y columnas para pasar la informacion
        dtt_busqueda = New DataTable
        dtt_busqueda.Columns.Add("link")
        dtt_busqueda.Columns.Add("texto")
        dtt_busqueda.Columns.Add("cantidad")

        Dim str_Clasificacion As String = ""
        Dim str_usuarios As String = ""
        Dim str_Sucursal As String = ""
        Dim str_Familia As String = ""

        'obtenemos el filtro del cliente
        If bus_usuarios.ValorSeleccionado > 0 Then
            ' A value of 0 or less means no client is selected, so no client condition is added.
            ' The same rule applies to the family, classification and branch searches.
            str_usuarios = " and doc_pendienteDocumento.id_documento in (select id from doc_documento where id_tercero_cliente = " & bus_usuarios.ValorSeleccionado & ") "
        End If

        'obtenemos el filtro de la busqueda avanzada de la familia
        str_Familia = ""
        If bus_familia.ValorSeleccionado > 0 Then
            Dim dtt_familias As DataTable
            Dim obj_familia As New capadatos.samm_datos.gen_familia(bus_familia.ValorSeleccionado, web.f_int_usuarioActual)
            ' This picks the selected family and its descendants by code prefix. A code of "01"
            ' matches "01", "0102" and "010305". Quotes are doubled before the code goes into the
            ' LIKE pattern.
            dtt_familias = capadatos.samm_datos.gen_familia.f_dttgen_familias("familia_codigo like '" & Replace(obj_familia.a_str_familia_codigo, "'", "''") & "%'", "", "", "")
            str_Familia = " and id_catalogo in (" & samm_logica.Miscelanea.f_str_campoToComas(dtt_familias, "id", ",") & ")"
        End If

        'obtenemos el filtro del tipo de clasificacion de la busqueda avanzada
        str_Clasificacion = ""
        If bus_clasificacion.ValorSeleccionado > 0 Then
            ' Filters by the pending-item category chosen in the doc_tipoPendiente search bound in
            ' s_enlazarBus.
            str_Clasificacion = " and doc_pendienteDocumento.id_tipoPendiente = " & bus_clasificacion.ValorSeleccionado
        End If

        Dim dtt_sugeridos As DataTable = Nothing
        If bus_sucursal.ValorSeleccionado > 0 Then
            Dim str_recursivo As String
            Dim obj_suc As New capadatos.samm_datos.ter_sucursal(bus_sucursal.ValorSeleccionado, web.f_int_usuarioActual)
            str_recursivo = obj_suc.a_str_codigorecursiva
            ' The branch code is kept in ViewState so the popup gets the branch of the last
            ' search, not whatever is selected in the search box at click time.
            p_sucursal = obj_suc.a_str_codigorecursiva
            ' Joining v_documentoSucursal and matching codigoRecursiva by prefix counts the chosen
            ' branch and every branch under it. Quotes in the code are doubled before it goes into
            ' the SQL text.
            dtt_sugeridos = capadatos.samm_datos.tablas.f_dtt_ejecutarcomando("SELECT doc_tipoDocumento.id, doc_tipoDocumento.tipoDocumento," &
                                                                                                                            "count(1) cantidad " &
                                                                                                                            " FROM doc_tipoDocumento " &
                                                                                                                            " inner JOIN doc_pendienteDocumento ON doc_tipoDocumento.id = doc_pendienteDocumento.id_tipoDocumento " &
                                                                                                                            " inner JOIN v_documentoSucursal ON doc_pendienteDocumento.id_documento = v_documentoSucursal.id " &
                                                                                                                            " WHERE doc_pendienteDocumento.olvidar = 0 " &
                                                                                                                            str_usuarios &
                                                                                                                            "" &
                                                                                                                            str_Familia &
                                                                                                                            str_Clasificacion &
                                                                                                                            " and doc_pendienteDocumento.active = 1 and doc_tipoDocumento.id <> 0 " &
                                                                                                                            " and v_documentoSucursal.codigoRecursiva like'" & Replace(p_sucursal, "'", "''") & "%'" &
                                                                                                                            " GROUP BY doc_tipoDocumento.tipoDocumento, doc_tipoDocumento.id")
        Else
            'valido que la sucursal sea nula cuando no se tenga ninguna sucursal seleccionada
            p_sucursal = Nothing
            dtt_sugeridos = capadatos.samm_datos.tablas.f_dtt_ejecutarcomando("SELECT doc_tipoDocumento.id, doc_tipoDocumento.tipoDocumento, " &
                                                                              "count(*) as cantidad FROM doc_tipoDocumento " &
                                                                              "inner JOIN doc_pendienteDocumento ON doc_tipoDocumento.id = doc_pendienteDocumento.id_tipoDocumento " &
                                                                              "where doc_pendienteDocumento.active = 1 and doc_tipoDocumento.id <> 0 " &
                                                                              "and doc_pendienteDocumento.olvidar = 0 " &
                                                                              str_usuarios &
                                                                              " " &
                                                                              str_Familia &
                                                                              str_Clasificacion &
                                                                              "  group by doc_tipoDocumento.tipoDocumento, doc_tipoDocumento.id")
        End If
        'Generando el modelo de la grilla usando el script definido en el script del sistema
        Dim dtt_tipDocumentosSistema As DataTable = capadatos.samm_datos.doc_tipoDocumento.f_dttdoc_tipoDocumentos("", "", "id,tipoDocumento", web.f_str_empresaActual)

        'tomando los datos del script
        For Each dtr_TD As DataRow In dtt_tipDocumentosSistema.Rows
            'nueva dila para la grilla
            dtr_busqueda = dtt_busqueda.NewRow
            ' Only the display name and the count are filled. The "link" column stays empty.
            dtr_busqueda.Item("texto") = dtr_TD.Item("tipoDocumento")
            dtr_busqueda.Item("cantidad") = 0  'por defecto inicializa en cero

            'Actualizando la cantidad de documentos pendientes
            For Each dtr_row As DataRow In dtt_sugeridos.Rows
                ' A document type with no matching row in the query result keeps the count of 0
                ' set above.
                If dtr_TD.Item("id") = dtr_row.Item("id") Then
                    dtr_busqueda.Item("cantidad") = dtr_row.Item("cantidad")
                    Exit For
                End If
            Next

            ' Only document types with at least one pending item become grid rows. Types returned
            ' by the query but missing from the company's type list are never shown.
            If dtr_busqueda.Item("cantidad") > 0 Then  'solo si hay pendientes se agrega la fila
                dtt_busqueda.Rows.Add(dtr_busqueda)
            End If
        Next

        Return dtt_busqueda

    End Function

#End Region

    ''' <summary>
    ''' Permite abrir el popup enviando el tipo de documento que se selecciono
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub s_clickAbrirPOP(sender As Object, e As System.EventArgs)
        ' The popup gets the link's visible text, which is the type's display name, not its id.
        s_abrirPop(CType(sender, LinkButton).Text)
    End Sub
#End Region

#Region "Modales"
    ''' <summary>
    ''' Permite abrir y enviar los parametros al popup de documentos sugeridos, incluyendo el tipo de documento en el cual se ha hecho click
    ''' </summary>
    ''' <param name="p_str_tipoDocumento">Sugerido en el cual se ha hecho click</param>
    ''' <remarks></remarks>
    Private Sub s_abrirPop(p_str_tipoDocumento As String)
        Dim pagina As FormularioASPX

        ' The hosting page must be a FormularioASPX. On any other page, this assignment throws
        ' InvalidCastException at run time.
        pagina = Page

        pagina.popup.a_str_titulo = p_str_tipoDocumento
        pagina.popup.a_str_control = "doc/pop_documentosSugeridos.ascx"
        ' The popup parameter is positional and separated by "|": type name | client id | a single
        ' space | branch recursive code | family id | classification id. Example: "Pedido|15|
        ' |0102|7|0". Unselected searches send 0, and the branch field is empty when p_sucursal is
        ' Nothing.
        pagina.popup.a_str_parametro = p_str_tipoDocumento & "|" & bus_usuarios.ValorSeleccionado & "| |" & p_sucursal & "|" & bus_familia.ValorSeleccionado & "|" & bus_clasificacion.ValorSeleccionado 'se agrega la clasificacion
        pagina.popup.a_bol_mostrarSAMM = True
        pagina.popup.a_bol_visible = True
        ''Visible
        pagina.Visible = True
        pagina = Nothing
    End Sub
#End Region

    ''' <summary>
    ''' Crea busqueda avanzada de sucursal una vez se selecciona el terceor
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub bus_usuarios_seleccionar(sender As Object, e As EventArgs) Handles bus_usuarios.seleccionar
        'se verifica que la seleccion sea diferente de cero primero
        If bus_usuarios.ValorSeleccionado > 0 Then
            'filtro las sucursales que tiene el usuario
            bus_sucursal.a_str_filtros = "id_tercero =" & bus_usuarios.ValorSeleccionado
            ' The branch search is only narrowed to the chosen client's branches. When the
            ' selection is 0, the branch search is left as it was.
            bus_sucursal.s_enlazar()
        End If
    End Sub


    '******METODOS**FIN*************************
    '*********************************************
    '*********************************************
    '*********************************************



End Class
