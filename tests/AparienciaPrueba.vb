''' <summary>
''' Round-trip tests of the preferences page, whose fields sit in the naming container "apariencia".
''' Entrar signs a user in through the ?usuario value that FormularioASPX.OnPreInit reads, which
''' also drops the cached preferences. It then opens preferences.aspx in the same session. Guardar
''' posts the given fields under the container prefix and clicks imbAceptarIniciar. Saved values are
''' read back through a fresh Entrar, so they come from storage rather than from the page just
''' posted. Users 901 and 902 each serve one test, while 900 is saved by one test and only read by
''' another.
''' </summary>
Public Class AparienciaPrueba
    ''' <summary>
    ''' This prefix goes on posted names; rendered ids use "_" in its place, as in
    ''' apariencia_tbl_tecnico.
    ''' </summary>
    Private Const P As String = "apariencia$"

    Private Shared Function Entrar(ByVal p_int_usuario As Integer) As Sitio
        Dim sitio As New Sitio
        sitio.Abrir("paginaInicio.aspx?usuario=" & p_int_usuario)
        sitio.Abrir("preferencias.aspx")
        Return sitio
    End Function

    Private Shared Function Guardar(ByVal sitio As Sitio, ByVal p_dic As Dictionary(Of String, String)) As String
        ' The result is the answer page, which one test searches for the size script.
        Return sitio.Enviar(p_dic.ToDictionary(Function(kv) P & kv.Key, Function(kv) kv.Value), boton:=P & "imbAceptarIniciar")
    End Function

    Private Shared Function Opciones(ByVal sitio As Sitio, ByVal p_str_busqueda As String) As String
        ' The $ is escaped, Singleline lets .*? span lines, and the lazy match stops at the first
        ' </select>, so only that list's options are searched; Value is "" when the list is
        ' absent.
        Return Regex.Match(sitio.Html, "name=""apariencia\$" & p_str_busqueda & "\$drp_valor"".*?</select>", RegexOptions.Singleline).Value
    End Function

    <Fact>
    Public Sub LoElegidoVuelveEnLaSiguienteVisita()
        Dim elegido As New Dictionary(Of String, String) From {
            {"txt_vertical", "20"}, {"txt_horizontal", "10"}, {"chbAutoFoco", "on"}, {"chbEdicion", "on"},
            {"chbOpcionescalendario$0", "6"}, {"chbOpcionescalendario$2", "1"}, {"txt_ancho", "300"}, {"drp_calendOrg", "2"},
            {"chb_mostrarResumenHoras", "on"}, {"chb_programacion$2", "3"}, {"chb_cronograma$1", "1"}, {"chb_cronograma$11", "11"},
            {"bus_ot$drp_valor", "900"}, {"bus_sol$drp_valor", "903"}, {"bus_oc$drp_valor", "904"}, {"bus_requisicion$drp_valor", "906"},
            {"bus_entrada$drp_valor", "907"}, {"bus_salida$drp_valor", "908"}, {"bus_traslado$drp_valor", "909"},
            {"bus_cotizacion$drp_valor", "910"}, {"bus_alquiler$drp_valor", "911"}, {"drd_Reportetecnico", "Otros Gastos"},
            {"chbIngresarNuevoReporte", "on"}, {"rbl_urlReporte", "1"}, {"bus_documentoOt$drp_valor", "901"}, {"rbl_consultaVisita", "0"},
            {"rbl_codigoItem", "1"}, {"txt_canOtHome", "7"}, {"cbl_campoTecnico$1", "3"}, {"cbl_campoTecnico$4", "5"},
            {"drp_estiloGrafico", "3"}, {"dpr_inicio", "2"}, {"rbl_vercerrados", "0"}, {"rbl_descargarpdf", "1"}}
        Guardar(Entrar(900), elegido)
        Dim campos As Dictionary(Of String, String) = Entrar(900).Campos()
        For Each kv In elegido
            ' The key serves as the failure message, naming the field that did not come back.
            Assert.True(campos.ContainsKey(P & kv.Key) AndAlso campos(P & kv.Key) = kv.Value, kv.Key)
        Next
    End Sub

    <Fact>
    Public Sub TamanosSobreElLimiteSeRechazanYEnBlancoSeGuardan()
        Dim sitio As Sitio = Entrar(901)
        ' Only the vertical box is posted, as the event target; the answer must call
        ' valueV_changed with the posted 70 and with 50.
        sitio.Enviar(New Dictionary(Of String, String) From {{P & "txt_vertical", "70"}}, objetivo:=P & "txt_vertical")
        Assert.Contains("valueV_changed('70','50');", sitio.Html)
        Assert.Contains("js/apariencia.js", sitio.Html)

        Guardar(Entrar(901), New Dictionary(Of String, String) From {{"txt_vertical", ""}, {"txt_horizontal", ""}, {"drp_estiloGrafico", "2"}})
        Guardar(Entrar(901), New Dictionary(Of String, String) From {{"txt_vertical", ""}, {"txt_horizontal", "10"}, {"drp_estiloGrafico", "3"}})
        Assert.Contains("valueV_changed('70','50');", Guardar(Entrar(901), New Dictionary(Of String, String) From {{"txt_vertical", "70"}, {"txt_horizontal", "10"}, {"drp_estiloGrafico", "3"}}))
        Dim campos As Dictionary(Of String, String) = Entrar(901).Campos()
        ' The first save stores style 2; the expected "2" after the other two saves shows that
        ' neither a blank vertical with horizontal 10 nor a vertical of 70 stores style 3.
        Assert.Equal("2", campos(P & "drp_estiloGrafico"))
        Assert.Equal("", campos(P & "txt_vertical"))
    End Sub

    <Fact>
    Public Sub TecnicosYSubtiposSegunElPerfil()
        Dim sitio As New Sitio
        ' OnPreInit reads ?usuario on any FormularioASPX page, so the home page is not needed
        ' here.
        sitio.Abrir("preferencias.aspx?usuario=900")
        Assert.Contains("id=""apariencia_tbl_tecnico""", sitio.Html)
        Assert.Contains(">OT ap preventiva<", Opciones(sitio, "bus_ot"))
        Assert.DoesNotContain("OT ap correctiva", Opciones(sitio, "bus_ot"))
        Assert.Contains(">OC ap<", Opciones(sitio, "bus_oc"))
        Assert.DoesNotContain("OC ap urgente", Opciones(sitio, "bus_oc"))
        Assert.Contains(">Sol ap<", Opciones(sitio, "bus_sol"))
        Assert.DoesNotContain("aspNetDisabled", sitio.Html)

        ' In the same session, the new ?usuario replaces the user and clears the cached
        ' preferences.
        sitio.Abrir("preferencias.aspx?usuario=903")
        Assert.DoesNotContain("tbl_tecnico", sitio.Html)
        Assert.Contains(">OT ap correctiva<", Opciones(sitio, "bus_ot"))
        Assert.DoesNotContain("OT ap anulada", Opciones(sitio, "bus_ot"))
        Assert.Contains(">OC ap urgente<", Opciones(sitio, "bus_oc"))
        ' aspNetDisabled is the class ASP.NET renders on a disabled control, so this profile gets
        ' the calendar options disabled, unlike user 900 above.
        Assert.Contains("id=""apariencia_chbOpcionescalendario"" class=""aspNetDisabled""", sitio.Html)
    End Sub

    <Fact>
    Public Sub EliminarPideConfirmacionYVuelveALosValoresPorDefecto()
        Guardar(Entrar(902), New Dictionary(Of String, String) From {{"txt_vertical", "15"}, {"txt_horizontal", "5"}, {"rbl_vercerrados", "0"}})
        Dim sitio As Sitio = Entrar(902)
        Assert.Equal("15", sitio.Campos()(P & "txt_vertical"))
        sitio.Enviar(boton:=P & "btn_eliminar")
        Assert.Contains("¿Está seguro de eliminar sus preferencias?", sitio.Texto())
        ' A fresh session still reads 15, so nothing is deleted until the popup is accepted.
        Assert.Equal("15", Entrar(902).Campos()(P & "txt_vertical"))
        sitio.Enviar(New Dictionary(Of String, String) From {{"popup$btn_aceptar", "Aceptar"}})
        ' For eliminarPreferencias, FormularioASPX.s_accionPopup deletes the rows, clears the
        ' session cache and redirects to the same RawUrl.
        Assert.Contains("preferencias.aspx", sitio.Url)
        Assert.Equal("", sitio.Campos()(P & "txt_vertical"))
        ' rbl_vercerrados was saved as 0; after deletion it gives no value at all, while the text
        ' box comes back blank.
        Assert.False(sitio.Campos().ContainsKey(P & "rbl_vercerrados"))
    End Sub
End Class
