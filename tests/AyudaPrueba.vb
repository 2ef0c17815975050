''' <summary>
''' Tests of the help popup and of the support request it sends. AbrirAyuda signs user 400 in on the
''' home page and clicks btn_ayuda, whose handler passes the search text to the popup. Guardar fills
''' and submits the request box inside the popup, and Enlace reads the link the answer shows. The
''' second test rewrites src/web.config to drop or redirect urlSoporte and polls through Esperar
''' until the restarted site shows the change. It restores the file in Finally.
''' </summary>
Public Class AyudaPrueba

    ''' <summary>Opens the help popup from the home page with the text to search.</summary>
    Private Shared Function AbrirAyuda(ByVal p_str_texto As String) As Sitio
        Dim sitio As New Sitio
        sitio.Abrir("paginaInicio.aspx?usuario=400")
        sitio.Enviar(New Dictionary(Of String, String) From {{"txt_ayuda", p_str_texto}}, boton:="btn_ayuda")
        Return sitio
    End Function

    Private Shared Sub Guardar(ByVal sitio As Sitio, ByVal p_str_solicitud As String)
        sitio.Enviar(New Dictionary(Of String, String) From {{sitio.Nombre("txt_solicitud"), p_str_solicitud}}, boton:=sitio.Nombre("btn_guardar"))
    End Sub

    Private Shared Function Enlace(ByVal sitio As Sitio) As String
        ' Takes the href of the first anchor whose attributes before it contain hyp_link",
        ' decoding entities such as &amp;; gives "" when there is none.
        Return Net.WebUtility.HtmlDecode(Regex.Match(sitio.Html, "<a[^>]*hyp_link""[^>]*href=""([^""]*)""").Groups(1).Value)
    End Function

    <Fact>
    Public Sub UnaSolicitudEscritaEnLaAyudaVuelveComoEnlaceASuPagina()
        Dim sitio As Sitio = AbrirAyuda("impresora")
        Assert.Equal("impresora", sitio.Campos()(sitio.Nombre("txt_descripcion")))
        Assert.Equal("impresora", sitio.Campos()(sitio.Nombre("txt_solicitud")))
        Assert.Contains("/ayuda/indice/ayuda.aspx?bus=", Net.WebUtility.HtmlDecode(sitio.Html))

        Guardar(sitio, "La impresora no imprime facturas")
        Dim str_enlace As String = Enlace(sitio)
        ' The service numbers requests from 1 and answers id 0 on refusal, so [1-9] tells a
        ' created request from a refused one.
        Assert.Matches("^http://127\.0\.0\.1:8090/forms/doc/doc_documento_solicitud\.aspx\?id=[1-9][0-9]*$", str_enlace)
        Assert.Contains("Su solicitud fue creada", sitio.Texto())

        sitio.Abrir(str_enlace)
        Assert.Contains("La impresora no imprime facturas", sitio.Texto())
        ' The service page shows the usuario field that f_str_CrearSolicitudAyuda posted.
        Assert.Contains("Usuario: 400", sitio.Texto())
    End Sub

    <Fact>
    Public Sub RechazoDelServicioYServicioAusente()
        ' An empty request (no browser validation) reaches the service, whose refusal is shown.
        Dim sitio As Sitio = AbrirAyuda("")
        Guardar(sitio, "")
        Assert.Contains("La descripción de la solicitud es obligatoria", sitio.Texto())
        Assert.Equal("", Enlace(sitio))

        Dim dir As New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        ' Walks up from the test output folder to the folder that holds src/web.config.
        Do Until IO.File.Exists(IO.Path.Combine(dir.FullName, "src", "web.config"))
            dir = dir.Parent
        Loop
        Dim str_config As String = IO.Path.Combine(dir.FullName, "src", "web.config")
        Dim str_original As String = IO.File.ReadAllText(str_config)
        Dim str_linea As String = Regex.Match(str_original, "<add key=""urlSoporte""[^>]*/>").Value
        ' Stops before any file change when the setting line is absent.
        Assert.NotEqual("", str_linea)
        Try
            ' No setting: the request panel is hidden.
            IO.File.WriteAllText(str_config, str_original.Replace(str_linea, ""))
            ' Writing web.config restarts the ASP.NET application, which then reads the new
            ' settings; Esperar polls until the page shows the effect.
            sitio = Esperar(Function(s) Not s.Html.Contains("PanelSolicitud"))
            Assert.Contains("txt_descripcion", sitio.Html)

            ' A service that does not answer: saving shows neither a link nor a message.
            IO.File.WriteAllText(str_config, str_original.Replace(str_linea, "<add key=""urlSoporte"" value=""http://127.0.0.1:9"" />"))
            sitio = Esperar(Function(s) s.Html.Contains("PanelSolicitud"))
            Guardar(sitio, "Sin servicio")
            Assert.Equal("", Enlace(sitio))
            ' f_str_CrearSolicitudAyuda returns "" on a WebException, so no answer label is
            ' rendered.
            Assert.DoesNotContain("lbl_respuesta", sitio.Html)
            Assert.Contains("PanelSolicitud", sitio.Html)
        Finally
            IO.File.WriteAllText(str_config, str_original)
            Threading.Thread.Sleep(3000)
            ' One request after the pause lets the site reload the restored setting before later
            ' tests.
            AbrirAyuda("")
        End Try
    End Sub

    ''' <summary>Opens the popup until the restarted site shows what the new web.config gives.</summary>
    Private Shared Function Esperar(ByVal p_fun As Func(Of Sitio, Boolean)) As Sitio
        ' Makes up to 60 tries a second apart, each through a new AbrirAyuda.
        For int_i As Integer = 1 To 60
            Threading.Thread.Sleep(1000)
            Dim sitio As Sitio = AbrirAyuda("")
            If p_fun(sitio) Then Return sitio
        Next
        Throw New TimeoutException("web.config no tomado")
    End Function
End Class
