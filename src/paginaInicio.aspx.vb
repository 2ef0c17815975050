''' <summary>
''' The home page: the blocks of the user's profile, each in its own naming container with its
''' title (lbl_titulo) and the control ~/controles/paginaInicio/[nombreControl].ascx, made again on
''' every request. The user comes from the sign-in stand-in of FormularioASPX (?usuario=N).
''' </summary>
Public Class paginaInicio
    Inherits samm_web.FormularioASPX
    Protected WithEvents plh_bloques As PlaceHolder
    Protected WithEvents txt_ayuda As TextBox
    Protected WithEvents btn_ayuda As controles.BotonImagen

    Protected Overrides Sub OnInit(ByVal e As EventArgs)
        MyBase.OnInit(e)
        For Each dtr As DataRow In capadatos.samm_datos.seg_perfil_bloqueHome.f_dttseg_perfil_bloqueHomes("active = 1 and id_perfil = " & CInt(samm_web.web.f_str_rolActual), "orden",
                                       "gui_bloquehome_nombreControl AS control, gui_bloquehome_bloqueHome AS titulo", samm_web.web.f_str_empresaActual).Rows
            Dim pnl_bloque As New bloque With {.ID = "blq_" & dtr("control"), .CssClass = "bloque"}
            pnl_bloque.Controls.Add(New Label With {.ID = "lbl_titulo", .Text = HttpUtility.HtmlEncode(dtr("titulo")), .CssClass = "tituloBloque"})
            Dim pnl_cuerpo As New Panel With {.CssClass = "cuerpoBloque"}
            Dim ctl_bloque As Control = LoadControl("~/controles/paginaInicio/" & dtr("control") & ".ascx")
            ctl_bloque.ID = "ctl_bloque"
            pnl_cuerpo.Controls.Add(ctl_bloque)
            pnl_bloque.Controls.Add(pnl_cuerpo)
            plh_bloques.Controls.Add(pnl_bloque)
        Next
    End Sub

    ''' <summary>The help popup, with the text of the box beside the button to search.</summary>
    Protected Sub btn_ayuda_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles btn_ayuda.Click
        popup.a_str_titulo = btn_ayuda.AlternateText
        popup.a_str_control = "pop_ayuda.ascx"
        popup.a_str_parametro = txt_ayuda.Text
        popup.a_bol_visible = True
    End Sub

    Private Class bloque
        Inherits Panel
        Implements INamingContainer
    End Class
End Class
