Namespace Peldarex
Partial Class FrmMenuPrincipal
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    Friend WithEvents dgvFactores As DevComponents.DotNetBar.Controls.DataGridViewX
    Friend WithEvents columnFactorCodigo As DataGridViewTextBoxColumn
    Friend WithEvents columnFactorDescripcion As DataGridViewTextBoxColumn
    Friend WithEvents columnFactorValor As DevComponents.DotNetBar.Controls.DataGridViewDoubleInputColumn
    Friend WithEvents dgvTramos As DevComponents.DotNetBar.Controls.DataGridViewX
    Friend WithEvents PageAsignacionFam As DevComponents.DotNetBar.Controls.PageSliderPage
    Friend WithEvents PageAFP As DevComponents.DotNetBar.Controls.PageSliderPage
    Friend WithEvents dgvAFP As DevComponents.DotNetBar.Controls.DataGridViewX
    Friend WithEvents PageIsapres As DevComponents.DotNetBar.Controls.PageSliderPage
    Friend WithEvents dgvCargaFamiliar As DevComponents.DotNetBar.Controls.DataGridViewX
    Friend WithEvents dgvIsapres As DevComponents.DotNetBar.Controls.DataGridViewX
    Friend WithEvents columnTramoCodigo As DataGridViewTextBoxColumn
    Friend WithEvents columnTramoDescripcion As DataGridViewTextBoxColumn
    Friend WithEvents columnTramoDesdeUtm As DevComponents.DotNetBar.Controls.DataGridViewDoubleInputColumn
    Friend WithEvents columnTramoHastaUtm As DevComponents.DotNetBar.Controls.DataGridViewDoubleInputColumn
    Friend WithEvents columnTramofactor As DevComponents.DotNetBar.Controls.DataGridViewDoubleInputColumn
    Friend WithEvents columnTramoRebajaUtm As DevComponents.DotNetBar.Controls.DataGridViewDoubleInputColumn
    Friend WithEvents columnCargaFamCodigo As DataGridViewTextBoxColumn
    Friend WithEvents columnCargaFamDescripcion As DataGridViewTextBoxColumn
    Friend WithEvents columnCargaFamDesdeUTM As DevComponents.DotNetBar.Controls.DataGridViewDoubleInputColumn
    Friend WithEvents columnCargaFamHastaUTM As DevComponents.DotNetBar.Controls.DataGridViewDoubleInputColumn
    Friend WithEvents columnCargaFamRebajaUTM As DevComponents.DotNetBar.Controls.DataGridViewDoubleInputColumn
    Friend WithEvents columnIsapreCodPrevired As DataGridViewTextBoxColumn
    Friend WithEvents columnIsapreIdIsapre As DataGridViewTextBoxColumn
    Friend WithEvents columnIsapreRut As DataGridViewTextBoxColumn
    Friend WithEvents columnIsapreDv As DataGridViewTextBoxColumn
    Friend WithEvents columnIsapreDescripcion As DataGridViewTextBoxColumn
    Friend WithEvents columnIsapreCotizacion As DevComponents.DotNetBar.Controls.DataGridViewDoubleInputColumn
    Friend WithEvents DataGridViewDoubleInputColumn2 As DevComponents.DotNetBar.Controls.DataGridViewDoubleInputColumn
    Friend WithEvents DataGridViewDoubleInputColumn3 As DevComponents.DotNetBar.Controls.DataGridViewDoubleInputColumn
    Friend WithEvents columnAfpCodPrevired As DataGridViewTextBoxColumn
    Friend WithEvents columnAfpidRegimen As DataGridViewTextBoxColumn
    Friend WithEvents columnAFPidPrevision As DataGridViewTextBoxColumn
    Friend WithEvents columnAFPRut As DataGridViewTextBoxColumn
    Friend WithEvents columnAFPdv As DataGridViewTextBoxColumn
    Friend WithEvents columnAFPDescripcion As DataGridViewTextBoxColumn
    Friend WithEvents columnAFPCotizacion As DevComponents.DotNetBar.Controls.DataGridViewDoubleInputColumn
    Friend WithEvents DataGridViewDoubleInputColumn5 As DevComponents.DotNetBar.Controls.DataGridViewDoubleInputColumn
    Friend WithEvents DataGridViewDoubleInputColumn6 As DevComponents.DotNetBar.Controls.DataGridViewDoubleInputColumn
    Friend WithEvents MetroTilePanel1 As DevComponents.DotNetBar.Metro.MetroTilePanel
    Friend WithEvents ItemContainer1 As DevComponents.DotNetBar.ItemContainer
    Private WithEvents MetroTileItemContabilidad As DevComponents.DotNetBar.Metro.MetroTileItem
    Friend WithEvents MetroTileItemFinanzas As DevComponents.DotNetBar.Metro.MetroTileItem
    Friend WithEvents MetroTileItemRemuneraciones As DevComponents.DotNetBar.Metro.MetroTileItem
    Friend WithEvents MetroTileItemVentas As DevComponents.DotNetBar.Metro.MetroTileItem
    Friend WithEvents MetroTileItemInventario As DevComponents.DotNetBar.Metro.MetroTileItem
    Friend WithEvents MetroTileItemProduccion As DevComponents.DotNetBar.Metro.MetroTileItem
    Friend WithEvents PageSliderEmpresas As DevComponents.DotNetBar.Controls.PageSlider
    Friend WithEvents PagesEmpresa As DevComponents.DotNetBar.Controls.PageSliderPage
    Friend WithEvents btnLimpiarEmpresa As DevComponents.DotNetBar.ButtonX
    Friend WithEvents bntSiguienteEmpresaConfi As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX4 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents PagesEmpresa2 As DevComponents.DotNetBar.Controls.PageSliderPage
    Friend WithEvents ButtonX5 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents bntVolverEmpresaConfi As DevComponents.DotNetBar.ButtonX
    Friend WithEvents bntGuardarEmpresaConfi As DevComponents.DotNetBar.ButtonX
    Friend WithEvents PageSliderPage3 As DevComponents.DotNetBar.Controls.PageSliderPage
End Class
End Namespace
