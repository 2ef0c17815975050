''' <summary>
''' Opens the home page for user 10 and checks its HTML: a technicians block titled
''' T&amp;#233;cnicos, no visits block, and a preferences.aspx link.
''' </summary>
Public Class PaginaInicioPrueba
    <Fact>
    Public Sub MuestraLosBloquesDelPerfilConSusTitulos()
        Dim sitio As New Sitio
        sitio.Abrir("paginaInicio.aspx?usuario=10")
        Assert.Contains("id=""blq_tecnicos_lbl_titulo"" class=""tituloBloque"">T&#233;cnicos</span>", sitio.Html)
        Assert.DoesNotContain("blq_visitas", sitio.Html)
        Assert.Contains("preferencias.aspx", sitio.Html)
    End Sub
End Class
