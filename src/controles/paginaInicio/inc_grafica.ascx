<%@ Control Language="C#" Inherits="samm_componentes.controles_paginaInicio_inc_grafica" %>
<script type="text/javascript" src="js/grafica.js"></script>
<table class="grafica">
  <tr id="tr_canvas" runat="server">
    <td><canvas id="cnv_home" runat="server"></canvas></td>
    <td id="td_detalle" runat="server" valign="top"></td>
  </tr>
</table>
