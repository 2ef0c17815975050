''' <summary>
''' Drives the home page's reminders block through Sitio as user 1000: tab switches, the per-window
''' counts read back from the grid, opening one reminder, and the filter button with one criterion
''' at a time. Bloque is the prefix of the event targets and the filter button posted here, and each
''' assertion depends on the markup that the Ventanas and Total regexes expect.
''' </summary>
Public Class RecordatoriosPrueba
    Private Const Bloque As String = "blq_recordatorios$ctl_bloque$"

    ''' <summary>The windows of the block with their counts, as shown.</summary>
    Private Shared Function Ventanas(ByVal sitio As Sitio) As String
        ' Takes the text of every anchor whose id ends in _lnk_item or _lnk_cantidad, in page
        ' order, so labels and counts alternate as in "Hoy 0 Esta semana 2"; an anchor with nested
        ' tags would not match.
        Return String.Join(" ", Regex.Matches(sitio.Html, "_lnk_(?:item|cantidad)""[^>]*>([^<]*)</a>").Cast(Of Match).Select(Function(m) m.Groups(1).Value))
    End Function

    <Fact>
    Public Sub CuentaLosRecordatoriosPorVentanaYAbreElRecordatorio()
        Dim sitio As New Sitio
        sitio.Abrir("paginaInicio.aspx?usuario=1000")
        Assert.Contains(">Recordatorios(3)</span>", sitio.Html)
        Assert.Matches("lnk_tab lnk_tabActivo"" href=""[^""]*lnk_proxima", sitio.Html)
        Assert.Equal("Hoy 0 Esta semana 2 Posteriores 1", Ventanas(sitio))
        ' A zero count is rendered as a disabled link rather than a clickable one.
        Assert.Matches("ctl01_lnk_cantidad"" class=""aspNetDisabled"">0<", sitio.Html)

        ' Switching to the lnk_vencida tab lowers the total from 3 to 2 and relabels the last
        ' window Anteriores.
        sitio.Enviar(objetivo:=Bloque & "tbp$lnk_vencida|1")
        Assert.Contains(">Recordatorios(2)</span>", sitio.Html)
        Assert.Equal("Hoy 0 Esta semana 1 Anteriores 1", Ventanas(sitio))

        ' ctl02 is the grid's second row, Esta semana with count 1 after the tab switch; posting
        ' its count link shows that reminder's detail.
        sitio.Enviar(objetivo:=Bloque & "grd_link$ctl02$lnk_cantidad")
        Assert.Contains("OT 1001 - Motor sur Recordatorio", sitio.Texto())
        Assert.Contains("Comentario Enviar informe", sitio.Texto())

        ' A company with no reminders block of its own: the block stays empty.
        sitio = New Sitio
        ' A new Sitio has its own empty cookie container, so no session from user 1000 carries
        ' over.
        sitio.Abrir("paginaInicio.aspx?usuario=1002")
        Assert.Contains(">Recordatorios</span>", sitio.Html)
        Assert.DoesNotContain("lnk_cantidad", sitio.Html)
    End Sub

    ''' <summary>The block's total after filtering by one criterion (the n-th field of that name).</summary>
    Private Shared Function Total(ByVal campo As String, ByVal valor As String, Optional ByVal n As Integer = 0) As Integer
        Dim sitio As New Sitio
        sitio.Abrir("paginaInicio.aspx?usuario=1000")
        ' The full posted name is the n-th name attribute ending in $ plus the field; n tells
        ' apart repeated fields such as the two bus_buscar lists, and a missing one throws rather
        ' than giving 0.
        Dim nombre As String = Regex.Matches(sitio.Html, "name=""([^""]*\$" & Regex.Escape(campo) & ")""")(n).Groups(1).Value
        ' Only this field is overridden; Enviar keeps the page's other values and adds
        ' bti_filtro.x and .y as an image-button click.
        sitio.Enviar(New Dictionary(Of String, String) From {{nombre, valor}}, boton:=Bloque & "bti_filtro")
        ' Recordatorios(2) gives 2; without a parenthesised count, CInt of the empty group throws.
        Return CInt(Regex.Match(sitio.Html, "Recordatorios\((\d+)\)").Groups(1).Value)
    End Function

    <Fact>
    Public Sub CadaCriterioFiltraLosRecordatorios()
        Dim hoy As String = Date.Today.ToString("yyyy-MM-dd")
        Assert.Equal(1, Total("txt_buscar", "bomba"))
        Assert.Equal(2, Total("txt_numero", "1001"))
        Assert.Equal(2, Total("txt_numero", "1001,0"))
        Assert.Equal(2, Total("bus_buscar$drp_valor", "2"))
        Assert.Equal(1, Total("rbl_buscar", "1"))
        Assert.Equal(2, Total("fec_buscar$txt_fecha", hoy))
        Assert.Equal(1, Total("fec_buscar1$txt_fecha", hoy))
        ' n = 1 picks the second bus_buscar list, where value 1 leaves one reminder and value 2
        ' leaves none.
        Assert.Equal(1, Total("bus_buscar$drp_valor", "1", 1))
        Assert.Equal(0, Total("bus_buscar$drp_valor", "2", 1))
    End Sub
End Class
