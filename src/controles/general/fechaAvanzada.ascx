<%@ Control Language="C#" Inherits="samm_controles.controles_general_fechaAvanzada" %>
<asp:TextBox ID="txt_fecha" runat="server" CssClass="fecha" />
