''' <summary>Base of the blocks and popup contents: the record they show and their parameter.</summary>
Public Class Componente
    Inherits UserControl

    Public Property a_int_idRegistro As Integer
        Get
            ' Kept in ViewState so it survives postbacks; it reads 0 until set.
            Return CInt(If(ViewState("a_int_idRegistro"), 0))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistro") = value
        End Set
    End Property

    ''' <summary>The text the popup handed in.</summary>
    Public Property a_str_parametro As String
        Get
            ' Reads Nothing until set, and is also kept across postbacks.
            Return ViewState("a_str_parametro")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_parametro") = value
        End Set
    End Property

    ''' <summary>
    ''' The base only stores the id, for overrides to build on.
    ''' </summary>
    Public Overridable Sub s_enlazar(ByVal p_id As Integer)
        a_int_idRegistro = p_id
    End Sub

    ''' <summary>
    ''' controles_popup calls this once when it loads new content. The popups shown here call this
    ''' base first, so the text is stored before they read it.
    ''' </summary>
    Public Overridable Sub s_establecerParametro(ByVal p_str As String)
        a_str_parametro = p_str
    End Sub
End Class

Public Module s_funciones
    ''' <summary>
    ''' Escapes the values of a link's query string ("f=20261214 00:00:00" has a space); with
    ''' p_bol_absoluta the leading "~/" becomes the site's address.
    ''' </summary>
    Public Function f_str_limpiarUrl(ByVal p_str_url As String, Optional ByVal p_bol_absoluta As Boolean = True) As String
        ' Only the first "?" splits the string, so a "?" inside the query stays in its part.
        Dim arr_partes() As String = p_str_url.Split(New Char() {"?"c}, 2)
        Dim str_url As String = arr_partes(0)
        ' Substring(1) keeps the slash: "~/doc/x.aspx" becomes the site address followed by
        ' "/doc/x.aspx".
        If p_bol_absoluta AndAlso str_url.StartsWith("~/") Then str_url = samm_web.web.f_str_sitioWeb() & str_url.Substring(1)
        If arr_partes.Length = 1 Then Return str_url
        ' Each pair splits at its first "=", and each side is unescaped before escaping. So "b c"
        ' and "b%20c" both come out as "b%20c", and an already escaped value is not escaped twice.
        Return str_url & "?" & String.Join("&", arr_partes(1).Split("&"c).Select(
            Function(p) String.Join("=", p.Split(New Char() {"="c}, 2).Select(Function(v) Uri.EscapeDataString(Uri.UnescapeDataString(v))))))
    End Function
End Module

Namespace Resources
    Public Class res_controles
        Public Shared ReadOnly Property eliminar As String
            Get
                ' The text is read through f_str_textoDesdeArchivoRecurso on each access, and the
                ' same holds for the property below.
                Return samm_web.web.f_str_textoDesdeArchivoRecurso("res_controles", "eliminar")
            End Get
        End Property
    End Class
    Public Class res_mensajes
        Public Shared ReadOnly Property confirmarCambio As String
            Get
                Return samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarCambio")
            End Get
        End Property
    End Class
End Namespace
