<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A browser for the tests: GET and postbacks of the started site, with the session cookie and
''' the fields of the page last read (hidden fields, boxes, lists, checked boxes).
''' </summary>
Public Class Sitio
    Public Shared ReadOnly Raiz As String = If(Environment.GetEnvironmentVariable("SAMM_URL"), "http://127.0.0.1:8080/")
    Private ReadOnly m_cookies As New Net.CookieContainer
    Public Html As String = ""
    Public Url As String = ""

    ''' <summary>GET of a path of the site (or an address).</summary>
    Public Function Abrir(ByVal p_str_ruta As String) As String
        Return Pedir(New Uri(New Uri(Raiz), p_str_ruta).ToString, Nothing)
    End Function

    ''' <summary>
    ''' Posts the page's form with the fields given over its own (Nothing removes one); an
    ''' objetivo posts back as __doPostBack does, a boton as an image button's click.
    ''' </summary>
    Public Function Enviar(Optional ByVal p_dic_campos As Dictionary(Of String, String) = Nothing, Optional ByVal objetivo As String = "", Optional ByVal argumento As String = "", Optional ByVal boton As String = "") As String
        Dim dic As Dictionary(Of String, String) = Campos()
        dic("__EVENTTARGET") = objetivo
        dic("__EVENTARGUMENT") = argumento
        If boton <> "" Then
            dic(boton & ".x") = "1"
            dic(boton & ".y") = "1"
        End If
        If p_dic_campos IsNot Nothing Then
            For Each kv In p_dic_campos
                If kv.Value Is Nothing Then dic.Remove(kv.Key) Else dic(kv.Key) = kv.Value
            Next
        End If
        Dim str_accion As String = Net.WebUtility.HtmlDecode(Regex.Match(Html, "<form[^>]*action=""([^""]*)""").Groups(1).Value)
        Return Pedir(New Uri(New Uri(Url), str_accion).ToString, String.Join("&", dic.Select(Function(kv) Uri.EscapeDataString(kv.Key) & "=" & Uri.EscapeDataString(kv.Value))))
    End Function

    ''' <summary>The fields the browser would post: inputs but buttons and unchecked boxes, selected options, text areas.</summary>
    Public Function Campos() As Dictionary(Of String, String)
        Dim dic As New Dictionary(Of String, String)
        For Each mtc As Match In Regex.Matches(Html, "<input\b[^>]*>", RegexOptions.IgnoreCase)
            Dim str_tipo As String = Atributo(mtc.Value, "type").ToLower
            If Atributo(mtc.Value, "name") = "" OrElse {"submit", "image", "button"}.Contains(str_tipo) Then Continue For
            If {"checkbox", "radio"}.Contains(str_tipo) AndAlso Not mtc.Value.Contains("checked") Then Continue For
            dic(Atributo(mtc.Value, "name")) = If({"checkbox", "radio"}.Contains(str_tipo) AndAlso Not mtc.Value.Contains("value="), "on", Atributo(mtc.Value, "value"))
        Next
        For Each mtc As Match In Regex.Matches(Html, "<select\b[^>]*name=""([^""]*)""[^>]*>(.*?)</select>", RegexOptions.Singleline)
            Dim opciones As MatchCollection = Regex.Matches(mtc.Groups(2).Value, "<option[^>]*>")
            Dim opcion = opciones.Cast(Of Match).FirstOrDefault(Function(o) o.Value.Contains("selected"))
            If opcion Is Nothing AndAlso opciones.Count > 0 Then opcion = opciones(0)
            If opcion IsNot Nothing Then dic(Net.WebUtility.HtmlDecode(mtc.Groups(1).Value)) = Atributo(opcion.Value, "value")
        Next
        For Each mtc As Match In Regex.Matches(Html, "<textarea\b[^>]*name=""([^""]*)""[^>]*>(.*?)</textarea>", RegexOptions.Singleline)
            dic(Net.WebUtility.HtmlDecode(mtc.Groups(1).Value)) = Net.WebUtility.HtmlDecode(mtc.Groups(2).Value.TrimStart(vbCr, vbLf))
        Next
        Return dic
    End Function

    ''' <summary>The name of the first field whose name ends with the id given.</summary>
    Public Function Nombre(ByVal p_str_id As String) As String
        Return Net.WebUtility.HtmlDecode(Regex.Match(Html, "name=""([^""]*[$]" & Regex.Escape(p_str_id) & ")""").Groups(1).Value)
    End Function

    ''' <summary>The page's text without tags, blanks collapsed.</summary>
    Public Function Texto() As String
        Return Regex.Replace(Net.WebUtility.HtmlDecode(Regex.Replace(Regex.Replace(Html, "<script.*?</script>", " ", RegexOptions.Singleline), "<[^>]*>", " ")), "\s+", " ")
    End Function

    Private Shared Function Atributo(ByVal p_str_etiqueta As String, ByVal p_str_nombre As String) As String
        Return Net.WebUtility.HtmlDecode(Regex.Match(p_str_etiqueta, "\b" & p_str_nombre & "=""([^""]*)""", RegexOptions.IgnoreCase).Groups(1).Value)
    End Function

    Private Function Pedir(ByVal p_str_url As String, ByVal p_str_cuerpo As String) As String
        Dim req As Net.HttpWebRequest = Net.WebRequest.Create(p_str_url)
        req.CookieContainer = m_cookies
        If p_str_cuerpo IsNot Nothing Then
            req.Method = "POST"
            req.ContentType = "application/x-www-form-urlencoded"
            Dim arr_bytes As Byte() = Text.Encoding.UTF8.GetBytes(p_str_cuerpo)
            Using str = req.GetRequestStream()
                str.Write(arr_bytes, 0, arr_bytes.Length)
            End Using
        End If
        Dim rsp As Net.HttpWebResponse
        Try
            rsp = req.GetResponse()
        Catch ex As Net.WebException When ex.Response IsNot Nothing
            rsp = ex.Response
        End Try
        Using rdr As New IO.StreamReader(rsp.GetResponseStream(), Text.Encoding.UTF8)
            Html = rdr.ReadToEnd()
        End Using
        Url = rsp.ResponseUri.ToString
        Assert.True(rsp.StatusCode = Net.HttpStatusCode.OK, "HTTP " & CInt(rsp.StatusCode) & " " & p_str_url & vbLf & Texto().Substring(0, Math.Min(3000, Texto().Length)))
        Return Html
    End Function
End Class
