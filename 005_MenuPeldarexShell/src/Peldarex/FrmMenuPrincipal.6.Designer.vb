Namespace Peldarex
Partial Class FrmMenuPrincipal
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm


    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart6()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        '
        'PageEmpresasUsuarios
        '
        Me.PageEmpresasUsuarios.Controls.Add(Me.txtUsuarioEmpresa)
        Me.PageEmpresasUsuarios.Controls.Add(Me.LabelX4)
        Me.PageEmpresasUsuarios.ForeColor = System.Drawing.Color.Black
        Me.PageEmpresasUsuarios.Location = New System.Drawing.Point(463, 4)
        Me.PageEmpresasUsuarios.Name = "PageEmpresasUsuarios"
        Me.PageEmpresasUsuarios.Size = New System.Drawing.Size(459, 453)
        Me.PageEmpresasUsuarios.TabIndex = 4
        '
        'LabelX132
        '
        Me.LabelX132.AutoSize = True
        Me.LabelX132.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX132.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX132.Font = New System.Drawing.Font("Segoe UI", 7.0!)
        Me.LabelX132.ForeColor = System.Drawing.Color.Black
        Me.LabelX132.Location = New System.Drawing.Point(333, 61)
        Me.LabelX132.Name = "LabelX132"
        Me.LabelX132.Size = New System.Drawing.Size(50, 15)
        Me.LabelX132.TabIndex = 546777
        Me.LabelX132.Text = "ID Contrato"
        Me.LabelX132.Visible = False
        '
        'txtUsuarioIdContratoEmpresa
        '
        '
        '
        '
        Me.txtUsuarioIdContratoEmpresa.BackColor = System.Drawing.Color.White
        Me.txtUsuarioIdContratoEmpresa.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.txtUsuarioIdContratoEmpresa.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtUsuarioIdContratoEmpresa.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.txtUsuarioIdContratoEmpresa.Enabled = False
        Me.txtUsuarioIdContratoEmpresa.ForeColor = System.Drawing.Color.Black
        Me.txtUsuarioIdContratoEmpresa.Location = New System.Drawing.Point(383, 56)
        Me.txtUsuarioIdContratoEmpresa.Name = "txtUsuarioIdContratoEmpresa"
        Me.txtUsuarioIdContratoEmpresa.Size = New System.Drawing.Size(57, 22)
        Me.txtUsuarioIdContratoEmpresa.TabIndex = 546776
        Me.txtUsuarioIdContratoEmpresa.Visible = False
        '
        'LabelX133
        '
        Me.LabelX133.AutoSize = True
        Me.LabelX133.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX133.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX133.Font = New System.Drawing.Font("Segoe UI", 7.0!)
        Me.LabelX133.ForeColor = System.Drawing.Color.Black
        Me.LabelX133.Location = New System.Drawing.Point(272, 37)
        Me.LabelX133.Name = "LabelX133"
        Me.LabelX133.Size = New System.Drawing.Size(45, 15)
        Me.LabelX133.TabIndex = 546775
        Me.LabelX133.Text = "ID Usuario"
        Me.LabelX133.Visible = False
        '
        'txtUsuarioIDUsuarioEmpresa
        '
        '
        '
        '
        Me.txtUsuarioIDUsuarioEmpresa.BackColor = System.Drawing.Color.White
        Me.txtUsuarioIDUsuarioEmpresa.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.txtUsuarioIDUsuarioEmpresa.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtUsuarioIDUsuarioEmpresa.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.txtUsuarioIDUsuarioEmpresa.Enabled = False
        Me.txtUsuarioIDUsuarioEmpresa.ForeColor = System.Drawing.Color.Black
        Me.txtUsuarioIDUsuarioEmpresa.Location = New System.Drawing.Point(272, 57)
        Me.txtUsuarioIDUsuarioEmpresa.Name = "txtUsuarioIDUsuarioEmpresa"
        Me.txtUsuarioIDUsuarioEmpresa.Size = New System.Drawing.Size(59, 22)
        Me.txtUsuarioIDUsuarioEmpresa.TabIndex = 546774
        Me.txtUsuarioIDUsuarioEmpresa.Visible = False
        '
        'btnLimpiarGrilla
        '
        Me.btnLimpiarGrilla.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnLimpiarGrilla.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnLimpiarGrilla.Image = My.Resources.Resources.limpiar_16x16
        Me.btnLimpiarGrilla.Location = New System.Drawing.Point(234, 48)
        Me.btnLimpiarGrilla.Name = "btnLimpiarGrilla"
        Me.btnLimpiarGrilla.Size = New System.Drawing.Size(24, 21)
        Me.btnLimpiarGrilla.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnLimpiarGrilla.TabIndex = 113
        Me.btnLimpiarGrilla.Tooltip = "Agregar Contacto"
        '
        'btnVolverUsuario
        '
        Me.btnVolverUsuario.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnVolverUsuario.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnVolverUsuario.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.btnVolverUsuario.Location = New System.Drawing.Point(15, 404)
        Me.btnVolverUsuario.Name = "btnVolverUsuario"
        Me.btnVolverUsuario.Size = New System.Drawing.Size(155, 35)
        Me.btnVolverUsuario.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnVolverUsuario.TabIndex = 8
        Me.btnVolverUsuario.Text = "Volver"
        '
        'bntPerfiles
        '
        Me.bntPerfiles.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.bntPerfiles.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.bntPerfiles.Enabled = False
        Me.bntPerfiles.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.bntPerfiles.Location = New System.Drawing.Point(343, 19)
        Me.bntPerfiles.Name = "bntPerfiles"
        Me.bntPerfiles.Size = New System.Drawing.Size(102, 30)
        Me.bntPerfiles.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.bntPerfiles.TabIndex = 110
        Me.bntPerfiles.Text = "Perfiles"
        '
        'btnGuardarUsuarioEmpresas
        '
        Me.btnGuardarUsuarioEmpresas.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnGuardarUsuarioEmpresas.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnGuardarUsuarioEmpresas.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.btnGuardarUsuarioEmpresas.Location = New System.Drawing.Point(290, 404)
        Me.btnGuardarUsuarioEmpresas.Name = "btnGuardarUsuarioEmpresas"
        Me.btnGuardarUsuarioEmpresas.Size = New System.Drawing.Size(155, 35)
        Me.btnGuardarUsuarioEmpresas.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnGuardarUsuarioEmpresas.TabIndex = 7
        Me.btnGuardarUsuarioEmpresas.Text = "Guardar"
        '
        'PanelGrillaEmpUsuarios
        '
        Me.PanelGrillaEmpUsuarios.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.PanelGrillaEmpUsuarios.Controls.Add(Me.dgvEmpresasUsuario)
        Me.PanelGrillaEmpUsuarios.ForeColor = System.Drawing.Color.Black
        Me.PanelGrillaEmpUsuarios.Location = New System.Drawing.Point(15, 86)
        Me.PanelGrillaEmpUsuarios.Name = "PanelGrillaEmpUsuarios"
        Me.PanelGrillaEmpUsuarios.Size = New System.Drawing.Size(430, 297)
        Me.PanelGrillaEmpUsuarios.TabIndex = 108
        '
        'dgvEmpresasUsuario
        '
        Me.dgvEmpresasUsuario.AllowUserToAddRows = False
        Me.dgvEmpresasUsuario.AllowUserToDeleteRows = False
        Me.dgvEmpresasUsuario.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvEmpresasUsuario.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvEmpresasUsuario.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEmpresasUsuario.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColumnCheck, Me.ColumnRut, Me.columnDv, Me.ColumnNombreFantasia, Me.ColumnIdEmpresa})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvEmpresasUsuario.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvEmpresasUsuario.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvEmpresasUsuario.EnableHeadersVisualStyles = False
        Me.dgvEmpresasUsuario.GridColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.dgvEmpresasUsuario.Location = New System.Drawing.Point(0, 0)
        Me.dgvEmpresasUsuario.Name = "dgvEmpresasUsuario"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvEmpresasUsuario.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvEmpresasUsuario.RowHeadersVisible = False
        Me.dgvEmpresasUsuario.RowHeadersWidth = 51
        Me.dgvEmpresasUsuario.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvEmpresasUsuario.Size = New System.Drawing.Size(430, 297)
        Me.dgvEmpresasUsuario.TabIndex = 70
        '
        'ColumnCheck
        '
        Me.ColumnCheck.Checked = True
        Me.ColumnCheck.CheckState = System.Windows.Forms.CheckState.Indeterminate
        Me.ColumnCheck.CheckValue = "N"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.NullValue = "False"
        Me.ColumnCheck.DefaultCellStyle = DataGridViewCellStyle4
        Me.ColumnCheck.HeaderText = "Sel."
        Me.ColumnCheck.MinimumWidth = 6
        Me.ColumnCheck.Name = "ColumnCheck"
        Me.ColumnCheck.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColumnCheck.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.ColumnCheck.Width = 30
        '
        'ColumnRut
        '
        Me.ColumnRut.HeaderText = "Rut"
        Me.ColumnRut.MinimumWidth = 6
        Me.ColumnRut.Name = "ColumnRut"
        Me.ColumnRut.ReadOnly = True
        Me.ColumnRut.Width = 90
        '
        'columnDv
        '
        Me.columnDv.HeaderText = "Dv"
        Me.columnDv.MinimumWidth = 6
        Me.columnDv.Name = "columnDv"
        Me.columnDv.Width = 30
        '
        'ColumnNombreFantasia
        '
        Me.ColumnNombreFantasia.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ColumnNombreFantasia.HeaderText = "Nombre Fantasia"
        Me.ColumnNombreFantasia.MinimumWidth = 6
        Me.ColumnNombreFantasia.Name = "ColumnNombreFantasia"
        Me.ColumnNombreFantasia.ReadOnly = True
        '
        'ColumnIdEmpresa
        '
        Me.ColumnIdEmpresa.HeaderText = "idEmpresa"
        Me.ColumnIdEmpresa.MinimumWidth = 6
        Me.ColumnIdEmpresa.Name = "ColumnIdEmpresa"
        Me.ColumnIdEmpresa.Visible = False
        Me.ColumnIdEmpresa.Width = 65
        '
        'txtUsuarioEmpresa
        '
        '
        '
        '
        Me.txtUsuarioEmpresa.BackColor = System.Drawing.Color.White
        Me.txtUsuarioEmpresa.Border.Class = "TextBoxBorder"
        Me.txtUsuarioEmpresa.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.txtUsuarioEmpresa.ButtonCustom.Image = My.Resources.Resources.buscar_16x16
        Me.txtUsuarioEmpresa.ButtonCustom.Visible = True
        Me.txtUsuarioEmpresa.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtUsuarioEmpresa.DisabledBackColor = System.Drawing.Color.White
        Me.txtUsuarioEmpresa.ForeColor = System.Drawing.Color.Black
        Me.txtUsuarioEmpresa.Location = New System.Drawing.Point(15, 47)
        Me.txtUsuarioEmpresa.Name = "txtUsuarioEmpresa"
        Me.txtUsuarioEmpresa.ReadOnly = True
        Me.txtUsuarioEmpresa.Size = New System.Drawing.Size(213, 22)
        Me.txtUsuarioEmpresa.TabIndex = 107
        '
        'LabelX4
        '
        Me.LabelX4.AutoSize = True
        Me.LabelX4.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX4.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX4.ForeColor = System.Drawing.Color.Black
        Me.LabelX4.Location = New System.Drawing.Point(15, 17)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(60, 24)
        Me.LabelX4.TabIndex = 106
        Me.LabelX4.Text = "Usuario:"
        '
        'PagePerfilUsuario
        '
        Me.PagePerfilUsuario.BackColor = System.Drawing.Color.White
        Me.PagePerfilUsuario.Controls.Add(Me.btnParametrosUser)
        Me.PagePerfilUsuario.Controls.Add(Me.lblEmpresaPerfil)
        Me.PagePerfilUsuario.Controls.Add(Me.LabelX11)
        Me.PagePerfilUsuario.Controls.Add(Me.cmbFinanzas)
        Me.PagePerfilUsuario.Controls.Add(Me.cmbInventario)
        Me.PagePerfilUsuario.Controls.Add(Me.cmbVentas)
        Me.PagePerfilUsuario.Controls.Add(Me.cmbRemuneraciones)
        Me.PagePerfilUsuario.Controls.Add(Me.cmbProduccion)
        Me.PagePerfilUsuario.Controls.Add(Me.cmbContabilidad)
        Me.PagePerfilUsuario.Controls.Add(Me.LabelX9)
        Me.PagePerfilUsuario.Controls.Add(Me.chkAdministrador)
        Me.PagePerfilUsuario.Controls.Add(Me.btnGuardarPerfil)
        Me.PagePerfilUsuario.Controls.Add(Me.Volver)
        Me.PagePerfilUsuario.Controls.Add(Me.LabelX19)
        Me.PagePerfilUsuario.Controls.Add(Me.lblProduccion)
        Me.PagePerfilUsuario.Controls.Add(Me.lblRecursosHumanos)
        Me.PagePerfilUsuario.Controls.Add(Me.lblInventario)
        Me.PagePerfilUsuario.Controls.Add(Me.lblVentas)
        Me.PagePerfilUsuario.Controls.Add(Me.lblFinanzas)
        Me.PagePerfilUsuario.Controls.Add(Me.lblContabilidad)
        Me.PagePerfilUsuario.Controls.Add(Me.lblSistemas)
        Me.PagePerfilUsuario.Controls.Add(Me.lblUserPerfiles)
        Me.PagePerfilUsuario.Controls.Add(Me.lblUsuarioPerfiles)
        Me.PagePerfilUsuario.ForeColor = System.Drawing.Color.Black
        Me.PagePerfilUsuario.Location = New System.Drawing.Point(922, 4)
        Me.PagePerfilUsuario.Name = "PagePerfilUsuario"
        Me.PagePerfilUsuario.Size = New System.Drawing.Size(459, 453)
        Me.PagePerfilUsuario.TabIndex = 5
        '
        'btnParametrosUser
        '
        Me.btnParametrosUser.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnParametrosUser.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnParametrosUser.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.btnParametrosUser.Location = New System.Drawing.Point(344, 17)
        Me.btnParametrosUser.Name = "btnParametrosUser"
        Me.btnParametrosUser.Size = New System.Drawing.Size(102, 30)
        Me.btnParametrosUser.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnParametrosUser.TabIndex = 126
        Me.btnParametrosUser.Text = "Parámetros"
        '
        'lblEmpresaPerfil
        '
        Me.lblEmpresaPerfil.AutoSize = True
        Me.lblEmpresaPerfil.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblEmpresaPerfil.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblEmpresaPerfil.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.lblEmpresaPerfil.ForeColor = System.Drawing.Color.Black
        Me.lblEmpresaPerfil.Location = New System.Drawing.Point(92, 42)
        Me.lblEmpresaPerfil.Name = "lblEmpresaPerfil"
        Me.lblEmpresaPerfil.Size = New System.Drawing.Size(126, 28)
        Me.lblEmpresaPerfil.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.lblEmpresaPerfil.TabIndex = 125
        Me.lblEmpresaPerfil.Text = "NombreUsuario"
        '
        'LabelX11
        '
        Me.LabelX11.AutoSize = True
        Me.LabelX11.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX11.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX11.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.LabelX11.ForeColor = System.Drawing.Color.Black
        Me.LabelX11.Location = New System.Drawing.Point(16, 42)
        Me.LabelX11.Name = "LabelX11"
        Me.LabelX11.Size = New System.Drawing.Size(73, 28)
        Me.LabelX11.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX11.TabIndex = 124
        Me.LabelX11.Text = "Empresa:"
        '
        'cmbFinanzas
        '
        Me.cmbFinanzas.DisplayMember = "Text"
        Me.cmbFinanzas.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbFinanzas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFinanzas.ForeColor = System.Drawing.Color.Black
        Me.cmbFinanzas.FormattingEnabled = True
        Me.cmbFinanzas.ItemHeight = 17
        Me.cmbFinanzas.Location = New System.Drawing.Point(223, 171)
        Me.cmbFinanzas.Name = "cmbFinanzas"
        Me.cmbFinanzas.Size = New System.Drawing.Size(223, 23)
        Me.cmbFinanzas.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cmbFinanzas.TabIndex = 123
        '
        'cmbInventario
        '
        Me.cmbInventario.DisplayMember = "Text"
        Me.cmbInventario.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbInventario.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbInventario.ForeColor = System.Drawing.Color.Black
        Me.cmbInventario.FormattingEnabled = True
        Me.cmbInventario.ItemHeight = 17
        Me.cmbInventario.Location = New System.Drawing.Point(223, 203)
        Me.cmbInventario.Name = "cmbInventario"
        Me.cmbInventario.Size = New System.Drawing.Size(223, 23)
        Me.cmbInventario.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cmbInventario.TabIndex = 122
        '
        'cmbVentas
        '
        Me.cmbVentas.DisplayMember = "Text"
        Me.cmbVentas.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbVentas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVentas.ForeColor = System.Drawing.Color.Black
        Me.cmbVentas.FormattingEnabled = True
        Me.cmbVentas.ItemHeight = 17
        Me.cmbVentas.Location = New System.Drawing.Point(223, 240)
        Me.cmbVentas.Name = "cmbVentas"
        Me.cmbVentas.Size = New System.Drawing.Size(223, 23)
        Me.cmbVentas.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cmbVentas.TabIndex = 121
        '
        'cmbRemuneraciones
        '
        Me.cmbRemuneraciones.DisplayMember = "Text"
        Me.cmbRemuneraciones.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbRemuneraciones.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRemuneraciones.ForeColor = System.Drawing.Color.Black
        Me.cmbRemuneraciones.FormattingEnabled = True
        Me.cmbRemuneraciones.ItemHeight = 17
        Me.cmbRemuneraciones.Location = New System.Drawing.Point(223, 274)
        Me.cmbRemuneraciones.Name = "cmbRemuneraciones"
        Me.cmbRemuneraciones.Size = New System.Drawing.Size(223, 23)
        Me.cmbRemuneraciones.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cmbRemuneraciones.TabIndex = 120
        '
        'cmbProduccion
        '
        Me.cmbProduccion.DisplayMember = "Text"
        Me.cmbProduccion.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbProduccion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProduccion.ForeColor = System.Drawing.Color.Black
        Me.cmbProduccion.FormattingEnabled = True
        Me.cmbProduccion.ItemHeight = 17
        Me.cmbProduccion.Location = New System.Drawing.Point(223, 309)
        Me.cmbProduccion.Name = "cmbProduccion"
        Me.cmbProduccion.Size = New System.Drawing.Size(223, 23)
        Me.cmbProduccion.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cmbProduccion.TabIndex = 119
        '
        'cmbContabilidad
        '
        Me.cmbContabilidad.DisplayMember = "Text"
        Me.cmbContabilidad.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbContabilidad.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbContabilidad.ForeColor = System.Drawing.Color.Black
        Me.cmbContabilidad.FormattingEnabled = True
        Me.cmbContabilidad.ItemHeight = 17
        Me.cmbContabilidad.Location = New System.Drawing.Point(223, 139)
        Me.cmbContabilidad.Name = "cmbContabilidad"
        Me.cmbContabilidad.Size = New System.Drawing.Size(223, 23)
        Me.cmbContabilidad.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cmbContabilidad.TabIndex = 118
        '
        'LabelX9
        '
        Me.LabelX9.AutoSize = True
        Me.LabelX9.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX9.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX9.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX9.ForeColor = System.Drawing.Color.Black
        Me.LabelX9.Location = New System.Drawing.Point(243, 349)
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Size = New System.Drawing.Size(105, 24)
        Me.LabelX9.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX9.TabIndex = 117
        Me.LabelX9.Text = "Administrador"
        Me.LabelX9.Visible = False
        '
        'chkAdministrador
        '
        Me.chkAdministrador.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.chkAdministrador.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkAdministrador.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.chkAdministrador.ForeColor = System.Drawing.Color.Black
        Me.chkAdministrador.Location = New System.Drawing.Point(223, 356)
        Me.chkAdministrador.Name = "chkAdministrador"
        Me.chkAdministrador.Size = New System.Drawing.Size(14, 14)
        Me.chkAdministrador.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.chkAdministrador.TabIndex = 116
        Me.chkAdministrador.Visible = False
        '
        'btnGuardarPerfil
        '
        Me.btnGuardarPerfil.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnGuardarPerfil.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnGuardarPerfil.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.btnGuardarPerfil.Location = New System.Drawing.Point(293, 404)
        Me.btnGuardarPerfil.Name = "btnGuardarPerfil"
        Me.btnGuardarPerfil.Size = New System.Drawing.Size(155, 35)
        Me.btnGuardarPerfil.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnGuardarPerfil.TabIndex = 115
        Me.btnGuardarPerfil.Text = "Guardar"
        '
        'Volver
        '
        Me.Volver.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.Volver.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.Volver.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.Volver.Location = New System.Drawing.Point(11, 404)
        Me.Volver.Name = "Volver"
        Me.Volver.Size = New System.Drawing.Size(155, 35)
        Me.Volver.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.Volver.TabIndex = 114
        Me.Volver.Text = "Volver"
        '
        'LabelX19
        '
        Me.LabelX19.AutoSize = True
        Me.LabelX19.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX19.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX19.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.LabelX19.ForeColor = System.Drawing.Color.Black
        Me.LabelX19.Location = New System.Drawing.Point(223, 96)
        Me.LabelX19.Name = "LabelX19"
        Me.LabelX19.Size = New System.Drawing.Size(59, 28)
        Me.LabelX19.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX19.TabIndex = 111
        Me.LabelX19.Text = "Perfiles"
        '
        'lblProduccion
        '
        Me.lblProduccion.AutoSize = True
        Me.lblProduccion.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblProduccion.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblProduccion.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.lblProduccion.ForeColor = System.Drawing.Color.Black
        Me.lblProduccion.Location = New System.Drawing.Point(16, 308)
        Me.lblProduccion.Name = "lblProduccion"
        Me.lblProduccion.Size = New System.Drawing.Size(84, 24)
        Me.lblProduccion.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.lblProduccion.TabIndex = 104
        Me.lblProduccion.Text = "Producción"
        '
        'lblRecursosHumanos
        '
        Me.lblRecursosHumanos.AutoSize = True
        Me.lblRecursosHumanos.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblRecursosHumanos.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblRecursosHumanos.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.lblRecursosHumanos.ForeColor = System.Drawing.Color.Black
        Me.lblRecursosHumanos.Location = New System.Drawing.Point(16, 273)
        Me.lblRecursosHumanos.Name = "lblRecursosHumanos"
        Me.lblRecursosHumanos.Size = New System.Drawing.Size(140, 24)
        Me.lblRecursosHumanos.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.lblRecursosHumanos.TabIndex = 103
        Me.lblRecursosHumanos.Text = "Recursos Humanos"
        '
        'lblInventario
        '
        Me.lblInventario.AutoSize = True
        Me.lblInventario.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblInventario.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblInventario.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.lblInventario.ForeColor = System.Drawing.Color.Black
        Me.lblInventario.Location = New System.Drawing.Point(16, 202)
        Me.lblInventario.Name = "lblInventario"
        Me.lblInventario.Size = New System.Drawing.Size(204, 24)
        Me.lblInventario.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.lblInventario.TabIndex = 102
        Me.lblInventario.Text = "Abastecimiento e Inventario"
        '
        'lblVentas
        '
        Me.lblVentas.AutoSize = True
        Me.lblVentas.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblVentas.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblVentas.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.lblVentas.ForeColor = System.Drawing.Color.Black
        Me.lblVentas.Location = New System.Drawing.Point(16, 239)
        Me.lblVentas.Name = "lblVentas"
        Me.lblVentas.Size = New System.Drawing.Size(155, 24)
        Me.lblVentas.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.lblVentas.TabIndex = 101
        Me.lblVentas.Text = "Ventas y Distribución"
        '
        'lblFinanzas
        '
        Me.lblFinanzas.AutoSize = True
        Me.lblFinanzas.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblFinanzas.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblFinanzas.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.lblFinanzas.ForeColor = System.Drawing.Color.Black
        Me.lblFinanzas.Location = New System.Drawing.Point(16, 168)
        Me.lblFinanzas.Name = "lblFinanzas"
        Me.lblFinanzas.Size = New System.Drawing.Size(64, 24)
        Me.lblFinanzas.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.lblFinanzas.TabIndex = 100
        Me.lblFinanzas.Text = "Finanzas"
        '
        'lblContabilidad
        '
        Me.lblContabilidad.AutoSize = True
        Me.lblContabilidad.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblContabilidad.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblContabilidad.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.lblContabilidad.ForeColor = System.Drawing.Color.Black
        Me.lblContabilidad.Location = New System.Drawing.Point(16, 134)
        Me.lblContabilidad.Name = "lblContabilidad"
        Me.lblContabilidad.Size = New System.Drawing.Size(94, 24)
        Me.lblContabilidad.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.lblContabilidad.TabIndex = 99
        Me.lblContabilidad.Text = "Contabilidad"
        '
        'lblSistemas
        '
        Me.lblSistemas.AutoSize = True
        Me.lblSistemas.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblSistemas.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblSistemas.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.lblSistemas.ForeColor = System.Drawing.Color.Black
        Me.lblSistemas.Location = New System.Drawing.Point(16, 96)
        Me.lblSistemas.Name = "lblSistemas"
        Me.lblSistemas.Size = New System.Drawing.Size(71, 28)
        Me.lblSistemas.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.lblSistemas.TabIndex = 98
        Me.lblSistemas.Text = "Sistemas"
        '
        'lblUserPerfiles
        '
        Me.lblUserPerfiles.AutoSize = True
        Me.lblUserPerfiles.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblUserPerfiles.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblUserPerfiles.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.lblUserPerfiles.ForeColor = System.Drawing.Color.Black
        Me.lblUserPerfiles.Location = New System.Drawing.Point(92, 12)
        Me.lblUserPerfiles.Name = "lblUserPerfiles"
        Me.lblUserPerfiles.Size = New System.Drawing.Size(126, 28)
        Me.lblUserPerfiles.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.lblUserPerfiles.TabIndex = 97
        Me.lblUserPerfiles.Text = "NombreUsuario"
        '
        'lblUsuarioPerfiles
        '
        Me.lblUsuarioPerfiles.AutoSize = True
        Me.lblUsuarioPerfiles.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblUsuarioPerfiles.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblUsuarioPerfiles.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.lblUsuarioPerfiles.ForeColor = System.Drawing.Color.Black
        Me.lblUsuarioPerfiles.Location = New System.Drawing.Point(16, 12)
        Me.lblUsuarioPerfiles.Name = "lblUsuarioPerfiles"
        Me.lblUsuarioPerfiles.Size = New System.Drawing.Size(66, 28)
        Me.lblUsuarioPerfiles.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.lblUsuarioPerfiles.TabIndex = 96
        Me.lblUsuarioPerfiles.Text = "Usuario:"
        '
        'PageParametrosUsuarios
        '
        Me.PageParametrosUsuarios.BackColor = System.Drawing.Color.White
        Me.PageParametrosUsuarios.Controls.Add(Me.CmbCodSucUsuario)
        Me.PageParametrosUsuarios.Controls.Add(Me.lblSucursalUser)
        Me.PageParametrosUsuarios.Controls.Add(Me.CmbCobradorUsuario)
        Me.PageParametrosUsuarios.Controls.Add(Me.lblCobrador)
        Me.PageParametrosUsuarios.Controls.Add(Me.CmbUniNegUsuario)
        Me.PageParametrosUsuarios.Controls.Add(Me.lblUnegocioUser)
        Me.PageParametrosUsuarios.Controls.Add(Me.CmbCodAnaUsuario)
        Me.PageParametrosUsuarios.Controls.Add(Me.lblAnaVentas)
        Me.PageParametrosUsuarios.Controls.Add(Me.CmbCodbodUsuario)
        Me.PageParametrosUsuarios.Controls.Add(Me.lblBodega)
        Me.PageParametrosUsuarios.Controls.Add(Me.lblEmpresaUserParametro)
        Me.PageParametrosUsuarios.Controls.Add(Me.lblEmpresaParametros)
        Me.PageParametrosUsuarios.Controls.Add(Me.CmbCodvenUsuario)
        Me.PageParametrosUsuarios.Controls.Add(Me.btnGuardarParametroUser)
        Me.PageParametrosUsuarios.Controls.Add(Me.btnVolverPerfil)
        Me.PageParametrosUsuarios.Controls.Add(Me.lblPermisos)
        Me.PageParametrosUsuarios.Controls.Add(Me.lblVendedor)
        Me.PageParametrosUsuarios.Controls.Add(Me.lblUsuarioParametro)
        Me.PageParametrosUsuarios.Controls.Add(Me.lblUserParametro)
        Me.PageParametrosUsuarios.ForeColor = System.Drawing.Color.Black
        Me.PageParametrosUsuarios.Location = New System.Drawing.Point(1381, 4)
        Me.PageParametrosUsuarios.Name = "PageParametrosUsuarios"
        Me.PageParametrosUsuarios.Size = New System.Drawing.Size(459, 453)
        Me.PageParametrosUsuarios.TabIndex = 6
        '
        'CmbCodSucUsuario
        '
        Me.CmbCodSucUsuario.DisplayMember = "Text"
        Me.CmbCodSucUsuario.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmbCodSucUsuario.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbCodSucUsuario.ForeColor = System.Drawing.Color.Black
        Me.CmbCodSucUsuario.FormattingEnabled = True
        Me.CmbCodSucUsuario.ItemHeight = 17
        Me.CmbCodSucUsuario.Location = New System.Drawing.Point(223, 311)
        Me.CmbCodSucUsuario.Name = "CmbCodSucUsuario"
        Me.CmbCodSucUsuario.Size = New System.Drawing.Size(223, 23)
        Me.CmbCodSucUsuario.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.CmbCodSucUsuario.TabIndex = 144
        '
        'lblSucursalUser
        '
        Me.lblSucursalUser.AutoSize = True
        Me.lblSucursalUser.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblSucursalUser.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblSucursalUser.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.lblSucursalUser.ForeColor = System.Drawing.Color.Black
        Me.lblSucursalUser.Location = New System.Drawing.Point(16, 310)
        Me.lblSucursalUser.Name = "lblSucursalUser"
        Me.lblSucursalUser.Size = New System.Drawing.Size(62, 24)
        Me.lblSucursalUser.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.lblSucursalUser.TabIndex = 143
        Me.lblSucursalUser.Text = "Sucursal"
        '
        'CmbCobradorUsuario
        '
        Me.CmbCobradorUsuario.DisplayMember = "Text"
        Me.CmbCobradorUsuario.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmbCobradorUsuario.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbCobradorUsuario.ForeColor = System.Drawing.Color.Black
        Me.CmbCobradorUsuario.FormattingEnabled = True
        Me.CmbCobradorUsuario.ItemHeight = 17
        Me.CmbCobradorUsuario.Location = New System.Drawing.Point(223, 278)
        Me.CmbCobradorUsuario.Name = "CmbCobradorUsuario"
        Me.CmbCobradorUsuario.Size = New System.Drawing.Size(223, 23)
        Me.CmbCobradorUsuario.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.CmbCobradorUsuario.TabIndex = 142
        '
        'lblCobrador
        '
        Me.lblCobrador.AutoSize = True
        Me.lblCobrador.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblCobrador.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblCobrador.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.lblCobrador.ForeColor = System.Drawing.Color.Black
        Me.lblCobrador.Location = New System.Drawing.Point(16, 277)
        Me.lblCobrador.Name = "lblCobrador"
        Me.lblCobrador.Size = New System.Drawing.Size(71, 24)
        Me.lblCobrador.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.lblCobrador.TabIndex = 141
        Me.lblCobrador.Text = "Cobrador"
        '
        'CmbUniNegUsuario
        '
        Me.CmbUniNegUsuario.DisplayMember = "Text"
        Me.CmbUniNegUsuario.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmbUniNegUsuario.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbUniNegUsuario.ForeColor = System.Drawing.Color.Black
        Me.CmbUniNegUsuario.FormattingEnabled = True
        Me.CmbUniNegUsuario.ItemHeight = 17
        Me.CmbUniNegUsuario.Location = New System.Drawing.Point(223, 244)
        Me.CmbUniNegUsuario.Name = "CmbUniNegUsuario"
        Me.CmbUniNegUsuario.Size = New System.Drawing.Size(223, 23)
        Me.CmbUniNegUsuario.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.CmbUniNegUsuario.TabIndex = 140
        '
        'lblUnegocioUser
        '
        Me.lblUnegocioUser.AutoSize = True
        Me.lblUnegocioUser.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblUnegocioUser.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblUnegocioUser.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.lblUnegocioUser.ForeColor = System.Drawing.Color.Black
        Me.lblUnegocioUser.Location = New System.Drawing.Point(16, 243)
        Me.lblUnegocioUser.Name = "lblUnegocioUser"
        Me.lblUnegocioUser.Size = New System.Drawing.Size(150, 24)
        Me.lblUnegocioUser.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.lblUnegocioUser.TabIndex = 139
        Me.lblUnegocioUser.Text = "Unidad de Negocios"
        '
        'CmbCodAnaUsuario
        '
        Me.CmbCodAnaUsuario.DisplayMember = "Text"
        Me.CmbCodAnaUsuario.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmbCodAnaUsuario.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbCodAnaUsuario.ForeColor = System.Drawing.Color.Black
        Me.CmbCodAnaUsuario.FormattingEnabled = True
        Me.CmbCodAnaUsuario.ItemHeight = 17
        Me.CmbCodAnaUsuario.Location = New System.Drawing.Point(223, 209)
        Me.CmbCodAnaUsuario.Name = "CmbCodAnaUsuario"
        Me.CmbCodAnaUsuario.Size = New System.Drawing.Size(223, 23)
        Me.CmbCodAnaUsuario.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.CmbCodAnaUsuario.TabIndex = 138
        '
        'lblAnaVentas
        '
        Me.lblAnaVentas.AutoSize = True
        Me.lblAnaVentas.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblAnaVentas.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblAnaVentas.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.lblAnaVentas.ForeColor = System.Drawing.Color.Black
        Me.lblAnaVentas.Location = New System.Drawing.Point(16, 208)
        Me.lblAnaVentas.Name = "lblAnaVentas"
        Me.lblAnaVentas.Size = New System.Drawing.Size(125, 24)
        Me.lblAnaVentas.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.lblAnaVentas.TabIndex = 137
        Me.lblAnaVentas.Text = "Analisis de Venta"
        '
        'CmbCodbodUsuario
        '
        Me.CmbCodbodUsuario.DisplayMember = "Text"
        Me.CmbCodbodUsuario.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmbCodbodUsuario.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbCodbodUsuario.ForeColor = System.Drawing.Color.Black
        Me.CmbCodbodUsuario.FormattingEnabled = True
        Me.CmbCodbodUsuario.ItemHeight = 17
        Me.CmbCodbodUsuario.Location = New System.Drawing.Point(223, 174)
        Me.CmbCodbodUsuario.Name = "CmbCodbodUsuario"
        Me.CmbCodbodUsuario.Size = New System.Drawing.Size(223, 23)
        Me.CmbCodbodUsuario.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.CmbCodbodUsuario.TabIndex = 136
        '
        'lblBodega
        '
        Me.lblBodega.AutoSize = True
        Me.lblBodega.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblBodega.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblBodega.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.lblBodega.ForeColor = System.Drawing.Color.Black
        Me.lblBodega.Location = New System.Drawing.Point(16, 173)
        Me.lblBodega.Name = "lblBodega"
        Me.lblBodega.Size = New System.Drawing.Size(58, 24)
        Me.lblBodega.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.lblBodega.TabIndex = 135
        Me.lblBodega.Text = "Bodega"
        '
        'lblEmpresaUserParametro
        '
        Me.lblEmpresaUserParametro.AutoSize = True
        Me.lblEmpresaUserParametro.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblEmpresaUserParametro.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblEmpresaUserParametro.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.lblEmpresaUserParametro.ForeColor = System.Drawing.Color.Black
        Me.lblEmpresaUserParametro.Location = New System.Drawing.Point(92, 43)
        Me.lblEmpresaUserParametro.Name = "lblEmpresaUserParametro"
        Me.lblEmpresaUserParametro.Size = New System.Drawing.Size(133, 28)
        Me.lblEmpresaUserParametro.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.lblEmpresaUserParametro.TabIndex = 134
        Me.lblEmpresaUserParametro.Text = "NombreEmpresa"
        '
        'lblEmpresaParametros
        '
        Me.lblEmpresaParametros.AutoSize = True
        Me.lblEmpresaParametros.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblEmpresaParametros.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblEmpresaParametros.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.lblEmpresaParametros.ForeColor = System.Drawing.Color.Black
        Me.lblEmpresaParametros.Location = New System.Drawing.Point(16, 43)
        Me.lblEmpresaParametros.Name = "lblEmpresaParametros"
        Me.lblEmpresaParametros.Size = New System.Drawing.Size(73, 28)
        Me.lblEmpresaParametros.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.lblEmpresaParametros.TabIndex = 133
        Me.lblEmpresaParametros.Text = "Empresa:"
        '
        'CmbCodvenUsuario
        '
        Me.CmbCodvenUsuario.DisplayMember = "Text"
        Me.CmbCodvenUsuario.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
    End Sub

End Class
End Namespace
