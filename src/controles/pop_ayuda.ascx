<%@ Control Language="C#" Inherits="samm_componentes.controles_pop_ayuda" %>
<asp:Panel ID="PanelBuscar" runat="server">
  <asp:Label ID="lbl_notas" runat="server" Text="Texto a buscar" AssociatedControlID="txt_descripcion" />
  <asp:TextBox ID="txt_descripcion" runat="server" />
  <asp:RequiredFieldValidator ID="rfv_descripcion" runat="server" ControlToValidate="txt_descripcion" ValidationGroup="buscar" ErrorMessage="*" />
  <samm:BotonImagen ID="btn_help" runat="server" AlternateText="Buscar" ImageUrl="~/img/buscar.png" ValidationGroup="buscar" />
</asp:Panel>
<asp:Panel ID="PanelSolicitud" runat="server">
  <asp:Label ID="lbl_solicitud" runat="server" Text="Texto de la solicitud" AssociatedControlID="txt_solicitud" /><br />
  <asp:TextBox ID="txt_solicitud" runat="server" Columns="50" />
  <asp:RequiredFieldValidator ID="rfv_descripcion_solicitud" runat="server" ControlToValidate="txt_solicitud" ValidationGroup="solicitud" ErrorMessage="*" /><br />
  <samm:BotonImagen ID="btn_guardar" runat="server" AlternateText="Guardar" ImageUrl="~/img/guardar.png" ValidationGroup="solicitud" OnClientClick="return Page_ClientValidate('solicitud');" /><br />
  <asp:Label ID="lbl_respuesta" runat="server" />
  <asp:HyperLink ID="hyp_link" runat="server" Target="_blank" />
</asp:Panel>
