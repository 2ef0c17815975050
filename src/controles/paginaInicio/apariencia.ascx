<%@ Control Language="C#" Inherits="samm_componentes.controles_paginaInicio_apariencia" %>
<script type="text/javascript" src="js/apariencia.js"></script>
<table class="apariencia">
  <tr><th colspan="2"><asp:Label ID="Label1" runat="server" Text="Búsqueda" /></th></tr>
  <tr>
    <td><asp:Label ID="lbl_calendario0" runat="server" Text="Filas de la grilla" /></td>
    <td><asp:TextBox ID="txt_vertical" runat="server" AutoPostBack="true" Columns="4" /></td>
  </tr>
  <tr>
    <td><asp:Label ID="lbl_calendario1" runat="server" Text="Columnas de la grilla" /></td>
    <td><asp:TextBox ID="txt_horizontal" runat="server" AutoPostBack="true" Columns="4" /></td>
  </tr>
  <tr><td colspan="2"><asp:CheckBox ID="chbAutoFoco" runat="server" Text="Foco automático en la búsqueda" /></td></tr>
  <tr><td colspan="2"><asp:CheckBox ID="chbEdicion" runat="server" /></td></tr>

  <tr><th colspan="2"><asp:Label ID="lbl_calendario" runat="server" Text="Calendario" /></th></tr>
  <tr><td colspan="2"><asp:CheckBoxList ID="chbOpcionescalendario" runat="server" RepeatColumns="2" /></td></tr>
  <tr>
    <td><asp:Label ID="lbl_calendario2" runat="server" Text="Ancho del calendario" /></td>
    <td><asp:TextBox ID="txt_ancho" runat="server" Columns="6" /></td>
  </tr>
  <tr>
    <td><asp:Label ID="lbl_calendario3" runat="server" /></td>
    <td><asp:DropDownList ID="drp_calendOrg" runat="server" /></td>
  </tr>
  <tr><td colspan="2"><asp:CheckBox ID="chb_mostrarResumenHoras" runat="server" /></td></tr>
  <tr>
    <td><asp:Label ID="lbl_programacion" runat="server" /></td>
    <td><asp:CheckBoxList ID="chb_programacion" runat="server" /></td>
  </tr>
  <tr>
    <td><asp:Label ID="lbl_cronograma" runat="server" /></td>
    <td><asp:CheckBoxList ID="chb_cronograma" runat="server" RepeatColumns="2" /></td>
  </tr>

  <tr><th colspan="2"><asp:Label ID="lbl_subtiposDEfecto" runat="server" /></th></tr>
  <tr><td><asp:Label ID="lbl_ot" runat="server" /></td><td><samm:busquedaAvanzada ID="bus_ot" runat="server" a_str_tabla="doc_subtipoDocumento" /></td></tr>
  <tr><td><asp:Label ID="lbl_sol" runat="server" /></td><td><samm:busquedaAvanzada ID="bus_sol" runat="server" a_str_tabla="doc_subtipoDocumento" /></td></tr>
  <tr><td><asp:Label ID="lbl_oc" runat="server" /></td><td><samm:busquedaAvanzada ID="bus_oc" runat="server" a_str_tabla="doc_subtipoDocumento" /></td></tr>
  <tr><td><asp:Label ID="lbl_requisicion" runat="server" /></td><td><samm:busquedaAvanzada ID="bus_requisicion" runat="server" a_str_tabla="doc_subtipoDocumento" /></td></tr>
  <tr><td><asp:Label ID="lbl_entrada" runat="server" /></td><td><samm:busquedaAvanzada ID="bus_entrada" runat="server" a_str_tabla="doc_subtipoDocumento" /></td></tr>
  <tr><td><asp:Label ID="lbl_salida" runat="server" /></td><td><samm:busquedaAvanzada ID="bus_salida" runat="server" a_str_tabla="doc_subtipoDocumento" /></td></tr>
  <tr><td><asp:Label ID="lbl_traslado" runat="server" /></td><td><samm:busquedaAvanzada ID="bus_traslado" runat="server" a_str_tabla="doc_subtipoDocumento" /></td></tr>
  <tr><td><asp:Label ID="lbl_cotizacion" runat="server" /></td><td><samm:busquedaAvanzada ID="bus_cotizacion" runat="server" a_str_tabla="doc_subtipoDocumento" /></td></tr>
  <tr><td><asp:Label ID="lbl_alquiler" runat="server" /></td><td><samm:busquedaAvanzada ID="bus_alquiler" runat="server" a_str_tabla="doc_subtipoDocumento" /></td></tr>

  <tr><th colspan="2"><asp:Label ID="lbl_tituloReporte" runat="server" /></th></tr>
  <tr>
    <td><asp:Label ID="lbl_reporteTecnico" runat="server" /></td>
    <td><asp:DropDownList ID="drd_Reportetecnico" runat="server" /></td>
  </tr>
  <tr><td colspan="2"><asp:CheckBox ID="chbIngresarNuevoReporte" runat="server" /></td></tr>
  <tr>
    <td><asp:Label ID="lbl_cambiarUrlReporte" runat="server" /></td>
    <td><asp:RadioButtonList ID="rbl_urlReporte" runat="server" RepeatDirection="Horizontal" /></td>
  </tr>

  <tr><th colspan="2"><asp:Label ID="lbl_tituloContrato" runat="server" /></th></tr>
  <tr>
    <td><asp:Label ID="lbl_documentoOt" runat="server" /></td>
    <td><samm:busquedaAvanzada ID="bus_documentoOt" runat="server" a_str_tabla="doc_subtipoDocumento" a_str_filtros="id_tipodocumento=1" /></td>
  </tr>
  <tr>
    <td><asp:Label ID="lbl_consultaVisita" runat="server" /></td>
    <td><asp:RadioButtonList ID="rbl_consultaVisita" runat="server" RepeatDirection="Horizontal" /></td>
  </tr>

  <tr><th colspan="2"><asp:Label ID="lbl_tituloItemdocumento" runat="server" /></th></tr>
  <tr>
    <td><asp:Label ID="lbl_codigoItem" runat="server" /></td>
    <td><asp:RadioButtonList ID="rbl_codigoItem" runat="server" RepeatDirection="Horizontal" /></td>
  </tr>
</table>
<table id="tbl_tecnico" runat="server" class="apariencia">
  <tr><th colspan="2"><asp:Label ID="lbl_homeTecnico" runat="server" /></th></tr>
  <tr>
    <td><asp:Label ID="lbl_canOtHome" runat="server" /></td>
    <td><asp:TextBox ID="txt_canOtHome" runat="server" Columns="4" /></td>
  </tr>
  <tr>
    <td><asp:Label ID="lbl_campoTecnico" runat="server" /></td>
    <td><asp:CheckBoxList ID="cbl_campoTecnico" runat="server" /></td>
  </tr>
</table>
<table class="apariencia">
  <tr><th colspan="2"><asp:Label ID="lbl_graficar" runat="server" /></th></tr>
  <tr>
    <td><asp:Label ID="lbl_grafica" runat="server" /> <asp:Label ID="lbl_estiloGrafico" runat="server" Text="(estilo)" /></td>
    <td><asp:DropDownList ID="drp_estiloGrafico" runat="server" /></td>
  </tr>
  <tr><th colspan="2"><asp:Label ID="lbl_inicio" runat="server" /></th></tr>
  <tr>
    <td><asp:Label ID="lbl_grafica2" runat="server" /> <asp:Label ID="lbl_inicio2" runat="server" Text="(al entrar)" /></td>
    <td><asp:DropDownList ID="dpr_inicio" runat="server" /></td>
  </tr>

  <tr><th colspan="2"><asp:Label ID="lbl_documento" runat="server" /></th></tr>
  <tr>
    <td><asp:Label ID="lbl_vercerrados" runat="server" /></td>
    <td><asp:RadioButtonList ID="rbl_vercerrados" runat="server" RepeatDirection="Horizontal" /></td>
  </tr>
  <tr>
    <td><asp:Label ID="lbl_exportarpdf" runat="server" /></td>
    <td><asp:RadioButtonList ID="rbl_descargarpdf" runat="server" RepeatDirection="Horizontal" /></td>
  </tr>
</table>
<div class="botones">
  <samm:BotonImagen ID="imbAceptarIniciar" runat="server" AlternateText="Aceptar" ImageUrl="~/img/aceptar.png" />
  <samm:BotonImagen ID="btn_eliminar" runat="server" AlternateText="Eliminar preferencias" ImageUrl="~/img/eliminar.png" />
</div>
