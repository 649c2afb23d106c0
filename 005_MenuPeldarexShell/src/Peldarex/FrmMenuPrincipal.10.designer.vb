Namespace Peldarex
Partial Class FrmMenuPrincipal
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    'NOTA: Este procedimiento es necesario para el Diseñador de Windows Forms.
    'Se puede modificar utilizando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart11()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMenuPrincipal))
        Me.PageSliderPage10.Controls.Add(Me.LabelX128)
        Me.PageSliderPage10.ForeColor = System.Drawing.Color.Black
        Me.PageSliderPage10.Location = New System.Drawing.Point(1381, 4)
        Me.PageSliderPage10.Name = "PageSliderPage10"
        Me.PageSliderPage10.Size = New System.Drawing.Size(459, 453)
        Me.PageSliderPage10.TabIndex = 6
        '
        'ComboBoxEx32
        '
        Me.ComboBoxEx32.DisplayMember = "Text"
        Me.ComboBoxEx32.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx32.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx32.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx32.FormattingEnabled = True
        Me.ComboBoxEx32.ItemHeight = 17
        Me.ComboBoxEx32.Location = New System.Drawing.Point(223, 311)
        Me.ComboBoxEx32.Name = "ComboBoxEx32"
        Me.ComboBoxEx32.Size = New System.Drawing.Size(223, 23)
        Me.ComboBoxEx32.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.ComboBoxEx32.TabIndex = 144
        '
        'LabelX118
        '
        Me.LabelX118.AutoSize = True
        Me.LabelX118.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX118.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX118.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX118.ForeColor = System.Drawing.Color.Black
        Me.LabelX118.Location = New System.Drawing.Point(16, 310)
        Me.LabelX118.Name = "LabelX118"
        Me.LabelX118.Size = New System.Drawing.Size(62, 24)
        Me.LabelX118.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.LabelX118.TabIndex = 143
        Me.LabelX118.Text = "Sucursal"
        '
        'ComboBoxEx33
        '
        Me.ComboBoxEx33.DisplayMember = "Text"
        Me.ComboBoxEx33.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx33.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx33.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx33.FormattingEnabled = True
        Me.ComboBoxEx33.ItemHeight = 17
        Me.ComboBoxEx33.Location = New System.Drawing.Point(223, 278)
        Me.ComboBoxEx33.Name = "ComboBoxEx33"
        Me.ComboBoxEx33.Size = New System.Drawing.Size(223, 23)
        Me.ComboBoxEx33.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.ComboBoxEx33.TabIndex = 142
        '
        'LabelX119
        '
        Me.LabelX119.AutoSize = True
        Me.LabelX119.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX119.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX119.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX119.ForeColor = System.Drawing.Color.Black
        Me.LabelX119.Location = New System.Drawing.Point(16, 277)
        Me.LabelX119.Name = "LabelX119"
        Me.LabelX119.Size = New System.Drawing.Size(71, 24)
        Me.LabelX119.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.LabelX119.TabIndex = 141
        Me.LabelX119.Text = "Cobrador"
        '
        'ComboBoxEx34
        '
        Me.ComboBoxEx34.DisplayMember = "Text"
        Me.ComboBoxEx34.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx34.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx34.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx34.FormattingEnabled = True
        Me.ComboBoxEx34.ItemHeight = 17
        Me.ComboBoxEx34.Location = New System.Drawing.Point(223, 244)
        Me.ComboBoxEx34.Name = "ComboBoxEx34"
        Me.ComboBoxEx34.Size = New System.Drawing.Size(223, 23)
        Me.ComboBoxEx34.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.ComboBoxEx34.TabIndex = 140
        '
        'LabelX120
        '
        Me.LabelX120.AutoSize = True
        Me.LabelX120.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX120.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX120.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX120.ForeColor = System.Drawing.Color.Black
        Me.LabelX120.Location = New System.Drawing.Point(16, 243)
        Me.LabelX120.Name = "LabelX120"
        Me.LabelX120.Size = New System.Drawing.Size(150, 24)
        Me.LabelX120.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.LabelX120.TabIndex = 139
        Me.LabelX120.Text = "Unidad de Negocios"
        '
        'ComboBoxEx35
        '
        Me.ComboBoxEx35.DisplayMember = "Text"
        Me.ComboBoxEx35.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx35.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx35.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx35.FormattingEnabled = True
        Me.ComboBoxEx35.ItemHeight = 17
        Me.ComboBoxEx35.Location = New System.Drawing.Point(223, 209)
        Me.ComboBoxEx35.Name = "ComboBoxEx35"
        Me.ComboBoxEx35.Size = New System.Drawing.Size(223, 23)
        Me.ComboBoxEx35.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.ComboBoxEx35.TabIndex = 138
        '
        'LabelX121
        '
        Me.LabelX121.AutoSize = True
        Me.LabelX121.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX121.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX121.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX121.ForeColor = System.Drawing.Color.Black
        Me.LabelX121.Location = New System.Drawing.Point(16, 208)
        Me.LabelX121.Name = "LabelX121"
        Me.LabelX121.Size = New System.Drawing.Size(125, 24)
        Me.LabelX121.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.LabelX121.TabIndex = 137
        Me.LabelX121.Text = "Analisis de Venta"
        '
        'ComboBoxEx36
        '
        Me.ComboBoxEx36.DisplayMember = "Text"
        Me.ComboBoxEx36.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx36.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx36.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx36.FormattingEnabled = True
        Me.ComboBoxEx36.ItemHeight = 17
        Me.ComboBoxEx36.Location = New System.Drawing.Point(223, 174)
        Me.ComboBoxEx36.Name = "ComboBoxEx36"
        Me.ComboBoxEx36.Size = New System.Drawing.Size(223, 23)
        Me.ComboBoxEx36.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.ComboBoxEx36.TabIndex = 136
        '
        'LabelX122
        '
        Me.LabelX122.AutoSize = True
        Me.LabelX122.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX122.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX122.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX122.ForeColor = System.Drawing.Color.Black
        Me.LabelX122.Location = New System.Drawing.Point(16, 173)
        Me.LabelX122.Name = "LabelX122"
        Me.LabelX122.Size = New System.Drawing.Size(58, 24)
        Me.LabelX122.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.LabelX122.TabIndex = 135
        Me.LabelX122.Text = "Bodega"
        '
        'LabelX123
        '
        Me.LabelX123.AutoSize = True
        Me.LabelX123.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX123.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX123.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.LabelX123.ForeColor = System.Drawing.Color.Black
        Me.LabelX123.Location = New System.Drawing.Point(92, 43)
        Me.LabelX123.Name = "LabelX123"
        Me.LabelX123.Size = New System.Drawing.Size(133, 28)
        Me.LabelX123.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.LabelX123.TabIndex = 134
        Me.LabelX123.Text = "NombreEmpresa"
        '
        'LabelX124
        '
        Me.LabelX124.AutoSize = True
        Me.LabelX124.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX124.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX124.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.LabelX124.ForeColor = System.Drawing.Color.Black
        Me.LabelX124.Location = New System.Drawing.Point(16, 43)
        Me.LabelX124.Name = "LabelX124"
        Me.LabelX124.Size = New System.Drawing.Size(73, 28)
        Me.LabelX124.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.LabelX124.TabIndex = 133
        Me.LabelX124.Text = "Empresa:"
        '
        'ComboBoxEx37
        '
        Me.ComboBoxEx37.DisplayMember = "Text"
        Me.ComboBoxEx37.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx37.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx37.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx37.FormattingEnabled = True
        Me.ComboBoxEx37.ItemHeight = 17
        Me.ComboBoxEx37.Location = New System.Drawing.Point(223, 140)
        Me.ComboBoxEx37.Name = "ComboBoxEx37"
        Me.ComboBoxEx37.Size = New System.Drawing.Size(223, 23)
        Me.ComboBoxEx37.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.ComboBoxEx37.TabIndex = 132
        '
        'ButtonX34
        '
        Me.ButtonX34.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX34.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonX34.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.ButtonX34.Location = New System.Drawing.Point(293, 405)
        Me.ButtonX34.Name = "ButtonX34"
        Me.ButtonX34.Size = New System.Drawing.Size(155, 35)
        Me.ButtonX34.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.ButtonX34.TabIndex = 131
        Me.ButtonX34.Text = "Guardar"
        '
        'ButtonX35
        '
        Me.ButtonX35.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX35.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonX35.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.ButtonX35.Location = New System.Drawing.Point(11, 405)
        Me.ButtonX35.Name = "ButtonX35"
        Me.ButtonX35.Size = New System.Drawing.Size(155, 35)
        Me.ButtonX35.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.ButtonX35.TabIndex = 130
        Me.ButtonX35.Text = "Volver"
        '
        'LabelX125
        '
        Me.LabelX125.AutoSize = True
        Me.LabelX125.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX125.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX125.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.LabelX125.ForeColor = System.Drawing.Color.Black
        Me.LabelX125.Location = New System.Drawing.Point(223, 94)
        Me.LabelX125.Name = "LabelX125"
        Me.LabelX125.Size = New System.Drawing.Size(161, 28)
        Me.LabelX125.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.LabelX125.TabIndex = 129
        Me.LabelX125.Text = "Permisos de Usuario"
        '
        'LabelX126
        '
        Me.LabelX126.AutoSize = True
        Me.LabelX126.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX126.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX126.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX126.ForeColor = System.Drawing.Color.Black
        Me.LabelX126.Location = New System.Drawing.Point(16, 139)
        Me.LabelX126.Name = "LabelX126"
        Me.LabelX126.Size = New System.Drawing.Size(73, 24)
        Me.LabelX126.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.LabelX126.TabIndex = 128
        Me.LabelX126.Text = "Vendedor"
        '
        'LabelX127
        '
        Me.LabelX127.AutoSize = True
        Me.LabelX127.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX127.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX127.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.LabelX127.ForeColor = System.Drawing.Color.Black
        Me.LabelX127.Location = New System.Drawing.Point(92, 13)
        Me.LabelX127.Name = "LabelX127"
        Me.LabelX127.Size = New System.Drawing.Size(126, 28)
        Me.LabelX127.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.LabelX127.TabIndex = 127
        Me.LabelX127.Text = "NombreUsuario"
        '
        'LabelX128
        '
        Me.LabelX128.AutoSize = True
        Me.LabelX128.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX128.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX128.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.LabelX128.ForeColor = System.Drawing.Color.Black
        Me.LabelX128.Location = New System.Drawing.Point(16, 13)
        Me.LabelX128.Name = "LabelX128"
        Me.LabelX128.Size = New System.Drawing.Size(66, 28)
        Me.LabelX128.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.LabelX128.TabIndex = 126
        Me.LabelX128.Text = "Usuario:"
        '
        'TabItem2
        '
        Me.TabItem2.AttachedControl = Me.TabControlPanel5
        Me.TabItem2.Name = "TabItem2"
        Me.TabItem2.Text = "MIS TICKETS"
        Me.TabItem2.TextColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(62, Byte), Integer), CType(CType(62, Byte), Integer))
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.ForeColor = System.Drawing.Color.Black
        Me.PictureBox1.Image = My.Resources.Resources.anteriorNegro
        Me.PictureBox1.Location = New System.Drawing.Point(12, 7)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(31, 27)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 84
        Me.PictureBox1.TabStop = False
        '
        'LabelX25
        '
        Me.LabelX25.AutoSize = True
        Me.LabelX25.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX25.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX25.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX25.ForeColor = System.Drawing.Color.Black
        Me.LabelX25.Location = New System.Drawing.Point(222, 9)
        Me.LabelX25.Name = "LabelX25"
        Me.LabelX25.Size = New System.Drawing.Size(65, 30)
        Me.LabelX25.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.LabelX25.TabIndex = 8365
        Me.LabelX25.Text = "Tickets"
        '
        'navBarFlow
        '
        Me.navBarFlow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.navBarFlow.AutoSize = True
        Me.navBarFlow.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.navBarFlow.BackColor = System.Drawing.Color.Transparent
        Me.navBarFlow.Controls.Add(Me.navConfigurar)
        Me.navBarFlow.Controls.Add(Me.navConectar)
        Me.navBarFlow.Controls.Add(Me.navActualizador)
        Me.navBarFlow.Controls.Add(Me.navAdmin)
        Me.navBarFlow.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.navBarFlow.ForeColor = System.Drawing.Color.Black
        Me.navBarFlow.Location = New System.Drawing.Point(415, 4)
        Me.navBarFlow.Name = "navBarFlow"
        Me.navBarFlow.Size = New System.Drawing.Size(328, 24)
        Me.navBarFlow.TabIndex = 56657
        Me.navBarFlow.WrapContents = False
        '
        'navConfigurar
        '
        Me.navConfigurar.BackColor = System.Drawing.Color.White
        Me.navConfigurar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.navConfigurar.ForeColor = System.Drawing.Color.Black
        Me.navConfigurar.Location = New System.Drawing.Point(247, 0)
        Me.navConfigurar.Margin = New System.Windows.Forms.Padding(0)
        Me.navConfigurar.Name = "navConfigurar"
        Me.navConfigurar.Size = New System.Drawing.Size(81, 24)
        Me.navConfigurar.TabIndex = 5000
        Me.navConfigurar.Text = "CONFIGURAR"
        Me.navConfigurar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'navConectar
        '
        Me.navConectar.BackColor = System.Drawing.Color.White
        Me.navConectar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.navConectar.ForeColor = System.Drawing.Color.Black
        Me.navConectar.Location = New System.Drawing.Point(170, 0)
        Me.navConectar.Margin = New System.Windows.Forms.Padding(0)
        Me.navConectar.Name = "navConectar"
        Me.navConectar.Size = New System.Drawing.Size(77, 24)
        Me.navConectar.TabIndex = 5000
        Me.navConectar.Text = "CONECTAR"
        Me.navConectar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.navConectar.Visible = False
        '
        'navActualizador
        '
        Me.navActualizador.BackColor = System.Drawing.Color.White
        Me.navActualizador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.navActualizador.ForeColor = System.Drawing.Color.Black
        Me.navActualizador.Location = New System.Drawing.Point(69, 0)
        Me.navActualizador.Margin = New System.Windows.Forms.Padding(0)
        Me.navActualizador.Name = "navActualizador"
        Me.navActualizador.Size = New System.Drawing.Size(101, 24)
        Me.navActualizador.TabIndex = 5000
        Me.navActualizador.Text = "ACTUALIZADOR"
        Me.navActualizador.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.navActualizador.Visible = False
        '
        'navAdmin
        '
        Me.navAdmin.BackColor = System.Drawing.Color.White
        Me.navAdmin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.navAdmin.ForeColor = System.Drawing.Color.Black
        Me.navAdmin.Location = New System.Drawing.Point(0, 0)
        Me.navAdmin.Margin = New System.Windows.Forms.Padding(0)
        Me.navAdmin.Name = "navAdmin"
        Me.navAdmin.Size = New System.Drawing.Size(69, 24)
        Me.navAdmin.TabIndex = 5000
        Me.navAdmin.Text = "ADMIN"
        Me.navAdmin.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.navAdmin.Visible = False
        '
        'paSideLeft
        '
        Me.paSideLeft.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.paSideLeft.Controls.Add(Me.LblVersion)
        Me.paSideLeft.Controls.Add(Me.imageYoutube)
        Me.paSideLeft.Controls.Add(Me.imageFacebook)
        Me.paSideLeft.Controls.Add(Me.imageInstagram)
        Me.paSideLeft.Controls.Add(Me.lblFrase1)
        Me.paSideLeft.Controls.Add(Me.imageLogo)
        Me.paSideLeft.ForeColor = System.Drawing.Color.Black
        Me.paSideLeft.Location = New System.Drawing.Point(1, 1)
        Me.paSideLeft.Name = "paSideLeft"
        Me.paSideLeft.Size = New System.Drawing.Size(295, 626)
        Me.paSideLeft.TabIndex = 67
        '
        'LblVersion
        '
        Me.LblVersion.AutoSize = True
        Me.LblVersion.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LblVersion.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LblVersion.Enabled = False
        Me.LblVersion.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LblVersion.ForeColor = System.Drawing.Color.Black
        Me.LblVersion.Location = New System.Drawing.Point(3, 606)
        Me.LblVersion.Name = "LblVersion"
        Me.LblVersion.Size = New System.Drawing.Size(96, 18)
        Me.LblVersion.TabIndex = 137
        Me.LblVersion.Text = "Versión: 2.0.7.18"
        Me.LblVersion.Visible = False
        '
        'imageYoutube
        '
        Me.imageYoutube.BackColor = System.Drawing.Color.Transparent
        Me.imageYoutube.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imageYoutube.ForeColor = System.Drawing.Color.Black
        Me.imageYoutube.Image = My.Resources.Resources.tocar
        Me.imageYoutube.Location = New System.Drawing.Point(189, 555)
        Me.imageYoutube.Name = "imageYoutube"
        Me.imageYoutube.Size = New System.Drawing.Size(31, 28)
        Me.imageYoutube.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imageYoutube.TabIndex = 5
        Me.imageYoutube.TabStop = False
        '
        'imageFacebook
        '
        Me.imageFacebook.BackColor = System.Drawing.Color.Transparent
        Me.imageFacebook.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imageFacebook.ForeColor = System.Drawing.Color.Black
        Me.imageFacebook.Image = My.Resources.Resources.facebook__1_
        Me.imageFacebook.Location = New System.Drawing.Point(65, 552)
        Me.imageFacebook.Name = "imageFacebook"
        Me.imageFacebook.Size = New System.Drawing.Size(43, 34)
        Me.imageFacebook.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imageFacebook.TabIndex = 4
        Me.imageFacebook.TabStop = False
        '
        'imageInstagram
        '
        Me.imageInstagram.BackColor = System.Drawing.Color.Transparent
        Me.imageInstagram.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imageInstagram.ForeColor = System.Drawing.Color.Black
        Me.imageInstagram.Image = My.Resources.Resources._003_instagram_white
        Me.imageInstagram.Location = New System.Drawing.Point(126, 555)
        Me.imageInstagram.Name = "imageInstagram"
        Me.imageInstagram.Size = New System.Drawing.Size(35, 31)
        Me.imageInstagram.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imageInstagram.TabIndex = 3
        Me.imageInstagram.TabStop = False
        '
        'lblFrase1
        '
        Me.lblFrase1.AutoSize = True
        Me.lblFrase1.BackColor = System.Drawing.Color.Transparent
        Me.lblFrase1.Font = New System.Drawing.Font("Segoe UI Semibold", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrase1.ForeColor = System.Drawing.Color.Black
        Me.lblFrase1.Location = New System.Drawing.Point(99, 330)
        Me.lblFrase1.Name = "lblFrase1"
        Me.lblFrase1.Size = New System.Drawing.Size(112, 30)
        Me.lblFrase1.TabIndex = 1
        Me.lblFrase1.Text = "Peldarex ERP"
        Me.lblFrase1.Visible = False
        '
        'imageLogo
        '
        Me.imageLogo.BackColor = System.Drawing.Color.Transparent
        Me.imageLogo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imageLogo.ForeColor = System.Drawing.Color.Black
        Me.imageLogo.Image = My.Resources.Resources.LOGO_BLANCO_PNG
        Me.imageLogo.Location = New System.Drawing.Point(3, 216)
        Me.imageLogo.Name = "imageLogo"
        Me.imageLogo.Size = New System.Drawing.Size(289, 131)
        Me.imageLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imageLogo.TabIndex = 0
        Me.imageLogo.TabStop = False
        '
        'TabItem3
        '
        Me.TabItem3.Name = "TabItem3"
        Me.TabItem3.Text = "FACTORES"
        '
        'TabItem4
        '
        Me.TabItem4.AttachedControl = Me.TabControlPanel3
        Me.TabItem4.Name = "TabItem4"
        Me.TabItem4.Text = "FACTORES"
        '
        'TabItem5
        '
        Me.TabItem5.AttachedControl = Me.TabControlPanel3
        Me.TabItem5.Name = "TabItem5"
        Me.TabItem5.Text = "FACTORES"
        '
        'TabItem6
        '
        Me.TabItem6.AttachedControl = Me.TabControlPanel3
        Me.TabItem6.Name = "TabItem6"
        Me.TabItem6.Text = "FACTORES"
        '
        'MetroShell1
        '
        Me.MetroShell1.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.MetroShell1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.MetroShell1.CaptionVisible = True
        Me.MetroShell1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MetroShell1.Dock = System.Windows.Forms.DockStyle.Top
        Me.MetroShell1.ForeColor = System.Drawing.Color.Black
        Me.MetroShell1.HelpButtonText = "CONFIGURAR"
        Me.MetroShell1.HelpButtonVisible = False
        Me.MetroShell1.KeyTipsFont = New System.Drawing.Font("Tahoma", 7.0!)
        Me.MetroShell1.Location = New System.Drawing.Point(1, 1)
        Me.MetroShell1.Name = "MetroShell1"
        Me.MetroShell1.SettingsButtonText = "CONECTAR"
        Me.MetroShell1.SettingsButtonVisible = False
        Me.MetroShell1.ShowIcon = False
        Me.MetroShell1.Size = New System.Drawing.Size(795, 27)
        '
        '
        '
        Me.MetroShell1.SystemText.MaximizeRibbonText = "&Maximize the Ribbon"
        Me.MetroShell1.SystemText.MinimizeRibbonText = "Mi&nimize the Ribbon"
        Me.MetroShell1.SystemText.QatAddItemText = "&Add to Quick Access Toolbar"
        Me.MetroShell1.SystemText.QatCustomizeMenuLabel = "<b>Customize Quick Access Toolbar</b>"
        Me.MetroShell1.SystemText.QatCustomizeText = "&Customize Quick Access Toolbar..."
        Me.MetroShell1.SystemText.QatDialogAddButton = "&Add >>"
        Me.MetroShell1.SystemText.QatDialogCancelButton = "Cancel"
        Me.MetroShell1.SystemText.QatDialogCaption = "Customize Quick Access Toolbar"
        Me.MetroShell1.SystemText.QatDialogCategoriesLabel = "&Choose commands from:"
        Me.MetroShell1.SystemText.QatDialogOkButton = "OK"
        Me.MetroShell1.SystemText.QatDialogPlacementCheckbox = "&Place Quick Access Toolbar below the Ribbon"
        Me.MetroShell1.SystemText.QatDialogRemoveButton = "&Remove"
        Me.MetroShell1.SystemText.QatPlaceAboveRibbonText = "&Place Quick Access Toolbar above the Ribbon"
        Me.MetroShell1.SystemText.QatPlaceBelowRibbonText = "&Place Quick Access Toolbar below the Ribbon"
        Me.MetroShell1.SystemText.QatRemoveItemText = "&Remove from Quick Access Toolbar"
        Me.MetroShell1.TabIndex = 0
        Me.MetroShell1.TabStripFont = New System.Drawing.Font("Segoe UI", 10.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'paRight
        '
        Me.paRight.BackColor = System.Drawing.Color.Transparent
        Me.paRight.Controls.Add(Me.paBody)
        Me.paRight.Controls.Add(Me.paTop)
        Me.paRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.paRight.ForeColor = System.Drawing.Color.Black
        Me.paRight.Location = New System.Drawing.Point(302, 28)
        Me.paRight.Name = "paRight"
        Me.paRight.Size = New System.Drawing.Size(494, 582)
        Me.paRight.TabIndex = 56658
        '
        'paBody
        '
        Me.paBody.BackColor = System.Drawing.Color.Transparent
        Me.paBody.Controls.Add(Me.PageSlider1)
        Me.paBody.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paBody.ForeColor = System.Drawing.Color.Black
        Me.paBody.Location = New System.Drawing.Point(0, 27)
        Me.paBody.Name = "paBody"
        Me.paBody.Size = New System.Drawing.Size(494, 555)
        Me.paBody.TabIndex = 68
        '
        'paTop
        '
        Me.paTop.BackColor = System.Drawing.Color.Transparent
        Me.paTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.paTop.ForeColor = System.Drawing.Color.Black
        Me.paTop.Location = New System.Drawing.Point(0, 0)
        Me.paTop.Name = "paTop"
        Me.paTop.Size = New System.Drawing.Size(494, 27)
        Me.paTop.TabIndex = 67
        '
        'BackgroundWorkerSensorUsuario
        '
        Me.BackgroundWorkerSensorUsuario.WorkerReportsProgress = True
        Me.BackgroundWorkerSensorUsuario.WorkerSupportsCancellation = True
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.NotifyIcon1.Text = "NotifyIcon1"
        Me.NotifyIcon1.Visible = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuCerrar})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(107, 26)
        '
        'ToolStripMenuCerrar
        '
        Me.ToolStripMenuCerrar.Name = "ToolStripMenuCerrar"
        Me.ToolStripMenuCerrar.Size = New System.Drawing.Size(106, 22)
        Me.ToolStripMenuCerrar.Text = "Cerrar"
        '
        'FrmMenuPrincipal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(797, 628)
        Me.Controls.Add(Me.paRight)
        Me.Controls.Add(Me.navBarFlow)
        Me.Controls.Add(Me.paSideLeft)
        Me.Controls.Add(Me.bottomBar)
        Me.Controls.Add(Me.MetroShell1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(797, 628)
        Me.MinimumSize = New System.Drawing.Size(797, 628)
        Me.Name = "FrmMenuPrincipal"
        Me.Opacity = 0R
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Peldarex ERP"
        CType(Me.bottomBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PageSlider1.ResumeLayout(False)
        Me.PageRecuperaContraseña.ResumeLayout(False)
        Me.PageRecuperaContraseña.PerformLayout()
        CType(Me.bntRegresarRecuperaContraseña, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PageSliderContratoEmpresa.ResumeLayout(False)
        Me.Pn_Buscar.ResumeLayout(False)
        Me.Pn_Buscar.PerformLayout()
        CType(Me.contratoEmpresaBtnRegresar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.PageLogin.ResumeLayout(False)
        Me.PageLogin.PerformLayout()
        Me.PageConexion.ResumeLayout(False)
        Me.PageConexion.PerformLayout()
        CType(Me.ConexionbtnRegresar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PageModulos.ResumeLayout(False)
        Me.PageModulos.PerformLayout()
        CType(Me.imageAvatarUsuario, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PageConfigurar.ResumeLayout(False)
        Me.PageConfigurar.PerformLayout()
        CType(Me.backModulos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabControlPanel1.ResumeLayout(False)
        Me.PageSliderEmpresas.ResumeLayout(False)
        Me.PagesEmpresa.ResumeLayout(False)
        Me.PagesEmpresa.PerformLayout()
        CType(Me.txtRutEmpresaConfi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PagesEmpresa2.ResumeLayout(False)
        Me.PagesEmpresa2.PerformLayout()
        CType(Me.txtIDContratoEmpresaConfi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIDEmpresaConfi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRutRepLegalEmpresaConfi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCodActEcoEmpresaConfi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCodigoPostalEmpresaConfi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PageSliderPage3.ResumeLayout(False)
        Me.PageSliderPage3.PerformLayout()
        Me.PageSliderPage4.ResumeLayout(False)
        Me.PageSliderPage4.PerformLayout()
        Me.TabControlPanel2.ResumeLayout(False)
        Me.PageSliderUsuarios.ResumeLayout(False)
        Me.PageUsuarios.ResumeLayout(False)
        Me.PageUsuarios.PerformLayout()
        CType(Me.txtIdContratoUsuario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIdUsuario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imageAvatarConfiFalso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRutUsuarioNuevo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imageAvatarConfi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PageEmpresasUsuarios.ResumeLayout(False)
        Me.PageEmpresasUsuarios.PerformLayout()
        CType(Me.txtUsuarioIdContratoEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUsuarioIDUsuarioEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelGrillaEmpUsuarios.ResumeLayout(False)
        CType(Me.dgvEmpresasUsuario, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PagePerfilUsuario.ResumeLayout(False)
        Me.PagePerfilUsuario.PerformLayout()
        Me.PageParametrosUsuarios.ResumeLayout(False)
        Me.PageParametrosUsuarios.PerformLayout()
        Me.TabControlPanel7.ResumeLayout(False)
        Me.TabControlPanel8.ResumeLayout(False)
        Me.TabControlPanel8.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.dgvConexiones, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControlPanel6.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.TabControlPanel3.ResumeLayout(False)
        Me.TabControlPanel3.PerformLayout()
        Me.PageSliderFactores.ResumeLayout(False)
        Me.PageFactores.ResumeLayout(False)
        CType(Me.dgvFactores, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PageTramosImpuesto.ResumeLayout(False)
        CType(Me.dgvTramos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PageAsignacionFam.ResumeLayout(False)
        CType(Me.dgvCargaFamiliar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PageAFP.ResumeLayout(False)
        CType(Me.dgvAFP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PageIsapres.ResumeLayout(False)
        CType(Me.dgvIsapres, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPeriodoFactor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PageEmpresas.ResumeLayout(False)
        Me.PageEmpresas.PerformLayout()
        CType(Me.backLogin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PageTicket.ResumeLayout(False)
        Me.PageTicket.PerformLayout()
        CType(Me.TabControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl2.ResumeLayout(False)
        Me.TabControlPanel4.ResumeLayout(False)
        Me.PageSlider2.ResumeLayout(False)
        Me.PageCreaTicket.ResumeLayout(False)
        Me.PageCreaTicket.PerformLayout()
        CType(Me.txtRutCliente, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PageSliderPage2.ResumeLayout(False)
        Me.PageSliderPage2.PerformLayout()
        CType(Me.IntegerInput4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IntegerInput5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IntegerInput6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PageSliderPage5.ResumeLayout(False)
        Me.PageSliderPage5.PerformLayout()
        Me.PageSliderPage6.ResumeLayout(False)
        Me.PageSliderPage6.PerformLayout()
        Me.TabControlPanel5.ResumeLayout(False)
        Me.PageSlider3.ResumeLayout(False)
        Me.PageMisTicket.ResumeLayout(False)
        Me.PageMisTicket.PerformLayout()
        CType(Me.dgvTicket, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PageSliderPage8.ResumeLayout(False)
        Me.PageSliderPage8.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.DataGridViewX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PageSliderPage9.ResumeLayout(False)
        Me.PageSliderPage9.PerformLayout()
        Me.PageSliderPage10.ResumeLayout(False)
        Me.PageSliderPage10.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.navBarFlow.ResumeLayout(False)
        Me.paSideLeft.ResumeLayout(False)
        Me.paSideLeft.PerformLayout()
        CType(Me.imageYoutube, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imageFacebook, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imageInstagram, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imageLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.paRight.ResumeLayout(False)
        Me.paBody.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
