Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.HttpContext

Partial Class controles_paginaInicio_inc_grafica
    Inherits Componente


#Region "Atributos"
    Public Property a_str_anterior() As String
        Get
            Return ViewState("a_str_anterior")
        End Get
        Set(value As String)
            ViewState("a_str_anterior") = value
        End Set
    End Property
    Public Property a_str_campo() As String
        Get
            Return ViewState("a_str_campo")
        End Get
        Set(value As String)
            ViewState("a_str_campo") = value
        End Set
    End Property
    Public Property a_str_tabla() As String
        Get
            Return ViewState("a_str_tabla")
        End Get
        Set(value As String)
            ViewState("a_str_tabla") = value
        End Set
    End Property
    Public Property a_dtt_tabla() As Data.DataTable
        Get
            Return ViewState("a_dtt_tabla")
        End Get
        Set(value As Data.DataTable)
            ViewState("a_dtt_tabla") = value
        End Set
    End Property
    ''' <summary>
    ''' An unset value reads as 0.
    ''' </summary>
    Public Property a_int_ancho() As Integer
        Get
            Return ViewState("a_int_ancho")
        End Get
        Set(value As Integer)
            ViewState("a_int_ancho") = value
        End Set
    End Property
    Public Property a_int_largo() As Integer
        Get
            Return ViewState("a_int_largo")
        End Get
        Set(value As Integer)
            ViewState("a_int_largo") = value
        End Set
    End Property
#End Region

    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)

        s_cargarGrafica()
    End Sub




    'crea las graficas y carga la tabla detalle
    Private Sub s_cargarGrafica()
        ' Unfiltered deleted rows are dropped and the rows are sorted by count before anything is
        ' drawn, so legend row i and chart entry i are the same item.
        Dim ldv_vista As DataView = a_dtt_tabla.DefaultView
        ldv_vista.RowStateFilter = DataViewRowState.CurrentRows
        ldv_vista.Sort = "cantidad desc"
        ' The sorted copy replaces the stored table, so the next bind starts from the already
        ' sorted data.
        a_dtt_tabla = ldv_vista.ToTable
        s_creartablaDetalle(a_dtt_tabla)
        s_cargarGraficos(a_dtt_tabla, a_str_campo)
    End Sub

    'crea un array JavaScript apartir del datatable de entrada
    Public Function f_str_crearArray(ByVal p_dtt_datos As Data.DataTable) As String
        Dim lstr_textarray As String = ""
        For Each ldr_fila As DataRow In p_dtt_datos.Rows
            ' Each row becomes one quoted JavaScript string, e.g. cantidad 12, porh 40, texto A,
            ' link x.aspx give '12(40%)-A',12,x.aspx before encoding, followed by a comma.
            lstr_textarray &= """" & HttpUtility.JavaScriptStringEncode("'" & ldr_fila("cantidad") & "(" & ldr_fila("porh") & "%)-" & ldr_fila("texto") & "'," & ldr_fila("cantidad") & "," & ldr_fila("link")) & ""","
        Next
        Return lstr_textarray
    End Function

    '########funcion que crea los graficos.
    '########Recibe: datatable ordenado descendente, un campo de referencia para los id.
    Private Sub s_cargarGraficos(ByVal p_dtt_datos As Data.DataTable, ByVal p_str_campo As String)
        Dim lstr_textarray As String = ""
        lstr_textarray = f_str_crearArray(p_dtt_datos)
        If lstr_textarray <> "" Then
            ' Only the trailing comma is removed; an empty table gives "" and no chart script is
            ' registered.
            lstr_textarray = lstr_textarray.Remove(lstr_textarray.LastIndexOf(","), 1)
            If Page.IsPostBack Then
                ' Assumes the naming container holds a tabs control with ID tbp; otherwise
                ' FindControl returns Nothing and UniqueID throws.
                If Page.Request.Params("__EVENTTARGET").Contains(DirectCast(NamingContainer.FindControl("tbp"), samm_controles.controles_general_tabsPersonalizados).UniqueID) Then 'si es un postback lanzado por el tbp
                    If Not Page.Request.Params("__EVENTTARGET").Contains(p_str_campo) Then
                        ScriptManager.RegisterStartupScript(Page, Page.GetType, a_str_anterior, " ", True)
                    End If 'elimina la anterior grafica si el click no fue en esta
                    ScriptManager.RegisterStartupScript(Page, Page.GetType, a_str_tabla.Replace(".", "_") & p_str_campo,
                                                          "iniciarC(true,'" & cnv_home.ClientID & "',[" & lstr_textarray & "]," & a_int_ancho & "," & a_int_largo & ");", True) ' crea la grafica
                    ' Remembered across postbacks so a later tab switch can blank this chart by
                    ' key. The key is the table name with dots turned into underscores plus the
                    ' field, e.g. a.b and id give a_bid.
                    a_str_anterior = a_str_tabla.Replace(".", "_") & p_str_campo
                Else ' para cualquier otro postback
                    ScriptManager.RegisterStartupScript(Page, Page.GetType, a_str_tabla.Replace(".", "_") & p_str_campo,
                                                          "iniciarC(true,'" & cnv_home.ClientID & "',[" & lstr_textarray & "]," & a_int_ancho & "," & a_int_largo & ");", True) ' crea la grafica
                    a_str_anterior = a_str_tabla.Replace(".", "_") & p_str_campo
                End If
            Else ' si no es un postback
                ScriptManager.RegisterStartupScript(Page, Page.GetType, a_str_tabla.Replace(".", "_") & p_str_campo,
                                                          "iniciarC(true,'" & cnv_home.ClientID & "',[" & lstr_textarray & "]," & a_int_ancho & "," & a_int_largo & ");", True) ' crea la grafica
                a_str_anterior = a_str_tabla.Replace(".", "_") & p_str_campo
            End If
        End If
    End Sub

    'crea la tabla con el detalle
    Private Sub s_creartablaDetalle(ByVal p_dtt_datos As DataTable)
        Dim lhtmt_tabladetalle As New HtmlControls.HtmlTable
        Dim lint_i As Integer = 0
        Dim lhtmr_rowdet As HtmlControls.HtmlTableRow = Nothing
        Dim lhtmc_celldet As HtmlControls.HtmlTableCell = Nothing
        ' Row i takes colour i, starting again after the fifth, as the chart's slices do.
        Dim larr_colores() As String = {"FF6347", "999900", "008080", "B22222", "8B008B"}


        For Each ldr_fila As DataRow In p_dtt_datos.Rows
            lhtmr_rowdet = New HtmlControls.HtmlTableRow

            lhtmc_celldet = New HtmlControls.HtmlTableCell
            With lhtmc_celldet
                .Width = 15
                .Height = 15
                .BgColor = "#" & larr_colores(lint_i Mod larr_colores.Length)
            End With ' para crear el color
            ' The link sits inside a JavaScript string here and inside an HTML attribute below,
            ' hence the different encoders.
            lhtmc_celldet.Attributes("onclick") = "javascript:window.open('" & HttpUtility.JavaScriptStringEncode(Convert.ToString(ldr_fila("link"))) & "','','location=1,status=1,scrollbars=1,toolbar=1');" ' al darle click voy al detalle
            lhtmr_rowdet.Cells.Add(lhtmc_celldet) ' columna color

            lhtmc_celldet = New HtmlControls.HtmlTableCell
            With lhtmc_celldet
                .NoWrap = True
                .InnerHtml = "<a class='lnk' href='" & HttpUtility.HtmlAttributeEncode(Convert.ToString(ldr_fila("link"))) & "' style='display:inline-block; color:#747474;' ><b>" & HttpUtility.HtmlEncode(Convert.ToString(ldr_fila("texto"))) & "</b></a>"
            End With ' para crear el link
            lhtmr_rowdet.Cells.Add(lhtmc_celldet) 'columna detalle agrego las dos columnas 

            lint_i += 1
            lhtmt_tabladetalle.Rows.Add(lhtmr_rowdet) 'por cada row del datatable agrego una fila
        Next ' tabla del detalle

        ' Cleared before adding so a rebind replaces the legend instead of appending a second
        ' table.
        td_detalle.Controls.Clear() ' limpio
        td_detalle.Controls.Add(lhtmt_tabladetalle) ' agrego

    End Sub
End Class
