<%@ Control Language="C#" Inherits="samm_componentes.controles_pop_documentosSugeridos" %>
<asp:GridView ID="grd_pendientes" runat="server" AutoGenerateColumns="false" GridLines="None">
  <Columns>
    <asp:BoundField DataField="documento" />
    <asp:BoundField DataField="tercero" />
    <asp:BoundField DataField="pendienteDocumento" />
    <asp:BoundField DataField="tipoPendiente" />
  </Columns>
</asp:GridView>
