Namespace Peldarex
Partial Class FrmMenuPrincipal
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    Friend WithEvents NotificadorRecaudoDiario As DevComponents.Editors.ComboItem
    Friend WithEvents btnServiciosIr As DevComponents.DotNetBar.ButtonX
    Friend WithEvents TabItemServicios As DevComponents.DotNetBar.TabItem
    Friend WithEvents TabItem4 As DevComponents.DotNetBar.TabItem
    Friend WithEvents TabItem5 As DevComponents.DotNetBar.TabItem
    Friend WithEvents TabItem6 As DevComponents.DotNetBar.TabItem
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Private WithEvents lblEstadoEmpresa2 As DevComponents.DotNetBar.LabelItem
    Friend WithEvents RdbEditor As System.Windows.Forms.RadioButton
    Friend WithEvents RdbAdministrador As System.Windows.Forms.RadioButton
    Friend WithEvents navBarFlow As FlowLayoutPanel
    Friend WithEvents navConfigurar As Label
    Friend WithEvents MetroShell1 As DevComponents.DotNetBar.Metro.MetroShell
    Friend WithEvents navConectar As Label
    Friend WithEvents navActualizador As Label
    Friend WithEvents navAdmin As Label
    Friend WithEvents PageSliderContratoEmpresa As DevComponents.DotNetBar.Controls.PageSliderPage
    Friend WithEvents contratoEmpresaBtnIngresar As DevComponents.DotNetBar.ButtonX
    Friend WithEvents contratoEmpresaLblCargoUsuario As DevComponents.DotNetBar.LabelX
    Friend WithEvents contratoEmpresaLblNombreUsuario As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX101 As DevComponents.DotNetBar.LabelX
    Friend WithEvents contratoEmpresaCmbNumeroContrato As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents contratoEmpresaCmbEmpresas As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents contratoLblEmpresa As DevComponents.DotNetBar.LabelX
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents contratoEmpresaBtnRegresar As PictureBox
    Friend WithEvents ConexionbtnRegresar As PictureBox
    Friend WithEvents paRight As Panel
    Friend WithEvents paBody As Panel
    Friend WithEvents paTop As Panel
    Friend WithEvents ConexionBtnLimpiar As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ConexionBtnGuardar As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ConexionCheckBoxSQL As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Private WithEvents lblEstadoEmpresa As DevComponents.DotNetBar.LabelItem
    Friend WithEvents LblVersion As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX102 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtIDEmpresaConfi As DevComponents.Editors.IntegerInput
    Friend WithEvents LabelX103 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtIDContratoEmpresaConfi As DevComponents.Editors.IntegerInput
    Friend WithEvents LabelX129 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtIdContratoUsuario As DevComponents.Editors.IntegerInput
    Friend WithEvents LabelX130 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtIdUsuario As DevComponents.Editors.IntegerInput
    Friend WithEvents txtApeUsuarioNuevo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX131 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX132 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtUsuarioIdContratoEmpresa As DevComponents.Editors.IntegerInput
    Friend WithEvents LabelX133 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtUsuarioIDUsuarioEmpresa As DevComponents.Editors.IntegerInput
    Friend WithEvents ColumnCheck As DevComponents.DotNetBar.Controls.DataGridViewCheckBoxXColumn
    Friend WithEvents ColumnRut As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
End Namespace
