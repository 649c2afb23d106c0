Namespace Peldarex
Partial Class FrmMenuPrincipal
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    Friend WithEvents StyleManager1 As DevComponents.DotNetBar.StyleManager
    Private WithEvents bottomBar As DevComponents.DotNetBar.Bar
    Private WithEvents LblEstado As DevComponents.DotNetBar.LabelItem
    Private WithEvents LblInfo As DevComponents.DotNetBar.LabelItem
    Friend WithEvents PageSlider1 As DevComponents.DotNetBar.Controls.PageSlider
    Friend WithEvents PageEmpresas As DevComponents.DotNetBar.Controls.PageSliderPage
    Friend WithEvents PageConexion As DevComponents.DotNetBar.Controls.PageSliderPage
    Friend WithEvents lblCliente As DevComponents.DotNetBar.LabelX
    Friend WithEvents cmbEmpresas As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents ConexionCmbServidores As System.Windows.Forms.ComboBox
    Friend WithEvents ConexionTxtPass As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents ConexionTxtUsuario As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ConexionBtnConectarConfig As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX8 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ConexionBtnComprobarBD As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblEmpresaa As DevComponents.DotNetBar.Controls.ReflectionLabel
    Friend WithEvents paSideLeft As System.Windows.Forms.Panel
    Friend WithEvents imageLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lblFrase1 As System.Windows.Forms.Label
    Friend WithEvents imageYoutube As System.Windows.Forms.PictureBox
    Friend WithEvents imageFacebook As System.Windows.Forms.PictureBox
    Friend WithEvents imageInstagram As System.Windows.Forms.PictureBox
    Friend WithEvents PageLogin As DevComponents.DotNetBar.Controls.PageSliderPage
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LoginCheckRecordar As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents LoginTxtUser As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LoginBtnIngresar As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblPass As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblUser As DevComponents.DotNetBar.LabelX
    Friend WithEvents LoginTxtPassword As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblCargoUsuario As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblNombreUsuario As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnIngresarCliente As DevComponents.DotNetBar.ButtonX
    Friend WithEvents PageConfigurar As DevComponents.DotNetBar.Controls.PageSliderPage
    Friend WithEvents TabControl1 As DevComponents.DotNetBar.TabControl
    Friend WithEvents TabControlPanel2 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents TabItemUsuarios As DevComponents.DotNetBar.TabItem
    Friend WithEvents TabControlPanel1 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents TabItemEmpresas As DevComponents.DotNetBar.TabItem
    Friend WithEvents TabControlPanel3 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents TabItemFactores As DevComponents.DotNetBar.TabItem
    Friend WithEvents lblConfiguracion As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtEmpresaUsuario As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents backLogin As System.Windows.Forms.PictureBox
    Friend WithEvents backModulos As System.Windows.Forms.PictureBox
    Friend WithEvents PageModulos As DevComponents.DotNetBar.Controls.PageSliderPage
    Friend WithEvents lblEmpresa As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnCerrarSesion As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnCambiarEmpresa As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblCargoUsuario2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblNombreUsuario2 As DevComponents.DotNetBar.LabelX
End Class
End Namespace
