<%@ Page Language="C#" Inherits="samm_componentes.ejemploGrafica" %>
<%@ Register TagPrefix="samm" TagName="grafica" Src="~/controles/paginaInicio/inc_grafica.ascx" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gráfica</title><link rel="stylesheet" href="estilos.css" /></head>
<body>
  <form id="frm_grafica" runat="server">
    <div class="barra"><a href="paginaInicio.aspx">Inicio</a></div>
    <asp:ScriptManager ID="scm" runat="server" EnablePartialRendering="false" />
    <samm:tabs ID="tbp" runat="server" />
    <samm:grafica ID="grf_grafica" runat="server" />
  </form>
</body>
</html>
