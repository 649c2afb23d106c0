' Declares part of a Metro-styled application form: its controls and the per-instance state it
' keeps between calls. The controls include text boxes, labels, buttons, a page-slider page, two
' tab panels, a button-column grid with its columns, a background worker, a tray icon with a
' context menu, and a panel holding a search box. Each control is declared WithEvents, so any
' method of this partial class can handle its events through a Handles clause. The private Dim
' fields below hold business objects, connection strings and version text. Every method of the
' form instance shares them.
Imports DevComponents.DotNetBar
Imports PeldarexAyudantes
Imports System.ComponentModel
Imports DevComponents.DotNetBar.Controls

Namespace Peldarex
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmMenuPrincipal
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend makes these column references visible to the whole assembly. The declaration only
    ''' reserves the reference, so each stays Nothing until an instance is assigned.
    ''' </summary>
    Friend WithEvents columnDv As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnNombreFantasia As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnIdEmpresa As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtContratoEmpresaBuscar As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblRecuperarContraseña As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX134 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX135 As DevComponents.DotNetBar.LabelX
    ''' <summary>
    ''' A PageSliderPage is one page inside a DevComponents page slider. The controls declared
    ''' around it are typically placed on such a page.
    ''' </summary>
    Friend WithEvents PageRecuperaContraseña As DevComponents.DotNetBar.Controls.PageSliderPage
    Friend WithEvents btnAceptarRecuperacionPass As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblRecuperacionContraseña2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtContraseñaRecuperacionPass2 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblRecuperacionContraseña As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtContraseñaRecuperacionPass As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnEnviarCorreoContraseña As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtCorreoRecuperarPass As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblCodigoContraseña As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX137 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtCodigoRecuperacionPass As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblEstadoCodigo As DevComponents.DotNetBar.LabelX
    Friend WithEvents bntRegresarRecuperaContraseña As System.Windows.Forms.PictureBox
    Friend WithEvents TabControlPanel7 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents TabControlPanel8 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvConexiones As DevComponents.DotNetBar.Controls.DataGridViewX
    Friend WithEvents TabItemConexiones As DevComponents.DotNetBar.TabItem
    Friend WithEvents btnRefreshGrillaConexion As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblInfoConexiones As DevComponents.DotNetBar.LabelX
    ''' <summary>
    ''' A DataGridViewButtonXColumn draws its cells as buttons, unlike the plain text columns that
    ''' follow it in this grid.
    ''' </summary>
    Friend WithEvents columnAccion As DevComponents.DotNetBar.Controls.DataGridViewButtonXColumn
    Friend WithEvents columnContrato As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents columnUsuario As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents columnHost As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents columnFecha As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents columnHoraConectado As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents columnTiempoConectado As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents columnToken As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewDoubleInputColumn1 As DevComponents.DotNetBar.Controls.DataGridViewDoubleInputColumn
    ''' <summary>
    ''' BackgroundWorker runs DoWork on a thread-pool thread, so controls must not be touched there.
    ''' UI updates belong in ProgressChanged or RunWorkerCompleted, which return to the UI thread
    ''' when the worker is started from it.
    ''' </summary>
    Friend WithEvents BackgroundWorkerSensorUsuario As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' A NotifyIcon shows an icon in the notification area for as long as its Visible property is
    ''' True.
    ''' </summary>
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuCerrar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ButtonX1 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents Pn_Buscar As System.Windows.Forms.Panel
    Friend WithEvents txtBuscar As System.Windows.Forms.TextBox

#Region "Variables"

    ''' <summary>
    ''' Typed As Object, so member calls on it are resolved late, at run time, rather than checked
    ''' at compile time.
    ''' </summary>
    Dim _comObject As Object

    'VARIABLES DE CONEXION GLOBALES

    'OBJETOS  GLOBALES -- Tablas de Peldarex
    Dim elUsuario As ClsUsuariosMenu
    ''' <summary>
    ''' A class-level Dim is Private, so these objects belong to one form instance and are shared by
    ''' all its methods.
    ''' </summary>
    Dim unUsuario As Usuarios
    Dim unUsuarioAdmin As ClsUsuariosAdmin
    Dim parametros As ClsParametro
    Dim laEmpresa As Empresas
    ''' <summary>
    ''' Two further fields of type Empresas, each a separate reference from laEmpresa, so three
    ''' Empresas values can be held at once.
    ''' </summary>
    Dim laEmpresaNew As Empresas
    Dim laEmpresaNewArchivos As Empresas
    Dim unCliente As ClsClientes
    Dim unContacto As ClsContactos
    Dim unCaso As ClsCasos
    Dim Parametrospv As ClsParametrosPV
    Dim laEmpresaAdmin As ClsEmpresasAdmin
    Dim contrato As ClsContrato


    ''' <summary>
    ''' String fields start as Nothing, not as an empty string, until assigned.
    ''' </summary>
    Dim procidencrypt As String
    Dim version_servidor As String

    'BASES DE DATOS MODULOS PELDAREX

    'Empresa

    'Factores

    Private strconnori As String
    ''' <summary>
    ''' Kept as a pair beside strconnori, so two connection strings can be held at the same time.
    ''' </summary>
    Private strconnnew As String

    'Para cancelar guardar en las empresas y ver el proceso

    Friend WithEvents _estadoTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' A second ClsUsuariosMenu reference, independent of elUsuario; assigning one does not change
    ''' the other.
    ''' </summary>
    Private elUsuarioObus As ClsUsuariosMenu

#End Region

End Class
End Namespace
