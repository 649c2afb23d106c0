Namespace Peldarex
Partial Class FrmMenuPrincipal
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    Friend WithEvents LabelX126 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX127 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX128 As DevComponents.DotNetBar.LabelX
    Friend WithEvents TabItem2 As DevComponents.DotNetBar.TabItem
    Friend WithEvents TabItem3 As DevComponents.DotNetBar.TabItem
    Friend WithEvents dgvTicket As DevComponents.DotNetBar.Controls.DataGridViewX
    Friend WithEvents txtRutCliente As DevComponents.Editors.IntegerInput
    Friend WithEvents LabelX62 As DevComponents.DotNetBar.LabelX
    Friend WithEvents cmbSucursalCliente As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents LabelX63 As DevComponents.DotNetBar.LabelX
    Friend WithEvents dgvTicketIdTicket As DataGridViewTextBoxColumn
    Friend WithEvents dgvTicketNumTicket As DataGridViewTextBoxColumn
    Friend WithEvents dgvTicketFechaIngreso As DevComponents.DotNetBar.Controls.DataGridViewDateTimeInputColumn
    Friend WithEvents dgvTicketCodTipoCaso As DataGridViewTextBoxColumn
    Friend WithEvents dgvTicketTipoCaso As DataGridViewTextBoxColumn
    Friend WithEvents dgvTicketComentarioCaso As DataGridViewTextBoxColumn
    Friend WithEvents dgvTicketCodEstado As DataGridViewTextBoxColumn
    Friend WithEvents dgvTicketEstado As DataGridViewTextBoxColumn
    Friend WithEvents txtTelefonoCliente As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX64 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtEmailCliente As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX65 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ButtonX7 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnAyuda As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnActualizarTicket As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX95 As DevComponents.DotNetBar.LabelX
    Friend WithEvents chkTicketAbiertos As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents LabelX97 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtDvConexion As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX96 As DevComponents.DotNetBar.LabelX
    Friend WithEvents MetroTileItemServicios As DevComponents.DotNetBar.Metro.MetroTileItem
    Friend WithEvents MetroTileItemAprobaciones As DevComponents.DotNetBar.Metro.MetroTileItem
    Friend WithEvents MetroTileItemDashboardWeb As DevComponents.DotNetBar.Metro.MetroTileItem
    Friend WithEvents txtNomFantasiaEmpresaConfi As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX20 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRutEmpresaConfi As DevComponents.Editors.IntegerInput
    Friend WithEvents txtDvEmpresaConfi As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents cmbComEmpresaConfi As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents LabelX98 As DevComponents.DotNetBar.LabelX
    Friend WithEvents cmbPaisEmpresaConfi As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents LabelX99 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtTelefonoEmpresaConfi As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX23 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtNumLegalEmpresaConfi As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX100 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ConexionCmbRutConex As ComboBox
    Friend WithEvents TabControlPanel6 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents cmbServicios As DevComponents.DotNetBar.Controls.ComboBoxEx
End Class
End Namespace
