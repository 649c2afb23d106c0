Namespace Peldarex
Partial Class FrmMenuPrincipal
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart10()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.LabelX91.Text = "Permisos de Usuario"
        '
        'LabelX92
        '
        Me.LabelX92.AutoSize = True
        Me.LabelX92.BackColor = System.Drawing.Color.Transparent
        Me.LabelX92.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX92.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX92.ForeColor = System.Drawing.Color.Black
        Me.LabelX92.Location = New System.Drawing.Point(16, 139)
        Me.LabelX92.Name = "LabelX92"
        Me.LabelX92.Size = New System.Drawing.Size(73, 24)
        Me.LabelX92.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.LabelX92.TabIndex = 128
        Me.LabelX92.Text = "Vendedor"
        '
        'LabelX93
        '
        Me.LabelX93.AutoSize = True
        Me.LabelX93.BackColor = System.Drawing.Color.Transparent
        Me.LabelX93.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX93.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.LabelX93.ForeColor = System.Drawing.Color.Black
        Me.LabelX93.Location = New System.Drawing.Point(92, 13)
        Me.LabelX93.Name = "LabelX93"
        Me.LabelX93.Size = New System.Drawing.Size(126, 28)
        Me.LabelX93.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.LabelX93.TabIndex = 127
        Me.LabelX93.Text = "NombreUsuario"
        '
        'LabelX94
        '
        Me.LabelX94.AutoSize = True
        Me.LabelX94.BackColor = System.Drawing.Color.Transparent
        Me.LabelX94.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX94.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.LabelX94.ForeColor = System.Drawing.Color.Black
        Me.LabelX94.Location = New System.Drawing.Point(16, 13)
        Me.LabelX94.Name = "LabelX94"
        Me.LabelX94.Size = New System.Drawing.Size(66, 28)
        Me.LabelX94.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.LabelX94.TabIndex = 126
        Me.LabelX94.Text = "Usuario:"
        '
        'TabItem1
        '
        Me.TabItem1.AttachedControl = Me.TabControlPanel4
        Me.TabItem1.Name = "TabItem1"
        Me.TabItem1.Text = "CREAR TICKET"
        Me.TabItem1.TextColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(62, Byte), Integer), CType(CType(62, Byte), Integer))
        '
        'TabControlPanel5
        '
        Me.TabControlPanel5.Controls.Add(Me.PageSlider3)
        Me.TabControlPanel5.DisabledBackColor = System.Drawing.Color.Empty
        Me.TabControlPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel5.Location = New System.Drawing.Point(0, 27)
        Me.TabControlPanel5.Name = "TabControlPanel5"
        Me.TabControlPanel5.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel5.Size = New System.Drawing.Size(472, 448)
        Me.TabControlPanel5.Style.BackColor1.Color = System.Drawing.Color.White
        Me.TabControlPanel5.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel5.Style.BorderColor.Color = System.Drawing.Color.LightGray
        Me.TabControlPanel5.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel5.Style.GradientAngle = 90
        Me.TabControlPanel5.TabIndex = 2
        Me.TabControlPanel5.TabItem = Me.TabItem2
        '
        'PageSlider3
        '
        Me.PageSlider3.BackColor = System.Drawing.Color.White
        Me.PageSlider3.Controls.Add(Me.PageMisTicket)
        Me.PageSlider3.Controls.Add(Me.PageSliderPage8)
        Me.PageSlider3.Controls.Add(Me.PageSliderPage9)
        Me.PageSlider3.Controls.Add(Me.PageSliderPage10)
        Me.PageSlider3.ForeColor = System.Drawing.Color.Black
        Me.PageSlider3.IndicatorVisible = False
        Me.PageSlider3.Location = New System.Drawing.Point(0, 0)
        Me.PageSlider3.MouseDragEnabled = False
        Me.PageSlider3.Name = "PageSlider3"
        Me.PageSlider3.NextPageVisibleMargin = 5
        Me.PageSlider3.PageMouseDragEnabled = False
        Me.PageSlider3.PageSpacing = 0
        Me.PageSlider3.ScrollBarVisibility = DevComponents.DotNetBar.Controls.eScrollBarVisibility.Always
        Me.PageSlider3.SelectedPage = Me.PageMisTicket
        Me.PageSlider3.Size = New System.Drawing.Size(472, 455)
        Me.PageSlider3.TabIndex = 71
        Me.PageSlider3.Text = "PageSlider1"
        Me.PageSlider3.TouchEnabled = DevComponents.DotNetBar.Controls.eTouchHandling.Off
        '
        'PageMisTicket
        '
        Me.PageMisTicket.BackColor = System.Drawing.Color.White
        Me.PageMisTicket.Controls.Add(Me.LabelX62)
        Me.PageMisTicket.Controls.Add(Me.chkTicketAbiertos)
        Me.PageMisTicket.Controls.Add(Me.btnActualizarTicket)
        Me.PageMisTicket.Controls.Add(Me.dgvTicket)
        Me.PageMisTicket.Controls.Add(Me.LabelX95)
        Me.PageMisTicket.ForeColor = System.Drawing.Color.Black
        Me.PageMisTicket.Location = New System.Drawing.Point(4, 4)
        Me.PageMisTicket.Name = "PageMisTicket"
        Me.PageMisTicket.Size = New System.Drawing.Size(459, 447)
        Me.PageMisTicket.TabIndex = 3
        '
        'LabelX62
        '
        Me.LabelX62.AutoSize = True
        Me.LabelX62.BackColor = System.Drawing.Color.Transparent
        Me.LabelX62.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX62.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.LabelX62.ForeColor = System.Drawing.Color.Black
        Me.LabelX62.Location = New System.Drawing.Point(10, 8)
        Me.LabelX62.Name = "LabelX62"
        Me.LabelX62.Size = New System.Drawing.Size(96, 28)
        Me.LabelX62.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX62.TabIndex = 0
        Me.LabelX62.Text = "Mis Tickets"
        '
        'chkTicketAbiertos
        '
        Me.chkTicketAbiertos.BackColor = System.Drawing.Color.White
        Me.chkTicketAbiertos.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkTicketAbiertos.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.chkTicketAbiertos.ForeColor = System.Drawing.Color.Black
        Me.chkTicketAbiertos.Location = New System.Drawing.Point(10, 42)
        Me.chkTicketAbiertos.Name = "chkTicketAbiertos"
        Me.chkTicketAbiertos.Size = New System.Drawing.Size(160, 23)
        Me.chkTicketAbiertos.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.chkTicketAbiertos.TabIndex = 1
        Me.chkTicketAbiertos.Text = "Solo tickets abiertos"
        '
        'btnActualizarTicket
        '
        Me.btnActualizarTicket.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnActualizarTicket.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnActualizarTicket.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.btnActualizarTicket.Image = My.Resources.Resources.actualizar_24x24
        Me.btnActualizarTicket.Location = New System.Drawing.Point(339, 38)
        Me.btnActualizarTicket.Name = "btnActualizarTicket"
        Me.btnActualizarTicket.Size = New System.Drawing.Size(110, 28)
        Me.btnActualizarTicket.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnActualizarTicket.TabIndex = 2
        Me.btnActualizarTicket.Text = "Actualizar"
        '
        'dgvTicket
        '
        Me.dgvTicket.AllowUserToAddRows = False
        Me.dgvTicket.AllowUserToDeleteRows = False
        Me.dgvTicket.AllowUserToResizeRows = False
        Me.dgvTicket.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvTicket.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvTicket.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTicket.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgvTicketIdTicket, Me.dgvTicketNumTicket, Me.dgvTicketFechaIngreso, Me.dgvTicketCodTipoCaso, Me.dgvTicketTipoCaso, Me.dgvTicketComentarioCaso, Me.dgvTicketCodEstado, Me.dgvTicketEstado})
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvTicket.DefaultCellStyle = DataGridViewCellStyle6
        Me.dgvTicket.EnableHeadersVisualStyles = False
        Me.dgvTicket.GridColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.dgvTicket.Location = New System.Drawing.Point(10, 72)
        Me.dgvTicket.Name = "dgvTicket"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvTicket.RowHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.dgvTicket.RowHeadersVisible = False
        Me.dgvTicket.RowHeadersWidth = 51
        Me.dgvTicket.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTicket.Size = New System.Drawing.Size(439, 335)
        Me.dgvTicket.TabIndex = 3
        Me.dgvTicket.ReadOnly = True
        '
        'dgvTicketIdTicket
        '
        Me.dgvTicketIdTicket.HeaderText = "Id"
        Me.dgvTicketIdTicket.MinimumWidth = 6
        Me.dgvTicketIdTicket.Name = "dgvTicketIdTicket"
        Me.dgvTicketIdTicket.ReadOnly = True
        Me.dgvTicketIdTicket.Width = 60
        Me.dgvTicketIdTicket.Visible = False
        '
        'dgvTicketNumTicket
        '
        Me.dgvTicketNumTicket.HeaderText = "N° Ticket"
        Me.dgvTicketNumTicket.MinimumWidth = 6
        Me.dgvTicketNumTicket.Name = "dgvTicketNumTicket"
        Me.dgvTicketNumTicket.ReadOnly = True
        Me.dgvTicketNumTicket.Width = 70
        '
        'dgvTicketFechaIngreso
        '
        Me.dgvTicketFechaIngreso.HeaderText = "Fecha"
        Me.dgvTicketFechaIngreso.MinimumWidth = 6
        Me.dgvTicketFechaIngreso.Name = "dgvTicketFechaIngreso"
        Me.dgvTicketFechaIngreso.ReadOnly = True
        Me.dgvTicketFechaIngreso.Width = 80
        '
        'dgvTicketCodTipoCaso
        '
        Me.dgvTicketCodTipoCaso.HeaderText = "Cod. Tipo"
        Me.dgvTicketCodTipoCaso.MinimumWidth = 6
        Me.dgvTicketCodTipoCaso.Name = "dgvTicketCodTipoCaso"
        Me.dgvTicketCodTipoCaso.ReadOnly = True
        Me.dgvTicketCodTipoCaso.Width = 60
        Me.dgvTicketCodTipoCaso.Visible = False
        '
        'dgvTicketTipoCaso
        '
        Me.dgvTicketTipoCaso.HeaderText = "Tipo"
        Me.dgvTicketTipoCaso.MinimumWidth = 6
        Me.dgvTicketTipoCaso.Name = "dgvTicketTipoCaso"
        Me.dgvTicketTipoCaso.ReadOnly = True
        Me.dgvTicketTipoCaso.Width = 100
        '
        'dgvTicketComentarioCaso
        '
        Me.dgvTicketComentarioCaso.HeaderText = "Comentario"
        Me.dgvTicketComentarioCaso.MinimumWidth = 6
        Me.dgvTicketComentarioCaso.Name = "dgvTicketComentarioCaso"
        Me.dgvTicketComentarioCaso.ReadOnly = True
        Me.dgvTicketComentarioCaso.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        '
        'dgvTicketCodEstado
        '
        Me.dgvTicketCodEstado.HeaderText = "Cod. Estado"
        Me.dgvTicketCodEstado.MinimumWidth = 6
        Me.dgvTicketCodEstado.Name = "dgvTicketCodEstado"
        Me.dgvTicketCodEstado.ReadOnly = True
        Me.dgvTicketCodEstado.Width = 60
        Me.dgvTicketCodEstado.Visible = False
        '
        'dgvTicketEstado
        '
        Me.dgvTicketEstado.HeaderText = "Estado"
        Me.dgvTicketEstado.MinimumWidth = 6
        Me.dgvTicketEstado.Name = "dgvTicketEstado"
        Me.dgvTicketEstado.ReadOnly = True
        Me.dgvTicketEstado.Width = 70
        '
        'LabelX95
        '
        Me.LabelX95.AutoSize = True
        Me.LabelX95.BackColor = System.Drawing.Color.Transparent
        Me.LabelX95.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX95.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LabelX95.ForeColor = System.Drawing.Color.DimGray
        Me.LabelX95.Location = New System.Drawing.Point(10, 414)
        Me.LabelX95.Name = "LabelX95"
        Me.LabelX95.Size = New System.Drawing.Size(260, 17)
        Me.LabelX95.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX95.TabIndex = 4
        Me.LabelX95.Text = "Doble clic en un ticket para ver sus gestiones"
        '
        'PageSliderPage8
        '
        Me.PageSliderPage8.BackColor = System.Drawing.Color.White
        Me.PageSliderPage8.Controls.Add(Me.ButtonX27)
        Me.PageSliderPage8.Controls.Add(Me.ButtonX28)
        Me.PageSliderPage8.Controls.Add(Me.ButtonX29)
        Me.PageSliderPage8.Controls.Add(Me.ButtonX30)
        Me.PageSliderPage8.Controls.Add(Me.Panel1)
        Me.PageSliderPage8.Controls.Add(Me.TextBoxX28)
        Me.PageSliderPage8.Controls.Add(Me.LabelX104)
        Me.PageSliderPage8.ForeColor = System.Drawing.Color.Black
        Me.PageSliderPage8.Location = New System.Drawing.Point(463, 4)
        Me.PageSliderPage8.Name = "PageSliderPage8"
        Me.PageSliderPage8.Size = New System.Drawing.Size(459, 453)
        Me.PageSliderPage8.TabIndex = 4
        '
        'ButtonX27
        '
        Me.ButtonX27.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX27.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonX27.Image = My.Resources.Resources.limpiar_16x16
        Me.ButtonX27.Location = New System.Drawing.Point(234, 48)
        Me.ButtonX27.Name = "ButtonX27"
        Me.ButtonX27.Size = New System.Drawing.Size(24, 21)
        Me.ButtonX27.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ButtonX27.TabIndex = 113
        Me.ButtonX27.Tooltip = "Agregar Contacto"
        '
        'ButtonX28
        '
        Me.ButtonX28.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX28.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonX28.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.ButtonX28.Location = New System.Drawing.Point(15, 404)
        Me.ButtonX28.Name = "ButtonX28"
        Me.ButtonX28.Size = New System.Drawing.Size(155, 35)
        Me.ButtonX28.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ButtonX28.TabIndex = 8
        Me.ButtonX28.Text = "Volver"
        '
        'ButtonX29
        '
        Me.ButtonX29.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX29.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonX29.Enabled = False
        Me.ButtonX29.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.ButtonX29.Location = New System.Drawing.Point(343, 19)
        Me.ButtonX29.Name = "ButtonX29"
        Me.ButtonX29.Size = New System.Drawing.Size(102, 30)
        Me.ButtonX29.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ButtonX29.TabIndex = 110
        Me.ButtonX29.Text = "Perfiles"
        '
        'ButtonX30
        '
        Me.ButtonX30.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX30.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonX30.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.ButtonX30.Location = New System.Drawing.Point(290, 404)
        Me.ButtonX30.Name = "ButtonX30"
        Me.ButtonX30.Size = New System.Drawing.Size(155, 35)
        Me.ButtonX30.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ButtonX30.TabIndex = 7
        Me.ButtonX30.Text = "Guardar"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.Panel1.Controls.Add(Me.DataGridViewX1)
        Me.Panel1.ForeColor = System.Drawing.Color.Black
        Me.Panel1.Location = New System.Drawing.Point(15, 86)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(430, 297)
        Me.Panel1.TabIndex = 108
        '
        'DataGridViewX1
        '
        Me.DataGridViewX1.AllowUserToAddRows = False
        Me.DataGridViewX1.AllowUserToDeleteRows = False
        Me.DataGridViewX1.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewX1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridViewX1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewX1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewCheckBoxXColumn1, Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewX1.DefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridViewX1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewX1.EnableHeadersVisualStyles = False
        Me.DataGridViewX1.GridColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.DataGridViewX1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridViewX1.Name = "DataGridViewX1"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewX1.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridViewX1.RowHeadersVisible = False
        Me.DataGridViewX1.RowHeadersWidth = 51
        Me.DataGridViewX1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridViewX1.Size = New System.Drawing.Size(430, 297)
        Me.DataGridViewX1.TabIndex = 70
        '
        'DataGridViewCheckBoxXColumn1
        '
        Me.DataGridViewCheckBoxXColumn1.Checked = True
        Me.DataGridViewCheckBoxXColumn1.CheckState = System.Windows.Forms.CheckState.Indeterminate
        Me.DataGridViewCheckBoxXColumn1.CheckValue = "N"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.NullValue = "False"
        Me.DataGridViewCheckBoxXColumn1.DefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridViewCheckBoxXColumn1.HeaderText = "Sel."
        Me.DataGridViewCheckBoxXColumn1.MinimumWidth = 6
        Me.DataGridViewCheckBoxXColumn1.Name = "DataGridViewCheckBoxXColumn1"
        Me.DataGridViewCheckBoxXColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewCheckBoxXColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewCheckBoxXColumn1.Width = 30
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Rut"
        Me.DataGridViewTextBoxColumn1.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Width = 90
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn2.HeaderText = "Nombre Fantasia"
        Me.DataGridViewTextBoxColumn2.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "idEmpresa"
        Me.DataGridViewTextBoxColumn3.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.Visible = False
        Me.DataGridViewTextBoxColumn3.Width = 65
        '
        'TextBoxX28
        '
        Me.TextBoxX28.BackColor = System.Drawing.Color.White
        Me.TextBoxX28.Border.Class = "TextBoxBorder"
        Me.TextBoxX28.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX28.ButtonCustom.Image = My.Resources.Resources.buscar_16x16
        Me.TextBoxX28.ButtonCustom.Visible = True
        Me.TextBoxX28.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBoxX28.DisabledBackColor = System.Drawing.Color.White
        Me.TextBoxX28.ForeColor = System.Drawing.Color.Black
        Me.TextBoxX28.Location = New System.Drawing.Point(15, 47)
        Me.TextBoxX28.Name = "TextBoxX28"
        Me.TextBoxX28.ReadOnly = True
        Me.TextBoxX28.Size = New System.Drawing.Size(213, 22)
        Me.TextBoxX28.TabIndex = 107
        '
        'LabelX104
        '
        Me.LabelX104.AutoSize = True
        Me.LabelX104.BackColor = System.Drawing.Color.Transparent
        Me.LabelX104.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX104.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX104.ForeColor = System.Drawing.Color.Black
        Me.LabelX104.Location = New System.Drawing.Point(15, 17)
        Me.LabelX104.Name = "LabelX104"
        Me.LabelX104.Size = New System.Drawing.Size(60, 24)
        Me.LabelX104.TabIndex = 106
        Me.LabelX104.Text = "Usuario:"
        '
        'PageSliderPage9
        '
        Me.PageSliderPage9.BackColor = System.Drawing.Color.White
        Me.PageSliderPage9.Controls.Add(Me.ButtonX31)
        Me.PageSliderPage9.Controls.Add(Me.LabelX105)
        Me.PageSliderPage9.Controls.Add(Me.LabelX106)
        Me.PageSliderPage9.Controls.Add(Me.ComboBoxEx26)
        Me.PageSliderPage9.Controls.Add(Me.ComboBoxEx27)
        Me.PageSliderPage9.Controls.Add(Me.ComboBoxEx28)
        Me.PageSliderPage9.Controls.Add(Me.ComboBoxEx29)
        Me.PageSliderPage9.Controls.Add(Me.ComboBoxEx30)
        Me.PageSliderPage9.Controls.Add(Me.ComboBoxEx31)
        Me.PageSliderPage9.Controls.Add(Me.LabelX107)
        Me.PageSliderPage9.Controls.Add(Me.CheckBoxX7)
        Me.PageSliderPage9.Controls.Add(Me.ButtonX32)
        Me.PageSliderPage9.Controls.Add(Me.ButtonX33)
        Me.PageSliderPage9.Controls.Add(Me.LabelX108)
        Me.PageSliderPage9.Controls.Add(Me.LabelX109)
        Me.PageSliderPage9.Controls.Add(Me.LabelX110)
        Me.PageSliderPage9.Controls.Add(Me.LabelX111)
        Me.PageSliderPage9.Controls.Add(Me.LabelX112)
        Me.PageSliderPage9.Controls.Add(Me.LabelX113)
        Me.PageSliderPage9.Controls.Add(Me.LabelX114)
        Me.PageSliderPage9.Controls.Add(Me.LabelX115)
        Me.PageSliderPage9.Controls.Add(Me.LabelX116)
        Me.PageSliderPage9.Controls.Add(Me.LabelX117)
        Me.PageSliderPage9.ForeColor = System.Drawing.Color.Black
        Me.PageSliderPage9.Location = New System.Drawing.Point(922, 4)
        Me.PageSliderPage9.Name = "PageSliderPage9"
        Me.PageSliderPage9.Size = New System.Drawing.Size(459, 447)
        Me.PageSliderPage9.TabIndex = 5
        '
        'ButtonX31
        '
        Me.ButtonX31.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX31.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonX31.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.ButtonX31.Location = New System.Drawing.Point(344, 17)
        Me.ButtonX31.Name = "ButtonX31"
        Me.ButtonX31.Size = New System.Drawing.Size(102, 30)
        Me.ButtonX31.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ButtonX31.TabIndex = 126
        Me.ButtonX31.Text = "Parámetros"
        '
        'LabelX105
        '
        Me.LabelX105.AutoSize = True
        Me.LabelX105.BackColor = System.Drawing.Color.Transparent
        Me.LabelX105.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX105.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.LabelX105.ForeColor = System.Drawing.Color.Black
        Me.LabelX105.Location = New System.Drawing.Point(92, 42)
        Me.LabelX105.Name = "LabelX105"
        Me.LabelX105.Size = New System.Drawing.Size(126, 28)
        Me.LabelX105.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX105.TabIndex = 125
        Me.LabelX105.Text = "NombreUsuario"
        '
        'LabelX106
        '
        Me.LabelX106.AutoSize = True
        Me.LabelX106.BackColor = System.Drawing.Color.Transparent
        Me.LabelX106.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX106.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.LabelX106.ForeColor = System.Drawing.Color.Black
        Me.LabelX106.Location = New System.Drawing.Point(16, 42)
        Me.LabelX106.Name = "LabelX106"
        Me.LabelX106.Size = New System.Drawing.Size(73, 28)
        Me.LabelX106.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX106.TabIndex = 124
        Me.LabelX106.Text = "Empresa:"
        '
        'ComboBoxEx26
        '
        Me.ComboBoxEx26.DisplayMember = "Text"
        Me.ComboBoxEx26.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx26.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx26.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx26.FormattingEnabled = True
        Me.ComboBoxEx26.ItemHeight = 17
        Me.ComboBoxEx26.Location = New System.Drawing.Point(223, 171)
        Me.ComboBoxEx26.Name = "ComboBoxEx26"
        Me.ComboBoxEx26.Size = New System.Drawing.Size(223, 23)
        Me.ComboBoxEx26.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ComboBoxEx26.TabIndex = 123
        '
        'ComboBoxEx27
        '
        Me.ComboBoxEx27.DisplayMember = "Text"
        Me.ComboBoxEx27.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx27.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx27.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx27.FormattingEnabled = True
        Me.ComboBoxEx27.ItemHeight = 17
        Me.ComboBoxEx27.Location = New System.Drawing.Point(223, 203)
        Me.ComboBoxEx27.Name = "ComboBoxEx27"
        Me.ComboBoxEx27.Size = New System.Drawing.Size(223, 23)
        Me.ComboBoxEx27.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ComboBoxEx27.TabIndex = 122
        '
        'ComboBoxEx28
        '
        Me.ComboBoxEx28.DisplayMember = "Text"
        Me.ComboBoxEx28.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx28.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx28.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx28.FormattingEnabled = True
        Me.ComboBoxEx28.ItemHeight = 17
        Me.ComboBoxEx28.Location = New System.Drawing.Point(223, 240)
        Me.ComboBoxEx28.Name = "ComboBoxEx28"
        Me.ComboBoxEx28.Size = New System.Drawing.Size(223, 23)
        Me.ComboBoxEx28.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ComboBoxEx28.TabIndex = 121
        '
        'ComboBoxEx29
        '
        Me.ComboBoxEx29.DisplayMember = "Text"
        Me.ComboBoxEx29.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx29.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx29.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx29.FormattingEnabled = True
        Me.ComboBoxEx29.ItemHeight = 17
        Me.ComboBoxEx29.Location = New System.Drawing.Point(223, 274)
        Me.ComboBoxEx29.Name = "ComboBoxEx29"
        Me.ComboBoxEx29.Size = New System.Drawing.Size(223, 23)
        Me.ComboBoxEx29.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ComboBoxEx29.TabIndex = 120
        '
        'ComboBoxEx30
        '
        Me.ComboBoxEx30.DisplayMember = "Text"
        Me.ComboBoxEx30.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx30.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx30.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx30.FormattingEnabled = True
        Me.ComboBoxEx30.ItemHeight = 17
        Me.ComboBoxEx30.Location = New System.Drawing.Point(223, 309)
        Me.ComboBoxEx30.Name = "ComboBoxEx30"
        Me.ComboBoxEx30.Size = New System.Drawing.Size(223, 23)
        Me.ComboBoxEx30.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ComboBoxEx30.TabIndex = 119
        '
        'ComboBoxEx31
        '
        Me.ComboBoxEx31.DisplayMember = "Text"
        Me.ComboBoxEx31.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx31.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx31.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx31.FormattingEnabled = True
        Me.ComboBoxEx31.ItemHeight = 17
        Me.ComboBoxEx31.Location = New System.Drawing.Point(223, 139)
        Me.ComboBoxEx31.Name = "ComboBoxEx31"
        Me.ComboBoxEx31.Size = New System.Drawing.Size(223, 23)
        Me.ComboBoxEx31.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ComboBoxEx31.TabIndex = 118
        '
        'LabelX107
        '
        Me.LabelX107.AutoSize = True
        Me.LabelX107.BackColor = System.Drawing.Color.Transparent
        Me.LabelX107.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX107.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX107.ForeColor = System.Drawing.Color.Black
        Me.LabelX107.Location = New System.Drawing.Point(243, 349)
        Me.LabelX107.Name = "LabelX107"
        Me.LabelX107.Size = New System.Drawing.Size(105, 24)
        Me.LabelX107.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX107.TabIndex = 117
        Me.LabelX107.Text = "Administrador"
        '
        'CheckBoxX7
        '
        Me.CheckBoxX7.BackColor = System.Drawing.Color.White
        Me.CheckBoxX7.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CheckBoxX7.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.CheckBoxX7.ForeColor = System.Drawing.Color.Black
        Me.CheckBoxX7.Location = New System.Drawing.Point(223, 356)
        Me.CheckBoxX7.Name = "CheckBoxX7"
        Me.CheckBoxX7.Size = New System.Drawing.Size(14, 14)
        Me.CheckBoxX7.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.CheckBoxX7.TabIndex = 116
        '
        'ButtonX32
        '
        Me.ButtonX32.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX32.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonX32.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.ButtonX32.Location = New System.Drawing.Point(293, 404)
        Me.ButtonX32.Name = "ButtonX32"
        Me.ButtonX32.Size = New System.Drawing.Size(155, 35)
        Me.ButtonX32.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ButtonX32.TabIndex = 115
        Me.ButtonX32.Text = "Guardar"
        '
        'ButtonX33
        '
        Me.ButtonX33.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX33.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonX33.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.ButtonX33.Location = New System.Drawing.Point(11, 404)
        Me.ButtonX33.Name = "ButtonX33"
        Me.ButtonX33.Size = New System.Drawing.Size(155, 35)
        Me.ButtonX33.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ButtonX33.TabIndex = 114
        Me.ButtonX33.Text = "ButtonX33"
        '
        'LabelX108
        '
        Me.LabelX108.AutoSize = True
        Me.LabelX108.BackColor = System.Drawing.Color.Transparent
        Me.LabelX108.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX108.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.LabelX108.ForeColor = System.Drawing.Color.Black
        Me.LabelX108.Location = New System.Drawing.Point(223, 96)
        Me.LabelX108.Name = "LabelX108"
        Me.LabelX108.Size = New System.Drawing.Size(59, 28)
        Me.LabelX108.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX108.TabIndex = 111
        Me.LabelX108.Text = "Perfiles"
        '
        'LabelX109
        '
        Me.LabelX109.AutoSize = True
        Me.LabelX109.BackColor = System.Drawing.Color.Transparent
        Me.LabelX109.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX109.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX109.ForeColor = System.Drawing.Color.Black
        Me.LabelX109.Location = New System.Drawing.Point(16, 308)
        Me.LabelX109.Name = "LabelX109"
        Me.LabelX109.Size = New System.Drawing.Size(84, 24)
        Me.LabelX109.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX109.TabIndex = 104
        Me.LabelX109.Text = "Producción"
        '
        'LabelX110
        '
        Me.LabelX110.AutoSize = True
        Me.LabelX110.BackColor = System.Drawing.Color.Transparent
        Me.LabelX110.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX110.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX110.ForeColor = System.Drawing.Color.Black
        Me.LabelX110.Location = New System.Drawing.Point(16, 273)
        Me.LabelX110.Name = "LabelX110"
        Me.LabelX110.Size = New System.Drawing.Size(140, 24)
        Me.LabelX110.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX110.TabIndex = 103
        Me.LabelX110.Text = "Recursos Humanos"
        '
        'LabelX111
        '
        Me.LabelX111.AutoSize = True
        Me.LabelX111.BackColor = System.Drawing.Color.Transparent
        Me.LabelX111.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX111.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX111.ForeColor = System.Drawing.Color.Black
        Me.LabelX111.Location = New System.Drawing.Point(16, 202)
        Me.LabelX111.Name = "LabelX111"
        Me.LabelX111.Size = New System.Drawing.Size(204, 24)
        Me.LabelX111.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX111.TabIndex = 102
        Me.LabelX111.Text = "Abastecimiento e Inventario"
        '
        'LabelX112
        '
        Me.LabelX112.AutoSize = True
        Me.LabelX112.BackColor = System.Drawing.Color.Transparent
        Me.LabelX112.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX112.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX112.ForeColor = System.Drawing.Color.Black
        Me.LabelX112.Location = New System.Drawing.Point(16, 239)
        Me.LabelX112.Name = "LabelX112"
        Me.LabelX112.Size = New System.Drawing.Size(155, 24)
        Me.LabelX112.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX112.TabIndex = 101
        Me.LabelX112.Text = "Ventas y Distribución"
        '
        'LabelX113
        '
        Me.LabelX113.AutoSize = True
        Me.LabelX113.BackColor = System.Drawing.Color.Transparent
        Me.LabelX113.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX113.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX113.ForeColor = System.Drawing.Color.Black
        Me.LabelX113.Location = New System.Drawing.Point(16, 168)
        Me.LabelX113.Name = "LabelX113"
        Me.LabelX113.Size = New System.Drawing.Size(64, 24)
        Me.LabelX113.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX113.TabIndex = 100
        Me.LabelX113.Text = "Finanzas"
        '
        'LabelX114
        '
        Me.LabelX114.AutoSize = True
        Me.LabelX114.BackColor = System.Drawing.Color.Transparent
        Me.LabelX114.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX114.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX114.ForeColor = System.Drawing.Color.Black
        Me.LabelX114.Location = New System.Drawing.Point(16, 134)
        Me.LabelX114.Name = "LabelX114"
        Me.LabelX114.Size = New System.Drawing.Size(94, 24)
        Me.LabelX114.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX114.TabIndex = 99
        Me.LabelX114.Text = "Contabilidad"
        '
        'LabelX115
        '
        Me.LabelX115.AutoSize = True
        Me.LabelX115.BackColor = System.Drawing.Color.Transparent
        Me.LabelX115.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX115.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.LabelX115.ForeColor = System.Drawing.Color.Black
        Me.LabelX115.Location = New System.Drawing.Point(16, 96)
        Me.LabelX115.Name = "LabelX115"
        Me.LabelX115.Size = New System.Drawing.Size(71, 28)
        Me.LabelX115.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX115.TabIndex = 98
        Me.LabelX115.Text = "Sistemas"
        '
        'LabelX116
        '
        Me.LabelX116.AutoSize = True
        Me.LabelX116.BackColor = System.Drawing.Color.Transparent
        Me.LabelX116.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX116.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.LabelX116.ForeColor = System.Drawing.Color.Black
        Me.LabelX116.Location = New System.Drawing.Point(92, 12)
        Me.LabelX116.Name = "LabelX116"
        Me.LabelX116.Size = New System.Drawing.Size(126, 28)
        Me.LabelX116.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX116.TabIndex = 97
        Me.LabelX116.Text = "NombreUsuario"
        '
        'LabelX117
        '
        Me.LabelX117.AutoSize = True
        Me.LabelX117.BackColor = System.Drawing.Color.Transparent
        Me.LabelX117.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX117.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.LabelX117.ForeColor = System.Drawing.Color.Black
        Me.LabelX117.Location = New System.Drawing.Point(16, 12)
        Me.LabelX117.Name = "LabelX117"
        Me.LabelX117.Size = New System.Drawing.Size(66, 28)
        Me.LabelX117.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX117.TabIndex = 96
        Me.LabelX117.Text = "Usuario:"
        '
        'PageSliderPage10
        '
        Me.PageSliderPage10.Controls.Add(Me.ComboBoxEx32)
        Me.PageSliderPage10.Controls.Add(Me.LabelX118)
        Me.PageSliderPage10.Controls.Add(Me.ComboBoxEx33)
        Me.PageSliderPage10.Controls.Add(Me.LabelX119)
        Me.PageSliderPage10.Controls.Add(Me.ComboBoxEx34)
        Me.PageSliderPage10.Controls.Add(Me.LabelX120)
        Me.PageSliderPage10.Controls.Add(Me.ComboBoxEx35)
        Me.PageSliderPage10.Controls.Add(Me.LabelX121)
        Me.PageSliderPage10.Controls.Add(Me.ComboBoxEx36)
        Me.PageSliderPage10.Controls.Add(Me.LabelX122)
        Me.PageSliderPage10.Controls.Add(Me.LabelX123)
        Me.PageSliderPage10.Controls.Add(Me.LabelX124)
        Me.PageSliderPage10.Controls.Add(Me.ComboBoxEx37)
        Me.PageSliderPage10.Controls.Add(Me.ButtonX34)
        Me.PageSliderPage10.Controls.Add(Me.ButtonX35)
        Me.PageSliderPage10.Controls.Add(Me.LabelX125)
        Me.PageSliderPage10.Controls.Add(Me.LabelX126)
        Me.PageSliderPage10.Controls.Add(Me.LabelX127)
    End Sub

End Class
End Namespace
