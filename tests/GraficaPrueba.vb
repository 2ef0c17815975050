''' <summary>The chart (controles_paginaInicio_inc_grafica) on its example page, data in datos/grafica.sql.</summary>
Public Class GraficaPrueba
    Private Const Pagina As String = "ejemploGrafica.aspx?usuario="
    Private Const TabPendientes As String = "tbp$lnk_pendientes|2"

    ''' <summary>The items of each iniciarC call of the page, decoded.</summary>
    Private Shared Function Graficas(ByVal p_sitio As Sitio) As String()
        Return Regex.Matches(p_sitio.Html, "iniciarC\(true,'grf_grafica_cnv_home',\[(.*?)\],220,220\);").Cast(Of Match).Select(Function(m) Regex.Unescape(m.Groups(1).Value)).ToArray
    End Function

    <Fact>
    Public Sub MuestraLaTortaYLaLeyendaOrdenadasPorCantidad()
        Dim sitio As New Sitio
        sitio.Abrir(Pagina & "800")
        Assert.Contains("Estado Tipo de documento Abierta Cerrada Cancelada", sitio.Texto())
        Assert.Matches("(?s)#FF6347.*?href='ejemploGrafica.aspx\?id_estadoTipoDocumento=1'.*?#999900.*?href='ejemploGrafica.aspx\?id_estadoTipoDocumento=3'.*?#008080.*?href='ejemploGrafica.aspx\?id_estadoTipoDocumento=2'", sitio.Html)
        Assert.Equal({"""'3(50%)-Abierta',3,ejemploGrafica.aspx?id_estadoTipoDocumento=1"",""'2(33%)-Cerrada',2,ejemploGrafica.aspx?id_estadoTipoDocumento=3""," &
                      """'1(17%)-Cancelada',1,ejemploGrafica.aspx?id_estadoTipoDocumento=2"""}, Graficas(sitio))
    End Sub

    <Fact>
    Public Sub ElCambioDePestanaBorraLaGraficaAnteriorYUnaTablaVaciaNoDibuja()
        Dim sitio As New Sitio
        sitio.Abrir(Pagina & "800")
        ' The tab click first registers the previous chart's key with a blank script, then the new chart.
        sitio.Enviar(objetivo:=TabPendientes)
        Assert.Matches("CDATA\[\r?\n iniciarC\(", sitio.Html)
        Assert.Equal({"""'3(75%)-Orden de compra',3,ejemploGrafica.aspx?id_tipoDocumento=3"",""'1(25%)-Requisición',1,ejemploGrafica.aspx?id_tipoDocumento=4"""}, Graficas(sitio))
        Assert.Contains("Tipo de documento Orden de compra Requisición", sitio.Texto())
        sitio.Enviar(objetivo:="tbp$lnk_estados|1")
        Assert.Matches("CDATA\[\r?\n iniciarC\(", sitio.Html)
        Assert.Equal(1, Graficas(sitio).Length)
        Assert.Contains("'3(50%)-Abierta'", Graficas(sitio)(0))

        ' Company 801 has no documents: no chart and an empty legend, on the first request and on a tab click.
        sitio.Abrir(Pagina & "801")
        Assert.DoesNotContain("iniciarC(", sitio.Html)
        Assert.DoesNotContain("class='lnk'", sitio.Html)
        sitio.Enviar(objetivo:=TabPendientes)
        Assert.DoesNotContain("iniciarC(", sitio.Html)
        Assert.Contains("lnk_tabActivo"">Tipo de documento", sitio.Html)

        ' Six types and five colours: the sixth row of the legend takes the first colour again.
        sitio.Abrir(Pagina & "802")
        sitio.Enviar(objetivo:=TabPendientes)
        Assert.Equal({"FF6347", "999900", "008080", "B22222", "8B008B", "FF6347"}, Regex.Matches(sitio.Html, "bgcolor=""#(\w+)""").Cast(Of Match).Select(Function(m) m.Groups(1).Value).ToArray)
    End Sub
End Class
