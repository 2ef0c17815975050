Namespace Global.samm_logica

    ''' <summary>Names under which the user's preferences are stored.</summary>
    Public Enum enu_preferencias
        ''' <summary>
        ''' Members have no explicit values, so they number from 0 in this order; adding one in the
        ''' middle shifts the numbers of all that follow, which matters wherever the number rather
        ''' than the name is kept.
        ''' </summary>
        bus_autofoco
        bus_campos
        bus_columnaGrilla
        bus_crearReporte
        bus_edicion
        bus_estado
        bus_filaGrilla
        doc_campoItemDoc
        doc_docId
        doc_docIdAlquiler
        doc_docIdCotizacion
        doc_docIdEntrada
        doc_docIdOc
        doc_docIdRequ
        doc_docIdSalida
        doc_docIdSol
        doc_docIdtraslado
        doc_tipoDocumento
        doc_urlReporte
        doc_vercerrados
        gen_estilografico
        gen_urlpaginainicio
        home_CampoTrecnico
        home_numeroRegistroTecnico
        home_tipoprogramacion
        ort_consultaVisita
        ort_descargarpdf
        ort_docIdOt
    End Enum

    ''' <summary>Ids of doc_tipoDocumento.</summary>
    Public Enum enu_tipoDocumento
        ''' <summary>
        ''' Each value must equal the id of its doc_tipoDocumento row, so no member may be
        ''' renumbered; because the values are explicit, reordering the members changes nothing.
        ''' </summary>
        Mantenimientos = 1
        Peticiones = 2
        Ordenes_compra = 3
        Requisiciones = 4
        Entradas = 5
        Salidas_x_protocolo = 6
        Traslados = 7
        Presupuestos = 8
        Alquiler = 9
    End Enum

    ''' <summary>gui_detalleBloqueHome.tipoBloqueHome.</summary>
    Public Enum enu_bloqueHomeTipo
        TabBusqueda = 1
        TabData = 2
    End Enum

    ''' <summary>
    ''' gui_detalleBloqueHome.tipoCampo: 1 text, 2 number, 3 list, 4 yes/no, 5 date (the rows of
    ''' the reminders' criteria), or an attribute.
    ''' </summary>
    Public Enum enu_tipoCampo
        ''' <summary>
        ''' Only the attribute kind is named; a tipoCampo of 1 to 5 has no member and must be
        ''' compared as a plain number.
        ''' </summary>
        Atributo = 6
    End Enum

    ''' <summary>cat_atributo.id_tipoAtributo.</summary>
    Public Enum enu_tipoAtributo
        Texto = 1
        Numero = 2
        Fecha = 3
        Opcion = 4
        OpcionAdicional = 5
        SelectorContactos = 6
        TextoPredecible = 7
    End Enum

    ''' <summary>
    ''' Through ToString, Otros_Gastos and Nuevo_Reporte give their names with underscores, not
    ''' spaced text.
    ''' </summary>
    Public Enum enu_tabsReporte
        Repuestos = 1
        Labor = 2
        Otros_Gastos = 3
        Compras = 4
        Cantidades = 5
        Nuevo_Reporte = 6
    End Enum

    Public Enum enu_ordenamiento
        cro_horometro
        cro_diaentrada
        cro_cliente
    End Enum

    Public Enum enu_campoTecnico
        Taxi
        t_str_centroCosto
        t_str_rutas
    End Enum

    Public Class Documento
        ''' <summary>
        ''' Posts a support request to the service of the "urlSoporte" setting (its first entry)
        ''' and returns its JSON reply; "" when there is no setting or the service can't be reached.
        ''' </summary>
        Public Shared Function f_str_CrearSolicitudAyuda(ByVal p_str_descripcion As String, ByVal p_int_usuario As Integer, ByVal p_str_empresa As String, ByVal p_str_licencia As String) As String
            ' AppSettings gives Nothing for an absent key, so this test covers both an absent
            ' setting and an empty one.
            Dim str_url As String = Configuration.ConfigurationManager.AppSettings("urlSoporte")
            If String.IsNullOrEmpty(str_url) Then Return ""
            Try
                Using wcl As New Net.WebClient With {.Encoding = Text.Encoding.UTF8}
                    Return Text.Encoding.UTF8.GetString(wcl.UploadValues(str_url.Split(";")(0) & "/solicitud", New Specialized.NameValueCollection From {
                        {"descripcion", p_str_descripcion}, {"usuario", p_int_usuario}, {"empresa", p_str_empresa}, {"licencia", p_str_licencia}}))
                End Using
            Catch ex As Net.WebException
                ' Only WebException is caught: a refused connection, a timeout or an error status
                ' such as 500 gives "", while any other exception reaches the caller.
                Return ""
            End Try
        End Function
    End Class

    Public Class Miscelanea
        ''' <summary>The values of a column joined by the separator; "" for no table.</summary>
        Public Shared Function f_str_campoToComas(ByVal p_dtt As DataTable, ByVal p_str_campo As String, ByVal p_str_separador As String) As String
            ' A table with no rows also gives "", since joining nothing is empty; rows holding 3
            ' and 5 joined with "," give "3,5".
            If p_dtt Is Nothing Then Return ""
            Return String.Join(p_str_separador, p_dtt.Rows.Cast(Of DataRow).Select(Function(r) r(p_str_campo).ToString))
        End Function
        Public Shared Function EsNumero(ByVal p_str As String) As Boolean
            ' VB's IsNumeric follows the current culture's number format and gives False for
            ' Nothing or "".
            Return IsNumeric(p_str)
        End Function
    End Class

    Public Class Aplicacion
        Public Shared Function f_str_version() As String
            Return GetType(Aplicacion).Assembly.GetName.Version.ToString
        End Function
        ''' <summary>The table whose name is a prefix, "_" and the column: "tercero" gives ter_tercero.</summary>
        Public Shared Function f_str_nombreTabla(ByVal p_str_columna As String) As String
            ' In MySQL's LIKE, "\_" is a literal underscore, so the name must end in "_" plus the
            ' column, in any case, within the current schema; the column is passed as a parameter,
            ' not pasted into the SQL.
            Dim dtt As DataTable = capadatos.samm_datos.tablas.f_dtt_ejecutarcomando("SELECT table_name FROM information_schema.tables WHERE table_schema = DATABASE() AND table_type = 'BASE TABLE' AND LOWER(table_name) LIKE CONCAT('%\_', LOWER(@p0))", p_str_columna)
            ' No match gives ""; when several tables end that way, the first row returned is
            ' taken, in no order the query sets.
            Return If(dtt.Rows.Count > 0, dtt.Rows(0)(0).ToString, "")
        End Function
        ''' <summary>The column of view_tabla that holds a field: tabla_campo when the view has it, else the field.</summary>
        Public Shared Function f_str_nombreColumnaVista(ByVal p_str_campo As String, ByVal p_str_tabla As String) As String
            ' Field "nombre" with table "ter_tercero" looks for the column ter_tercero_nombre in
            ' view_ter_tercero and returns it when present, else "nombre".
            Return If(capadatos.samm_datos.tablas.f_bol_tieneColumna("view_" & p_str_tabla, p_str_tabla & "_" & p_str_campo), p_str_tabla & "_" & p_str_campo, p_str_campo)
        End Function
        Public Shared Function f_dtt_datosXtabla(ByVal p_str_tabla As String, ByVal p_str_filtro As String, ByVal p_str_campos As String, ByVal p_str_empresa As String) As DataTable
            Return capadatos.samm_datos.tablas.f_dtt_vista(p_str_tabla, p_str_filtro, "", p_str_campos, p_str_empresa)
        End Function
    End Class

    ''' <summary>Permissions of a profile (seg_permiso: table and action).</summary>
    Public Class Seguridad
        ''' <summary>
        ''' The table starts empty, so every check gives False until s_setPermisos runs.
        ''' </summary>
        Private m_dtt_permisos As New DataTable
        Public Sub s_setPermisos(ByVal p_str_perfil As String)
            ' The whole table is replaced, so an instance holds one profile's permissions at a
            ' time.
            m_dtt_permisos = capadatos.samm_datos.tablas.f_dtt_ejecutarcomando("SELECT tabla, accion FROM seg_permiso WHERE id_perfil = @p0", p_str_perfil)
        End Sub
        Public Function f_bln_tienePermiso(ByVal p_str_tabla As String, ByVal p_str_accion As String) As Boolean
            ' Both table and action are compared without regard to case, scanning every row on
            ' each call.
            Return m_dtt_permisos.Rows.Cast(Of DataRow).Any(Function(r) String.Equals(r("tabla"), p_str_tabla, StringComparison.OrdinalIgnoreCase) AndAlso String.Equals(r("accion"), p_str_accion, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class
End Namespace
