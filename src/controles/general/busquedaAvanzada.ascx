<%@ Control Language="C#" Inherits="samm_controles.controles_busquedaAvanzada" %>
<asp:DropDownList ID="drp_valor" runat="server" CssClass="busqueda" />
