Namespace Peldarex
Partial Class FrmMenuPrincipal
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm


    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Me.btnAyuda.Location = New System.Drawing.Point(27, 481)
        Me.btnAyuda.Name = "btnAyuda"
        Me.btnAyuda.Size = New System.Drawing.Size(120, 33)
        Me.btnAyuda.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.btnAyuda.TabIndex = 6
        Me.btnAyuda.Text = "Ayuda"
        Me.btnAyuda.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        '
        'btnAprobaciones
        '
        Me.btnAprobaciones.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAprobaciones.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnAprobaciones.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAprobaciones.Location = New System.Drawing.Point(361, 92)
        Me.btnAprobaciones.Name = "btnAprobaciones"
        Me.btnAprobaciones.Size = New System.Drawing.Size(107, 35)
        Me.btnAprobaciones.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.btnAprobaciones.TabIndex = 9567
        Me.btnAprobaciones.Text = "Aprobaciones"
        Me.btnAprobaciones.Visible = False
        '
        'btnServicios
        '
        Me.btnServicios.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnServicios.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnServicios.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnServicios.Location = New System.Drawing.Point(263, 92)
        Me.btnServicios.Name = "btnServicios"
        Me.btnServicios.Size = New System.Drawing.Size(93, 35)
        Me.btnServicios.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.btnServicios.TabIndex = 6756
        Me.btnServicios.Text = "Servicios"
        Me.btnServicios.Visible = False
        '
        'MetroTilePanel1
        '
        '
        '
        '
        Me.MetroTilePanel1.AlwaysDisplayKeyAccelerators = True
        Me.MetroTilePanel1.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.MetroTilePanel1.BackgroundStyle.BackColor = System.Drawing.Color.White
        Me.MetroTilePanel1.BackgroundStyle.Class = "MetroTilePanel"
        Me.MetroTilePanel1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.MetroTilePanel1.ContainerControlProcessDialogKey = True
        Me.MetroTilePanel1.DragDropSupport = True
        Me.MetroTilePanel1.ForeColor = System.Drawing.Color.Black
        Me.MetroTilePanel1.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.ItemContainer1})
        Me.MetroTilePanel1.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.MetroTilePanel1.Location = New System.Drawing.Point(-1, 152)
        Me.MetroTilePanel1.Name = "MetroTilePanel1"
        Me.MetroTilePanel1.ReserveLeftSpace = False
        Me.MetroTilePanel1.ShowShortcutKeysInToolTips = True
        Me.MetroTilePanel1.Size = New System.Drawing.Size(486, 316)
        Me.MetroTilePanel1.TabIndex = 113
        Me.MetroTilePanel1.Text = "MetroTilePanel1"
        Me.MetroTilePanel1.TouchEnabled = False
        '
        'ItemContainer1
        '
        Me.ItemContainer1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer1.MultiLine = True
        Me.ItemContainer1.Name = "ItemContainer1"
        Me.ItemContainer1.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.MetroTileItemContabilidad, Me.MetroTileItemFinanzas, Me.MetroTileItemRemuneraciones, Me.MetroTileItemVentas, Me.MetroTileItemInventario, Me.MetroTileItemProduccion, Me.MetroTileItemServicios, Me.MetroTileItemAprobaciones, Me.MetroTileItemDashboardWeb})
        Me.ItemContainer1.TitleMouseOverStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer1.TitleStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'MetroTileItemContabilidad
        '
        Me.MetroTileItemContabilidad.DisabledBackColor = System.Drawing.Color.Gray
        Me.MetroTileItemContabilidad.Image = My.Resources.Resources.ICONOS_CUADRADOS_PELDAREX_SOFTWARE_Mesa_de_trabajo_1_copia_8
        Me.MetroTileItemContabilidad.ImageIndent = New System.Drawing.Point(0, 0)
        Me.MetroTileItemContabilidad.ImageTextAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.MetroTileItemContabilidad.Name = "MetroTileItemContabilidad"
        Me.MetroTileItemContabilidad.Shortcuts.Add(DevComponents.DotNetBar.eShortcut.ShiftF1)
        Me.MetroTileItemContabilidad.SymbolColor = System.Drawing.Color.Empty
        Me.MetroTileItemContabilidad.Text = "<font size=""+4""><br/>Contabilidad</font>"
        Me.MetroTileItemContabilidad.TileColor = DevComponents.DotNetBar.Metro.eMetroTileColor.[Default]
        Me.MetroTileItemContabilidad.TileSize = New System.Drawing.Size(150, 90)
        Me.MetroTileItemContabilidad.TileStyle.BackColor = System.Drawing.Color.Violet
        Me.MetroTileItemContabilidad.TileStyle.BackColor2 = System.Drawing.Color.DodgerBlue
        Me.MetroTileItemContabilidad.TileStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.MetroTileItemContabilidad.TileStyle.PaddingLeft = 10
        Me.MetroTileItemContabilidad.TileStyle.PaddingTop = 15
        '
        'MetroTileItemFinanzas
        '
        Me.MetroTileItemFinanzas.Image = My.Resources.Resources.ICONOS_CUADRADOS_PELDAREX_SOFTWARE_Mesa_de_trabajo_1_copia_4
        Me.MetroTileItemFinanzas.ImageIndent = New System.Drawing.Point(0, 0)
        Me.MetroTileItemFinanzas.ImageTextAlignment = System.Drawing.ContentAlignment.TopRight
        Me.MetroTileItemFinanzas.Name = "MetroTileItemFinanzas"
        Me.MetroTileItemFinanzas.SymbolColor = System.Drawing.Color.Empty
        Me.MetroTileItemFinanzas.Text = "<font size=""+4""><br/>Finanzas</font>"
        Me.MetroTileItemFinanzas.TileColor = DevComponents.DotNetBar.Metro.eMetroTileColor.[Default]
        Me.MetroTileItemFinanzas.TileSize = New System.Drawing.Size(150, 90)
        Me.MetroTileItemFinanzas.TileStyle.BackColor = System.Drawing.Color.Orange
        Me.MetroTileItemFinanzas.TileStyle.BackColor2 = System.Drawing.Color.Orange
        Me.MetroTileItemFinanzas.TileStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.MetroTileItemFinanzas.TileStyle.PaddingLeft = 10
        Me.MetroTileItemFinanzas.TileStyle.PaddingTop = 15
        '
        'MetroTileItemRemuneraciones
        '
        Me.MetroTileItemRemuneraciones.Image = My.Resources.Resources.ICONOS_CUADRADOS_PELDAREX_SOFTWARE_Mesa_de_trabajo_1
        Me.MetroTileItemRemuneraciones.ImageIndent = New System.Drawing.Point(0, 0)
        Me.MetroTileItemRemuneraciones.ImageTextAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.MetroTileItemRemuneraciones.Name = "MetroTileItemRemuneraciones"
        Me.MetroTileItemRemuneraciones.SymbolColor = System.Drawing.Color.Empty
        Me.MetroTileItemRemuneraciones.Text = "<font size=""+4""><br/>Recursos Humanos</font>"
        Me.MetroTileItemRemuneraciones.TileColor = DevComponents.DotNetBar.Metro.eMetroTileColor.[Default]
        Me.MetroTileItemRemuneraciones.TileSize = New System.Drawing.Size(150, 90)
        Me.MetroTileItemRemuneraciones.TileStyle.BackColor = System.Drawing.Color.YellowGreen
        Me.MetroTileItemRemuneraciones.TileStyle.BackColor2 = System.Drawing.Color.YellowGreen
        Me.MetroTileItemRemuneraciones.TileStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.MetroTileItemRemuneraciones.TileStyle.PaddingLeft = 10
        Me.MetroTileItemRemuneraciones.TileStyle.PaddingTop = 15
        '
        'MetroTileItemVentas
        '
        Me.MetroTileItemVentas.Image = My.Resources.Resources.ICONOS_CUADRADOS_PELDAREX_SOFTWARE_Mesa_de_trabajo_1_copia_6
        Me.MetroTileItemVentas.ImageIndent = New System.Drawing.Point(0, 0)
        Me.MetroTileItemVentas.ImageTextAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.MetroTileItemVentas.Name = "MetroTileItemVentas"
        Me.MetroTileItemVentas.SymbolColor = System.Drawing.Color.Empty
        Me.MetroTileItemVentas.Text = "<font size=""+4""><br/>Ventas y Distribución</font>"
        Me.MetroTileItemVentas.TileColor = DevComponents.DotNetBar.Metro.eMetroTileColor.[Default]
        Me.MetroTileItemVentas.TileSize = New System.Drawing.Size(150, 90)
        Me.MetroTileItemVentas.TileStyle.BackColor = System.Drawing.Color.LightSkyBlue
        Me.MetroTileItemVentas.TileStyle.BackColor2 = System.Drawing.Color.LightSkyBlue
        Me.MetroTileItemVentas.TileStyle.BackColorGradientAngle = 45
        Me.MetroTileItemVentas.TileStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.MetroTileItemVentas.TileStyle.PaddingTop = 5
        Me.MetroTileItemVentas.TileStyle.TextColor = System.Drawing.Color.White
        Me.MetroTileItemVentas.TileStyle.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Far
        '
        'MetroTileItemInventario
        '
        Me.MetroTileItemInventario.Image = My.Resources.Resources.ICONOS_CUADRADOS_PELDAREX_SOFTWARE_Mesa_de_trabajo_1_copia_7
        Me.MetroTileItemInventario.ImageIndent = New System.Drawing.Point(0, 0)
        Me.MetroTileItemInventario.Name = "MetroTileItemInventario"
        Me.MetroTileItemInventario.SymbolColor = System.Drawing.Color.Empty
        Me.MetroTileItemInventario.Text = "<font size=""+4""><br/>Abastecimiento e Inventario</font>"
        Me.MetroTileItemInventario.TileColor = DevComponents.DotNetBar.Metro.eMetroTileColor.[Default]
        Me.MetroTileItemInventario.TileSize = New System.Drawing.Size(150, 90)
        Me.MetroTileItemInventario.TileStyle.BackColor = System.Drawing.Color.RosyBrown
        Me.MetroTileItemInventario.TileStyle.BackColor2 = System.Drawing.Color.Tan
        Me.MetroTileItemInventario.TileStyle.BackColorGradientAngle = 45
        Me.MetroTileItemInventario.TileStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.MetroTileItemInventario.TileStyle.PaddingLeft = 10
        Me.MetroTileItemInventario.TileStyle.PaddingTop = 15
        '
        'MetroTileItemProduccion
        '
        Me.MetroTileItemProduccion.Image = My.Resources.Resources.ICONOS_CUADRADOS_PELDAREX_SOFTWARE_Mesa_de_trabajo_1_copia
        Me.MetroTileItemProduccion.ImageIndent = New System.Drawing.Point(0, 0)
        Me.MetroTileItemProduccion.ImageTextAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.MetroTileItemProduccion.Name = "MetroTileItemProduccion"
        Me.MetroTileItemProduccion.SymbolColor = System.Drawing.Color.Empty
        Me.MetroTileItemProduccion.Text = "<font size=""+4""><br/>Producción</font>"
        Me.MetroTileItemProduccion.TileColor = DevComponents.DotNetBar.Metro.eMetroTileColor.[Default]
        Me.MetroTileItemProduccion.TileSize = New System.Drawing.Size(150, 90)
        Me.MetroTileItemProduccion.TileStyle.BackColor = System.Drawing.Color.OrangeRed
        Me.MetroTileItemProduccion.TileStyle.BackColor2 = System.Drawing.Color.OrangeRed
        Me.MetroTileItemProduccion.TileStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.MetroTileItemProduccion.TileStyle.PaddingLeft = 10
        Me.MetroTileItemProduccion.TileStyle.PaddingTop = 15
        '
        'MetroTileItemServicios
        '
        Me.MetroTileItemServicios.Image = My.Resources.Resources.ICONOS_CUADRADOS_PELDAREX_SOFTWARE_Mesa_de_trabajo_1_copia_2
        Me.MetroTileItemServicios.ImageIndent = New System.Drawing.Point(0, 0)
        Me.MetroTileItemServicios.ImageTextAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.MetroTileItemServicios.Name = "MetroTileItemServicios"
        Me.MetroTileItemServicios.SymbolColor = System.Drawing.Color.Empty
        Me.MetroTileItemServicios.Text = "<font size=""+4""><br/>Servicios</font>"
        Me.MetroTileItemServicios.TileColor = DevComponents.DotNetBar.Metro.eMetroTileColor.[Default]
        Me.MetroTileItemServicios.TileSize = New System.Drawing.Size(150, 90)
        Me.MetroTileItemServicios.TileStyle.BackColor = System.Drawing.Color.OrangeRed
        Me.MetroTileItemServicios.TileStyle.BackColor2 = System.Drawing.Color.OrangeRed
        Me.MetroTileItemServicios.TileStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.MetroTileItemServicios.TileStyle.PaddingLeft = 10
        Me.MetroTileItemServicios.TileStyle.PaddingTop = 15
        '
        'MetroTileItemAprobaciones
        '
        Me.MetroTileItemAprobaciones.Image = My.Resources.Resources.ICONOS_CUADRADOS_PELDAREX_SOFTWARE_Mesa_de_trabajo_1_copia_5
        Me.MetroTileItemAprobaciones.ImageIndent = New System.Drawing.Point(0, 0)
        Me.MetroTileItemAprobaciones.ImageTextAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.MetroTileItemAprobaciones.Name = "MetroTileItemAprobaciones"
        Me.MetroTileItemAprobaciones.SymbolColor = System.Drawing.Color.Empty
        Me.MetroTileItemAprobaciones.Text = "<font size=""+4""><br/>Aprobaciones</font>"
        Me.MetroTileItemAprobaciones.TileColor = DevComponents.DotNetBar.Metro.eMetroTileColor.[Default]
        Me.MetroTileItemAprobaciones.TileSize = New System.Drawing.Size(150, 90)
        Me.MetroTileItemAprobaciones.TileStyle.BackColor = System.Drawing.Color.OrangeRed
        Me.MetroTileItemAprobaciones.TileStyle.BackColor2 = System.Drawing.Color.OrangeRed
        Me.MetroTileItemAprobaciones.TileStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.MetroTileItemAprobaciones.TileStyle.PaddingLeft = 10
        Me.MetroTileItemAprobaciones.TileStyle.PaddingTop = 15
        '
        'MetroTileItemDashboardWeb
        '
        Me.MetroTileItemDashboardWeb.Enabled = False
        Me.MetroTileItemDashboardWeb.Image = My.Resources.Resources.dashboards_web_150x90_text_v4
        Me.MetroTileItemDashboardWeb.ImageIndent = New System.Drawing.Point(0, 0)
        Me.MetroTileItemDashboardWeb.ImageTextAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.MetroTileItemDashboardWeb.Name = "MetroTileItemDashboardWeb"
        Me.MetroTileItemDashboardWeb.SymbolColor = System.Drawing.Color.Empty
        Me.MetroTileItemDashboardWeb.Text = "<font size=""+4""><br/>Dashboard Web</font>"
        Me.MetroTileItemDashboardWeb.TileColor = DevComponents.DotNetBar.Metro.eMetroTileColor.[Default]
        Me.MetroTileItemDashboardWeb.TileSize = New System.Drawing.Size(150, 90)
        Me.MetroTileItemDashboardWeb.TileStyle.BackColor = System.Drawing.Color.Transparent
        Me.MetroTileItemDashboardWeb.TileStyle.BackColor2 = System.Drawing.Color.Transparent
        Me.MetroTileItemDashboardWeb.TileStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.MetroTileItemDashboardWeb.TileStyle.PaddingLeft = 10
        Me.MetroTileItemDashboardWeb.TileStyle.PaddingTop = 15
        Me.MetroTileItemDashboardWeb.TitleTextAlignment = System.Drawing.ContentAlignment.BottomCenter
        '
        'imageAvatarUsuario
        '
        Me.imageAvatarUsuario.BackColor = System.Drawing.Color.Transparent
        Me.imageAvatarUsuario.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imageAvatarUsuario.ForeColor = System.Drawing.Color.Black
        Me.imageAvatarUsuario.Image = My.Resources.Resources.perfil_64_64
        Me.imageAvatarUsuario.Location = New System.Drawing.Point(22, 85)
        Me.imageAvatarUsuario.Name = "imageAvatarUsuario"
        Me.imageAvatarUsuario.Size = New System.Drawing.Size(60, 60)
        Me.imageAvatarUsuario.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imageAvatarUsuario.TabIndex = 112
        Me.imageAvatarUsuario.TabStop = False
        '
        'lblEmpresa
        '
        Me.lblEmpresa.AutoSize = True
        Me.lblEmpresa.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblEmpresa.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lblEmpresa.ForeColor = System.Drawing.Color.Black
        Me.lblEmpresa.Location = New System.Drawing.Point(22, 39)
        Me.lblEmpresa.Name = "lblEmpresa"
        Me.lblEmpresa.Size = New System.Drawing.Size(80, 26)
        Me.lblEmpresa.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.lblEmpresa.TabIndex = 986
        Me.lblEmpresa.Text = "Empresa"
        '
        'lblRutEmpresa
        '
        Me.lblRutEmpresa.AutoSize = True
        Me.lblRutEmpresa.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblRutEmpresa.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblRutEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRutEmpresa.ForeColor = System.Drawing.Color.Black
        Me.lblRutEmpresa.Location = New System.Drawing.Point(99, 16)
        Me.lblRutEmpresa.Name = "lblRutEmpresa"
        Me.lblRutEmpresa.Size = New System.Drawing.Size(95, 21)
        Me.lblRutEmpresa.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.lblRutEmpresa.TabIndex = 5634
        Me.lblRutEmpresa.Text = "RutEmpresa"
        '
        'btnCerrarSesion
        '
        Me.btnCerrarSesion.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnCerrarSesion.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnCerrarSesion.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.btnCerrarSesion.Image = My.Resources.Resources.apagar__3_
        Me.btnCerrarSesion.ImageTextSpacing = 10
        Me.btnCerrarSesion.Location = New System.Drawing.Point(334, 481)
        Me.btnCerrarSesion.Name = "btnCerrarSesion"
        Me.btnCerrarSesion.Size = New System.Drawing.Size(120, 32)
        Me.btnCerrarSesion.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.btnCerrarSesion.TabIndex = 8
        Me.btnCerrarSesion.Text = "Cerrar Sesion"
        Me.btnCerrarSesion.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        '
        'btnCambiarEmpresa
        '
        Me.btnCambiarEmpresa.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnCambiarEmpresa.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnCambiarEmpresa.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.btnCambiarEmpresa.Image = My.Resources.Resources.lazo
        Me.btnCambiarEmpresa.ImageTextSpacing = 10
        Me.btnCambiarEmpresa.Location = New System.Drawing.Point(184, 481)
        Me.btnCambiarEmpresa.Name = "btnCambiarEmpresa"
        Me.btnCambiarEmpresa.Size = New System.Drawing.Size(120, 32)
        Me.btnCambiarEmpresa.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.btnCambiarEmpresa.TabIndex = 7
        Me.btnCambiarEmpresa.Text = "Cambiar Empresa"
        Me.btnCambiarEmpresa.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        '
        'lblCargoUsuario2
        '
        Me.lblCargoUsuario2.AutoSize = True
        Me.lblCargoUsuario2.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblCargoUsuario2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblCargoUsuario2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCargoUsuario2.ForeColor = System.Drawing.Color.Black
        Me.lblCargoUsuario2.Location = New System.Drawing.Point(100, 121)
        Me.lblCargoUsuario2.Name = "lblCargoUsuario2"
        Me.lblCargoUsuario2.Size = New System.Drawing.Size(120, 26)
        Me.lblCargoUsuario2.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.lblCargoUsuario2.TabIndex = 5653
        Me.lblCargoUsuario2.Text = "CargoUsuario"
        '
        'lblNombreUsuario2
        '
        Me.lblNombreUsuario2.AutoSize = True
        Me.lblNombreUsuario2.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblNombreUsuario2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblNombreUsuario2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNombreUsuario2.ForeColor = System.Drawing.Color.Black
        Me.lblNombreUsuario2.Location = New System.Drawing.Point(99, 97)
        Me.lblNombreUsuario2.Name = "lblNombreUsuario2"
        Me.lblNombreUsuario2.Size = New System.Drawing.Size(136, 26)
        Me.lblNombreUsuario2.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.lblNombreUsuario2.TabIndex = 5653
        Me.lblNombreUsuario2.Text = "NombreUsuario"
        '
        'ReflectionLabel1
        '
        Me.ReflectionLabel1.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.ReflectionLabel1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ReflectionLabel1.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReflectionLabel1.ForeColor = System.Drawing.Color.Black
        Me.ReflectionLabel1.Location = New System.Drawing.Point(260, 10)
        Me.ReflectionLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ReflectionLabel1.Name = "ReflectionLabel1"
        Me.ReflectionLabel1.ReflectionEnabled = False
        Me.ReflectionLabel1.Size = New System.Drawing.Size(214, 36)
        Me.ReflectionLabel1.TabIndex = 5634
        Me.ReflectionLabel1.Text = "<b><font size=""+6""><font color=""#456287"">Compañía Ejemplo</font></font></b>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.ReflectionLabel1.Visible = False
        '
        'btnInventario
        '
        Me.btnInventario.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnInventario.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnInventario.Image = My.Resources.Resources.inventario
        Me.btnInventario.ImageFixedSize = New System.Drawing.Size(150, 150)
        Me.btnInventario.Location = New System.Drawing.Point(165, 309)
        Me.btnInventario.Name = "btnInventario"
        Me.btnInventario.Size = New System.Drawing.Size(150, 150)
        Me.btnInventario.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.btnInventario.TabIndex = 92
        Me.btnInventario.Visible = False
        '
        'btnVentas
        '
        Me.btnVentas.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnVentas.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnVentas.Image = My.Resources.Resources.ventas
        Me.btnVentas.ImageFixedSize = New System.Drawing.Size(150, 150)
        Me.btnVentas.Location = New System.Drawing.Point(12, 309)
        Me.btnVentas.Name = "btnVentas"
        Me.btnVentas.Size = New System.Drawing.Size(150, 150)
        Me.btnVentas.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.btnVentas.TabIndex = 91
        Me.btnVentas.Visible = False
        '
        'btnProduccion
        '
        Me.btnProduccion.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnProduccion.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnProduccion.Image = My.Resources.Resources.produccion
        Me.btnProduccion.ImageFixedSize = New System.Drawing.Size(150, 150)
        Me.btnProduccion.Location = New System.Drawing.Point(319, 309)
        Me.btnProduccion.Name = "btnProduccion"
        Me.btnProduccion.Size = New System.Drawing.Size(150, 150)
        Me.btnProduccion.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.btnProduccion.TabIndex = 90
        Me.btnProduccion.Visible = False
        '
        'btnRemuneraciones
        '
        Me.btnRemuneraciones.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnRemuneraciones.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnRemuneraciones.Image = My.Resources.Resources.rrhh
        Me.btnRemuneraciones.ImageFixedSize = New System.Drawing.Size(150, 150)
        Me.btnRemuneraciones.Location = New System.Drawing.Point(319, 154)
        Me.btnRemuneraciones.Name = "btnRemuneraciones"
        Me.btnRemuneraciones.Size = New System.Drawing.Size(150, 150)
        Me.btnRemuneraciones.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.btnRemuneraciones.TabIndex = 89
        Me.btnRemuneraciones.Visible = False
        '
        'btnFinanzas
        '
        Me.btnFinanzas.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnFinanzas.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnFinanzas.Image = My.Resources.Resources.finanzas
        Me.btnFinanzas.ImageFixedSize = New System.Drawing.Size(150, 150)
        Me.btnFinanzas.Location = New System.Drawing.Point(165, 154)
        Me.btnFinanzas.Name = "btnFinanzas"
        Me.btnFinanzas.Size = New System.Drawing.Size(150, 150)
        Me.btnFinanzas.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.btnFinanzas.TabIndex = 88
        Me.btnFinanzas.Visible = False
        '
        'btnContabilidad
        '
        Me.btnContabilidad.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnContabilidad.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnContabilidad.Image = My.Resources.Resources.contabilidad
        Me.btnContabilidad.ImageFixedSize = New System.Drawing.Size(150, 150)
        Me.btnContabilidad.Location = New System.Drawing.Point(12, 154)
        Me.btnContabilidad.Name = "btnContabilidad"
        Me.btnContabilidad.Size = New System.Drawing.Size(150, 150)
        Me.btnContabilidad.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.btnContabilidad.TabIndex = 87
        Me.btnContabilidad.Visible = False
        '
        'PageConfigurar
        '
        Me.PageConfigurar.BackColor = System.Drawing.Color.White
        Me.PageConfigurar.Controls.Add(Me.backModulos)
        Me.PageConfigurar.Controls.Add(Me.lblConfiguracion)
        Me.PageConfigurar.Controls.Add(Me.TabControl1)
        Me.PageConfigurar.ForeColor = System.Drawing.Color.Black
        Me.PageConfigurar.Location = New System.Drawing.Point(485, 4)
        Me.PageConfigurar.Name = "PageConfigurar"
        Me.PageConfigurar.Size = New System.Drawing.Size(481, 547)
        Me.PageConfigurar.TabIndex = 798
        '
        'backModulos
        '
        Me.backModulos.BackColor = System.Drawing.Color.Transparent
        Me.backModulos.ForeColor = System.Drawing.Color.Black
        Me.backModulos.Image = My.Resources.Resources.anteriorNegro
        Me.backModulos.Location = New System.Drawing.Point(14, 0)
        Me.backModulos.Name = "backModulos"
        Me.backModulos.Size = New System.Drawing.Size(31, 27)
        Me.backModulos.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.backModulos.TabIndex = 81
        Me.backModulos.TabStop = False
        '
        'lblConfiguracion
        '
        Me.lblConfiguracion.AutoSize = True
        Me.lblConfiguracion.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblConfiguracion.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblConfiguracion.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConfiguracion.ForeColor = System.Drawing.Color.Black
        Me.lblConfiguracion.Location = New System.Drawing.Point(178, 3)
        Me.lblConfiguracion.Name = "lblConfiguracion"
        Me.lblConfiguracion.Size = New System.Drawing.Size(129, 30)
        Me.lblConfiguracion.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.lblConfiguracion.TabIndex = 4065
        Me.lblConfiguracion.Text = "Configuración"
        '
        'TabControl1
        '
        Me.TabControl1.BackColor = System.Drawing.Color.White
        Me.TabControl1.CanReorderTabs = True
        Me.TabControl1.Controls.Add(Me.TabControlPanel1)
        Me.TabControl1.Controls.Add(Me.TabControlPanel2)
        Me.TabControl1.Controls.Add(Me.TabControlPanel7)
        Me.TabControl1.Controls.Add(Me.TabControlPanel6)
        Me.TabControl1.Controls.Add(Me.TabControlPanel3)
        Me.TabControl1.ForeColor = System.Drawing.Color.Black
        Me.TabControl1.Location = New System.Drawing.Point(6, 39)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedTabFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.TabControl1.SelectedTabIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(472, 475)
        Me.TabControl1.Style = DevComponents.DotNetBar.eTabStripStyle.Metro
        Me.TabControl1.TabIndex = 4
        Me.TabControl1.TabLayoutType = DevComponents.DotNetBar.eTabLayoutType.FixedWithNavigationBox
        Me.TabControl1.Tabs.Add(Me.TabItemEmpresas)
        Me.TabControl1.Tabs.Add(Me.TabItemUsuarios)
        Me.TabControl1.Tabs.Add(Me.TabItemFactores)
        Me.TabControl1.Tabs.Add(Me.TabItemServicios)
        Me.TabControl1.Tabs.Add(Me.TabItemConexiones)
        Me.TabControl1.Text = "TabControl1"
        '
        'TabControlPanel1
        '
        Me.TabControlPanel1.Controls.Add(Me.PageSliderEmpresas)
        Me.TabControlPanel1.DisabledBackColor = System.Drawing.Color.Empty
        Me.TabControlPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel1.Location = New System.Drawing.Point(0, 27)
        Me.TabControlPanel1.Name = "TabControlPanel1"
        Me.TabControlPanel1.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel1.Size = New System.Drawing.Size(472, 448)
        '
        '
        '
        Me.TabControlPanel1.Style.BackColor1.Color = System.Drawing.Color.White
        Me.TabControlPanel1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel1.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.TabControlPanel1.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel1.Style.GradientAngle = 90
        Me.TabControlPanel1.TabIndex = 1
        Me.TabControlPanel1.TabItem = Me.TabItemEmpresas
        '
        'PageSliderEmpresas
        '
        Me.PageSliderEmpresas.BackColor = System.Drawing.Color.White
        Me.PageSliderEmpresas.Controls.Add(Me.PagesEmpresa)
        Me.PageSliderEmpresas.Controls.Add(Me.PagesEmpresa2)
        Me.PageSliderEmpresas.Controls.Add(Me.PageSliderPage3)
        Me.PageSliderEmpresas.Controls.Add(Me.PageSliderPage4)
        Me.PageSliderEmpresas.ForeColor = System.Drawing.Color.Black
        Me.PageSliderEmpresas.IndicatorVisible = False
        Me.PageSliderEmpresas.Location = New System.Drawing.Point(0, 0)
        Me.PageSliderEmpresas.MouseDragEnabled = False
        Me.PageSliderEmpresas.Name = "PageSliderEmpresas"
        Me.PageSliderEmpresas.NextPageVisibleMargin = 5
        Me.PageSliderEmpresas.PageMouseDragEnabled = False
        Me.PageSliderEmpresas.PageSpacing = 0
        Me.PageSliderEmpresas.ScrollBarVisibility = DevComponents.DotNetBar.Controls.eScrollBarVisibility.Never
        Me.PageSliderEmpresas.SelectedPage = Me.PagesEmpresa
        Me.PageSliderEmpresas.Size = New System.Drawing.Size(472, 455)
        Me.PageSliderEmpresas.TabIndex = 70
        Me.PageSliderEmpresas.Text = "PageSlider1"
        Me.PageSliderEmpresas.TouchEnabled = DevComponents.DotNetBar.Controls.eTouchHandling.Disabled
        '
        'PagesEmpresa
        '
        Me.PagesEmpresa.BackColor = System.Drawing.Color.White
        Me.PagesEmpresa.Controls.Add(Me.cmbPaisEmpresaConfi)
        Me.PagesEmpresa.Controls.Add(Me.LabelX99)
        Me.PagesEmpresa.Controls.Add(Me.cmbComEmpresaConfi)
        Me.PagesEmpresa.Controls.Add(Me.LabelX98)
        Me.PagesEmpresa.Controls.Add(Me.txtRutEmpresaConfi)
        Me.PagesEmpresa.Controls.Add(Me.txtDvEmpresaConfi)
        Me.PagesEmpresa.Controls.Add(Me.txtNomFantasiaEmpresaConfi)
        Me.PagesEmpresa.Controls.Add(Me.LabelX20)
        Me.PagesEmpresa.Controls.Add(Me.txtGiroEmpresaConfi)
        Me.PagesEmpresa.Controls.Add(Me.cmbRegEmpresaConfi)
        Me.PagesEmpresa.Controls.Add(Me.LabelX17)
        Me.PagesEmpresa.Controls.Add(Me.LabelX12)
        Me.PagesEmpresa.Controls.Add(Me.LabelX13)
        Me.PagesEmpresa.Controls.Add(Me.lblRutEmpresaMan)
        Me.PagesEmpresa.Controls.Add(Me.txtCorreoEmpresaConfi)
        Me.PagesEmpresa.Controls.Add(Me.LabelX18)
        Me.PagesEmpresa.Controls.Add(Me.txtCiudadEmpresaConfi)
        Me.PagesEmpresa.Controls.Add(Me.LabelX21)
        Me.PagesEmpresa.Controls.Add(Me.txtDireccionEmpresaConfi)
        Me.PagesEmpresa.Controls.Add(Me.LabelX22)
        Me.PagesEmpresa.Controls.Add(Me.txtRazonSocialEmpresaConfi)
        Me.PagesEmpresa.Controls.Add(Me.LabelX24)
        Me.PagesEmpresa.Controls.Add(Me.chkNuevaEmpresa)
        Me.PagesEmpresa.Controls.Add(Me.btnLimpiarEmpresa)
        Me.PagesEmpresa.Controls.Add(Me.bntSiguienteEmpresaConfi)
        Me.PagesEmpresa.Controls.Add(Me.ButtonX4)
        Me.PagesEmpresa.ForeColor = System.Drawing.Color.Black
        Me.PagesEmpresa.Location = New System.Drawing.Point(4, 4)
        Me.PagesEmpresa.Name = "PagesEmpresa"
        Me.PagesEmpresa.Size = New System.Drawing.Size(459, 447)
        Me.PagesEmpresa.TabIndex = 9999
        '
        'cmbPaisEmpresaConfi
        '
        Me.cmbPaisEmpresaConfi.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbPaisEmpresaConfi.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbPaisEmpresaConfi.DisplayMember = "Text"
        Me.cmbPaisEmpresaConfi.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbPaisEmpresaConfi.ForeColor = System.Drawing.Color.Black
        Me.cmbPaisEmpresaConfi.FormattingEnabled = True
        Me.cmbPaisEmpresaConfi.ItemHeight = 17
        Me.cmbPaisEmpresaConfi.Location = New System.Drawing.Point(9, 346)
        Me.cmbPaisEmpresaConfi.Name = "cmbPaisEmpresaConfi"
        Me.cmbPaisEmpresaConfi.Size = New System.Drawing.Size(216, 23)
        Me.cmbPaisEmpresaConfi.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.cmbPaisEmpresaConfi.TabIndex = 9
        '
        'LabelX99
        '
        Me.LabelX99.AutoSize = True
        Me.LabelX99.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX99.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX99.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX99.ForeColor = System.Drawing.Color.Black
        Me.LabelX99.Location = New System.Drawing.Point(9, 320)
        Me.LabelX99.Name = "LabelX99"
        Me.LabelX99.Size = New System.Drawing.Size(34, 24)
        Me.LabelX99.TabIndex = 56454
        Me.LabelX99.Text = "Pais:"
        '
        'cmbComEmpresaConfi
        '
        Me.cmbComEmpresaConfi.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbComEmpresaConfi.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbComEmpresaConfi.DisplayMember = "Text"
        Me.cmbComEmpresaConfi.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbComEmpresaConfi.ForeColor = System.Drawing.Color.Black
        Me.cmbComEmpresaConfi.FormattingEnabled = True
        Me.cmbComEmpresaConfi.ItemHeight = 17
        Me.cmbComEmpresaConfi.Location = New System.Drawing.Point(232, 278)
        Me.cmbComEmpresaConfi.Name = "cmbComEmpresaConfi"
        Me.cmbComEmpresaConfi.Size = New System.Drawing.Size(216, 23)
        Me.cmbComEmpresaConfi.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.cmbComEmpresaConfi.TabIndex = 8
        '
        'LabelX98
        '
        Me.LabelX98.AutoSize = True
        Me.LabelX98.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX98.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX98.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX98.ForeColor = System.Drawing.Color.Black
        Me.LabelX98.Location = New System.Drawing.Point(232, 252)
        Me.LabelX98.Name = "LabelX98"
        Me.LabelX98.Size = New System.Drawing.Size(65, 24)
        Me.LabelX98.TabIndex = 6534
        Me.LabelX98.Text = "Comuna:"
        '
        'txtRutEmpresaConfi
        '
        Me.txtRutEmpresaConfi.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.txtRutEmpresaConfi.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.txtRutEmpresaConfi.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtRutEmpresaConfi.ButtonCustom.Image = My.Resources.Resources.buscar_16x16
        Me.txtRutEmpresaConfi.ButtonCustom.Visible = True
        Me.txtRutEmpresaConfi.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.txtRutEmpresaConfi.ForeColor = System.Drawing.Color.Black
        Me.txtRutEmpresaConfi.Location = New System.Drawing.Point(13, 52)
        Me.txtRutEmpresaConfi.Name = "txtRutEmpresaConfi"
        Me.txtRutEmpresaConfi.Size = New System.Drawing.Size(108, 22)
        Me.txtRutEmpresaConfi.TabIndex = 1
        '
        'txtDvEmpresaConfi
        '
        Me.txtDvEmpresaConfi.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.txtDvEmpresaConfi.Border.Class = "TextBoxBorder"
        Me.txtDvEmpresaConfi.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtDvEmpresaConfi.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDvEmpresaConfi.DisabledBackColor = System.Drawing.Color.White
        Me.txtDvEmpresaConfi.Enabled = False
        Me.txtDvEmpresaConfi.ForeColor = System.Drawing.Color.Black
        Me.txtDvEmpresaConfi.Location = New System.Drawing.Point(137, 52)
        Me.txtDvEmpresaConfi.Name = "txtDvEmpresaConfi"
        Me.txtDvEmpresaConfi.ReadOnly = True
        Me.txtDvEmpresaConfi.Size = New System.Drawing.Size(20, 22)
        Me.txtDvEmpresaConfi.TabIndex = 14
        '
        'txtNomFantasiaEmpresaConfi
        '
        Me.txtNomFantasiaEmpresaConfi.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.txtNomFantasiaEmpresaConfi.Border.Class = "TextBoxBorder"
        Me.txtNomFantasiaEmpresaConfi.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtNomFantasiaEmpresaConfi.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtNomFantasiaEmpresaConfi.DisabledBackColor = System.Drawing.Color.White
        Me.txtNomFantasiaEmpresaConfi.ForeColor = System.Drawing.Color.Black
        Me.txtNomFantasiaEmpresaConfi.Location = New System.Drawing.Point(174, 52)
        Me.txtNomFantasiaEmpresaConfi.Name = "txtNomFantasiaEmpresaConfi"
        Me.txtNomFantasiaEmpresaConfi.Size = New System.Drawing.Size(272, 22)
        Me.txtNomFantasiaEmpresaConfi.TabIndex = 2
        '
        'LabelX20
        '
        Me.LabelX20.AutoSize = True
        Me.LabelX20.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX20.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX20.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX20.ForeColor = System.Drawing.Color.Black
        Me.LabelX20.Location = New System.Drawing.Point(174, 22)
        Me.LabelX20.Name = "LabelX20"
        Me.LabelX20.Size = New System.Drawing.Size(123, 24)
        Me.LabelX20.TabIndex = 232
        Me.LabelX20.Text = "Nombre Fantasía"
        '
        'txtGiroEmpresaConfi
        '
        Me.txtGiroEmpresaConfi.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.txtGiroEmpresaConfi.Border.Class = "TextBoxBorder"
        Me.txtGiroEmpresaConfi.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtGiroEmpresaConfi.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtGiroEmpresaConfi.DisabledBackColor = System.Drawing.Color.White
        Me.txtGiroEmpresaConfi.ForeColor = System.Drawing.Color.Black
        Me.txtGiroEmpresaConfi.Location = New System.Drawing.Point(11, 163)
        Me.txtGiroEmpresaConfi.Name = "txtGiroEmpresaConfi"
        Me.txtGiroEmpresaConfi.Size = New System.Drawing.Size(437, 22)
        Me.txtGiroEmpresaConfi.TabIndex = 4
        '
        'cmbRegEmpresaConfi
        '
        Me.cmbRegEmpresaConfi.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbRegEmpresaConfi.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbRegEmpresaConfi.DisplayMember = "Text"
        Me.cmbRegEmpresaConfi.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbRegEmpresaConfi.ForeColor = System.Drawing.Color.Black
        Me.cmbRegEmpresaConfi.FormattingEnabled = True
        Me.cmbRegEmpresaConfi.ItemHeight = 17
        Me.cmbRegEmpresaConfi.Location = New System.Drawing.Point(11, 278)
        Me.cmbRegEmpresaConfi.Name = "cmbRegEmpresaConfi"
        Me.cmbRegEmpresaConfi.Size = New System.Drawing.Size(213, 23)
        Me.cmbRegEmpresaConfi.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.cmbRegEmpresaConfi.TabIndex = 7
        '
        'LabelX17
        '
        Me.LabelX17.AutoSize = True
        Me.LabelX17.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX17.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX17.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX17.ForeColor = System.Drawing.Color.Black
        Me.LabelX17.Location = New System.Drawing.Point(9, 252)
        Me.LabelX17.Name = "LabelX17"
        Me.LabelX17.Size = New System.Drawing.Size(56, 24)
        Me.LabelX17.TabIndex = 6542
        Me.LabelX17.Text = "Región:"
        '
        'LabelX12
        '
        Me.LabelX12.AutoSize = True
        Me.LabelX12.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX12.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX12.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX12.ForeColor = System.Drawing.Color.Black
        Me.LabelX12.Location = New System.Drawing.Point(125, 51)
        Me.LabelX12.Name = "LabelX12"
        Me.LabelX12.Size = New System.Drawing.Size(9, 24)
        Me.LabelX12.TabIndex = 1366
        Me.LabelX12.Text = "-"
        '
        'LabelX13
        '
        Me.LabelX13.AutoSize = True
        Me.LabelX13.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX13.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX13.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX13.ForeColor = System.Drawing.Color.Black
        Me.LabelX13.Location = New System.Drawing.Point(11, 136)
        Me.LabelX13.Name = "LabelX13"
        Me.LabelX13.Size = New System.Drawing.Size(36, 24)
        Me.LabelX13.TabIndex = 6234
        Me.LabelX13.Text = "Giro:"
        '
        'lblRutEmpresaMan
        '
        Me.lblRutEmpresaMan.AutoSize = True
        Me.lblRutEmpresaMan.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblRutEmpresaMan.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblRutEmpresaMan.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRutEmpresaMan.ForeColor = System.Drawing.Color.Black
        Me.lblRutEmpresaMan.Location = New System.Drawing.Point(13, 23)
        Me.lblRutEmpresaMan.Name = "lblRutEmpresaMan"
        Me.lblRutEmpresaMan.Size = New System.Drawing.Size(30, 24)
        Me.lblRutEmpresaMan.TabIndex = 1323
        Me.lblRutEmpresaMan.Text = "Rut:"
        '
        'txtCorreoEmpresaConfi
        '
        Me.txtCorreoEmpresaConfi.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.txtCorreoEmpresaConfi.Border.Class = "TextBoxBorder"
        Me.txtCorreoEmpresaConfi.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtCorreoEmpresaConfi.DisabledBackColor = System.Drawing.Color.White
        Me.txtCorreoEmpresaConfi.ForeColor = System.Drawing.Color.Black
        Me.txtCorreoEmpresaConfi.Location = New System.Drawing.Point(232, 347)
        Me.txtCorreoEmpresaConfi.Name = "txtCorreoEmpresaConfi"
        Me.txtCorreoEmpresaConfi.Size = New System.Drawing.Size(216, 22)
        Me.txtCorreoEmpresaConfi.TabIndex = 10
        '
        'LabelX18
        '
        Me.LabelX18.AutoSize = True
        Me.LabelX18.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX18.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX18.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX18.ForeColor = System.Drawing.Color.Black
        Me.LabelX18.Location = New System.Drawing.Point(232, 320)
        Me.LabelX18.Name = "LabelX18"
        Me.LabelX18.Size = New System.Drawing.Size(44, 24)
        Me.LabelX18.TabIndex = 53464
        Me.LabelX18.Text = "Email:"
        '
        'txtCiudadEmpresaConfi
        '
        Me.txtCiudadEmpresaConfi.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.txtCiudadEmpresaConfi.Border.Class = "TextBoxBorder"
        Me.txtCiudadEmpresaConfi.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtCiudadEmpresaConfi.DisabledBackColor = System.Drawing.Color.White
        Me.txtCiudadEmpresaConfi.ForeColor = System.Drawing.Color.Black
        Me.txtCiudadEmpresaConfi.Location = New System.Drawing.Point(232, 222)
        Me.txtCiudadEmpresaConfi.Name = "txtCiudadEmpresaConfi"
        Me.txtCiudadEmpresaConfi.Size = New System.Drawing.Size(216, 22)
        Me.txtCiudadEmpresaConfi.TabIndex = 6
        '
        'LabelX21
        '
        Me.LabelX21.AutoSize = True
        Me.LabelX21.BackColor = System.Drawing.Color.Transparent
    End Sub


End Class
End Namespace
