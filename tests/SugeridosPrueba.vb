''' <summary>
''' Checks a home-page block for user 500: once a client is chosen, a grid counts pending items per
''' document type, and clicking a type opens a popup that lists them. Filtrar posts one search
''' list's value, either by clicking the filter image button or as a postback from the list itself,
''' and AbrirTipo clicks a type link found by its caption. Because Enviar starts from the current
''' page's fields, earlier list choices are posted again, so filters stack. Conteos and Popup
''' flatten the relevant HTML into text for comparison.
''' </summary>
Public Class SugeridosPrueba
    ''' <summary>The types and counts the block's grid shows, as text.</summary>
    Private Shared Function Conteos(ByVal p_sitio As Sitio) As String
        ' Uses the first table whose attributes end in grd_link"; with no such table the text is
        ' empty.
        Return Texto(Regex.Match(p_sitio.Html, "<table[^>]*grd_link"".*?</table>", RegexOptions.Singleline).Value)
    End Function

    ''' <summary>The popup's text.</summary>
    Private Shared Function Popup(ByVal p_sitio As Sitio) As String
        ' Cuts from the popup div to the first closing table tag, so anything after that table is
        ' left out.
        Return Texto(Regex.Match(p_sitio.Html, "<div[^>]*id=""popup"".*?</table>", RegexOptions.Singleline).Value)
    End Function

    Private Shared Function Texto(ByVal p_str_html As String) As String
        ' Unlike Sitio.Texto, this keeps script contents and trims both ends, so compared strings
        ' start and end with words.
        Return Regex.Replace(Net.WebUtility.HtmlDecode(Regex.Replace(p_str_html, "<[^>]*>", " ")), "\s+", " ").Trim
    End Function

    Private Shared Sub Filtrar(ByVal p_sitio As Sitio, ByVal p_str_busqueda As String, ByVal p_str_valor As String, Optional ByVal p_bol_boton As Boolean = True)
        ' Sitio.Nombre supplies the full prefixed name; with p_bol_boton False the list itself is
        ' the event target and bti_filtro is not clicked.
        p_sitio.Enviar(New Dictionary(Of String, String) From {{p_sitio.Nombre(p_str_busqueda & "$drp_valor"), p_str_valor}},
                       objetivo:=If(p_bol_boton, "", p_sitio.Nombre(p_str_busqueda & "$drp_valor")), boton:=If(p_bol_boton, p_sitio.Nombre("bti_filtro"), ""))
    End Sub

    Private Shared Sub AbrirTipo(ByVal p_sitio As Sitio, ByVal p_str_tipo As String)
        ' Finds the link by its HTML-encoded __doPostBack call followed by the caption; an unknown
        ' caption posts an empty target.
        p_sitio.Enviar(objetivo:=Regex.Match(p_sitio.Html, "__doPostBack\(&#39;([^&]*lnk_tipo)&#39;,&#39;&#39;\)"">" & p_str_tipo & "</a>").Groups(1).Value)
    End Sub

    <Fact>
    Public Sub CuentaLosPendientesDelClientePorTipoYAbreLosDeUnTipo()
        Dim sitio As New Sitio
        sitio.Abrir("paginaInicio.aspx?usuario=500")
        ' Chooses the client by the list's own postback, without the filter button.
        Filtrar(sitio, "bus_usuarios", "500", False)
        ' Requisición has only a forgotten and an inactive item for this client: left out.
        Assert.Equal("Orden de compra 3 Cotización 1", Conteos(sitio))
        AbrirTipo(sitio, "Orden de compra")
        Assert.Equal("X Orden de compra Documento Cliente Pendiente Clasificación " &
                     "OT 5001 Frigorificos Sugeridos Compra compresor Compra OT 5002 Frigorificos Sugeridos Compra nevera Compra " &
                     "OT 5003 Frigorificos Sugeridos Compra repuesto Servicio", Popup(sitio))
    End Sub

    <Fact>
    Public Sub LosFiltrosReducenLosConteosYLosPendientesDelPopup()
        Dim sitio As New Sitio
        sitio.Abrir("paginaInicio.aspx?usuario=500")
        Filtrar(sitio, "bus_usuarios", "500", False)
        Dim str_sucursales As String = Texto(Regex.Match(sitio.Html, "<select[^>]*bus_sucursal.*?</select>", RegexOptions.Singleline).Value)
        Assert.Equal("Sede Norte Bodega Norte Sede Sur", str_sucursales)
        ' The branch 95 counts its own documents and those of 9501 below it, not 96.
        Filtrar(sitio, "bus_sucursal", "500")
        Assert.Equal("Orden de compra 2 Cotización 1", Conteos(sitio))
        AbrirTipo(sitio, "Orden de compra")
        Assert.Contains("Compra nevera", Popup(sitio))
        Assert.DoesNotContain("Compra repuesto", Popup(sitio))

        ' The family 95 takes in 9501 and 9502, not 96; any client.
        sitio.Abrir("paginaInicio.aspx?usuario=500")
        Filtrar(sitio, "bus_familia", "500")
        Assert.Equal("Orden de compra 2 Cotización 2", Conteos(sitio))
        ' The family value is posted again from the page, so the classification narrows it to one
        ' Cotización.
        Filtrar(sitio, "bus_clasificacion", "501")
        Assert.Equal("Cotización 1", Conteos(sitio))
        AbrirTipo(sitio, "Cotización")
        ' The $ anchor requires the congelador row to end the popup's text.
        Assert.Matches("Cotizar congelador Servicio$", Popup(sitio))
        Assert.DoesNotContain("Cotizar hotel", Popup(sitio))
    End Sub
End Class
