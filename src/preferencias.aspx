<%@ Page Language="C#" Inherits="samm_web.FormularioASPX" %>
<%@ Register TagPrefix="samm" TagName="apariencia" Src="~/controles/paginaInicio/apariencia.ascx" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Preferencias</title><link rel="stylesheet" href="estilos.css" /></head>
<body>
  <form id="frm_preferencias" runat="server">
    <asp:ScriptManager ID="scm" runat="server" EnablePartialRendering="false" />
    <div class="barra"><a href="paginaInicio.aspx">Inicio</a></div>
    <samm:apariencia ID="apariencia" runat="server" />
  </form>
</body>
</html>
