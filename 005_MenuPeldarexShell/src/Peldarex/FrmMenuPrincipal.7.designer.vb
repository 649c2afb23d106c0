Namespace Peldarex
Partial Class FrmMenuPrincipal
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart7()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.CmbCodvenUsuario.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbCodvenUsuario.ForeColor = System.Drawing.Color.Black
        Me.CmbCodvenUsuario.FormattingEnabled = True
        Me.CmbCodvenUsuario.ItemHeight = 17
        Me.CmbCodvenUsuario.Location = New System.Drawing.Point(223, 140)
        Me.CmbCodvenUsuario.Name = "CmbCodvenUsuario"
        Me.CmbCodvenUsuario.Size = New System.Drawing.Size(223, 23)
        Me.CmbCodvenUsuario.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.CmbCodvenUsuario.TabIndex = 132
        '
        'btnGuardarParametroUser
        '
        Me.btnGuardarParametroUser.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnGuardarParametroUser.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnGuardarParametroUser.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.btnGuardarParametroUser.Location = New System.Drawing.Point(293, 405)
        Me.btnGuardarParametroUser.Name = "btnGuardarParametroUser"
        Me.btnGuardarParametroUser.Size = New System.Drawing.Size(155, 35)
        Me.btnGuardarParametroUser.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.btnGuardarParametroUser.TabIndex = 131
        Me.btnGuardarParametroUser.Text = "Guardar"
        '
        'btnVolverPerfil
        '
        Me.btnVolverPerfil.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnVolverPerfil.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnVolverPerfil.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.btnVolverPerfil.Location = New System.Drawing.Point(11, 405)
        Me.btnVolverPerfil.Name = "btnVolverPerfil"
        Me.btnVolverPerfil.Size = New System.Drawing.Size(155, 35)
        Me.btnVolverPerfil.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.btnVolverPerfil.TabIndex = 130
        Me.btnVolverPerfil.Text = "Volver"
        '
        'lblPermisos
        '
        Me.lblPermisos.AutoSize = True
        Me.lblPermisos.BackColor = System.Drawing.Color.Transparent
        Me.lblPermisos.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblPermisos.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.lblPermisos.ForeColor = System.Drawing.Color.Black
        Me.lblPermisos.Location = New System.Drawing.Point(223, 94)
        Me.lblPermisos.Name = "lblPermisos"
        Me.lblPermisos.Size = New System.Drawing.Size(161, 28)
        Me.lblPermisos.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.lblPermisos.TabIndex = 129
        Me.lblPermisos.Text = "Permisos de Usuario"
        '
        'lblVendedor
        '
        Me.lblVendedor.AutoSize = True
        Me.lblVendedor.BackColor = System.Drawing.Color.Transparent
        Me.lblVendedor.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblVendedor.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.lblVendedor.ForeColor = System.Drawing.Color.Black
        Me.lblVendedor.Location = New System.Drawing.Point(16, 139)
        Me.lblVendedor.Name = "lblVendedor"
        Me.lblVendedor.Size = New System.Drawing.Size(73, 24)
        Me.lblVendedor.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.lblVendedor.TabIndex = 128
        Me.lblVendedor.Text = "Vendedor"
        '
        'lblUsuarioParametro
        '
        Me.lblUsuarioParametro.AutoSize = True
        Me.lblUsuarioParametro.BackColor = System.Drawing.Color.Transparent
        Me.lblUsuarioParametro.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblUsuarioParametro.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.lblUsuarioParametro.ForeColor = System.Drawing.Color.Black
        Me.lblUsuarioParametro.Location = New System.Drawing.Point(92, 13)
        Me.lblUsuarioParametro.Name = "lblUsuarioParametro"
        Me.lblUsuarioParametro.Size = New System.Drawing.Size(126, 28)
        Me.lblUsuarioParametro.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.lblUsuarioParametro.TabIndex = 127
        Me.lblUsuarioParametro.Text = "NombreUsuario"
        '
        'lblUserParametro
        '
        Me.lblUserParametro.AutoSize = True
        Me.lblUserParametro.BackColor = System.Drawing.Color.Transparent
        Me.lblUserParametro.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblUserParametro.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.lblUserParametro.ForeColor = System.Drawing.Color.Black
        Me.lblUserParametro.Location = New System.Drawing.Point(16, 13)
        Me.lblUserParametro.Name = "lblUserParametro"
        Me.lblUserParametro.Size = New System.Drawing.Size(66, 28)
        Me.lblUserParametro.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.lblUserParametro.TabIndex = 126
        Me.lblUserParametro.Text = "Usuario:"
        '
        'TabItemUsuarios
        '
        Me.TabItemUsuarios.AttachedControl = Me.TabControlPanel2
        Me.TabItemUsuarios.Name = "TabItemUsuarios"
        Me.TabItemUsuarios.Text = "USUARIOS"
        Me.TabItemUsuarios.TextColor = System.Drawing.Color.Black
        '
        'TabControlPanel7
        '
        Me.TabControlPanel7.Controls.Add(Me.TabControlPanel8)
        Me.TabControlPanel7.DisabledBackColor = System.Drawing.Color.Empty
        Me.TabControlPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel7.Location = New System.Drawing.Point(0, 27)
        Me.TabControlPanel7.Name = "TabControlPanel7"
        Me.TabControlPanel7.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel7.Size = New System.Drawing.Size(472, 448)
        Me.TabControlPanel7.Style.BackColor1.Color = System.Drawing.Color.White
        Me.TabControlPanel7.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel7.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.TabControlPanel7.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel7.Style.GradientAngle = 90
        Me.TabControlPanel7.TabIndex = 22
        Me.TabControlPanel7.TabItem = Me.TabItemConexiones
        '
        'TabControlPanel8
        '
        Me.TabControlPanel8.Controls.Add(Me.lblInfoConexiones)
        Me.TabControlPanel8.Controls.Add(Me.btnRefreshGrillaConexion)
        Me.TabControlPanel8.Controls.Add(Me.GroupBox2)
        Me.TabControlPanel8.DisabledBackColor = System.Drawing.Color.Empty
        Me.TabControlPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel8.Location = New System.Drawing.Point(1, 1)
        Me.TabControlPanel8.Name = "TabControlPanel8"
        Me.TabControlPanel8.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel8.Size = New System.Drawing.Size(470, 446)
        Me.TabControlPanel8.Style.BackColor1.Color = System.Drawing.Color.White
        Me.TabControlPanel8.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel8.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.TabControlPanel8.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel8.Style.GradientAngle = 90
        Me.TabControlPanel8.TabIndex = 19
        Me.TabControlPanel8.TabItem = Me.TabItemServicios
        '
        'lblInfoConexiones
        '
        Me.lblInfoConexiones.AutoSize = True
        Me.lblInfoConexiones.BackColor = System.Drawing.Color.Transparent
        Me.lblInfoConexiones.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblInfoConexiones.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.lblInfoConexiones.ForeColor = System.Drawing.Color.Black
        Me.lblInfoConexiones.Location = New System.Drawing.Point(13, 414)
        Me.lblInfoConexiones.Name = "lblInfoConexiones"
        Me.lblInfoConexiones.Size = New System.Drawing.Size(28, 22)
        Me.lblInfoConexiones.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.lblInfoConexiones.TabIndex = 1367
        Me.lblInfoConexiones.Text = "info"
        '
        'btnRefreshGrillaConexion
        '
        Me.btnRefreshGrillaConexion.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnRefreshGrillaConexion.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnRefreshGrillaConexion.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.btnRefreshGrillaConexion.Location = New System.Drawing.Point(333, 408)
        Me.btnRefreshGrillaConexion.Name = "btnRefreshGrillaConexion"
        Me.btnRefreshGrillaConexion.Size = New System.Drawing.Size(120, 34)
        Me.btnRefreshGrillaConexion.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.btnRefreshGrillaConexion.TabIndex = 39
        Me.btnRefreshGrillaConexion.Text = "Refrescar"
        Me.btnRefreshGrillaConexion.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.White
        Me.GroupBox2.Controls.Add(Me.dgvConexiones)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Black
        Me.GroupBox2.Location = New System.Drawing.Point(10, 16)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(446, 385)
        Me.GroupBox2.TabIndex = 38
        Me.GroupBox2.TabStop = False
        '
        'dgvConexiones
        '
        Me.dgvConexiones.AllowUserToAddRows = False
        Me.dgvConexiones.AllowUserToDeleteRows = False
        Me.dgvConexiones.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvConexiones.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.dgvConexiones.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvConexiones.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.columnAccion, Me.columnContrato, Me.columnUsuario, Me.columnHost, Me.columnFecha, Me.columnHoraConectado, Me.columnTiempoConectado, Me.columnToken, Me.DataGridViewDoubleInputColumn1})
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvConexiones.DefaultCellStyle = DataGridViewCellStyle11
        Me.dgvConexiones.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvConexiones.EnableHeadersVisualStyles = False
        Me.dgvConexiones.GridColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.dgvConexiones.Location = New System.Drawing.Point(3, 18)
        Me.dgvConexiones.Name = "dgvConexiones"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvConexiones.RowHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.dgvConexiones.RowHeadersVisible = False
        Me.dgvConexiones.RowHeadersWidth = 51
        Me.dgvConexiones.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.dgvConexiones.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvConexiones.Size = New System.Drawing.Size(440, 364)
        Me.dgvConexiones.TabIndex = 73
        Me.dgvConexiones.TabStop = False
        '
        'columnAccion
        '
        Me.columnAccion.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.columnAccion.ColorTable = DevComponents.DotNetBar.eButtonColor.Magenta
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(61, Byte), Integer), CType(CType(61, Byte), Integer), CType(CType(61, Byte), Integer))
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(61, Byte), Integer), CType(CType(61, Byte), Integer), CType(CType(61, Byte), Integer))
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.Color.White
        Me.columnAccion.DefaultCellStyle = DataGridViewCellStyle13
        Me.columnAccion.HeaderText = "Acción"
        Me.columnAccion.MinimumWidth = 70
        Me.columnAccion.Name = "columnAccion"
        Me.columnAccion.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.columnAccion.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.columnAccion.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.columnAccion.Text = Nothing
        '
        'columnContrato
        '
        Me.columnContrato.HeaderText = "Contrato"
        Me.columnContrato.Name = "columnContrato"
        Me.columnContrato.Width = 60
        '
        'columnUsuario
        '
        Me.columnUsuario.HeaderText = "Usuario"
        Me.columnUsuario.MinimumWidth = 6
        Me.columnUsuario.Name = "columnUsuario"
        Me.columnUsuario.ReadOnly = True
        Me.columnUsuario.Width = 110
        '
        'columnHost
        '
        Me.columnHost.HeaderText = "Host"
        Me.columnHost.MinimumWidth = 100
        Me.columnHost.Name = "columnHost"
        Me.columnHost.ReadOnly = True
        '
        'columnFecha
        '
        Me.columnFecha.HeaderText = "Fecha Conexion"
        Me.columnFecha.Name = "columnFecha"
        Me.columnFecha.Width = 70
        '
        'columnHoraConectado
        '
        Me.columnHoraConectado.HeaderText = "Hora Conexión"
        Me.columnHoraConectado.Name = "columnHoraConectado"
        Me.columnHoraConectado.Width = 60
        '
        'columnTiempoConectado
        '
        Me.columnTiempoConectado.HeaderText = "Tiempo Conectado"
        Me.columnTiempoConectado.Name = "columnTiempoConectado"
        Me.columnTiempoConectado.Width = 70
        '
        'columnToken
        '
        Me.columnToken.HeaderText = "token"
        Me.columnToken.Name = "columnToken"
        Me.columnToken.Visible = False
        '
        'DataGridViewDoubleInputColumn1
        '
        Me.DataGridViewDoubleInputColumn1.BackgroundStyle.Class = "DataGridViewNumericBorder"
        Me.DataGridViewDoubleInputColumn1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle14.NullValue = "N2"
        Me.DataGridViewDoubleInputColumn1.DefaultCellStyle = DataGridViewCellStyle14
        Me.DataGridViewDoubleInputColumn1.HeaderText = "Valor"
        Me.DataGridViewDoubleInputColumn1.Increment = 1.0R
        Me.DataGridViewDoubleInputColumn1.MinimumWidth = 6
        Me.DataGridViewDoubleInputColumn1.Name = "DataGridViewDoubleInputColumn1"
        Me.DataGridViewDoubleInputColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewDoubleInputColumn1.Visible = False
        Me.DataGridViewDoubleInputColumn1.Width = 125
        '
        'TabItemServicios
        '
        Me.TabItemServicios.AttachedControl = Me.TabControlPanel6
        Me.TabItemServicios.Name = "TabItemServicios"
        Me.TabItemServicios.Text = "SERVICIOS"
        Me.TabItemServicios.TextColor = System.Drawing.Color.Black
        '
        'TabControlPanel6
        '
        Me.TabControlPanel6.Controls.Add(Me.GroupBox1)
        Me.TabControlPanel6.DisabledBackColor = System.Drawing.Color.Empty
        Me.TabControlPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel6.Location = New System.Drawing.Point(0, 27)
        Me.TabControlPanel6.Name = "TabControlPanel6"
        Me.TabControlPanel6.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel6.Size = New System.Drawing.Size(472, 448)
        Me.TabControlPanel6.Style.BackColor1.Color = System.Drawing.Color.White
        Me.TabControlPanel6.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel6.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.TabControlPanel6.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel6.Style.GradientAngle = 90
        Me.TabControlPanel6.TabIndex = 15
        Me.TabControlPanel6.TabItem = Me.TabItemServicios
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.White
        Me.GroupBox1.Controls.Add(Me.cmbServicios)
        Me.GroupBox1.Controls.Add(Me.btnServiciosIr)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        Me.GroupBox1.Location = New System.Drawing.Point(10, 18)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(446, 116)
        Me.GroupBox1.TabIndex = 38
        Me.GroupBox1.TabStop = False
        '
        'cmbServicios
        '
        Me.cmbServicios.DisplayMember = "Text"
        Me.cmbServicios.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbServicios.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbServicios.ForeColor = System.Drawing.Color.Black
        Me.cmbServicios.FormattingEnabled = True
        Me.cmbServicios.ItemHeight = 17
        Me.cmbServicios.Items.AddRange(New Object() {Me.NotificadorRecaudoDiario})
        Me.cmbServicios.Location = New System.Drawing.Point(12, 32)
        Me.cmbServicios.Name = "cmbServicios"
        Me.cmbServicios.Size = New System.Drawing.Size(422, 23)
        Me.cmbServicios.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.cmbServicios.TabIndex = 1
        '
        'NotificadorRecaudoDiario
        '
        Me.NotificadorRecaudoDiario.Text = "NOTIFICADOR DE RECAUDO DIARIO"
        '
        'btnServiciosIr
        '
        Me.btnServiciosIr.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnServiciosIr.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnServiciosIr.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.btnServiciosIr.Location = New System.Drawing.Point(320, 68)
        Me.btnServiciosIr.Name = "btnServiciosIr"
        Me.btnServiciosIr.Size = New System.Drawing.Size(115, 35)
        Me.btnServiciosIr.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.btnServiciosIr.TabIndex = 2
        Me.btnServiciosIr.Text = "Configurar"
        '
        'TabItemConexiones
        '
        Me.TabItemConexiones.AttachedControl = Me.TabControlPanel7
        Me.TabItemConexiones.Name = "TabItemConexiones"
        Me.TabItemConexiones.Text = "CONEXIONES"
        Me.TabItemConexiones.TextColor = System.Drawing.Color.Black
        '
        'TabControlPanel3
        '
        Me.TabControlPanel3.Controls.Add(Me.LabelX10)
        Me.TabControlPanel3.Controls.Add(Me.btnGuardarFactores)
        Me.TabControlPanel3.Controls.Add(Me.PageSliderFactores)
        Me.TabControlPanel3.Controls.Add(Me.cmbPestañasFactores)
        Me.TabControlPanel3.Controls.Add(Me.lblMesFactor)
        Me.TabControlPanel3.Controls.Add(Me.txtPeriodoFactor)
        Me.TabControlPanel3.Controls.Add(Me.cmbMesFactor)
        Me.TabControlPanel3.Controls.Add(Me.LabelX32)
        Me.TabControlPanel3.DisabledBackColor = System.Drawing.Color.Empty
        Me.TabControlPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel3.Location = New System.Drawing.Point(0, 27)
        Me.TabControlPanel3.Name = "TabControlPanel3"
        Me.TabControlPanel3.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel3.Size = New System.Drawing.Size(472, 448)
        Me.TabControlPanel3.Style.BackColor1.Color = System.Drawing.Color.White
        Me.TabControlPanel3.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel3.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.TabControlPanel3.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel3.Style.GradientAngle = 90
        Me.TabControlPanel3.TabIndex = 9
        Me.TabControlPanel3.TabItem = Me.TabItemFactores
        '
        'LabelX10
        '
        Me.LabelX10.AutoSize = True
        Me.LabelX10.BackColor = System.Drawing.Color.Transparent
        Me.LabelX10.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX10.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX10.ForeColor = System.Drawing.Color.Black
        Me.LabelX10.Location = New System.Drawing.Point(17, 13)
        Me.LabelX10.Name = "LabelX10"
        Me.LabelX10.Size = New System.Drawing.Size(83, 24)
        Me.LabelX10.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.LabelX10.TabIndex = 1366
        Me.LabelX10.Text = "Configurar:"
        '
        'btnGuardarFactores
        '
        Me.btnGuardarFactores.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnGuardarFactores.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnGuardarFactores.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.btnGuardarFactores.Location = New System.Drawing.Point(294, 409)
        Me.btnGuardarFactores.Name = "btnGuardarFactores"
        Me.btnGuardarFactores.Size = New System.Drawing.Size(155, 35)
        Me.btnGuardarFactores.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.btnGuardarFactores.TabIndex = 4
        Me.btnGuardarFactores.Text = "Guardar"
        '
        'PageSliderFactores
        '
        Me.PageSliderFactores.BackColor = System.Drawing.Color.White
        Me.PageSliderFactores.Controls.Add(Me.PageFactores)
        Me.PageSliderFactores.Controls.Add(Me.PageTramosImpuesto)
        Me.PageSliderFactores.Controls.Add(Me.PageAsignacionFam)
        Me.PageSliderFactores.Controls.Add(Me.PageAFP)
        Me.PageSliderFactores.Controls.Add(Me.PageIsapres)
        Me.PageSliderFactores.ForeColor = System.Drawing.Color.Black
        Me.PageSliderFactores.IndicatorVisible = False
        Me.PageSliderFactores.Location = New System.Drawing.Point(0, 76)
        Me.PageSliderFactores.MouseDragEnabled = False
        Me.PageSliderFactores.Name = "PageSliderFactores"
        Me.PageSliderFactores.NextPageVisibleMargin = 5
        Me.PageSliderFactores.PageMouseDragEnabled = False
        Me.PageSliderFactores.PageSpacing = 0
        Me.PageSliderFactores.ScrollBarVisibility = DevComponents.DotNetBar.Controls.eScrollBarVisibility.Never
        Me.PageSliderFactores.SelectedPage = Me.PageFactores
        Me.PageSliderFactores.Size = New System.Drawing.Size(472, 333)
        Me.PageSliderFactores.TabIndex = 71
        Me.PageSliderFactores.Text = "PageSlider1"
        Me.PageSliderFactores.TouchEnabled = DevComponents.DotNetBar.Controls.eTouchHandling.Enabled
        '
        'PageFactores
        '
        Me.PageFactores.BackColor = System.Drawing.Color.White
        Me.PageFactores.Controls.Add(Me.dgvFactores)
        Me.PageFactores.ForeColor = System.Drawing.Color.Black
        Me.PageFactores.Location = New System.Drawing.Point(4, 4)
        Me.PageFactores.Name = "PageFactores"
        Me.PageFactores.Size = New System.Drawing.Size(459, 325)
        Me.PageFactores.TabIndex = 3
        '
        'dgvFactores
        '
        Me.dgvFactores.AllowUserToAddRows = False
        Me.dgvFactores.AllowUserToDeleteRows = False
        Me.dgvFactores.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvFactores.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle15
        Me.dgvFactores.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvFactores.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.columnFactorCodigo, Me.columnFactorDescripcion, Me.columnFactorValor})
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle16.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle16.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvFactores.DefaultCellStyle = DataGridViewCellStyle16
        Me.dgvFactores.EnableHeadersVisualStyles = False
        Me.dgvFactores.GridColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.dgvFactores.Location = New System.Drawing.Point(13, 3)
        Me.dgvFactores.Name = "dgvFactores"
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle17.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle17.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle17.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvFactores.RowHeadersDefaultCellStyle = DataGridViewCellStyle17
        Me.dgvFactores.RowHeadersVisible = False
        Me.dgvFactores.RowHeadersWidth = 51
        Me.dgvFactores.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvFactores.Size = New System.Drawing.Size(432, 312)
        Me.dgvFactores.TabIndex = 72
        Me.dgvFactores.TabStop = False
        '
        'columnFactorCodigo
        '
        Me.columnFactorCodigo.HeaderText = "Codigo"
        Me.columnFactorCodigo.MinimumWidth = 6
        Me.columnFactorCodigo.Name = "columnFactorCodigo"
        Me.columnFactorCodigo.ReadOnly = True
        Me.columnFactorCodigo.Width = 60
        '
        'columnFactorDescripcion
        '
        Me.columnFactorDescripcion.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.columnFactorDescripcion.HeaderText = "Descripción"
        Me.columnFactorDescripcion.MinimumWidth = 6
        Me.columnFactorDescripcion.Name = "columnFactorDescripcion"
        Me.columnFactorDescripcion.ReadOnly = True
        '
        'columnFactorValor
        '
        Me.columnFactorValor.BackgroundStyle.Class = "DataGridViewNumericBorder"
        Me.columnFactorValor.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle18.NullValue = "N2"
        Me.columnFactorValor.DefaultCellStyle = DataGridViewCellStyle18
        Me.columnFactorValor.HeaderText = "Valor"
        Me.columnFactorValor.Increment = 1.0R
        Me.columnFactorValor.MinimumWidth = 6
        Me.columnFactorValor.Name = "columnFactorValor"
        Me.columnFactorValor.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.columnFactorValor.Width = 125
        '
        'PageTramosImpuesto
        '
        Me.PageTramosImpuesto.BackColor = System.Drawing.Color.White
        Me.PageTramosImpuesto.Controls.Add(Me.dgvTramos)
        Me.PageTramosImpuesto.ForeColor = System.Drawing.Color.Black
        Me.PageTramosImpuesto.Location = New System.Drawing.Point(463, 4)
        Me.PageTramosImpuesto.Name = "PageTramosImpuesto"
        Me.PageTramosImpuesto.Size = New System.Drawing.Size(459, 325)
        Me.PageTramosImpuesto.TabIndex = 4
        '
        'dgvTramos
        '
        Me.dgvTramos.AllowUserToAddRows = False
        Me.dgvTramos.AllowUserToDeleteRows = False
        Me.dgvTramos.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvTramos.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvTramos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTramos.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.columnTramoCodigo, Me.columnTramoDescripcion, Me.columnTramoDesdeUtm, Me.columnTramoHastaUtm, Me.columnTramofactor, Me.columnTramoRebajaUtm})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvTramos.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvTramos.EnableHeadersVisualStyles = False
        Me.dgvTramos.GridColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.dgvTramos.Location = New System.Drawing.Point(13, 6)
        Me.dgvTramos.Name = "dgvTramos"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvTramos.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvTramos.RowHeadersVisible = False
        Me.dgvTramos.RowHeadersWidth = 51
        Me.dgvTramos.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTramos.Size = New System.Drawing.Size(432, 312)
        Me.dgvTramos.TabIndex = 73
        '
        'columnTramoCodigo
        '
        Me.columnTramoCodigo.HeaderText = "Codigo"
        Me.columnTramoCodigo.MinimumWidth = 6
        Me.columnTramoCodigo.Name = "columnTramoCodigo"
        Me.columnTramoCodigo.ReadOnly = True
        Me.columnTramoCodigo.Visible = False
        Me.columnTramoCodigo.Width = 60
        '
        'columnTramoDescripcion
        '
        Me.columnTramoDescripcion.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.columnTramoDescripcion.HeaderText = "Descripción"
        Me.columnTramoDescripcion.MinimumWidth = 6
        Me.columnTramoDescripcion.Name = "columnTramoDescripcion"
        Me.columnTramoDescripcion.ReadOnly = True
        '
        'columnTramoDesdeUtm
        '
        Me.columnTramoDesdeUtm.BackgroundStyle.Class = "DataGridViewNumericBorder"
        Me.columnTramoDesdeUtm.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.NullValue = "N2"
        Me.columnTramoDesdeUtm.DefaultCellStyle = DataGridViewCellStyle4
        Me.columnTramoDesdeUtm.HeaderText = "Desde UTM"
        Me.columnTramoDesdeUtm.Increment = 1.0R
        Me.columnTramoDesdeUtm.MinimumWidth = 6
        Me.columnTramoDesdeUtm.Name = "columnTramoDesdeUtm"
        Me.columnTramoDesdeUtm.ReadOnly = True
        Me.columnTramoDesdeUtm.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.columnTramoDesdeUtm.Width = 80
        '
        'columnTramoHastaUtm
        '
        Me.columnTramoHastaUtm.BackgroundStyle.Class = "DataGridViewNumericBorder"
        Me.columnTramoHastaUtm.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.NullValue = "N2"
        Me.columnTramoHastaUtm.DefaultCellStyle = DataGridViewCellStyle5
        Me.columnTramoHastaUtm.HeaderText = "Hasta UTM"
        Me.columnTramoHastaUtm.Increment = 1.0R
        Me.columnTramoHastaUtm.MinimumWidth = 6
        Me.columnTramoHastaUtm.Name = "columnTramoHastaUtm"
        Me.columnTramoHastaUtm.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.columnTramoHastaUtm.Width = 80
        '
        'columnTramofactor
        '
        Me.columnTramofactor.BackgroundStyle.Class = "DataGridViewNumericBorder"
        Me.columnTramofactor.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.NullValue = "N2"
        Me.columnTramofactor.DefaultCellStyle = DataGridViewCellStyle6
        Me.columnTramofactor.HeaderText = "Factor %"
        Me.columnTramofactor.Increment = 1.0R
        Me.columnTramofactor.MinimumWidth = 6
        Me.columnTramofactor.Name = "columnTramofactor"
        Me.columnTramofactor.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.columnTramofactor.Width = 60
        '
        'columnTramoRebajaUtm
        '
        Me.columnTramoRebajaUtm.BackgroundStyle.Class = "DataGridViewNumericBorder"
        Me.columnTramoRebajaUtm.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle7.NullValue = "N2"
        Me.columnTramoRebajaUtm.DefaultCellStyle = DataGridViewCellStyle7
        Me.columnTramoRebajaUtm.HeaderText = "Rebaja UTM"
        Me.columnTramoRebajaUtm.Increment = 1.0R
        Me.columnTramoRebajaUtm.MinimumWidth = 6
        Me.columnTramoRebajaUtm.Name = "columnTramoRebajaUtm"
        Me.columnTramoRebajaUtm.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.columnTramoRebajaUtm.Width = 80
        '
        'PageAsignacionFam
        '
        Me.PageAsignacionFam.BackColor = System.Drawing.Color.White
        Me.PageAsignacionFam.Controls.Add(Me.dgvCargaFamiliar)
        Me.PageAsignacionFam.ForeColor = System.Drawing.Color.Black
        Me.PageAsignacionFam.Location = New System.Drawing.Point(922, 4)
        Me.PageAsignacionFam.Name = "PageAsignacionFam"
        Me.PageAsignacionFam.Size = New System.Drawing.Size(459, 325)
        Me.PageAsignacionFam.TabIndex = 5
        '
        'dgvCargaFamiliar
        '
        Me.dgvCargaFamiliar.AllowUserToAddRows = False
        Me.dgvCargaFamiliar.AllowUserToDeleteRows = False
        Me.dgvCargaFamiliar.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCargaFamiliar.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.dgvCargaFamiliar.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCargaFamiliar.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.columnCargaFamCodigo, Me.columnCargaFamDescripcion, Me.columnCargaFamDesdeUTM, Me.columnCargaFamHastaUTM, Me.columnCargaFamRebajaUTM})
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvCargaFamiliar.DefaultCellStyle = DataGridViewCellStyle9
        Me.dgvCargaFamiliar.EnableHeadersVisualStyles = False
        Me.dgvCargaFamiliar.GridColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.dgvCargaFamiliar.Location = New System.Drawing.Point(13, 6)
        Me.dgvCargaFamiliar.Name = "dgvCargaFamiliar"
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle19.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle19.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle19.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle19.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle19.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle19.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCargaFamiliar.RowHeadersDefaultCellStyle = DataGridViewCellStyle19
        Me.dgvCargaFamiliar.RowHeadersVisible = False
        Me.dgvCargaFamiliar.RowHeadersWidth = 51
        Me.dgvCargaFamiliar.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCargaFamiliar.Size = New System.Drawing.Size(432, 312)
        Me.dgvCargaFamiliar.TabIndex = 74
        '
        'columnCargaFamCodigo
        '
        Me.columnCargaFamCodigo.HeaderText = "Codigo"
        Me.columnCargaFamCodigo.MinimumWidth = 6
        Me.columnCargaFamCodigo.Name = "columnCargaFamCodigo"
        Me.columnCargaFamCodigo.ReadOnly = True
        Me.columnCargaFamCodigo.Visible = False
        Me.columnCargaFamCodigo.Width = 60
        '
        'columnCargaFamDescripcion
        '
        Me.columnCargaFamDescripcion.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.columnCargaFamDescripcion.HeaderText = "Descripción"
        Me.columnCargaFamDescripcion.MinimumWidth = 6
        Me.columnCargaFamDescripcion.Name = "columnCargaFamDescripcion"
        Me.columnCargaFamDescripcion.ReadOnly = True
        '
        'columnCargaFamDesdeUTM
        '
        Me.columnCargaFamDesdeUTM.BackgroundStyle.Class = "DataGridViewNumericBorder"
        Me.columnCargaFamDesdeUTM.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle20.NullValue = "N2"
        Me.columnCargaFamDesdeUTM.DefaultCellStyle = DataGridViewCellStyle20
        Me.columnCargaFamDesdeUTM.HeaderText = "Desde UTM"
        Me.columnCargaFamDesdeUTM.Increment = 1.0R
        Me.columnCargaFamDesdeUTM.MinimumWidth = 6
        Me.columnCargaFamDesdeUTM.Name = "columnCargaFamDesdeUTM"
        Me.columnCargaFamDesdeUTM.ReadOnly = True
        Me.columnCargaFamDesdeUTM.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.columnCargaFamDesdeUTM.Width = 80
        '
        'columnCargaFamHastaUTM
        '
        Me.columnCargaFamHastaUTM.BackgroundStyle.Class = "DataGridViewNumericBorder"
        Me.columnCargaFamHastaUTM.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle21.NullValue = "N2"
        Me.columnCargaFamHastaUTM.DefaultCellStyle = DataGridViewCellStyle21
        Me.columnCargaFamHastaUTM.HeaderText = "Hasta UTM"
        Me.columnCargaFamHastaUTM.Increment = 1.0R
        Me.columnCargaFamHastaUTM.MinimumWidth = 6
        Me.columnCargaFamHastaUTM.Name = "columnCargaFamHastaUTM"
        Me.columnCargaFamHastaUTM.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.columnCargaFamHastaUTM.Width = 80
        '
        'columnCargaFamRebajaUTM
        '
        Me.columnCargaFamRebajaUTM.BackgroundStyle.Class = "DataGridViewNumericBorder"
        Me.columnCargaFamRebajaUTM.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle22.NullValue = "N2"
        Me.columnCargaFamRebajaUTM.DefaultCellStyle = DataGridViewCellStyle22
        Me.columnCargaFamRebajaUTM.HeaderText = "Rebaja UTM"
        Me.columnCargaFamRebajaUTM.Increment = 1.0R
        Me.columnCargaFamRebajaUTM.MinimumWidth = 6
        Me.columnCargaFamRebajaUTM.Name = "columnCargaFamRebajaUTM"
        Me.columnCargaFamRebajaUTM.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.columnCargaFamRebajaUTM.Width = 80
        '
        'PageAFP
        '
        Me.PageAFP.BackColor = System.Drawing.Color.White
        Me.PageAFP.Controls.Add(Me.dgvAFP)
        Me.PageAFP.ForeColor = System.Drawing.Color.Black
        Me.PageAFP.Location = New System.Drawing.Point(1381, 4)
        Me.PageAFP.Name = "PageAFP"
        Me.PageAFP.Size = New System.Drawing.Size(459, 325)
        Me.PageAFP.TabIndex = 6
        '
        'dgvAFP
        '
        Me.dgvAFP.AllowUserToAddRows = False
        Me.dgvAFP.AllowUserToDeleteRows = False
        Me.dgvAFP.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle23.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle23.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle23.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle23.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle23.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle23.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvAFP.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle23
        Me.dgvAFP.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAFP.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.columnAfpCodPrevired, Me.columnAfpidRegimen, Me.columnAFPidPrevision, Me.columnAFPRut, Me.columnAFPdv, Me.columnAFPDescripcion, Me.columnAFPCotizacion, Me.DataGridViewDoubleInputColumn5, Me.DataGridViewDoubleInputColumn6})
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle24.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle24.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle24.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle24.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle24.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle24.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvAFP.DefaultCellStyle = DataGridViewCellStyle24
        Me.dgvAFP.EnableHeadersVisualStyles = False
        Me.dgvAFP.GridColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.dgvAFP.Location = New System.Drawing.Point(13, 6)
        Me.dgvAFP.Name = "dgvAFP"
    End Sub

End Class
End Namespace
