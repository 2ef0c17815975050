<%@ Control Language="C#" Inherits="samm_componentes.controles_tecnicos" %>
<table id="tbl_filtro" runat="server">
  <tr>
    <td><asp:Label ID="lbl_usuario" runat="server" /></td>
    <td><samm:busquedaAvanzada ID="bus_usuario" runat="server" /></td>
    <td><samm:BotonImagen ID="bti_filtro" runat="server" AlternateText="Filtrar" ImageUrl="~/img/filtrar.png" /></td>
  </tr>
</table>
<samm:tabs ID="tbp" runat="server" />
<asp:GridView ID="grd_link" runat="server" AutoGenerateColumns="false" ShowHeader="false" GridLines="None">
  <Columns>
    <asp:TemplateField><ItemTemplate><asp:HyperLink runat="server" Text='<%# Eval("texto") %>' NavigateUrl='<%# Eval("link") %>' /></ItemTemplate></asp:TemplateField>
  </Columns>
</asp:GridView>
