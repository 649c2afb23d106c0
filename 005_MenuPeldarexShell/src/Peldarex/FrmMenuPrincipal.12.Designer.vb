Namespace Peldarex
Partial Class FrmMenuPrincipal
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    Friend WithEvents ReflectionLabel1 As DevComponents.DotNetBar.Controls.ReflectionLabel
    Friend WithEvents btnInventario As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnVentas As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnProduccion As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnRemuneraciones As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnFinanzas As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnContabilidad As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblRutEmpresa As DevComponents.DotNetBar.LabelX
    Friend WithEvents PageSliderUsuarios As DevComponents.DotNetBar.Controls.PageSlider
    Friend WithEvents PageUsuarios As DevComponents.DotNetBar.Controls.PageSliderPage
    Friend WithEvents txtDvUsuarioNuevo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtCargoUsuarioNuevo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblCargoNewUser As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtUsuarioNuevo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblNuevoUser As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnNextEmpresasUsuarios As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnGuardarUsuarioNuevo As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtContraseñaUsuarioAdmin As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX16 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtContraseñaUsuarioNuevoRep As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX15 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtContraseñaUsuarioNuevo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX14 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtEmailUsuarioNuevo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblEmail As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblRutNewUser As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtNomUsuarioNuevo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblNomNewUser As DevComponents.DotNetBar.LabelX
    Friend WithEvents PageEmpresasUsuarios As DevComponents.DotNetBar.Controls.PageSliderPage
    Friend WithEvents bntPerfiles As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnGuardarUsuarioEmpresas As DevComponents.DotNetBar.ButtonX
    Friend WithEvents PanelGrillaEmpUsuarios As System.Windows.Forms.Panel
    Friend WithEvents txtUsuarioEmpresa As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents dgvEmpresasUsuario As DevComponents.DotNetBar.Controls.DataGridViewX
    Friend WithEvents btnVolverUsuario As DevComponents.DotNetBar.ButtonX
    Friend WithEvents imageAvatarConfi As System.Windows.Forms.PictureBox
    Friend WithEvents btnLimpiar As DevComponents.DotNetBar.ButtonX
    Friend WithEvents chkUsuarioActivo As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents txtRutUsuarioNuevo As DevComponents.Editors.IntegerInput
    Friend WithEvents chkContraseña As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents imageAvatarUsuario As System.Windows.Forms.PictureBox
    Friend WithEvents btnLimpiarGrilla As DevComponents.DotNetBar.ButtonX
    Friend WithEvents PagePerfilUsuario As DevComponents.DotNetBar.Controls.PageSliderPage
    Friend WithEvents LabelX9 As DevComponents.DotNetBar.LabelX
    Friend WithEvents chkAdministrador As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents btnGuardarPerfil As DevComponents.DotNetBar.ButtonX
    Friend WithEvents Volver As DevComponents.DotNetBar.ButtonX
End Class
End Namespace
