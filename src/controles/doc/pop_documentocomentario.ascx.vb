''' <summary>Popup of a reminder: the comment whose id leads the parameter, with its document.</summary>
Public Class controles_doc_pop_documentocomentario
    Inherits Componente
    Protected lbl_documento As Label
    Protected lbl_recordatorio As Label
    Protected lbl_comentario As Label

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' Only the part before the first "|" is read. Val takes its leading digits, so "15|x"
        ' gives 15, and a non-numeric start gives 0, which matches no comment.
        Dim dtt As DataTable = capadatos.samm_datos.tablas.f_dtt_ejecutarcomando("SELECT c.comentario, c.recordatorio_fh, d.prefijo, d.documento_numero, d.descripcion " &
            "FROM doc_documentoComentario c JOIN doc_documento d ON d.id = c.id_documento WHERE c.id = @p0", CInt(Val(p_str.Split("|")(0))))
        ' Without a row the labels keep their previous text.
        If dtt.Rows.Count = 0 Then Return
        Dim dtr As DataRow = dtt.Rows(0)
        lbl_documento.Text = HttpUtility.HtmlEncode(dtr("prefijo") & " " & dtr("documento_numero") & " - " & dtr("descripcion"))
        ' Uses the request culture's short date and time pattern.
        lbl_recordatorio.Text = CDate(dtr("recordatorio_fh")).ToString("g")
        lbl_comentario.Text = HttpUtility.HtmlEncode(dtr("comentario"))
    End Sub
End Class
