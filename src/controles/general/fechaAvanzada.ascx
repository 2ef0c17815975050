<%@ Control Language="C#" Inherits="samm_controles.controles_general_fechaAvanzada" %>
<input id="txt_fecha" type="text" runat="server" class="fecha" />
