Public Class VisitasPrueba
    Private Shared ReadOnly Lunes As Date = Today.AddDays(-((Today.DayOfWeek + 6) Mod 7))
    Private Const Bloque As String = "blq_visitas$ctl_bloque$"

    ''' <summary>The grid's rows as "texto|cantidad|link", the link's date of a client or zone left out.</summary>
    Private Shared Function Filas(ByVal sitio As Sitio) As String()
        Dim str_tabla As String = Regex.Match(sitio.Html, "id=""blq_visitas_ctl_bloque_grd_link"".*?</table>", RegexOptions.Singleline).Value
        Return Regex.Matches(str_tabla, "<a [^>]*href=""([^""]*)"">([^<]*)</a></td><td>(\d+)</td>").Cast(Of Match).
            Select(Function(m) Net.WebUtility.HtmlDecode(m.Groups(2).Value & "|" & m.Groups(3).Value & "|" & Regex.Replace(m.Groups(1).Value, "&amp;f=[^&]*", "&f="))).ToArray
    End Function

    ''' <summary>The row of the week that starts on that Monday.</summary>
    Private Shared Function Semana(ByVal p_dat_lunes As Date, ByVal p_int_cantidad As Integer, Optional ByVal p_str_filtros As String = "") As String
        Dim cul As New Globalization.CultureInfo("es-CO")
        Return p_dat_lunes.ToString("dd/MMMM/yyyy", cul) & " - " & p_dat_lunes.AddDays(7).ToString("dd/MMMM/yyyy", cul) & "|" & p_int_cantidad &
            "|forms/cnt/cronogramaMantenimiento.aspx?f=" & p_dat_lunes.ToString("yyyyMMdd") & "%2000%3A00%3A00" & p_str_filtros
    End Function

    ''' <summary>The filter fields; the dates as the default range unless given.</summary>
    Private Shared Function Filtro(ByVal p_str_vista As String, Optional ByVal p_str_tipo As String = "0", Optional ByVal p_dat_desde As Date = Nothing) As Dictionary(Of String, String)
        Return New Dictionary(Of String, String) From {
            {Bloque & "drp_vistas", p_str_vista}, {Bloque & "bus_tipocontrato$drp_valor", p_str_tipo}, {Bloque & "bus_tercero$drp_valor", "0"},
            {Bloque & "fec_buscarDesde$txt_fecha", If(p_dat_desde = Nothing, Today.AddMonths(-1), p_dat_desde).ToString("yyyy-MM-dd")},
            {Bloque & "fec_buscarHasta$txt_fecha", Today.AddMonths(3).ToString("yyyy-MM-dd")}}
    End Function

    <Fact>
    Public Sub VencidasPorSemanaConCantidadYEnlace()
        Dim sitio As New Sitio
        sitio.Abrir("paginaInicio.aspx?usuario=700")
        ' Last week: Wednesday twice and Monday; three weeks ago: Thursday. 60 days ago is out of range.
        Assert.Equal({Semana(Lunes.AddDays(-7), 3), Semana(Lunes.AddDays(-21), 1)}, Filas(sitio))
    End Sub

    <Fact>
    Public Sub VistasFiltrosYTitulos()
        Dim sitio As New Sitio
        sitio.Abrir("paginaInicio.aspx?usuario=700")
        Dim str_texto As String = sitio.Texto()
        Assert.Contains("Visitas (Sin OT Asignada: 6)", str_texto)
        Assert.Contains("Vencidas(4 ) Próximas( 2 )", str_texto)

        sitio.Enviar(Filtro("2"), boton:=Bloque & "bti_filtro")
        Assert.Equal({"Clínica Andes|3|forms/cnt/cronogramaMantenimiento.aspx?te=700&f=", "Hotel Caribe|1|forms/cnt/cronogramaMantenimiento.aspx?te=701&f="}, Filas(sitio))
        sitio.Enviar(Filtro("3"), boton:=Bloque & "bti_filtro")
        Assert.Equal({"Zona Norte|3|forms/cnt/cronogramaMantenimiento.aspx?z=700&f=", "Zona Sur|1|forms/cnt/cronogramaMantenimiento.aspx?z=701&f="}, Filas(sitio))

        ' Upcoming, soonest first; the filter keeps the tab and carries the contract type.
        sitio.Enviar(Filtro("1"), objetivo:=Bloque & "tbp$lnk_prox|2")
        Assert.Equal({Semana(Lunes.AddDays(7), 1), Semana(Lunes.AddDays(21), 1)}, Filas(sitio))
        sitio.Enviar(Filtro("1", "701"), boton:=Bloque & "bti_filtro")
        Assert.Equal({Semana(Lunes.AddDays(21), 1, "&tc=701")}, Filas(sitio))
        str_texto = sitio.Texto()
        Assert.Contains("Visitas (Sin OT Asignada: 2)", str_texto)
        Assert.Contains("Vencidas(1 ) Próximas( 1 )", str_texto)

        ' A wider range takes in the visit of 60 days ago; the one with a work order never counts.
        Dim dat_antigua As Date = Today.AddDays(-60)
        sitio.Enviar(Filtro("1", "0", Today.AddDays(-90)), objetivo:=Bloque & "tbp$lnk_vencida|1")
        Assert.Equal({Semana(Lunes.AddDays(-7), 3), Semana(Lunes.AddDays(-21), 1), Semana(dat_antigua.AddDays(-((dat_antigua.DayOfWeek + 6) Mod 7)), 1)}, Filas(sitio))
        Assert.Contains("Visitas (Sin OT Asignada: 7)", sitio.Texto())
    End Sub
End Class
