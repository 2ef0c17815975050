''' <summary>
''' Popup content of the suggested documents block: the pending items of one document type under
''' the block's filters. Parameter: type name|client id| |branch code|family id|classification id
''' (0 or empty when not filtered).
''' </summary>
Public Class controles_pop_documentosSugeridos
    Inherits Componente
    Protected WithEvents grd_pendientes As GridView

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' The parameter needs at least six parts; part 2 is not read.
        Dim arr_partes() As String = p_str.Split("|"c)
        Dim int_familia As Integer = CInt(Val(arr_partes(4)))
        ' The family id becomes its code so the query can match every family whose code starts
        ' with it: code "01" also takes "0103". With no family the code is "", and the family
        ' condition is off.
        Dim str_familia As String = If(int_familia > 0, New capadatos.samm_datos.gen_familia(int_familia, samm_web.web.f_int_usuarioActual).a_str_familia_codigo, "")
        ' The headers come from the resource files each time the parameter is set.
        grd_pendientes.Columns(0).HeaderText = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_documento")
        grd_pendientes.Columns(1).HeaderText = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero")
        grd_pendientes.Columns(2).HeaderText = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_pendienteDocumento_pendienteDocumento")
        grd_pendientes.Columns(3).HeaderText = samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "ter_tercero_clasificacion")
        ' The same conditions as the block's count (controles_sugeridos.f_dtt_buscar).
        grd_pendientes.DataSource = capadatos.samm_datos.tablas.f_dtt_ejecutarcomando(
            "SELECT CONCAT(d.prefijo, ' ', d.documento_numero) AS documento, t.tercero, p.pendienteDocumento, tp.tipoPendiente " &
            "FROM doc_pendienteDocumento p INNER JOIN doc_tipoDocumento td ON td.id = p.id_tipoDocumento " &
            "LEFT JOIN doc_documento d ON d.id = p.id_documento LEFT JOIN ter_tercero t ON t.id = d.id_tercero_cliente " &
            "LEFT JOIN doc_tipoPendiente tp ON tp.id = p.id_tipoPendiente " &
            "WHERE p.active = 1 AND p.olvidar = 0 AND td.id_empresa = @p0 AND td.tipoDocumento = @p1 " &
            "AND (@p2 = 0 OR d.id_tercero_cliente = @p2) " &
            "AND (@p3 = '' OR p.id_documento IN (SELECT id FROM v_documentoSucursal WHERE codigoRecursiva LIKE CONCAT(@p3, '%'))) " &
            "AND (@p4 = 0 OR p.id_catalogo IN (SELECT id FROM gen_familia WHERE familia_codigo LIKE CONCAT(@p5, '%'))) " &
            "AND (@p6 = 0 OR p.id_tipoPendiente = @p6) ORDER BY d.documento_numero, p.id",
            samm_web.web.f_str_empresaActual, arr_partes(0), CInt(Val(arr_partes(1))), arr_partes(3), int_familia, str_familia, CInt(Val(arr_partes(5))))
        ' The arguments fill @p0 company, @p1 document type name, @p2 client, @p3 branch code, @p4
        ' family id, @p5 family code and @p6 classification. Each "= 0" or "= ''" test turns its
        ' condition off for an unset value, and DataBind then renders the rows.
        grd_pendientes.DataBind()
    End Sub
End Class
