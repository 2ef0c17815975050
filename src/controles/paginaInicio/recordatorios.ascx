<%@ Control Language="C#" Inherits="samm_componentes.controles_paginaInicio_recordatorios" %>
<asp:Image ID="img_home" runat="server" ImageUrl="~/img/recordatorios.png" AlternateText="" />
<table id="tbl_filtro" runat="server">
  <tr>
    <td>
      <asp:GridView ID="grd_buscar" runat="server" AutoGenerateColumns="false" ShowHeader="false" GridLines="None">
        <Columns>
          <asp:TemplateField>
            <ItemTemplate>
              <asp:Label ID="lbl_campo" runat="server" Visible="false" Text='<%# Eval("campo") %>' />
              <asp:Label ID="lbl_atributo" runat="server" Visible="false" Text='<%# Eval("atributo") %>' />
              <asp:Label ID="lbl_codigo" runat="server" Visible="false" Text='<%# Eval("codigo") %>' />
              <asp:Label ID="lbl_criterio" runat="server" Text='<%# Eval("label") %>' />
              <table>
                <tr id="tr_texto" runat="server" Visible='<%# (int)Eval("tipo") == 1 %>'><td><asp:TextBox ID="txt_buscar" runat="server" /></td></tr>
                <tr id="tr_numero" runat="server" Visible='<%# (int)Eval("tipo") == 2 %>'><td><asp:TextBox ID="txt_numero" runat="server" /></td></tr>
                <tr id="tr_drop" runat="server" Visible='<%# (int)Eval("tipo") == 3 %>'><td><samm:busquedaAvanzada ID="bus_buscar" runat="server" /></td></tr>
                <tr id="tr_bit" runat="server" Visible='<%# (int)Eval("tipo") == 4 %>'>
                  <td>
                    <asp:RadioButtonList ID="rbl_buscar" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow">
                      <asp:ListItem Value="1" Text="Sí" />
                      <asp:ListItem Value="0" Text="No" />
                    </asp:RadioButtonList>
                  </td>
                </tr>
                <tr id="tr_fecha" runat="server" Visible='<%# (int)Eval("tipo") == 5 %>'><td><samm:fechaAvanzada ID="fec_buscar" runat="server" /> <samm:fechaAvanzada ID="fec_buscar1" runat="server" /></td></tr>
              </table>
            </ItemTemplate>
          </asp:TemplateField>
        </Columns>
      </asp:GridView>
    </td>
  </tr>
  <tr>
    <td><samm:BotonImagen ID="bti_filtro" runat="server" AlternateText="Filtrar" ImageUrl="~/img/filtrar.png" /></td>
  </tr>
</table>
<samm:tabs ID="tbp" runat="server" />
<asp:GridView ID="grd_link" runat="server" AutoGenerateColumns="false" ShowHeader="false" GridLines="None">
  <Columns>
    <asp:TemplateField>
      <ItemTemplate><asp:LinkButton ID="lnk_item" runat="server" CommandName="recordatorio" CommandArgument='<%# Eval("id") %>' Text='<%# Eval("link") %>' /></ItemTemplate>
    </asp:TemplateField>
    <asp:TemplateField>
      <ItemTemplate><asp:LinkButton ID="lnk_cantidad" runat="server" CommandName="recordatorio" CommandArgument='<%# Eval("id") %>' Text='<%# Eval("cantidad") %>' /></ItemTemplate>
    </asp:TemplateField>
  </Columns>
</asp:GridView>
