<%@ Page Language="C#" Inherits="samm_componentes.paginaInicio" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Inicio</title><link rel="stylesheet" href="estilos.css" /></head>
<body>
  <form id="frm_inicio" runat="server">
    <div class="barra"><a href="preferencias.aspx">Preferencias</a></div>
    <asp:PlaceHolder ID="plh_bloques" runat="server" />
  </form>
</body>
</html>
