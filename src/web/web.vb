Namespace Global.samm_web

    ''' <summary>The session's user, company and profile, the texts and the user's preferences.</summary>
    Public Module web

        Public Function f_int_usuarioActual() As Integer
            Return CInt(If(HttpContext.Current.Session("usuario"), 0))
        End Function

        Private Function f_usu_actual() As capadatos.samm_datos.seg_usuario
            If HttpContext.Current.Items("usuario") Is Nothing Then
                HttpContext.Current.Items("usuario") = New capadatos.samm_datos.seg_usuario(f_int_usuarioActual, f_int_usuarioActual)
            End If
            Return HttpContext.Current.Items("usuario")
        End Function

        ''' <summary>The id of the user's profile.</summary>
        Public Function f_str_rolActual() As String
            Return f_usu_actual.a_int_id_perfil.ToString
        End Function

        Public Function f_str_empresaUsuario() As String
            Return f_usu_actual.a_int_id_empresa.ToString
        End Function

        ''' <summary>The user's company; "" for a table that is not kept per company.</summary>
        Public Function f_str_empresaActual(Optional ByVal p_str_tabla As String = "") As String
            If p_str_tabla <> "" AndAlso Not capadatos.samm_datos.tablas.f_bol_tieneColumna(p_str_tabla, "id_empresa") Then Return ""
            Return f_str_empresaUsuario()
        End Function

        ''' <summary>The site's root address, without the final "/".</summary>
        Public Function f_str_sitioWeb() As String
            Dim req As HttpRequest = HttpContext.Current.Request
            Return req.Url.GetLeftPart(UriPartial.Authority) & req.ApplicationPath.TrimEnd("/"c)
        End Function

        ''' <summary>The "licencia" setting, "" when there is none.</summary>
        Public Function f_str_licencia(ByVal p_bol_actual As Boolean) As String
            Return If(Configuration.ConfigurationManager.AppSettings("licencia"), "")
        End Function

        Private ReadOnly m_dic_recursos As New Dictionary(Of String, Resources.ResourceManager)

        ''' <summary>A text of the resource file Recursos/[archivo].resx; the key when it has none.</summary>
        Public Function f_str_textoDesdeArchivoRecurso(ByVal p_str_archivo As String, ByVal p_str_clave As String) As String
            Return If(f_str_buscarTexto(p_str_archivo, p_str_clave), p_str_clave)
        End Function

        Private Function f_str_buscarTexto(ByVal p_str_archivo As String, ByVal p_str_clave As String) As String
            SyncLock m_dic_recursos
                If Not m_dic_recursos.ContainsKey(p_str_archivo) Then
                    m_dic_recursos(p_str_archivo) = New Resources.ResourceManager("samm_componentes." & p_str_archivo, GetType(web).Assembly) With {.IgnoreCase = True}
                End If
            End SyncLock
            Return m_dic_recursos(p_str_archivo).GetString(p_str_clave)
        End Function

        ''' <summary>The res_metadata text of tabla_campo; Nothing when missing and p_bol_nulo is set, else the field.</summary>
        Public Function f_str_textoRecurso(ByVal p_str_campo As String, ByVal p_str_tabla As String, ByVal p_bol_nulo As Boolean) As String
            Dim str_texto As String = f_str_buscarTexto("res_metadata", p_str_tabla & "_" & p_str_campo)
            Return If(str_texto, If(p_bol_nulo, Nothing, p_str_campo))
        End Function

        ''' <summary>A preference of the user, "" when not stored; cached in Session("preferencias").</summary>
        Public Function f_str_leerPreferencia(ByVal p_str_nombre As String) As String
            Dim dic As Dictionary(Of String, String) = HttpContext.Current.Session("preferencias")
            If dic Is Nothing Then
                dic = capadatos.samm_datos.tablas.f_dtt_ejecutarcomando("SELECT preferencia, valor FROM seg_preferencia WHERE id_usuario = @p0", f_int_usuarioActual).
                    Rows.Cast(Of DataRow).ToDictionary(Function(r) r("preferencia").ToString, Function(r) r("valor").ToString)
                HttpContext.Current.Session("preferencias") = dic
            End If
            Return If(dic.ContainsKey(p_str_nombre), dic(p_str_nombre), "")
        End Function

        Public Sub s_guardarPreferencia(ByVal p_str_nombre As String, ByVal p_str_valor As String)
            capadatos.samm_datos.tablas.f_dtt_ejecutarcomando("REPLACE INTO seg_preferencia (id_usuario, preferencia, valor) VALUES (@p0, @p1, @p2)", f_int_usuarioActual, p_str_nombre, If(p_str_valor, ""))
        End Sub

        Public Sub s_eliminarPreferencias()
            capadatos.samm_datos.tablas.f_dtt_ejecutarcomando("DELETE FROM seg_preferencia WHERE id_usuario = @p0", f_int_usuarioActual)
            HttpContext.Current.Session("preferencias") = Nothing
        End Sub
    End Module

    ''' <summary>
    ''' The base page: it owns the popup. Sign-in is not rebuilt here: a stand-in takes the user id
    ''' from the query string (?usuario=N) into the session.
    ''' </summary>
    Public Class FormularioASPX
        Inherits Page

        Public ReadOnly Property popup As New samm_controles.controles_popup With {.ID = "popup"}

        ''' <summary>The user before any control's Init reads it.</summary>
        Protected Overrides Sub OnPreInit(ByVal e As EventArgs)
            If Request.QueryString("usuario") <> "" Then
                Session("usuario") = CInt(Request.QueryString("usuario"))
                Session("preferencias") = Nothing
            End If
            MyBase.OnPreInit(e)
        End Sub

        Protected Overrides Sub OnInit(ByVal e As EventArgs)
            MyBase.OnInit(e)
            Form.Controls.Add(popup)
        End Sub

        ''' <summary>Runs the action the popup's confirmation accepted.</summary>
        Public Overridable Sub s_accionPopup(ByVal p_str_accion As String)
            If p_str_accion = "eliminarPreferencias" Then
                s_eliminarPreferencias()
                Response.Redirect(Request.RawUrl)
            End If
        End Sub
    End Class
End Namespace
