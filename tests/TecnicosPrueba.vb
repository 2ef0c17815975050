''' <summary>The technicians block of the home page (data: tests/datos/tecnicos.sql).</summary>
Public Class TecnicosPrueba
    Private Const CAMPO As String = "blq_tecnicos$ctl_bloque$bus_usuario$drp_valor"

    Private Shared Function Filas(ByVal sitio As Sitio) As Integer
        Return Regex.Matches(sitio.Html, "<td><a").Count
    End Function

    Private Shared Function Dia(ByVal p_int_dias As Integer) As String
        Return Today.AddDays(p_int_dias).ToString("dddd dd MMM", New Globalization.CultureInfo("es-CO"))
    End Function

    <Fact>
    Public Sub TecnicoVeSusProximasProgramacionesConEnlaceAlReporte()
        Dim sitio As New Sitio
        sitio.Abrir("paginaInicio.aspx?usuario=600")
        Assert.DoesNotContain(CAMPO, sitio.Html)
        Assert.Contains("<a href=""forms/ort/ort_reporteTecnico.aspx?prog=602"">" & Dia(-1) & " [08:00-10:30]</br>OT-6001  Cliente600  Sucursal600  Equipo600</a>", sitio.Html)
        Assert.Contains("<a>" & Dia(2) & " [09:00-11:00]</br>OT-6004  Cliente600  Sucursal600  Equipo600</a>", sitio.Html)
        Assert.Equal(2, Filas(sitio))
    End Sub

    <Fact>
    Public Sub SelectorCoordinadorExclusionesYPreferencias()
        ' A coordinator picks among their group and sees the picked technician's entries, without
        ' the one before the last log's end (601), the child (603), orders CAN/CER and type 5.
        Dim sitio As New Sitio
        sitio.Abrir("paginaInicio.aspx?usuario=601")
        Dim opciones = Regex.Matches(sitio.Html, "<option[^>]*value=""(\d+)""").Cast(Of Match).Select(Function(m) m.Groups(1).Value).ToList
        Assert.Equal({"0", "601", "600", "604"}, opciones)
        Assert.Equal(0, Filas(sitio))
        sitio.Enviar(New Dictionary(Of String, String) From {{CAMPO, "600"}}, boton:=sitio.Nombre("bti_filtro"))
        Assert.Equal(2, Filas(sitio))
        Assert.Contains("prog=602""", sitio.Html)
        Assert.Contains("OT-6004", sitio.Html)

        ' Neither technician nor coordinator: the whole list and nothing until a pick, then the
        ' default amount of 10 of the picked user's 11 entries.
        sitio = New Sitio
        sitio.Abrir("paginaInicio.aspx?usuario=602")
        Assert.Contains("value=""605""", sitio.Html)
        Assert.Equal(0, Filas(sitio))
        sitio.Enviar(New Dictionary(Of String, String) From {{CAMPO, "605"}}, boton:=sitio.Nombre("bti_filtro"))
        Assert.Equal(10, Filas(sitio))

        ' Preferences: amount 1, caption fields 5 and 3, the service report.
        sitio = New Sitio
        sitio.Abrir("paginaInicio.aspx?usuario=604")
        Assert.Equal(1, Filas(sitio))
        Assert.Contains("<a href=""interfaces/servicio/reporte.aspx?prog=610&amp;idot=600"">OT-6001  Equipo600</a>", sitio.Html)
    End Sub
End Class
