Namespace Peldarex
Partial Class FrmMenuPrincipal
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique usando el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        '
        'PageSliderPage4
        '
        Me.PageSliderPage4.Controls.Add(Me.LabelX47)
        Me.PageSliderPage4.Controls.Add(Me.LabelX48)
        Me.PageSliderPage4.Controls.Add(Me.LabelX49)
        Me.PageSliderPage4.Controls.Add(Me.LabelX50)
        Me.PageSliderPage4.ForeColor = System.Drawing.Color.Black
        Me.PageSliderPage4.Location = New System.Drawing.Point(1381, 4)
        Me.PageSliderPage4.Name = "PageSliderPage4"
        Me.PageSliderPage4.Size = New System.Drawing.Size(459, 447)
        Me.PageSliderPage4.TabIndex = 6
        '
        'ComboBoxEx7
        '
        Me.ComboBoxEx7.DisplayMember = "Text"
        Me.ComboBoxEx7.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx7.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx7.FormattingEnabled = True
        Me.ComboBoxEx7.ItemHeight = 17
        Me.ComboBoxEx7.Location = New System.Drawing.Point(223, 311)
        Me.ComboBoxEx7.Name = "ComboBoxEx7"
        Me.ComboBoxEx7.Size = New System.Drawing.Size(223, 23)
        Me.ComboBoxEx7.Style = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.ComboBoxEx7.TabIndex = 144
        '
        'LabelX40
        '
        Me.LabelX40.AutoSize = True
        Me.LabelX40.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX40.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX40.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX40.ForeColor = System.Drawing.Color.Black
        Me.LabelX40.Location = New System.Drawing.Point(16, 310)
        Me.LabelX40.Name = "LabelX40"
        Me.LabelX40.Size = New System.Drawing.Size(62, 24)
        Me.LabelX40.Style = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.LabelX40.TabIndex = 143
        Me.LabelX40.Text = "Sucursal"
        '
        'ComboBoxEx8
        '
        Me.ComboBoxEx8.DisplayMember = "Text"
        Me.ComboBoxEx8.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx8.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx8.FormattingEnabled = True
        Me.ComboBoxEx8.ItemHeight = 17
        Me.ComboBoxEx8.Location = New System.Drawing.Point(223, 278)
        Me.ComboBoxEx8.Name = "ComboBoxEx8"
        Me.ComboBoxEx8.Size = New System.Drawing.Size(223, 23)
        Me.ComboBoxEx8.Style = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.ComboBoxEx8.TabIndex = 142
        '
        'LabelX41
        '
        Me.LabelX41.AutoSize = True
        Me.LabelX41.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX41.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX41.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX41.ForeColor = System.Drawing.Color.Black
        Me.LabelX41.Location = New System.Drawing.Point(16, 277)
        Me.LabelX41.Name = "LabelX41"
        Me.LabelX41.Size = New System.Drawing.Size(71, 24)
        Me.LabelX41.Style = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.LabelX41.TabIndex = 141
        Me.LabelX41.Text = "Cobrador"
        '
        'ComboBoxEx9
        '
        Me.ComboBoxEx9.DisplayMember = "Text"
        Me.ComboBoxEx9.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx9.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx9.FormattingEnabled = True
        Me.ComboBoxEx9.ItemHeight = 17
        Me.ComboBoxEx9.Location = New System.Drawing.Point(223, 244)
        Me.ComboBoxEx9.Name = "ComboBoxEx9"
        Me.ComboBoxEx9.Size = New System.Drawing.Size(223, 23)
        Me.ComboBoxEx9.Style = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.ComboBoxEx9.TabIndex = 140
        '
        'LabelX42
        '
        Me.LabelX42.AutoSize = True
        Me.LabelX42.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX42.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX42.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX42.ForeColor = System.Drawing.Color.Black
        Me.LabelX42.Location = New System.Drawing.Point(16, 243)
        Me.LabelX42.Name = "LabelX42"
        Me.LabelX42.Size = New System.Drawing.Size(150, 24)
        Me.LabelX42.Style = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.LabelX42.TabIndex = 139
        Me.LabelX42.Text = "Unidad de Negocios"
        '
        'ComboBoxEx10
        '
        Me.ComboBoxEx10.DisplayMember = "Text"
        Me.ComboBoxEx10.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx10.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx10.FormattingEnabled = True
        Me.ComboBoxEx10.ItemHeight = 17
        Me.ComboBoxEx10.Location = New System.Drawing.Point(223, 209)
        Me.ComboBoxEx10.Name = "ComboBoxEx10"
        Me.ComboBoxEx10.Size = New System.Drawing.Size(223, 23)
        Me.ComboBoxEx10.Style = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.ComboBoxEx10.TabIndex = 138
        '
        'LabelX43
        '
        Me.LabelX43.AutoSize = True
        Me.LabelX43.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX43.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX43.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX43.ForeColor = System.Drawing.Color.Black
        Me.LabelX43.Location = New System.Drawing.Point(16, 208)
        Me.LabelX43.Name = "LabelX43"
        Me.LabelX43.Size = New System.Drawing.Size(125, 24)
        Me.LabelX43.Style = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.LabelX43.TabIndex = 137
        Me.LabelX43.Text = "Analisis de Venta"
        '
        'ComboBoxEx11
        '
        Me.ComboBoxEx11.DisplayMember = "Text"
        Me.ComboBoxEx11.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx11.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx11.FormattingEnabled = True
        Me.ComboBoxEx11.ItemHeight = 17
        Me.ComboBoxEx11.Location = New System.Drawing.Point(223, 174)
        Me.ComboBoxEx11.Name = "ComboBoxEx11"
        Me.ComboBoxEx11.Size = New System.Drawing.Size(223, 23)
        Me.ComboBoxEx11.Style = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.ComboBoxEx11.TabIndex = 136
        '
        'LabelX44
        '
        Me.LabelX44.AutoSize = True
        Me.LabelX44.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX44.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX44.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX44.ForeColor = System.Drawing.Color.Black
        Me.LabelX44.Location = New System.Drawing.Point(16, 173)
        Me.LabelX44.Name = "LabelX44"
        Me.LabelX44.Size = New System.Drawing.Size(58, 24)
        Me.LabelX44.Style = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.LabelX44.TabIndex = 135
        Me.LabelX44.Text = "Bodega"
        '
        'LabelX45
        '
        Me.LabelX45.AutoSize = True
        Me.LabelX45.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX45.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX45.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.LabelX45.ForeColor = System.Drawing.Color.Black
        Me.LabelX45.Location = New System.Drawing.Point(92, 43)
        Me.LabelX45.Name = "LabelX45"
        Me.LabelX45.Size = New System.Drawing.Size(133, 28)
        Me.LabelX45.Style = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.LabelX45.TabIndex = 134
        Me.LabelX45.Text = "NombreEmpresa"
        '
        'LabelX46
        '
        Me.LabelX46.AutoSize = True
        Me.LabelX46.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX46.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX46.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.LabelX46.ForeColor = System.Drawing.Color.Black
        Me.LabelX46.Location = New System.Drawing.Point(16, 43)
        Me.LabelX46.Name = "LabelX46"
        Me.LabelX46.Size = New System.Drawing.Size(73, 28)
        Me.LabelX46.Style = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.LabelX46.TabIndex = 133
        Me.LabelX46.Text = "Empresa:"
        '
        'ComboBoxEx12
        '
        Me.ComboBoxEx12.DisplayMember = "Text"
        Me.ComboBoxEx12.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx12.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx12.FormattingEnabled = True
        Me.ComboBoxEx12.ItemHeight = 17
        Me.ComboBoxEx12.Location = New System.Drawing.Point(223, 140)
        Me.ComboBoxEx12.Name = "ComboBoxEx12"
        Me.ComboBoxEx12.Size = New System.Drawing.Size(223, 23)
        Me.ComboBoxEx12.Style = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.ComboBoxEx12.TabIndex = 132
        '
        'ButtonX12
        '
        Me.ButtonX12.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX12.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.ButtonX12.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.ButtonX12.Location = New System.Drawing.Point(293, 405)
        Me.ButtonX12.Name = "ButtonX12"
        Me.ButtonX12.Size = New System.Drawing.Size(155, 35)
        Me.ButtonX12.Style = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.ButtonX12.TabIndex = 131
        Me.ButtonX12.Text = "Guardar"
        '
        'ButtonX13
        '
        Me.ButtonX13.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX13.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.ButtonX13.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.ButtonX13.Location = New System.Drawing.Point(11, 405)
        Me.ButtonX13.Name = "ButtonX13"
        Me.ButtonX13.Size = New System.Drawing.Size(155, 35)
        Me.ButtonX13.Style = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.ButtonX13.TabIndex = 130
        Me.ButtonX13.Text = "Volver"
        '
        'LabelX47
        '
        Me.LabelX47.AutoSize = True
        Me.LabelX47.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX47.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX47.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.LabelX47.ForeColor = System.Drawing.Color.Black
        Me.LabelX47.Location = New System.Drawing.Point(223, 94)
        Me.LabelX47.Name = "LabelX47"
        Me.LabelX47.Size = New System.Drawing.Size(161, 28)
        Me.LabelX47.Style = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.LabelX47.TabIndex = 129
        Me.LabelX47.Text = "Permisos de Usuario"
        '
        'LabelX48
        '
        Me.LabelX48.AutoSize = True
        Me.LabelX48.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX48.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX48.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX48.ForeColor = System.Drawing.Color.Black
        Me.LabelX48.Location = New System.Drawing.Point(16, 139)
        Me.LabelX48.Name = "LabelX48"
        Me.LabelX48.Size = New System.Drawing.Size(73, 24)
        Me.LabelX48.Style = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.LabelX48.TabIndex = 128
        Me.LabelX48.Text = "Vendedor"
        '
        'LabelX49
        '
        Me.LabelX49.AutoSize = True
        Me.LabelX49.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX49.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX49.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.LabelX49.ForeColor = System.Drawing.Color.Black
        Me.LabelX49.Location = New System.Drawing.Point(92, 13)
        Me.LabelX49.Name = "LabelX49"
        Me.LabelX49.Size = New System.Drawing.Size(126, 28)
        Me.LabelX49.Style = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.LabelX49.TabIndex = 127
        Me.LabelX49.Text = "NombreUsuario"
        '
        'LabelX50
        '
        Me.LabelX50.AutoSize = True
        Me.LabelX50.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX50.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX50.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.LabelX50.ForeColor = System.Drawing.Color.Black
        Me.LabelX50.Location = New System.Drawing.Point(16, 13)
        Me.LabelX50.Name = "LabelX50"
        Me.LabelX50.Size = New System.Drawing.Size(66, 28)
        Me.LabelX50.Style = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.LabelX50.TabIndex = 126
        Me.LabelX50.Text = "Usuario:"
        '
        'TabItemEmpresas
        '
        Me.TabItemEmpresas.AttachedControl = Me.TabControlPanel1
        Me.TabItemEmpresas.Name = "TabItemEmpresas"
        Me.TabItemEmpresas.Text = "EMPRESAS"
        Me.TabItemEmpresas.TextColor = System.Drawing.Color.Black
        '
        'TabControlPanel2
        '
        Me.TabControlPanel2.Controls.Add(Me.PageSliderUsuarios)
        Me.TabControlPanel2.DisabledBackColor = System.Drawing.Color.Empty
        Me.TabControlPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel2.Location = New System.Drawing.Point(0, 27)
        Me.TabControlPanel2.Name = "TabControlPanel2"
        Me.TabControlPanel2.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel2.Size = New System.Drawing.Size(472, 448)
        '
        '
        '
        Me.TabControlPanel2.Style.BackColor1.Color = System.Drawing.Color.White
        Me.TabControlPanel2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel2.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.TabControlPanel2.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left _
                    Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel2.Style.GradientAngle = 90
        Me.TabControlPanel2.TabIndex = 5
        Me.TabControlPanel2.TabItem = Me.TabItemUsuarios
        '
        'PageSliderUsuarios
        '
        Me.PageSliderUsuarios.BackColor = System.Drawing.Color.White
        Me.PageSliderUsuarios.Controls.Add(Me.PageUsuarios)
        Me.PageSliderUsuarios.Controls.Add(Me.PageEmpresasUsuarios)
        Me.PageSliderUsuarios.Controls.Add(Me.PagePerfilUsuario)
        Me.PageSliderUsuarios.Controls.Add(Me.PageParametrosUsuarios)
        Me.PageSliderUsuarios.ForeColor = System.Drawing.Color.Black
        Me.PageSliderUsuarios.IndicatorVisible = False
        Me.PageSliderUsuarios.Location = New System.Drawing.Point(0, -2)
        Me.PageSliderUsuarios.MouseDragEnabled = False
        Me.PageSliderUsuarios.Name = "PageSliderUsuarios"
        Me.PageSliderUsuarios.NextPageVisibleMargin = 5
        Me.PageSliderUsuarios.PageMouseDragEnabled = False
        Me.PageSliderUsuarios.PageSpacing = 0
        Me.PageSliderUsuarios.ScrollBarVisibility = CType(0, DevComponents.DotNetBar.Controls.eScrollBarVisibility)
        Me.PageSliderUsuarios.SelectedPage = Me.PageUsuarios
        Me.PageSliderUsuarios.Size = New System.Drawing.Size(472, 461)
        Me.PageSliderUsuarios.TabIndex = 69
        Me.PageSliderUsuarios.Text = "PageSlider1"
        Me.PageSliderUsuarios.TouchEnabled = CType(1, DevComponents.DotNetBar.Controls.eTouchHandling)
        '
        'PageUsuarios
        '
        Me.PageUsuarios.BackColor = System.Drawing.Color.White
        Me.PageUsuarios.Controls.Add(Me.txtApeUsuarioNuevo)
        Me.PageUsuarios.Controls.Add(Me.LabelX131)
        Me.PageUsuarios.Controls.Add(Me.LabelX129)
        Me.PageUsuarios.Controls.Add(Me.txtIdContratoUsuario)
        Me.PageUsuarios.Controls.Add(Me.LabelX130)
        Me.PageUsuarios.Controls.Add(Me.txtIdUsuario)
        Me.PageUsuarios.Controls.Add(Me.RdbEditor)
        Me.PageUsuarios.Controls.Add(Me.RdbAdministrador)
        Me.PageUsuarios.Controls.Add(Me.imageAvatarConfiFalso)
        Me.PageUsuarios.Controls.Add(Me.chkContraseña)
        Me.PageUsuarios.Controls.Add(Me.txtRutUsuarioNuevo)
        Me.PageUsuarios.Controls.Add(Me.chkUsuarioActivo)
        Me.PageUsuarios.Controls.Add(Me.btnLimpiar)
        Me.PageUsuarios.Controls.Add(Me.imageAvatarConfi)
        Me.PageUsuarios.Controls.Add(Me.txtDvUsuarioNuevo)
        Me.PageUsuarios.Controls.Add(Me.LabelX2)
        Me.PageUsuarios.Controls.Add(Me.txtCargoUsuarioNuevo)
        Me.PageUsuarios.Controls.Add(Me.lblCargoNewUser)
        Me.PageUsuarios.Controls.Add(Me.txtUsuarioNuevo)
        Me.PageUsuarios.Controls.Add(Me.lblNuevoUser)
        Me.PageUsuarios.Controls.Add(Me.btnNextEmpresasUsuarios)
        Me.PageUsuarios.Controls.Add(Me.btnGuardarUsuarioNuevo)
        Me.PageUsuarios.Controls.Add(Me.txtContraseñaUsuarioAdmin)
        Me.PageUsuarios.Controls.Add(Me.LabelX16)
        Me.PageUsuarios.Controls.Add(Me.txtContraseñaUsuarioNuevoRep)
        Me.PageUsuarios.Controls.Add(Me.LabelX15)
        Me.PageUsuarios.Controls.Add(Me.txtContraseñaUsuarioNuevo)
        Me.PageUsuarios.Controls.Add(Me.LabelX14)
        Me.PageUsuarios.Controls.Add(Me.txtEmailUsuarioNuevo)
        Me.PageUsuarios.Controls.Add(Me.lblEmail)
        Me.PageUsuarios.Controls.Add(Me.lblRutNewUser)
        Me.PageUsuarios.Controls.Add(Me.txtNomUsuarioNuevo)
        Me.PageUsuarios.Controls.Add(Me.lblNomNewUser)
        Me.PageUsuarios.ForeColor = System.Drawing.Color.Black
        Me.PageUsuarios.Location = New System.Drawing.Point(4, 4)
        Me.PageUsuarios.Name = "PageUsuarios"
        Me.PageUsuarios.Size = New System.Drawing.Size(459, 453)
        Me.PageUsuarios.TabIndex = 3
        '
        'txtApeUsuarioNuevo
        '
        Me.txtApeUsuarioNuevo.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.txtApeUsuarioNuevo.Border.Class = "TextBoxBorder"
        Me.txtApeUsuarioNuevo.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtApeUsuarioNuevo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtApeUsuarioNuevo.DisabledBackColor = System.Drawing.Color.White
        Me.txtApeUsuarioNuevo.ForeColor = System.Drawing.Color.Black
        Me.txtApeUsuarioNuevo.Location = New System.Drawing.Point(244, 110)
        Me.txtApeUsuarioNuevo.Name = "txtApeUsuarioNuevo"
        Me.txtApeUsuarioNuevo.Size = New System.Drawing.Size(204, 22)
        Me.txtApeUsuarioNuevo.TabIndex = 3
        '
        'LabelX131
        '
        Me.LabelX131.AutoSize = True
        Me.LabelX131.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX131.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX131.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX131.ForeColor = System.Drawing.Color.Black
        Me.LabelX131.Location = New System.Drawing.Point(244, 83)
        Me.LabelX131.Name = "LabelX131"
        Me.LabelX131.Size = New System.Drawing.Size(71, 24)
        Me.LabelX131.TabIndex = 546775
        Me.LabelX131.Text = "Apellidos:"
        '
        'LabelX129
        '
        Me.LabelX129.AutoSize = True
        Me.LabelX129.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX129.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX129.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX129.ForeColor = System.Drawing.Color.Black
        Me.LabelX129.Location = New System.Drawing.Point(244, 338)
        Me.LabelX129.Name = "LabelX129"
        Me.LabelX129.Size = New System.Drawing.Size(85, 24)
        Me.LabelX129.TabIndex = 546773
        Me.LabelX129.Text = "ID Contrato"
        Me.LabelX129.Visible = False
        '
        'txtIdContratoUsuario
        '
        '
        '
        '
        Me.txtIdContratoUsuario.BackColor = System.Drawing.Color.White
        Me.txtIdContratoUsuario.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.txtIdContratoUsuario.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtIdContratoUsuario.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.txtIdContratoUsuario.Enabled = False
        Me.txtIdContratoUsuario.ForeColor = System.Drawing.Color.Black
        Me.txtIdContratoUsuario.Location = New System.Drawing.Point(244, 368)
        Me.txtIdContratoUsuario.Name = "txtIdContratoUsuario"
        Me.txtIdContratoUsuario.Size = New System.Drawing.Size(83, 22)
        Me.txtIdContratoUsuario.TabIndex = 546772
        Me.txtIdContratoUsuario.Visible = False
        '
        'LabelX130
        '
        Me.LabelX130.AutoSize = True
        Me.LabelX130.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX130.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX130.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX130.ForeColor = System.Drawing.Color.Black
        Me.LabelX130.Location = New System.Drawing.Point(335, 338)
        Me.LabelX130.Name = "LabelX130"
        Me.LabelX130.Size = New System.Drawing.Size(76, 24)
        Me.LabelX130.TabIndex = 546771
        Me.LabelX130.Text = "ID Usuario"
        Me.LabelX130.Visible = False
        '
        'txtIdUsuario
        '
        '
        '
        '
        Me.txtIdUsuario.BackColor = System.Drawing.Color.White
        Me.txtIdUsuario.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.txtIdUsuario.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtIdUsuario.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.txtIdUsuario.Enabled = False
        Me.txtIdUsuario.ForeColor = System.Drawing.Color.Black
        Me.txtIdUsuario.Location = New System.Drawing.Point(335, 368)
        Me.txtIdUsuario.Name = "txtIdUsuario"
        Me.txtIdUsuario.Size = New System.Drawing.Size(105, 22)
        Me.txtIdUsuario.TabIndex = 546770
        Me.txtIdUsuario.Visible = False
        '
        'RdbEditor
        '
        Me.RdbEditor.AutoSize = True
        Me.RdbEditor.BackColor = System.Drawing.Color.White
        Me.RdbEditor.ForeColor = System.Drawing.Color.Black
        Me.RdbEditor.Location = New System.Drawing.Point(168, 255)
        Me.RdbEditor.Name = "RdbEditor"
        Me.RdbEditor.Size = New System.Drawing.Size(56, 17)
        Me.RdbEditor.TabIndex = 546769
        Me.RdbEditor.TabStop = True
        Me.RdbEditor.Text = "Editor"
        Me.RdbEditor.UseVisualStyleBackColor = False
        '
        'RdbAdministrador
        '
        Me.RdbAdministrador.AutoSize = True
        Me.RdbAdministrador.BackColor = System.Drawing.Color.White
        Me.RdbAdministrador.ForeColor = System.Drawing.Color.Black
        Me.RdbAdministrador.Location = New System.Drawing.Point(11, 255)
        Me.RdbAdministrador.Name = "RdbAdministrador"
        Me.RdbAdministrador.Size = New System.Drawing.Size(98, 17)
        Me.RdbAdministrador.TabIndex = 546768
        Me.RdbAdministrador.TabStop = True
        Me.RdbAdministrador.Text = "Administrador"
        Me.RdbAdministrador.UseVisualStyleBackColor = False
        '
        'imageAvatarConfiFalso
        '
        Me.imageAvatarConfiFalso.BackColor = System.Drawing.Color.Transparent
        Me.imageAvatarConfiFalso.ForeColor = System.Drawing.Color.Black
        Me.imageAvatarConfiFalso.Image = My.Resources.Resources.perfil_64_64
        Me.imageAvatarConfiFalso.Location = New System.Drawing.Point(194, 397)
        Me.imageAvatarConfiFalso.Name = "imageAvatarConfiFalso"
        Me.imageAvatarConfiFalso.Size = New System.Drawing.Size(60, 60)
        Me.imageAvatarConfiFalso.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imageAvatarConfiFalso.TabIndex = 116
        Me.imageAvatarConfiFalso.TabStop = False
        Me.imageAvatarConfiFalso.Visible = False
        '
        'chkContraseña
        '
        Me.chkContraseña.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.chkContraseña.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkContraseña.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.chkContraseña.ForeColor = System.Drawing.Color.Black
        Me.chkContraseña.Location = New System.Drawing.Point(152, 285)
        Me.chkContraseña.Name = "chkContraseña"
        Me.chkContraseña.Size = New System.Drawing.Size(14, 14)
        Me.chkContraseña.Style = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.chkContraseña.TabIndex = 27
        Me.chkContraseña.TabStop = False
        '
        'txtRutUsuarioNuevo
        '
        '
        '
        '
        Me.txtRutUsuarioNuevo.BackColor = System.Drawing.Color.White
        Me.txtRutUsuarioNuevo.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.txtRutUsuarioNuevo.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtRutUsuarioNuevo.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.txtRutUsuarioNuevo.ForeColor = System.Drawing.Color.Black
        Me.txtRutUsuarioNuevo.Location = New System.Drawing.Point(11, 165)
        Me.txtRutUsuarioNuevo.Name = "txtRutUsuarioNuevo"
        Me.txtRutUsuarioNuevo.Size = New System.Drawing.Size(162, 22)
        Me.txtRutUsuarioNuevo.TabIndex = 4
        '
        'chkUsuarioActivo
        '
        Me.chkUsuarioActivo.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.chkUsuarioActivo.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkUsuarioActivo.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.chkUsuarioActivo.ForeColor = System.Drawing.Color.Black
        Me.chkUsuarioActivo.Location = New System.Drawing.Point(293, 47)
        Me.chkUsuarioActivo.Name = "chkUsuarioActivo"
        Me.chkUsuarioActivo.Size = New System.Drawing.Size(67, 23)
        Me.chkUsuarioActivo.Style = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.chkUsuarioActivo.TabIndex = 2323
        Me.chkUsuarioActivo.TabStop = False
        Me.chkUsuarioActivo.Text = "Activo"
        '
        'btnLimpiar
        '
        Me.btnLimpiar.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnLimpiar.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.btnLimpiar.Image = My.Resources.Resources.limpiar_16x16
        Me.btnLimpiar.Location = New System.Drawing.Point(230, 48)
        Me.btnLimpiar.Name = "btnLimpiar"
        Me.btnLimpiar.Size = New System.Drawing.Size(24, 21)
        Me.btnLimpiar.Style = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.btnLimpiar.TabIndex = 3434
        Me.btnLimpiar.TabStop = False
        Me.btnLimpiar.Tooltip = "Limpiar"
        '
        'imageAvatarConfi
        '
        Me.imageAvatarConfi.BackColor = System.Drawing.Color.Transparent
        Me.imageAvatarConfi.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imageAvatarConfi.Enabled = False
        Me.imageAvatarConfi.ForeColor = System.Drawing.Color.Black
        Me.imageAvatarConfi.Image = My.Resources.Resources.perfil_64_64
        Me.imageAvatarConfi.Location = New System.Drawing.Point(388, 17)
        Me.imageAvatarConfi.Name = "imageAvatarConfi"
        Me.imageAvatarConfi.Size = New System.Drawing.Size(60, 60)
        Me.imageAvatarConfi.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imageAvatarConfi.TabIndex = 111
        Me.imageAvatarConfi.TabStop = False
        '
        'txtDvUsuarioNuevo
        '
        Me.txtDvUsuarioNuevo.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.txtDvUsuarioNuevo.Border.Class = "TextBoxBorder"
        Me.txtDvUsuarioNuevo.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtDvUsuarioNuevo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDvUsuarioNuevo.DisabledBackColor = System.Drawing.Color.White
        Me.txtDvUsuarioNuevo.ForeColor = System.Drawing.Color.Black
        Me.txtDvUsuarioNuevo.Location = New System.Drawing.Point(204, 165)
        Me.txtDvUsuarioNuevo.Name = "txtDvUsuarioNuevo"
        Me.txtDvUsuarioNuevo.ReadOnly = True
        Me.txtDvUsuarioNuevo.Size = New System.Drawing.Size(20, 22)
        Me.txtDvUsuarioNuevo.TabIndex = 24
        Me.txtDvUsuarioNuevo.TabStop = False
        '
        'LabelX2
        '
        Me.LabelX2.AutoSize = True
        Me.LabelX2.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX2.ForeColor = System.Drawing.Color.Black
        Me.LabelX2.Location = New System.Drawing.Point(186, 165)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(9, 24)
        Me.LabelX2.TabIndex = 108
        Me.LabelX2.Text = "-"
        '
        'txtCargoUsuarioNuevo
        '
        Me.txtCargoUsuarioNuevo.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.txtCargoUsuarioNuevo.Border.Class = "TextBoxBorder"
        Me.txtCargoUsuarioNuevo.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtCargoUsuarioNuevo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCargoUsuarioNuevo.DisabledBackColor = System.Drawing.Color.White
        Me.txtCargoUsuarioNuevo.ForeColor = System.Drawing.Color.Black
        Me.txtCargoUsuarioNuevo.Location = New System.Drawing.Point(11, 218)
        Me.txtCargoUsuarioNuevo.Name = "txtCargoUsuarioNuevo"
        Me.txtCargoUsuarioNuevo.Size = New System.Drawing.Size(213, 22)
        Me.txtCargoUsuarioNuevo.TabIndex = 5
        '
        'lblCargoNewUser
        '
        Me.lblCargoNewUser.AutoSize = True
        Me.lblCargoNewUser.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblCargoNewUser.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblCargoNewUser.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCargoNewUser.ForeColor = System.Drawing.Color.Black
        Me.lblCargoNewUser.Location = New System.Drawing.Point(11, 191)
        Me.lblCargoNewUser.Name = "lblCargoNewUser"
        Me.lblCargoNewUser.Size = New System.Drawing.Size(48, 24)
        Me.lblCargoNewUser.TabIndex = 676
        Me.lblCargoNewUser.Text = "Cargo:"
        '
        'txtUsuarioNuevo
        '
        Me.txtUsuarioNuevo.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.txtUsuarioNuevo.Border.Class = "TextBoxBorder"
        Me.txtUsuarioNuevo.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtUsuarioNuevo.ButtonCustom.Image = My.Resources.Resources.buscar_16x16
        Me.txtUsuarioNuevo.ButtonCustom.Visible = True
        Me.txtUsuarioNuevo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtUsuarioNuevo.DisabledBackColor = System.Drawing.Color.White
        Me.txtUsuarioNuevo.ForeColor = System.Drawing.Color.Black
        Me.txtUsuarioNuevo.Location = New System.Drawing.Point(11, 48)
        Me.txtUsuarioNuevo.Name = "txtUsuarioNuevo"
        Me.txtUsuarioNuevo.Size = New System.Drawing.Size(213, 22)
        Me.txtUsuarioNuevo.TabIndex = 1
        '
        'lblNuevoUser
        '
        Me.lblNuevoUser.AutoSize = True
        Me.lblNuevoUser.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblNuevoUser.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblNuevoUser.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNuevoUser.ForeColor = System.Drawing.Color.Black
        Me.lblNuevoUser.Location = New System.Drawing.Point(11, 18)
        Me.lblNuevoUser.Name = "lblNuevoUser"
        Me.lblNuevoUser.Size = New System.Drawing.Size(110, 24)
        Me.lblNuevoUser.TabIndex = 45365
        Me.lblNuevoUser.Text = "Usuario correo:"
        '
        'btnNextEmpresasUsuarios
        '
        Me.btnNextEmpresasUsuarios.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnNextEmpresasUsuarios.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.btnNextEmpresasUsuarios.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.btnNextEmpresasUsuarios.Location = New System.Drawing.Point(293, 408)
        Me.btnNextEmpresasUsuarios.Name = "btnNextEmpresasUsuarios"
        Me.btnNextEmpresasUsuarios.Size = New System.Drawing.Size(155, 35)
        Me.btnNextEmpresasUsuarios.Style = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.btnNextEmpresasUsuarios.TabIndex = 8
        Me.btnNextEmpresasUsuarios.Text = "Permisos"
        '
        'btnGuardarUsuarioNuevo
        '
        Me.btnGuardarUsuarioNuevo.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnGuardarUsuarioNuevo.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.btnGuardarUsuarioNuevo.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.btnGuardarUsuarioNuevo.Location = New System.Drawing.Point(11, 408)
        Me.btnGuardarUsuarioNuevo.Name = "btnGuardarUsuarioNuevo"
        Me.btnGuardarUsuarioNuevo.Size = New System.Drawing.Size(155, 35)
        Me.btnGuardarUsuarioNuevo.Style = CType(9, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.btnGuardarUsuarioNuevo.TabIndex = 8
        Me.btnGuardarUsuarioNuevo.Text = "Guardar"
        '
        'txtContraseñaUsuarioAdmin
        '
        Me.txtContraseñaUsuarioAdmin.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.txtContraseñaUsuarioAdmin.Border.Class = "TextBoxBorder"
        Me.txtContraseñaUsuarioAdmin.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtContraseñaUsuarioAdmin.DisabledBackColor = System.Drawing.Color.White
        Me.txtContraseñaUsuarioAdmin.ForeColor = System.Drawing.Color.Black
        Me.txtContraseñaUsuarioAdmin.Location = New System.Drawing.Point(11, 368)
        Me.txtContraseñaUsuarioAdmin.Name = "txtContraseñaUsuarioAdmin"
        Me.txtContraseñaUsuarioAdmin.Size = New System.Drawing.Size(215, 22)
        Me.txtContraseñaUsuarioAdmin.TabIndex = 7
        Me.txtContraseñaUsuarioAdmin.UseSystemPasswordChar = True
        '
        'LabelX16
        '
        Me.LabelX16.AutoSize = True
        Me.LabelX16.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX16.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX16.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX16.ForeColor = System.Drawing.Color.Black
        Me.LabelX16.Location = New System.Drawing.Point(11, 338)
        Me.LabelX16.Name = "LabelX16"
        Me.LabelX16.Size = New System.Drawing.Size(137, 24)
        Me.LabelX16.TabIndex = 7756
        Me.LabelX16.Text = "Contraseña Admin:"
        '
        'txtContraseñaUsuarioNuevoRep
        '
        Me.txtContraseñaUsuarioNuevoRep.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.txtContraseñaUsuarioNuevoRep.Border.Class = "TextBoxBorder"
        Me.txtContraseñaUsuarioNuevoRep.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtContraseñaUsuarioNuevoRep.DisabledBackColor = System.Drawing.Color.White
        Me.txtContraseñaUsuarioNuevoRep.Enabled = False
        Me.txtContraseñaUsuarioNuevoRep.ForeColor = System.Drawing.Color.Black
        Me.txtContraseñaUsuarioNuevoRep.Location = New System.Drawing.Point(244, 305)
        Me.txtContraseñaUsuarioNuevoRep.Name = "txtContraseñaUsuarioNuevoRep"
        Me.txtContraseñaUsuarioNuevoRep.Size = New System.Drawing.Size(207, 22)
        Me.txtContraseñaUsuarioNuevoRep.TabIndex = 29
        Me.txtContraseñaUsuarioNuevoRep.UseSystemPasswordChar = True
        '
        'LabelX15
        '
        Me.LabelX15.AutoSize = True
        Me.LabelX15.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX15.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX15.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX15.ForeColor = System.Drawing.Color.Black
        Me.LabelX15.Location = New System.Drawing.Point(244, 278)
        Me.LabelX15.Name = "LabelX15"
        Me.LabelX15.Size = New System.Drawing.Size(135, 24)
        Me.LabelX15.TabIndex = 54366
        Me.LabelX15.Text = "Repita Contraseña:"
        '
        'txtContraseñaUsuarioNuevo
        '
        Me.txtContraseñaUsuarioNuevo.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.txtContraseñaUsuarioNuevo.Border.Class = "TextBoxBorder"
        Me.txtContraseñaUsuarioNuevo.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtContraseñaUsuarioNuevo.DisabledBackColor = System.Drawing.Color.White
        Me.txtContraseñaUsuarioNuevo.Enabled = False
        Me.txtContraseñaUsuarioNuevo.ForeColor = System.Drawing.Color.Black
        Me.txtContraseñaUsuarioNuevo.Location = New System.Drawing.Point(11, 305)
        Me.txtContraseñaUsuarioNuevo.Name = "txtContraseñaUsuarioNuevo"
        Me.txtContraseñaUsuarioNuevo.Size = New System.Drawing.Size(213, 22)
        Me.txtContraseñaUsuarioNuevo.TabIndex = 565
        Me.txtContraseñaUsuarioNuevo.TabStop = False
        Me.txtContraseñaUsuarioNuevo.UseSystemPasswordChar = True
        '
        'LabelX14
        '
        Me.LabelX14.AutoSize = True
        Me.LabelX14.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX14.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX14.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX14.ForeColor = System.Drawing.Color.Black
        Me.LabelX14.Location = New System.Drawing.Point(11, 278)
        Me.LabelX14.Name = "LabelX14"
        Me.LabelX14.Size = New System.Drawing.Size(135, 24)
        Me.LabelX14.TabIndex = 6734
        Me.LabelX14.Text = "Nueva Contraseña:"
        '
        'txtEmailUsuarioNuevo
        '
        Me.txtEmailUsuarioNuevo.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.txtEmailUsuarioNuevo.Border.Class = "TextBoxBorder"
        Me.txtEmailUsuarioNuevo.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtEmailUsuarioNuevo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtEmailUsuarioNuevo.DisabledBackColor = System.Drawing.Color.White
        Me.txtEmailUsuarioNuevo.ForeColor = System.Drawing.Color.Black
        Me.txtEmailUsuarioNuevo.Location = New System.Drawing.Point(244, 218)
        Me.txtEmailUsuarioNuevo.Name = "txtEmailUsuarioNuevo"
        Me.txtEmailUsuarioNuevo.Size = New System.Drawing.Size(204, 22)
        Me.txtEmailUsuarioNuevo.TabIndex = 6
        '
        'lblEmail
        '
        Me.lblEmail.AutoSize = True
        Me.lblEmail.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblEmail.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblEmail.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmail.ForeColor = System.Drawing.Color.Black
        Me.lblEmail.Location = New System.Drawing.Point(244, 191)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(123, 24)
        Me.lblEmail.TabIndex = 5634
        Me.lblEmail.Text = "Email alternativo:"
        '
        'lblRutNewUser
        '
        Me.lblRutNewUser.AutoSize = True
        Me.lblRutNewUser.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblRutNewUser.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblRutNewUser.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRutNewUser.ForeColor = System.Drawing.Color.Black
        Me.lblRutNewUser.Location = New System.Drawing.Point(11, 135)
        Me.lblRutNewUser.Name = "lblRutNewUser"
        Me.lblRutNewUser.Size = New System.Drawing.Size(30, 24)
        Me.lblRutNewUser.TabIndex = 546767
        Me.lblRutNewUser.Text = "Rut:"
        '
        'txtNomUsuarioNuevo
        '
        Me.txtNomUsuarioNuevo.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.txtNomUsuarioNuevo.Border.Class = "TextBoxBorder"
        Me.txtNomUsuarioNuevo.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtNomUsuarioNuevo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtNomUsuarioNuevo.DisabledBackColor = System.Drawing.Color.White
        Me.txtNomUsuarioNuevo.ForeColor = System.Drawing.Color.Black
        Me.txtNomUsuarioNuevo.Location = New System.Drawing.Point(11, 109)
        Me.txtNomUsuarioNuevo.Name = "txtNomUsuarioNuevo"
        Me.txtNomUsuarioNuevo.Size = New System.Drawing.Size(213, 22)
        Me.txtNomUsuarioNuevo.TabIndex = 2
        '
        'lblNomNewUser
        '
        Me.lblNomNewUser.AutoSize = True
        Me.lblNomNewUser.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblNomNewUser.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblNomNewUser.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNomNewUser.ForeColor = System.Drawing.Color.Black
        Me.lblNomNewUser.Location = New System.Drawing.Point(11, 82)
        Me.lblNomNewUser.Name = "lblNomNewUser"
        Me.lblNomNewUser.Size = New System.Drawing.Size(71, 24)
        Me.lblNomNewUser.TabIndex = 65445
        Me.lblNomNewUser.Text = "Nombres:"
        '
        'PageEmpresasUsuarios
        '
        Me.PageEmpresasUsuarios.BackColor = System.Drawing.Color.White
        Me.PageEmpresasUsuarios.Controls.Add(Me.LabelX132)
        Me.PageEmpresasUsuarios.Controls.Add(Me.txtUsuarioIdContratoEmpresa)
        Me.PageEmpresasUsuarios.Controls.Add(Me.LabelX133)
        Me.PageEmpresasUsuarios.Controls.Add(Me.txtUsuarioIDUsuarioEmpresa)
        Me.PageEmpresasUsuarios.Controls.Add(Me.btnLimpiarGrilla)
        Me.PageEmpresasUsuarios.Controls.Add(Me.btnVolverUsuario)
        Me.PageEmpresasUsuarios.Controls.Add(Me.bntPerfiles)
        Me.PageEmpresasUsuarios.Controls.Add(Me.btnGuardarUsuarioEmpresas)
        Me.PageEmpresasUsuarios.Controls.Add(Me.PanelGrillaEmpUsuarios)
    End Sub

End Class
End Namespace
