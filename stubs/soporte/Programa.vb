' Stand-in for the outside support service that the help popup posts
' support requests to. Keeps the requests in memory while it runs.
' Usage: mono soporte.exe [prefix]   (default http://127.0.0.1:8090/)

Module Programa

    Private Class Solicitud
        Public Id As Integer
        Public Descripcion As String
        Public Usuario As String
        Public Empresa As String
        Public Licencia As String
    End Class

    Private ReadOnly Solicitudes As New Dictionary(Of Integer, Solicitud)
    Private ReadOnly Cerrojo As New Object
    Private UltimoId As Integer = 0
    Private ReadOnly Utf8 As New UTF8Encoding(False)

    Sub Main(args As String())
        Dim prefijo = If(args.Length > 0, args(0), "http://127.0.0.1:8090/")
        Dim servidor As New HttpListener
        servidor.Prefixes.Add(prefijo)
        servidor.Start()
        Console.WriteLine("Servicio de soporte escuchando en " & prefijo)
        Do
            Dim ctx = servidor.GetContext()
            Try
                Atender(ctx)
            Catch ex As Exception
                Console.Error.WriteLine(ex.ToString())
                Try
                    Responder(ctx, 500, "text/plain; charset=utf-8", "Error interno")
                Catch
                End Try
            End Try
        Loop
    End Sub

    Private Sub Atender(ctx As HttpListenerContext)
        Dim peticion = ctx.Request
        Dim ruta = peticion.Url.AbsolutePath
        If peticion.HttpMethod = "POST" AndAlso ruta = "/solicitud" Then
            CrearSolicitud(ctx)
        ElseIf peticion.HttpMethod = "GET" AndAlso ruta.ToLowerInvariant() = "/forms/doc/doc_documento_solicitud.aspx" Then
            MostrarSolicitud(ctx)
        Else
            Responder(ctx, 404, "text/plain; charset=utf-8", "No encontrado")
        End If
    End Sub

    Private Sub CrearSolicitud(ctx As HttpListenerContext)
        Dim cuerpo As String
        Using lector As New StreamReader(ctx.Request.InputStream, Utf8)
            cuerpo = lector.ReadToEnd()
        End Using
        Dim campos = LeerFormulario(cuerpo)
        Dim descripcion = Campo(campos, "descripcion")
        Dim id As Integer = 0
        Dim mensaje As String
        If descripcion.Trim() = "" Then
            mensaje = "La descripción de la solicitud es obligatoria"
        Else
            SyncLock Cerrojo
                UltimoId += 1
                id = UltimoId
                Solicitudes(id) = New Solicitud With {
                    .Id = id, .Descripcion = descripcion,
                    .Usuario = Campo(campos, "usuario"), .Empresa = Campo(campos, "empresa"),
                    .Licencia = Campo(campos, "licencia")}
            End SyncLock
            mensaje = "Solicitud " & id & " creada"
        End If
        Dim json = "{""id"": " & id & ", ""descripcion"": " & JsonTexto(mensaje) & "}"
        Responder(ctx, 200, "application/json; charset=utf-8", json)
    End Sub

    Private Sub MostrarSolicitud(ctx As HttpListenerContext)
        Dim id As Integer
        Dim s As Solicitud = Nothing
        If Integer.TryParse(ctx.Request.QueryString("id"), id) Then
            SyncLock Cerrojo
                Solicitudes.TryGetValue(id, s)
            End SyncLock
        End If
        If s Is Nothing Then
            Responder(ctx, 404, "text/plain; charset=utf-8", "Solicitud no encontrada")
            Return
        End If
        Dim html As New StringBuilder
        html.Append("<!DOCTYPE html><html><head><meta charset=""utf-8""><title>Solicitud ")
        html.Append(s.Id).Append("</title></head><body>")
        html.Append("<h1>Solicitud ").Append(s.Id).Append("</h1>")
        html.Append("<p><b>Descripción:</b> ").Append(WebUtility.HtmlEncode(s.Descripcion)).Append("</p>")
        html.Append("<p><b>Usuario:</b> ").Append(WebUtility.HtmlEncode(s.Usuario)).Append("</p>")
        html.Append("<p><b>Empresa:</b> ").Append(WebUtility.HtmlEncode(s.Empresa)).Append("</p>")
        html.Append("</body></html>")
        Responder(ctx, 200, "text/html; charset=utf-8", html.ToString())
    End Sub

    Private Function LeerFormulario(cuerpo As String) As Dictionary(Of String, String)
        Dim campos As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each par In cuerpo.Split("&"c)
            If par = "" Then Continue For
            Dim i = par.IndexOf("="c)
            Dim nombre = WebUtility.UrlDecode(If(i < 0, par, par.Substring(0, i)))
            Dim valor = If(i < 0, "", WebUtility.UrlDecode(par.Substring(i + 1)))
            campos(nombre) = valor
        Next
        Return campos
    End Function

    Private Function Campo(campos As Dictionary(Of String, String), nombre As String) As String
        Dim valor As String = Nothing
        Return If(campos.TryGetValue(nombre, valor), valor, "")
    End Function

    Private Function JsonTexto(texto As String) As String
        Dim sb As New StringBuilder("""")
        For Each c In texto
            Select Case c
                Case """"c : sb.Append("\""")
                Case "\"c : sb.Append("\\")
                Case ChrW(10) : sb.Append("\n")
                Case ChrW(13) : sb.Append("\r")
                Case ChrW(9) : sb.Append("\t")
                Case Else
                    If AscW(c) < 32 Then
                        sb.Append("\u").Append(AscW(c).ToString("x4"))
                    Else
                        sb.Append(c)
                    End If
            End Select
        Next
        Return sb.Append("""").ToString()
    End Function

    Private Sub Responder(ctx As HttpListenerContext, estado As Integer, tipo As String, texto As String)
        Dim datos = Utf8.GetBytes(texto)
        ctx.Response.StatusCode = estado
        ctx.Response.ContentType = tipo
        ctx.Response.ContentLength64 = datos.Length
        ctx.Response.OutputStream.Write(datos, 0, datos.Length)
        ctx.Response.OutputStream.Close()
    End Sub

End Module
