<%@ Page Language="C#" Inherits="samm_componentes.paginaInicio" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Inicio</title><link rel="stylesheet" href="estilos.css" /></head>
<body>
  <form id="frm_inicio" runat="server">
    <asp:ScriptManager ID="scm" runat="server" EnablePartialRendering="false" />
    <div class="barra"><a href="preferencias.aspx">Preferencias</a>
      <asp:TextBox ID="txt_ayuda" runat="server" />
      <samm:BotonImagen ID="btn_ayuda" runat="server" AlternateText="Ayuda" ImageUrl="~/img/ayuda.png" CausesValidation="false" /></div>
    <asp:PlaceHolder ID="plh_bloques" runat="server" />
  </form>
</body>
</html>
