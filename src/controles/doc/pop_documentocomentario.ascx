<%@ Control Language="C#" Inherits="samm_componentes.controles_doc_pop_documentocomentario" %>
<table>
  <tr><td>Documento</td><td><asp:Label ID="lbl_documento" runat="server" /></td></tr>
  <tr><td>Recordatorio</td><td><asp:Label ID="lbl_recordatorio" runat="server" /></td></tr>
  <tr><td>Comentario</td><td><asp:Label ID="lbl_comentario" runat="server" /></td></tr>
</table>
