' Shows a help popup control that searches the site's help index and files a support request. When
' the hosting code passes a text through s_establecerParametro, that text fills both the search
' box and the request box. The same call sets the captions from the resource file and shows the
' request panel only when the first ";"-separated part of the "urlSoporte" setting is non-empty.
' Clicking save sends the request text to Documento.f_str_CrearSolicitudAyuda and parses its JSON
' reply. A positive "id" shows a link to the new request under that same base address; any other
' reply is shown as a message.
Imports samm_web


Partial Class controles_pop_ayuda
    Inherits Componente

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        txt_descripcion.Visible = True
        txt_descripcion.Text = p_str
        txt_solicitud.Text = p_str
        ' The script reads the search box's value in the browser at click time, so text typed
        ' after the page rendered is searched too; "return false" keeps the button from posting
        ' back.
        btn_help.OnClientClick = "window.open('" & web.f_str_sitioWeb & "/ayuda/indice/ayuda.aspx?bus='+document.getElementById('" & txt_descripcion.ClientID & "').value+'');return false;"
        PanelBuscar.GroupingText = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "buscarSistema")
        PanelSolicitud.GroupingText = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "crearSolicitud")
        lbl_respuesta.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "consulta_solicitud")
        ' The reply label and link stay hidden until btn_guardar_Click fills them.
        lbl_respuesta.Visible = False
        hyp_link.Visible = False


        ' A missing "urlSoporte" setting makes GetValue throw, which hides the request panel, as
        ' an empty one does.
        Try
            Dim _appSettings As Configuration.AppSettingsReader = New Configuration.AppSettingsReader()
            Dim vec_urlBase As String = _appSettings.GetValue("urlSoporte", GetType(String)).ToString()
            Dim arrayUrlBase As String() = vec_urlBase.Split(";")
            ' Only the first ";" piece counts: "a;b" checks "a", and an empty setting splits into
            ' one empty piece, which hides the panel.
            If arrayUrlBase(0) <> "" Then
                PanelSolicitud.Visible = True
            Else
                PanelSolicitud.Visible = False
            End If
        Catch ex As Exception
            PanelSolicitud.Visible = False
        End Try

    End Sub

    Protected Sub btn_guardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btn_guardar.Click

        Dim str_descripcion = txt_solicitud.Text
        Dim _result = ""
        If _result = "" Then
            _result = samm_logica.Documento.f_str_CrearSolicitudAyuda(str_descripcion, web.f_int_usuarioActual(), web.f_str_empresaUsuario(), web.f_str_licencia(True))

            If _result <> "" Then
                ' A reply that is not JSON makes Parse throw, and nothing in this handler catches
                ' it.
                Dim jsonObject As Newtonsoft.Json.Linq.JObject = Newtonsoft.Json.Linq.JObject.Parse(_result)

                If jsonObject.Count > 0 Then
                    '//Si se creo la solicitud 
                    If jsonObject("id").ToString() > 0 Then
                        Dim appConfig As Configuration.AppSettingsReader = New Configuration.AppSettingsReader()
                        Dim vec_urlBase As String = appConfig.GetValue("urlSoporte", GetType(String)).ToString()
                        Dim arrayUrlBase As String() = vec_urlBase.Split(";")
                        ' The request link uses the same first ";" piece of "urlSoporte" that
                        ' s_establecerParametro checked to show the panel.
                        Dim url_welvolia As String = arrayUrlBase(0)
                        hyp_link.Text = CType(jsonObject("descripcion"), String)
                        hyp_link.NavigateUrl = url_welvolia & "/forms/doc/doc_documento_solicitud.aspx?id=" & jsonObject("id").ToString()
                        hyp_link.Visible = True
                        lbl_respuesta.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "consulta_solicitud")
                        lbl_respuesta.Visible = True
                    Else
                        '// Mostrar mensaje de error
                        lbl_respuesta.Text = CType(jsonObject("descripcion"), String)
                        lbl_respuesta.Visible = True
                    End If
                Else
                    '// Mostrar mensaje de error
                    lbl_respuesta.Text = _result
                    lbl_respuesta.Visible = True
                End If
            End If
        End If
    End Sub
End Class
