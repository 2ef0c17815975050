<%@ Control Language="C#" Inherits="samm_componentes.controles_sugeridos" %>
<table id="tbl_filtro" runat="server">
  <tr>
    <td><asp:Label ID="lbl_terceros" runat="server" /></td>
    <td><samm:busquedaAvanzada ID="bus_usuarios" runat="server" /></td>
  </tr>
  <tr>
    <td><asp:Label ID="lbl_id_sucursal" runat="server" /></td>
    <td><samm:busquedaAvanzada ID="bus_sucursal" runat="server" a_str_tabla="ter_sucursal" /></td>
  </tr>
  <tr>
    <td><asp:Label ID="lbl_familia" runat="server" /></td>
    <td><samm:busquedaAvanzada ID="bus_familia" runat="server" a_str_tabla="gen_familia" /></td>
  </tr>
  <tr>
    <td><asp:Label ID="lbl_clasificacion" runat="server" /></td>
    <td><samm:busquedaAvanzada ID="bus_clasificacion" runat="server" /></td>
    <td><samm:BotonImagen ID="bti_filtro" runat="server" AlternateText="Filtrar" ImageUrl="~/img/filtrar.png" /></td>
  </tr>
</table>
<samm:tabs ID="tbp" runat="server" />
<asp:GridView ID="grd_link" runat="server" AutoGenerateColumns="false" ShowHeader="false" GridLines="None">
  <Columns>
    <asp:TemplateField>
      <ItemTemplate><asp:LinkButton ID="lnk_tipo" runat="server" Text='<%# Eval("texto") %>' OnClick="s_clickAbrirPOP" CausesValidation="false" /></ItemTemplate>
    </asp:TemplateField>
    <asp:BoundField DataField="cantidad" />
  </Columns>
</asp:GridView>
