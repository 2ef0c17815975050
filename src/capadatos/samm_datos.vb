Namespace Global.capadatos.samm_datos

    ''' <summary>
    ''' Base of the data classes: runs SQL on the database named in web.config (MariaDB in MSSQL
    ''' mode) and reads the views view_[tabla].
    ''' </summary>
    Public Class tablas

        Public Shared Function f_dtt_ejecutarcomando(ByVal p_str_sql As String, ByVal ParamArray p_obj_parametros() As Object) As DataTable
            ' The invariant locale fixes how the DataTable compares and sorts strings, whatever
            ' the request's culture.
            Dim dtt As New DataTable With {.Locale = Globalization.CultureInfo.InvariantCulture}
            Using cnn As New MySqlConnection(Configuration.ConfigurationManager.ConnectionStrings("samm").ConnectionString)
                cnn.Open()
                ' The mode belongs to the session and each call opens its own connection, so it is
                ' sent first on every call. It runs on the same command and connection before
                ' CommandText is replaced with the caller's statement.
                Using cmd As New MySqlCommand("SET SESSION sql_mode='MSSQL'", cnn)
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = p_str_sql
                    ' With no extra arguments the loop adds no parameters; the i-th argument
                    ' always becomes @p{i}.
                    For i As Integer = 0 To p_obj_parametros.Length - 1
                        cmd.Parameters.AddWithValue("@p" & i, p_obj_parametros(i))
                    Next
                    Using adp As New MySqlDataAdapter(cmd)
                        ' Fill runs the statement and creates the columns from the result; a
                        ' statement that matches nothing gives a table with columns and no rows.
                        adp.Fill(dtt)
                    End Using
                End Using
            End Using
            Return dtt
        End Function

        ''' <summary>
        ''' SELECT campos FROM view_tabla WHERE [id_empresa = empresa AND] (filtro) [ORDER BY orden];
        ''' a leading "top N" of the fields becomes LIMIT N.
        ''' </summary>
        Public Shared Function f_dtt_vista(ByVal p_str_tabla As String, ByVal p_str_filtro As String, ByVal p_str_orden As String, ByVal p_str_campos As String, ByVal p_str_empresa As String) As DataTable
            ' Trimming lets the "top" test work after leading spaces; str_limite stays empty
            ' unless that test matches.
            Dim str_campos As String = Trim(p_str_campos), str_limite As String = ""
            ' The pattern is anchored at the start and needs whitespace after the number, so "top
            ' 5 id" matches while "top5 id" does not and is sent as written.
            Dim mtc As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(str_campos, "^top\s+(\d+)\s+", Text.RegularExpressions.RegexOptions.IgnoreCase)
            If mtc.Success Then
                ' Example: "TOP 10 id, zona" gives str_limite " LIMIT 10", and cutting the 7
                ' matched characters leaves str_campos "id, zona".
                str_limite = " LIMIT " & mtc.Groups(1).Value
                str_campos = str_campos.Substring(mtc.Length)
            End If
            ' An empty field list selects every column of the view.
            Dim str_sql As String = "SELECT " & If(str_campos = "", "*", str_campos) & " FROM view_" & p_str_tabla & " WHERE "
            ' Only the company goes in as a parameter, as @p0. It is passed on the last line even
            ' when empty, and then no SQL refers to it.
            If p_str_empresa <> "" Then str_sql &= "id_empresa = @p0 AND "
            ' An empty filter becomes 1=1 so the WHERE stays valid; the parentheses keep an OR
            ' inside the filter from escaping the company condition.
            str_sql &= "(" & If(Trim(p_str_filtro) = "", "1=1", p_str_filtro) & ")"
            If p_str_orden <> "" Then str_sql &= " ORDER BY " & p_str_orden
            ' ORDER BY comes before the limit because LIMIT closes the statement. Example:
            ' ("gen_zona", "activo = 1", "zona", "top 3 id, zona", "2") sends "SELECT id, zona
            ' FROM view_gen_zona WHERE id_empresa = @p0 AND (activo = 1) ORDER BY zona LIMIT 3"
            ' with @p0 = "2".
            Return f_dtt_ejecutarcomando(str_sql & str_limite, p_str_empresa)
        End Function

        ''' <summary>Whether the table or view has the column (names compared without case).</summary>
        Public Shared Function f_bol_tieneColumna(ByVal p_str_tabla As String, ByVal p_str_columna As String) As Boolean
            ' DATABASE() limits the search to the schema of the connection's current database.
            ' Both names go in as parameters, and any matching row makes the result True.
            Return f_dtt_ejecutarcomando("SELECT 1 FROM information_schema.columns WHERE table_schema = DATABASE() AND LOWER(table_name) = LOWER(@p0) AND LOWER(column_name) = LOWER(@p1)", p_str_tabla, p_str_columna).Rows.Count > 0
        End Function

        ''' <summary>
        ''' Loads the row of view_tabla with this id into the public a_tipo_columna members; a
        ''' missing row leaves them empty.
        ''' </summary>
        Protected Sub s_cargar(ByVal p_str_tabla As String, ByVal p_int_id As Integer)
            ' The view name is built from the argument and the id is bound as @p0.
            Dim dtt As DataTable = f_dtt_ejecutarcomando("SELECT * FROM view_" & p_str_tabla & " WHERE id = @p0", p_int_id)
            ' With no row the method returns before touching any field, so each keeps its declared
            ' initial value ("" for the strings, 0 or False otherwise).
            If dtt.Rows.Count = 0 Then Return
            ' GetFields without flags returns the public fields of the runtime type, inherited
            ' ones included, so the a_ members of each subclass are the targets.
            For Each fld As Reflection.FieldInfo In Me.GetType.GetFields()
                ' The column is the part of the name after the first underscore found from index
                ' 2, which skips the one in "a_" and drops the type tag: "a_str_familia_codigo"
                ' gives "familia_codigo", "a_int_id_cargo" gives "id_cargo", "a_int_id" gives
                ' "id". A name with no underscore after index 2 maps to itself, because IndexOf
                ' returns -1.
                Dim str_columna As String = fld.Name.Substring(fld.Name.IndexOf("_", 2) + 1)
                ' Fields with no such column, or whose value is NULL, keep their current value.
                If dtt.Columns.Contains(str_columna) AndAlso Not IsDBNull(dtt.Rows(0)(str_columna)) Then
                    ' ChangeType converts the database value to the field's type, such as a
                    ' numeric column into Integer or Boolean. A value that cannot be converted
                    ' throws and stops the loading of the remaining fields.
                    fld.SetValue(Me, Convert.ChangeType(dtt.Rows(0)(str_columna), fld.FieldType))
                End If
            Next
        End Sub
    End Class

    ''' <summary>Dates written for SQL, unquoted digits.</summary>
    Public Class Fechas
        ''' <summary>
        ''' The invariant culture keeps the Gregorian calendar and ASCII digits whatever the thread
        ''' culture. The year, month, day order means these strings compare in the same order as the
        ''' dates.
        ''' </summary>
        Public Shared Function f_str_fechaBD(ByVal p_dat_fecha As Date) As String
            Return p_dat_fecha.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
        End Function
        ''' <summary>
        ''' HH is the 24-hour clock, so afternoon times stay in order and the 14 digits compare like
        ''' the date-time they come from.
        ''' </summary>
        Public Shared Function f_str_fechaBD_hora(ByVal p_dat_fecha As Date) As String
            Return p_dat_fecha.ToString("yyyyMMddHHmmss", Globalization.CultureInfo.InvariantCulture)
        End Function
    End Class

    Public Class gen_familia
        Inherits tablas
        ''' <summary>
        ''' Filled by s_cargar from the column familia_codigo of view_gen_familia, the view the
        ''' constructor names.
        ''' </summary>
        Public a_str_familia_codigo As String = ""
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_usuario As Integer)
            s_cargar("gen_familia", p_int_id)
        End Sub
        ''' <summary>
        ''' Passes straight through to f_dtt_vista with view_gen_familia; the other plural f_dtt
        ''' functions below follow the same pattern with their own view.
        ''' </summary>
        Public Shared Function f_dttgen_familias(ByVal p_str_filtro As String, ByVal p_str_orden As String, ByVal p_str_campos As String, ByVal p_str_empresa As String) As DataTable
            Return f_dtt_vista("gen_familia", p_str_filtro, p_str_orden, p_str_campos, p_str_empresa)
        End Function
    End Class

    Public Class ter_sucursal
        Inherits tablas
        ''' <summary>
        ''' Filled from the columns codigorecursiva and sucursal of view_ter_sucursal.
        ''' </summary>
        Public a_str_codigorecursiva As String = ""
        Public a_str_sucursal As String = ""
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_usuario As Integer)
            s_cargar("ter_sucursal", p_int_id)
        End Sub
    End Class

    Public Class ter_tercero
        Inherits tablas
        Public a_int_id As Integer
        Public a_str_tercero As String = ""
        ''' <summary>
        ''' Maps to tercero_nombreCorto: only the underscore after the type tag is cut and later
        ''' ones stay.
        ''' </summary>
        Public a_str_tercero_nombreCorto As String = ""
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_usuario As Integer)
            s_cargar("ter_tercero", p_int_id)
        End Sub
    End Class

    Public Class doc_tipoDocumento
        Inherits tablas
        Public Shared Function f_dttdoc_tipoDocumentos(ByVal p_str_filtro As String, ByVal p_str_orden As String, ByVal p_str_campos As String, ByVal p_str_empresa As String) As DataTable
            Return f_dtt_vista("doc_tipoDocumento", p_str_filtro, p_str_orden, p_str_campos, p_str_empresa)
        End Function
    End Class

    Public Class seg_usuario
        Inherits tablas
        ''' <summary>
        ''' These fields map to id, id_cargo, id_grupo, id_perfil and id_empresa; all stay 0 when
        ''' the user row is missing.
        ''' </summary>
        Public a_int_id As Integer
        Public a_int_id_cargo As Integer
        Public a_int_id_grupo As Integer
        Public a_int_id_perfil As Integer
        Public a_int_id_empresa As Integer
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_usuario As Integer)
            s_cargar("seg_usuario", p_int_id)
        End Sub
    End Class

    Public Class seg_cargo
        Inherits tablas
        ''' <summary>
        ''' Filled by converting the view's esTecnico and esCoordinador values to Boolean; each
        ''' stays False when the row or value is missing.
        ''' </summary>
        Public a_bol_esTecnico As Boolean
        Public a_bol_esCoordinador As Boolean
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_usuario As Integer)
            s_cargar("seg_cargo", p_int_id)
        End Sub
    End Class

    Public Class ort_programacion
        Inherits tablas
        ''' <summary>
        ''' Maps to desde_fh. It stays at Date's default value, which equals Nothing, when the row
        ''' is missing or the column is NULL.
        ''' </summary>
        Public a_dat_desde_fh As Date
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_usuario As Integer)
            s_cargar("ort_programacion", p_int_id)
        End Sub
        Public Shared Function f_dttort_programaciones(ByVal p_str_filtro As String, ByVal p_str_orden As String, ByVal p_str_campos As String, ByVal p_str_empresa As String) As DataTable
            Return f_dtt_vista("ort_programacion", p_str_filtro, p_str_orden, p_str_campos, p_str_empresa)
        End Function
    End Class

    Public Class doc_documento_ot
        Inherits tablas
        Public a_str_prefijo As String = ""
        Public a_int_documento_numero As Integer
        Public a_int_id_tercero_cliente As Integer
        Public a_int_id_sucursal As Integer
        ''' <summary>
        ''' These fields map to prefijo, documento_numero, id_tercero_cliente, id_sucursal and
        ''' id_equipo of view_doc_documento_ot.
        ''' </summary>
        Public a_int_id_equipo As Integer
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_usuario As Integer)
            s_cargar("doc_documento_ot", p_int_id)
        End Sub
    End Class

    Public Class equ_equipo
        Inherits tablas
        Public a_str_equipo As String = ""
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_usuario As Integer)
            s_cargar("equ_equipo", p_int_id)
        End Sub
    End Class

    Public Class cnt_visitaFija
        Inherits tablas
        Public Shared Function f_dttcnt_visitaFijas(ByVal p_str_filtro As String, ByVal p_str_orden As String, ByVal p_str_campos As String, ByVal p_str_empresa As String) As DataTable
            Return f_dtt_vista("cnt_visitaFija", p_str_filtro, p_str_orden, p_str_campos, p_str_empresa)
        End Function
    End Class

    Public Class gen_zona
        Inherits tablas
        Public a_int_id As Integer
        Public a_str_zona As String = ""
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_usuario As Integer)
            s_cargar("gen_zona", p_int_id)
        End Sub
    End Class

    Public Class gui_bloqueHome
        Inherits tablas
        Public Shared Function f_dttgui_bloqueHomes(ByVal p_str_filtro As String, ByVal p_str_orden As String, ByVal p_str_campos As String, ByVal p_str_empresa As String) As DataTable
            Return f_dtt_vista("gui_bloqueHome", p_str_filtro, p_str_orden, p_str_campos, p_str_empresa)
        End Function
    End Class

    Public Class gui_detalleBloqueHome
        Inherits tablas
        Public Shared Function f_dttgui_detalleBloqueHomes(ByVal p_str_filtro As String, ByVal p_str_orden As String, ByVal p_str_campos As String, ByVal p_str_empresa As String) As DataTable
            Return f_dtt_vista("gui_detalleBloqueHome", p_str_filtro, p_str_orden, p_str_campos, p_str_empresa)
        End Function
    End Class

    Public Class doc_documentoComentario
        Inherits tablas
        ''' <summary>
        ''' One row with the count and the lowest comment id of each time window of the active
        ''' reminders of the documents the filter selects: overdue (hoy, semana, anteriores) or
        ''' upcoming (hoy, semana, posteriores), and the total.
        ''' </summary>
        Public Shared Function f_dtt_recordatorios(ByVal p_bol_vencidos As Boolean, ByVal p_str_filtro As String) As DataTable
            ' Each row holds one window: its alias in column 0 and its condition in column 1.
            Dim arr_ventanas(,) As String
            ' Overdue windows: hoy runs from midnight today to now, semana covers the seven days
            ' before today, and anteriores holds anything earlier. They do not overlap, and
            ' together they cover every time before NOW(), which is the side the WHERE keeps.
            If p_bol_vencidos Then
                arr_ventanas = {{"hoy", "recordatorio_fh >= CURDATE() AND recordatorio_fh < NOW()"},
                                {"semana", "recordatorio_fh >= CURDATE() - INTERVAL 7 DAY AND recordatorio_fh < CURDATE()"},
                                {"anteriores", "recordatorio_fh < CURDATE() - INTERVAL 7 DAY"}}
            Else
                ' Upcoming windows mirror them: hoy runs from now to midnight, semana covers the
                ' next seven days from tomorrow, and posteriores starts eight days on. Together
                ' they cover every time from NOW() onward.
                arr_ventanas = {{"hoy", "recordatorio_fh >= NOW() AND recordatorio_fh < CURDATE() + INTERVAL 1 DAY"},
                                {"semana", "recordatorio_fh >= CURDATE() + INTERVAL 1 DAY AND recordatorio_fh < CURDATE() + INTERVAL 8 DAY"},
                                {"posteriores", "recordatorio_fh >= CURDATE() + INTERVAL 8 DAY"}}
            End If
            Dim str_sql As String = "SELECT "
            ' Each window adds a count and its lowest id. SUM over a CASE with no ELSE is NULL
            ' when nothing matches, so COALESCE turns it into 0, while the MIN stays NULL. For
            ' overdue reminders the columns are hoy, minhoy, semana, minsemana, anteriores,
            ' minanteriores, then total.
            For i As Integer = 0 To 2
                str_sql &= "COALESCE(SUM(CASE WHEN " & arr_ventanas(i, 1) & " THEN 1 END), 0) AS " & arr_ventanas(i, 0) & ", "
                str_sql &= "MIN(CASE WHEN " & arr_ventanas(i, 1) & " THEN id END) AS min" & arr_ventanas(i, 0) & ", "
            Next
            ' An aggregate without GROUP BY returns one row even when nothing matches, with zeros
            ' and NULLs. Because the windows split the selected side, total equals the sum of the
            ' three counts. The filter goes in as SQL text inside parentheses, and no parameters
            ' are bound.
            Return f_dtt_ejecutarcomando(str_sql & "COUNT(*) AS total FROM doc_documentoComentario WHERE active = 1 AND recordatorio_fh IS NOT NULL AND " &
                                         If(p_bol_vencidos, "recordatorio_fh < NOW()", "recordatorio_fh >= NOW()") & " AND (" & p_str_filtro & ")")
        End Function
    End Class

    Public Class cat_atributo
        Inherits tablas
        Public Shared Function f_dttcat_atributos(ByVal p_str_filtro As String, ByVal p_str_orden As String, ByVal p_str_campos As String, ByVal p_str_empresa As String) As DataTable
            Return f_dtt_vista("cat_atributo", p_str_filtro, p_str_orden, p_str_campos, p_str_empresa)
        End Function
    End Class

    Public Class doc_documentoAtributo
        Inherits tablas
        Public Shared Function f_dttdoc_documentoAtributos(ByVal p_str_filtro As String, ByVal p_str_orden As String, ByVal p_str_campos As String, ByVal p_str_empresa As String) As DataTable
            Return f_dtt_vista("doc_documentoAtributo", p_str_filtro, p_str_orden, p_str_campos, p_str_empresa)
        End Function
    End Class

    Public Class seg_perfil_subtipoDocumento
        Inherits tablas
        Public Shared Function f_dttseg_perfil_subtipoDocumentos(ByVal p_str_filtro As String, ByVal p_str_orden As String, ByVal p_str_campos As String, ByVal p_str_empresa As String) As DataTable
            Return f_dtt_vista("seg_perfil_subtipoDocumento", p_str_filtro, p_str_orden, p_str_campos, p_str_empresa)
        End Function
    End Class

    Public Class doc_subtipoDocumento
        Inherits tablas
        Public Shared Function f_dttdoc_subtipoDocumentos(ByVal p_str_filtro As String, ByVal p_str_orden As String, ByVal p_str_campos As String, ByVal p_str_empresa As String) As DataTable
            Return f_dtt_vista("doc_subtipoDocumento", p_str_filtro, p_str_orden, p_str_campos, p_str_empresa)
        End Function
    End Class

    Public Class seg_perfil_bloqueHome
        Inherits tablas
        Public Shared Function f_dttseg_perfil_bloqueHomes(ByVal p_str_filtro As String, ByVal p_str_orden As String, ByVal p_str_campos As String, ByVal p_str_empresa As String) As DataTable
            Return f_dtt_vista("seg_perfil_bloqueHome", p_str_filtro, p_str_orden, p_str_campos, p_str_empresa)
        End Function
    End Class
End Namespace
