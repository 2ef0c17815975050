<%@ Control Language="C#" Inherits="samm_componentes.controles_visitas" %>
<table id="tbl_filtro" runat="server">
  <tr>
    <td><asp:Label ID="lbl_contratos" runat="server" /></td>
    <td><samm:busquedaAvanzada ID="bus_tipocontrato" runat="server" /></td>
    <td><asp:Label ID="lbl_clientes" runat="server" /></td>
    <td><samm:busquedaAvanzada ID="bus_tercero" runat="server" /></td>
  </tr>
  <tr>
    <td><asp:Label ID="lbl_desde" runat="server" /></td>
    <td><samm:fechaAvanzada ID="fec_buscarDesde" runat="server" /></td>
    <td><asp:Label ID="lbl_hasta" runat="server" /></td>
    <td><samm:fechaAvanzada ID="fec_buscarHasta" runat="server" /></td>
  </tr>
  <tr>
    <td><asp:Label ID="lbl_vista" runat="server" /></td>
    <td><asp:DropDownList ID="drp_vistas" runat="server" /></td>
    <td colspan="2"><samm:BotonImagen ID="bti_filtro" runat="server" AlternateText="Filtrar" ImageUrl="~/img/filtrar.png" /></td>
  </tr>
</table>
<samm:tabs ID="tbp" runat="server" />
<asp:GridView ID="grd_link" runat="server" AutoGenerateColumns="false" ShowHeader="false" GridLines="None">
  <Columns>
    <asp:TemplateField><ItemTemplate><asp:HyperLink ID="lnk_texto" runat="server" Text='<%# Eval("texto") %>' NavigateUrl='<%# Eval("link") %>' /></ItemTemplate></asp:TemplateField>
    <asp:TemplateField><ItemTemplate><%# Eval("cantidad") %></ItemTemplate></asp:TemplateField>
  </Columns>
</asp:GridView>
