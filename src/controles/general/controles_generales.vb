Namespace Global.samm_controles

    ''' <summary>
    ''' A lookup list over view_[a_str_tabla]: the id and the field a_str_campo (by default the
    ''' table name after its prefix), filtered by a_str_filtros and a_str_filtroTemporal. A table
    ''' given in the markup is bound on the first request.
    ''' </summary>
    Public Class controles_busquedaAvanzada
        Inherits UserControl
        Protected WithEvents drp_valor As DropDownList
        ''' <summary>
        ''' Raised when the user changes the selection. The list posts back on change only while a
        ''' handler is attached, as set in OnPreRender.
        ''' </summary>
        Public Event seleccionar(ByVal sender As Object, ByVal e As EventArgs)

        Public Property a_str_tabla As String
            Get
                Return ViewState("a_str_tabla")
            End Get
            Set(ByVal value As String)
                ViewState("a_str_tabla") = value
            End Set
        End Property
        Public Property a_str_campo As String
            Get
                ' Without a set value the field is the table name after its first underscore:
                ' "gen_zona" gives "zona" and "doc_tipoDocumento" gives "tipoDocumento".
                Return If(ViewState("a_str_campo"), a_str_tabla.Substring(a_str_tabla.IndexOf("_") + 1))
            End Get
            Set(ByVal value As String)
                ViewState("a_str_campo") = value
            End Set
        End Property
        Public Property a_str_filtros As String
            Get
                Return ViewState("a_str_filtros")
            End Get
            Set(ByVal value As String)
                ViewState("a_str_filtros") = value
            End Set
        End Property
        Public Property a_str_filtroTemporal As String
            Get
                Return ViewState("a_str_filtroTemporal")
            End Get
            Set(ByVal value As String)
                ViewState("a_str_filtroTemporal") = value
            End Set
        End Property
        ''' <summary>For tree tables: the whole tree in the order of its codigoRecursiva, indented by level.</summary>
        Public Property a_bol_recursivoTodoelArbol As Boolean
            Get
                Return CBool(If(ViewState("a_bol_recursivoTodoelArbol"), False))
            End Get
            Set(ByVal value As Boolean)
                ViewState("a_bol_recursivoTodoelArbol") = value
            End Set
        End Property

        ''' <summary>The picked id, 0 when none.</summary>
        Public Property ValorSeleccionado As Integer
            Get
                ' The blank item gives 0, and so does an empty list, since Val of "" is 0.
                Return CInt(Val(drp_valor.SelectedValue))
            End Get
            Set(ByVal value As Integer)
                ' Only an id present in the list is selected; any other value keeps the current
                ' selection.
                If drp_valor.Items.FindByValue(value) IsNot Nothing Then drp_valor.SelectedValue = value
            End Set
        End Property

        Public Sub s_enlazar()
            ' The selection is saved before the list is emptied so it can be restored at the end.
            Dim str_valor As String = drp_valor.SelectedValue
            ' Non-empty filters are each put in parentheses and joined with "and": "activo = 1"
            ' and "id_zona = 3" give "(activo = 1) and (id_zona = 3)". VB compares Nothing equal
            ' to "", so unset filters drop out, and with none the result is "", which f_dtt_vista
            ' turns into 1=1.
            Dim str_filtro As String = String.Join(" and ", {a_str_filtros, a_str_filtroTemporal}.Where(Function(f) f <> "").Select(Function(f) "(" & f & ")"))
            ' Tree lists sort by codigoRecursiva and also fetch it for the indent; other lists
            ' sort by the display text, aliased texto.
            Dim dtt As DataTable = capadatos.samm_datos.tablas.f_dtt_vista(a_str_tabla, str_filtro, If(a_bol_recursivoTodoelArbol, "codigoRecursiva", "texto"),
                "id, [" & a_str_campo & "] AS texto" & If(a_bol_recursivoTodoelArbol, ", codigoRecursiva", ""), samm_web.web.f_str_empresaActual(a_str_tabla))
            drp_valor.Items.Clear()
            ' The blank first item with value "0" stands for no choice, which matches
            ' ValorSeleccionado's 0.
            drp_valor.Items.Add(New ListItem("", "0"))
            For Each dtr As DataRow In dtt.Rows
                ' The indent is one non-breaking space for each character of codigoRecursiva
                ' beyond two, never below zero: "0103" gives 2 and "01" gives 0. Non-breaking
                ' spaces keep the browser from collapsing the indent.
                Dim str_sangria As String = If(a_bol_recursivoTodoelArbol, New String(ChrW(160), Math.Max(0, Len(dtr("codigoRecursiva").ToString) - 2)), "")
                drp_valor.Items.Add(New ListItem(str_sangria & dtr("texto").ToString, dtr("id").ToString))
            Next
            ' The earlier id is reselected if it is still in the new list; otherwise the blank
            ' first item stays selected.
            ValorSeleccionado = Val(str_valor)
        End Sub

        Protected Sub drp_valor_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles drp_valor.SelectedIndexChanged
            RaiseEvent seleccionar(Me, e)
        End Sub

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            ' The list is bound here only when it is empty and a table is set. Items kept in
            ' ViewState from an earlier request, or already bound by the holder through s_enlazar,
            ' are not loaded again.
            If drp_valor.Items.Count = 0 AndAlso a_str_tabla <> "" Then s_enlazar()
            ' seleccionarEvent is Nothing while no handler is attached.
            drp_valor.AutoPostBack = seleccionarEvent IsNot Nothing
            MyBase.OnPreRender(e)
        End Sub
    End Class

    ''' <summary>A date box: "fh" as the prefix asks for date and time, anything else a date.</summary>
    Public Class controles_general_fechaAvanzada
        Inherits UserControl
        Protected WithEvents txt_fecha As HtmlControls.HtmlInputText

        Public Property a_str_prefijo As String
            Get
                Return ViewState("a_str_prefijo")
            End Get
            Set(ByVal value As String)
                ViewState("a_str_prefijo") = value
            End Set
        End Property

        ''' <summary>Nothing when the box is empty.</summary>
        Public Property FechaSeleccionada As Date
            Get
                Dim dat As Date
                ' Both the date-only and the datetime-local formats are tried. On failure
                ' TryParseExact leaves dat at Date's default, which equals Nothing, so empty or
                ' unreadable text returns Nothing.
                Date.TryParseExact(txt_fecha.Value, {"yyyy-MM-dd", "yyyy-MM-ddTHH:mm"}, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dat)
                Return dat
            End Get
            Set(ByVal value As Date)
                ' Nothing clears the box. Any other value is written in the format of the input
                ' type that OnPreRender sets, so seconds are dropped.
                txt_fecha.Value = If(value = Nothing, "", value.ToString(If(a_str_prefijo = "fh", "yyyy-MM-ddTHH:mm", "yyyy-MM-dd"), Globalization.CultureInfo.InvariantCulture))
            End Set
        End Property

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            ' Set on every render so the browser's picker and the value format follow the current
            ' prefix.
            txt_fecha.Attributes("type") = If(a_str_prefijo = "fh", "datetime-local", "date")
            MyBase.OnPreRender(e)
        End Sub
    End Class

    ''' <summary>Tabs made of the LinkButtons the holder creates; a click raises Tab with its CommandEventArgs.</summary>
    Public Class controles_general_tabsPersonalizados
        Inherits UserControl
        Protected WithEvents plh_tabs As PlaceHolder
        Public Event Tab(ByVal sender As Object, ByVal e As EventArgs)

        Public Property a_str_tabActivo As String
            Get
                Return ViewState("a_str_tabActivo")
            End Get
            Set(ByVal value As String)
                ViewState("a_str_tabActivo") = value
            End Set
        End Property

        Public Sub s_crearControlTab(ByVal p_lnk As LinkButton)
            ' The handler passes on the sender and its CommandEventArgs, so the holder can read
            ' CommandName and CommandArgument. This control does not recreate added controls, so
            ' the holder must add its tabs again on each request for a click to reach Tab.
            AddHandler p_lnk.Command, Sub(sender As Object, e As CommandEventArgs) RaiseEvent Tab(sender, e)
            plh_tabs.Controls.Add(p_lnk)
        End Sub

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            For Each lnk As LinkButton In plh_tabs.Controls.OfType(Of LinkButton)()
                ' Each tab gets lnk_tab, and the one whose CommandArgument equals a_str_tabActivo
                ' also gets lnk_tabActivo.
                lnk.CssClass = "lnk_tab" & If(lnk.CommandArgument = a_str_tabActivo, " lnk_tabActivo", "")
            Next
            MyBase.OnPreRender(e)
        End Sub
    End Class

    ''' <summary>
    ''' The page's popup: it shows ~/controles/[a_str_control] with a_str_parametro, or, with no
    ''' control, the text after "|" of a_str_parametro with accept and cancel; accepting runs the
    ''' action before "|" on the page.
    ''' </summary>
    Public Class controles_popup
        Inherits Panel
        Implements INamingContainer
        ''' <summary>
        ''' Because of INamingContainer, the fixed IDs of these children are prefixed by the popup's
        ''' own ID, so several popups can share a page.
        ''' </summary>
        Private ReadOnly m_lbl_titulo As New Label With {.ID = "lbl_titulo", .CssClass = "popupTitulo"}
        Private ReadOnly m_plh_contenido As New PlaceHolder With {.ID = "plh_contenido"}
        Private ReadOnly m_lnk_cerrar As New LinkButton With {.ID = "lnk_cerrar", .Text = "X", .CausesValidation = False}
        Private ReadOnly m_pnl_confirmar As New Panel With {.ID = "pnl_confirmar"}
        Private ReadOnly m_lbl_mensaje As New Label With {.ID = "lbl_mensaje"}
        Private ReadOnly m_btn_aceptar As New Button With {.ID = "btn_aceptar", .CausesValidation = False}
        Private ReadOnly m_btn_cancelar As New Button With {.ID = "btn_cancelar", .CausesValidation = False}

        ''' <summary>
        ''' The children are built in the constructor so they exist before postback data and events
        ''' are processed. They render in order as close link, title, content and confirmation
        ''' panel.
        ''' </summary>
        Public Sub New()
            CssClass = "popup"
            m_pnl_confirmar.Controls.Add(m_lbl_mensaje)
            m_pnl_confirmar.Controls.Add(m_btn_aceptar)
            m_pnl_confirmar.Controls.Add(m_btn_cancelar)
            For Each ctl As Control In {m_lnk_cerrar, m_lbl_titulo, m_plh_contenido, m_pnl_confirmar}
                Controls.Add(ctl)
            Next
            AddHandler m_lnk_cerrar.Click, AddressOf s_cerrar
            AddHandler m_btn_cancelar.Click, AddressOf s_cerrar
            ' Accept sends the text before the first "|" of the parameter to the page, which must
            ' be a samm_web.FormularioASPX. With "borrar|Seguro?" the page gets "borrar" and the
            ' message shows "Seguro?".
            AddHandler m_btn_aceptar.Click, Sub() CType(Page, samm_web.FormularioASPX).s_accionPopup(a_str_parametro.Split("|")(0))
        End Sub

        Public Property a_str_titulo As String
            Get
                Return ViewState("a_str_titulo")
            End Get
            Set(ByVal value As String)
                ViewState("a_str_titulo") = value
            End Set
        End Property
        Public Property a_str_control As String
            Get
                Return ViewState("a_str_control")
            End Get
            Set(ByVal value As String)
                ViewState("a_str_control") = value
            End Set
        End Property
        Public Property a_str_parametro As String
            Get
                Return ViewState("a_str_parametro")
            End Get
            Set(ByVal value As String)
                ViewState("a_str_parametro") = value
            End Set
        End Property
        ''' <summary>Shows the popup in the application's frame style.</summary>
        Public Property a_bol_mostrarSAMM As Boolean
            Get
                Return CBool(If(ViewState("a_bol_mostrarSAMM"), False))
            End Get
            Set(ByVal value As Boolean)
                ViewState("a_bol_mostrarSAMM") = value
            End Set
        End Property
        Public Property a_bol_visible As Boolean
            Get
                Return CBool(If(ViewState("a_bol_visible"), False))
            End Get
            Set(ByVal value As Boolean)
                ViewState("a_bol_visible") = value
            End Set
        End Property

        ''' <summary>The control and parameter the content was made for.</summary>
        Private Property m_str_cargado As String
            Get
                Return ViewState("m_str_cargado")
            End Get
            Set(ByVal value As String)
                ViewState("m_str_cargado") = value
            End Set
        End Property

        Private ReadOnly Property m_str_clave As String
            Get
                ' Changing either the control or the parameter gives a new key, and a new key
                ' makes OnPreRender load fresh content.
                Return a_str_control & "|" & a_str_parametro
            End Get
        End Property

        ''' <summary>On a postback the shown control is made again, so its own events run.</summary>
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MyBase.OnLoad(e)
            ' On a postback with an unchanged key the control is rebuilt during Load under the
            ' same ID, so its ViewState and events reach it. Its parameter is not set again and
            ' must come back from its own ViewState.
            If a_bol_visible AndAlso a_str_control <> "" AndAlso m_str_cargado = m_str_clave Then f_ctl_cargarControl()
        End Sub

        Private Function f_ctl_cargarControl() As Control
            ' Clearing first means there is never more than one ctl_contenido.
            m_plh_contenido.Controls.Clear()
            ' A leading slash is trimmed, so "/doc/x.ascx" and "doc/x.ascx" load the same path.
            Dim ctl As Control = Page.LoadControl("~/controles/" & a_str_control.TrimStart("/"c))
            ctl.ID = "ctl_contenido"
            m_plh_contenido.Controls.Add(ctl)
            Return ctl
        End Function

        Private Sub s_cerrar(ByVal sender As Object, ByVal e As EventArgs)
            ' Closing hides the popup and drops its content. OnPreRender then forgets the key, so
            ' opening it again with the same control and parameter reloads the content.
            a_bol_visible = False
            m_plh_contenido.Controls.Clear()
        End Sub

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            ' New or changed content is loaded here and given its parameter once. The loaded
            ' control must be a samm_componentes.Componente, or the cast throws.
            If a_bol_visible AndAlso a_str_control <> "" AndAlso m_str_cargado <> m_str_clave Then
                m_str_cargado = m_str_clave
                CType(f_ctl_cargarControl(), samm_componentes.Componente).s_establecerParametro(a_str_parametro)
            End If
            ' While hidden the key is forgotten, so the next showing always loads again.
            If Not a_bol_visible Then m_str_cargado = Nothing
            If a_bol_mostrarSAMM Then CssClass = "popup popupSAMM"
            m_lbl_titulo.Text = HttpUtility.HtmlEncode(a_str_titulo)
            ' The confirmation panel shows only when no control is set.
            m_pnl_confirmar.Visible = a_str_control = ""
            If a_str_control = "" AndAlso a_str_parametro IsNot Nothing Then
                ' The message is the text after the first "|"; without one, IndexOf gives -1 and
                ' the whole parameter is shown.
                m_lbl_mensaje.Text = HttpUtility.HtmlEncode(a_str_parametro.Substring(a_str_parametro.IndexOf("|") + 1))
                m_btn_aceptar.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_controles", "aceptar")
                m_btn_cancelar.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_controles", "cancelar")
            End If
            MyBase.OnPreRender(e)
        End Sub

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            ' A hidden popup writes nothing, not even its outer tag, although its children still
            ' go through the page lifecycle.
            If a_bol_visible Then MyBase.Render(writer)
        End Sub
    End Class
End Namespace

Namespace Global.controles
    ''' <summary>The application's image button.</summary>
    Public Class BotonImagen
        Inherits ImageButton
    End Class
End Namespace
