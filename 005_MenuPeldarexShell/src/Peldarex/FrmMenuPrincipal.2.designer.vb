Namespace Peldarex
Partial Class FrmMenuPrincipal
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        btnAceptarRecuperacionPass.Visible = False
        lblRecuperacionContraseña2.AutoSize = True
        lblRecuperacionContraseña2.BackColor = System.Drawing.Color.Transparent
        lblRecuperacionContraseña2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        lblRecuperacionContraseña2.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        lblRecuperacionContraseña2.ForeColor = System.Drawing.Color.Black
        lblRecuperacionContraseña2.Location = New System.Drawing.Point(82, 356)
        lblRecuperacionContraseña2.Name = "lblRecuperacionContraseña2"
        lblRecuperacionContraseña2.Size = New System.Drawing.Size(129, 24)
        lblRecuperacionContraseña2.TabIndex = 766
        lblRecuperacionContraseña2.Text = "Repita contraseña"
        lblRecuperacionContraseña2.Visible = False
        '
        'txtContraseñaRecuperacionPass2
        '
        txtContraseñaRecuperacionPass2.AcceptsReturn = True
        txtContraseñaRecuperacionPass2.AcceptsTab = True
        txtContraseñaRecuperacionPass2.BackColor = System.Drawing.Color.White
        '
        '
        '
        txtContraseñaRecuperacionPass2.Border.Class = "TextBoxBorder"
        txtContraseñaRecuperacionPass2.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        txtContraseñaRecuperacionPass2.DisabledBackColor = System.Drawing.Color.White
        txtContraseñaRecuperacionPass2.ForeColor = System.Drawing.Color.Black
        txtContraseñaRecuperacionPass2.IsEnterInputKey = True
        txtContraseñaRecuperacionPass2.Location = New System.Drawing.Point(82, 382)
        txtContraseñaRecuperacionPass2.Name = "txtContraseñaRecuperacionPass2"
        txtContraseñaRecuperacionPass2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        txtContraseñaRecuperacionPass2.Size = New System.Drawing.Size(313, 22)
        txtContraseñaRecuperacionPass2.TabIndex = 765
        txtContraseñaRecuperacionPass2.Visible = False
        '
        'lblRecuperacionContraseña
        '
        lblRecuperacionContraseña.AutoSize = True
        lblRecuperacionContraseña.BackColor = System.Drawing.Color.Transparent
        lblRecuperacionContraseña.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        lblRecuperacionContraseña.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        lblRecuperacionContraseña.ForeColor = System.Drawing.Color.Black
        lblRecuperacionContraseña.Location = New System.Drawing.Point(82, 299)
        lblRecuperacionContraseña.Name = "lblRecuperacionContraseña"
        lblRecuperacionContraseña.Size = New System.Drawing.Size(133, 24)
        lblRecuperacionContraseña.TabIndex = 764
        lblRecuperacionContraseña.Text = "Nueva contraseña:"
        lblRecuperacionContraseña.Visible = False
        '
        'txtContraseñaRecuperacionPass
        '
        txtContraseñaRecuperacionPass.AcceptsReturn = True
        txtContraseñaRecuperacionPass.AcceptsTab = True
        txtContraseñaRecuperacionPass.BackColor = System.Drawing.Color.White
        '
        '
        '
        txtContraseñaRecuperacionPass.Border.Class = "TextBoxBorder"
        txtContraseñaRecuperacionPass.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        txtContraseñaRecuperacionPass.DisabledBackColor = System.Drawing.Color.White
        txtContraseñaRecuperacionPass.ForeColor = System.Drawing.Color.Black
        txtContraseñaRecuperacionPass.IsEnterInputKey = True
        txtContraseñaRecuperacionPass.Location = New System.Drawing.Point(82, 329)
        txtContraseñaRecuperacionPass.Name = "txtContraseñaRecuperacionPass"
        txtContraseñaRecuperacionPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        txtContraseñaRecuperacionPass.Size = New System.Drawing.Size(313, 22)
        txtContraseñaRecuperacionPass.TabIndex = 763
        txtContraseñaRecuperacionPass.Visible = False
        '
        'btnEnviarCorreoContraseña
        '
        btnEnviarCorreoContraseña.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        btnEnviarCorreoContraseña.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        btnEnviarCorreoContraseña.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        btnEnviarCorreoContraseña.Location = New System.Drawing.Point(286, 156)
        btnEnviarCorreoContraseña.Name = "btnEnviarCorreoContraseña"
        btnEnviarCorreoContraseña.Size = New System.Drawing.Size(109, 29)
        btnEnviarCorreoContraseña.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        btnEnviarCorreoContraseña.TabIndex = 762
        btnEnviarCorreoContraseña.Text = "Enviar"
        '
        'LabelX135
        '
        LabelX135.AutoSize = True
        LabelX135.BackColor = System.Drawing.Color.Transparent
        LabelX135.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX135.Font = New System.Drawing.Font("Segoe UI Black", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LabelX135.ForeColor = System.Drawing.Color.Black
        LabelX135.Location = New System.Drawing.Point(82, 29)
        LabelX135.Name = "LabelX135"
        LabelX135.Size = New System.Drawing.Size(251, 36)
        LabelX135.TabIndex = 761
        LabelX135.Text = "Recupera Contraseña"
        '
        'txtCorreoRecuperarPass
        '
        txtCorreoRecuperarPass.AcceptsReturn = True
        txtCorreoRecuperarPass.AcceptsTab = True
        txtCorreoRecuperarPass.BackColor = System.Drawing.Color.White
        '
        '
        '
        txtCorreoRecuperarPass.Border.Class = "TextBoxBorder"
        txtCorreoRecuperarPass.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        txtCorreoRecuperarPass.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        txtCorreoRecuperarPass.DisabledBackColor = System.Drawing.Color.White
        txtCorreoRecuperarPass.ForeColor = System.Drawing.Color.Black
        txtCorreoRecuperarPass.IsEnterInputKey = True
        txtCorreoRecuperarPass.Location = New System.Drawing.Point(82, 123)
        txtCorreoRecuperarPass.Name = "txtCorreoRecuperarPass"
        txtCorreoRecuperarPass.Size = New System.Drawing.Size(313, 22)
        txtCorreoRecuperarPass.TabIndex = 757
        '
        'lblCodigoContraseña
        '
        lblCodigoContraseña.AutoSize = True
        lblCodigoContraseña.BackColor = System.Drawing.Color.Transparent
        lblCodigoContraseña.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        lblCodigoContraseña.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        lblCodigoContraseña.ForeColor = System.Drawing.Color.Black
        lblCodigoContraseña.Location = New System.Drawing.Point(82, 195)
        lblCodigoContraseña.Name = "lblCodigoContraseña"
        lblCodigoContraseña.Size = New System.Drawing.Size(57, 24)
        lblCodigoContraseña.TabIndex = 760
        lblCodigoContraseña.Text = "Código:"
        lblCodigoContraseña.Visible = False
        '
        'LabelX137
        '
        LabelX137.AutoSize = True
        LabelX137.BackColor = System.Drawing.Color.Transparent
        LabelX137.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX137.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LabelX137.ForeColor = System.Drawing.Color.Black
        LabelX137.Location = New System.Drawing.Point(82, 96)
        LabelX137.Name = "LabelX137"
        LabelX137.Size = New System.Drawing.Size(54, 24)
        LabelX137.TabIndex = 759
        LabelX137.Text = "Correo:"
        '
        'txtCodigoRecuperacionPass
        '
        txtCodigoRecuperacionPass.AcceptsReturn = True
        txtCodigoRecuperacionPass.AcceptsTab = True
        txtCodigoRecuperacionPass.BackColor = System.Drawing.Color.White
        '
        '
        '
        txtCodigoRecuperacionPass.Border.Class = "TextBoxBorder"
        txtCodigoRecuperacionPass.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        txtCodigoRecuperacionPass.DisabledBackColor = System.Drawing.Color.White
        txtCodigoRecuperacionPass.ForeColor = System.Drawing.Color.Black
        txtCodigoRecuperacionPass.IsEnterInputKey = True
        txtCodigoRecuperacionPass.Location = New System.Drawing.Point(82, 225)
        txtCodigoRecuperacionPass.Name = "txtCodigoRecuperacionPass"
        txtCodigoRecuperacionPass.Size = New System.Drawing.Size(313, 22)
        txtCodigoRecuperacionPass.TabIndex = 758
        txtCodigoRecuperacionPass.Visible = False
        '
        'PageSliderContratoEmpresa
        '
        PageSliderContratoEmpresa.BackColor = System.Drawing.Color.White
        PageSliderContratoEmpresa.Controls.Add(Pn_Buscar)
        PageSliderContratoEmpresa.Controls.Add(ButtonX1)
        PageSliderContratoEmpresa.Controls.Add(contratoEmpresaBtnRegresar)
        PageSliderContratoEmpresa.Controls.Add(TableLayoutPanel1)
        PageSliderContratoEmpresa.ForeColor = System.Drawing.Color.Black
        PageSliderContratoEmpresa.Location = New System.Drawing.Point(-1439, 4)
        PageSliderContratoEmpresa.Name = "PageSliderContratoEmpresa"
        PageSliderContratoEmpresa.Size = New System.Drawing.Size(481, 547)
        PageSliderContratoEmpresa.TabIndex = 8457
        '
        'Pn_Buscar
        '
        Pn_Buscar.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer))
        Pn_Buscar.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Pn_Buscar.Controls.Add(txtBuscar)
        Pn_Buscar.ForeColor = System.Drawing.Color.Black
        Pn_Buscar.Location = New System.Drawing.Point(157, 161)
        Pn_Buscar.Name = "Pn_Buscar"
        Pn_Buscar.Size = New System.Drawing.Size(173, 35)
        Pn_Buscar.TabIndex = 9016
        Pn_Buscar.Visible = False
        '
        'txtBuscar
        '
        txtBuscar.BackColor = System.Drawing.Color.White
        txtBuscar.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        txtBuscar.ForeColor = System.Drawing.Color.Black
        txtBuscar.Location = New System.Drawing.Point(7, 4)
        txtBuscar.Name = "txtBuscar"
        txtBuscar.Size = New System.Drawing.Size(155, 22)
        txtBuscar.TabIndex = 0
        '
        'ButtonX1
        '
        ButtonX1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        ButtonX1.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        ButtonX1.Image = My.Resources.Resources.lazo
        ButtonX1.Location = New System.Drawing.Point(417, 217)
        ButtonX1.Name = "ButtonX1"
        ButtonX1.Size = New System.Drawing.Size(30, 24)
        ButtonX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        ButtonX1.TabIndex = 9015
        ButtonX1.Tooltip = "Refrescar Contratos"
        '
        'contratoEmpresaBtnRegresar
        '
        contratoEmpresaBtnRegresar.BackColor = System.Drawing.Color.Transparent
        contratoEmpresaBtnRegresar.ForeColor = System.Drawing.Color.Black
        contratoEmpresaBtnRegresar.Image = My.Resources.Resources.anteriorNegro
        contratoEmpresaBtnRegresar.Location = New System.Drawing.Point(13, 3)
        contratoEmpresaBtnRegresar.Name = "contratoEmpresaBtnRegresar"
        contratoEmpresaBtnRegresar.Size = New System.Drawing.Size(31, 27)
        contratoEmpresaBtnRegresar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        contratoEmpresaBtnRegresar.TabIndex = 9012
        contratoEmpresaBtnRegresar.TabStop = False
        '
        'TableLayoutPanel1
        '
        TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        TableLayoutPanel1.ColumnCount = 1
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        TableLayoutPanel1.Controls.Add(txtContratoEmpresaBuscar, 0, 7)
        TableLayoutPanel1.Controls.Add(contratoEmpresaLblNombreUsuario, 0, 1)
        TableLayoutPanel1.Controls.Add(contratoEmpresaLblCargoUsuario, 0, 2)
        TableLayoutPanel1.Controls.Add(contratoLblEmpresa, 0, 6)
        TableLayoutPanel1.Controls.Add(LabelX101, 0, 4)
        TableLayoutPanel1.Controls.Add(contratoEmpresaCmbNumeroContrato, 0, 5)
        TableLayoutPanel1.Controls.Add(contratoEmpresaBtnIngresar, 0, 9)
        TableLayoutPanel1.Controls.Add(contratoEmpresaCmbEmpresas, 0, 8)
        TableLayoutPanel1.ForeColor = System.Drawing.Color.Black
        TableLayoutPanel1.Location = New System.Drawing.Point(76, 0)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 10
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 62.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        TableLayoutPanel1.Size = New System.Drawing.Size(335, 528)
        TableLayoutPanel1.TabIndex = 9011
        '
        'txtContratoEmpresaBuscar
        '
        txtContratoEmpresaBuscar.BackColor = System.Drawing.Color.White
        '
        '
        '
        txtContratoEmpresaBuscar.Border.Class = "TextBoxBorder"
        txtContratoEmpresaBuscar.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        txtContratoEmpresaBuscar.ButtonCustom.Image = My.Resources.Resources.buscar
        txtContratoEmpresaBuscar.ButtonCustom.Shortcut = DevComponents.DotNetBar.eShortcut.F4
        txtContratoEmpresaBuscar.ButtonCustom.Visible = True
        txtContratoEmpresaBuscar.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        txtContratoEmpresaBuscar.DisabledBackColor = System.Drawing.Color.White
        txtContratoEmpresaBuscar.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        txtContratoEmpresaBuscar.ForeColor = System.Drawing.Color.Black
        txtContratoEmpresaBuscar.Location = New System.Drawing.Point(3, 273)
        txtContratoEmpresaBuscar.Name = "txtContratoEmpresaBuscar"
        txtContratoEmpresaBuscar.ReadOnly = True
        txtContratoEmpresaBuscar.Size = New System.Drawing.Size(327, 30)
        txtContratoEmpresaBuscar.TabIndex = 9013
        txtContratoEmpresaBuscar.WatermarkText = "Buscar Empresa"
        '
        'contratoEmpresaLblNombreUsuario
        '
        contratoEmpresaLblNombreUsuario.AutoSize = True
        contratoEmpresaLblNombreUsuario.BackColor = System.Drawing.Color.Transparent
        contratoEmpresaLblNombreUsuario.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        contratoEmpresaLblNombreUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        contratoEmpresaLblNombreUsuario.ForeColor = System.Drawing.Color.Black
        contratoEmpresaLblNombreUsuario.Location = New System.Drawing.Point(3, 68)
        contratoEmpresaLblNombreUsuario.Name = "contratoEmpresaLblNombreUsuario"
        contratoEmpresaLblNombreUsuario.Size = New System.Drawing.Size(68, 26)
        contratoEmpresaLblNombreUsuario.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        contratoEmpresaLblNombreUsuario.TabIndex = 9008
        contratoEmpresaLblNombreUsuario.Text = "Usuario"
        '
        'contratoEmpresaLblCargoUsuario
        '
        contratoEmpresaLblCargoUsuario.AutoSize = True
        contratoEmpresaLblCargoUsuario.BackColor = System.Drawing.Color.Transparent
        contratoEmpresaLblCargoUsuario.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        contratoEmpresaLblCargoUsuario.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        contratoEmpresaLblCargoUsuario.ForeColor = System.Drawing.Color.Black
        contratoEmpresaLblCargoUsuario.Location = New System.Drawing.Point(3, 98)
        contratoEmpresaLblCargoUsuario.Name = "contratoEmpresaLblCargoUsuario"
        contratoEmpresaLblCargoUsuario.Size = New System.Drawing.Size(15, 30)
        contratoEmpresaLblCargoUsuario.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        contratoEmpresaLblCargoUsuario.TabIndex = 9009
        contratoEmpresaLblCargoUsuario.Text = "..."
        '
        'contratoLblEmpresa
        '
        contratoLblEmpresa.AutoSize = True
        contratoLblEmpresa.BackColor = System.Drawing.Color.Transparent
        contratoLblEmpresa.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        contratoLblEmpresa.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        contratoLblEmpresa.ForeColor = System.Drawing.Color.Black
        contratoLblEmpresa.Location = New System.Drawing.Point(3, 248)
        contratoLblEmpresa.Name = "contratoLblEmpresa"
        contratoLblEmpresa.Size = New System.Drawing.Size(66, 24)
        contratoLblEmpresa.TabIndex = 9007
        contratoLblEmpresa.Text = "Empresa:"
        '
        'LabelX101
        '
        LabelX101.AutoSize = True
        LabelX101.BackColor = System.Drawing.Color.Transparent
        LabelX101.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX101.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LabelX101.ForeColor = System.Drawing.Color.Black
        LabelX101.Location = New System.Drawing.Point(3, 193)
        LabelX101.Name = "LabelX101"
        LabelX101.Size = New System.Drawing.Size(68, 24)
        LabelX101.TabIndex = 9007
        LabelX101.Text = "Contrato:"
        '
        'contratoEmpresaCmbNumeroContrato
        '
        contratoEmpresaCmbNumeroContrato.DisplayMember = "Text"
        contratoEmpresaCmbNumeroContrato.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        contratoEmpresaCmbNumeroContrato.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        contratoEmpresaCmbNumeroContrato.ForeColor = System.Drawing.Color.Black
        contratoEmpresaCmbNumeroContrato.FormattingEnabled = True
        contratoEmpresaCmbNumeroContrato.ItemHeight = 17
        contratoEmpresaCmbNumeroContrato.Location = New System.Drawing.Point(3, 218)
        contratoEmpresaCmbNumeroContrato.Name = "contratoEmpresaCmbNumeroContrato"
        contratoEmpresaCmbNumeroContrato.Size = New System.Drawing.Size(327, 23)
        contratoEmpresaCmbNumeroContrato.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        contratoEmpresaCmbNumeroContrato.TabIndex = 9010
        '
        'contratoEmpresaBtnIngresar
        '
        contratoEmpresaBtnIngresar.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        contratoEmpresaBtnIngresar.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        contratoEmpresaBtnIngresar.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        contratoEmpresaBtnIngresar.Location = New System.Drawing.Point(3, 367)
        contratoEmpresaBtnIngresar.Name = "contratoEmpresaBtnIngresar"
        contratoEmpresaBtnIngresar.Size = New System.Drawing.Size(145, 36)
        contratoEmpresaBtnIngresar.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        contratoEmpresaBtnIngresar.TabIndex = 9006
        contratoEmpresaBtnIngresar.Text = "Ingresar"
        '
        'contratoEmpresaCmbEmpresas
        '
        contratoEmpresaCmbEmpresas.DisplayMember = "Text"
        contratoEmpresaCmbEmpresas.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        contratoEmpresaCmbEmpresas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        contratoEmpresaCmbEmpresas.ForeColor = System.Drawing.Color.Black
        contratoEmpresaCmbEmpresas.FormattingEnabled = True
        contratoEmpresaCmbEmpresas.ItemHeight = 17
        contratoEmpresaCmbEmpresas.Location = New System.Drawing.Point(3, 305)
        contratoEmpresaCmbEmpresas.Name = "contratoEmpresaCmbEmpresas"
        contratoEmpresaCmbEmpresas.Size = New System.Drawing.Size(327, 23)
        contratoEmpresaCmbEmpresas.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        contratoEmpresaCmbEmpresas.TabIndex = 9014
        contratoEmpresaCmbEmpresas.Visible = False
        '
        'PageLogin
        '
        PageLogin.BackColor = System.Drawing.Color.White
        PageLogin.Controls.Add(lblRecuperarContraseña)
        PageLogin.Controls.Add(LabelX134)
        PageLogin.Controls.Add(LabelX1)
        PageLogin.Controls.Add(LoginCheckRecordar)
        PageLogin.Controls.Add(LoginTxtUser)
        PageLogin.Controls.Add(LoginBtnIngresar)
        PageLogin.Controls.Add(lblPass)
        PageLogin.Controls.Add(lblUser)
        PageLogin.Controls.Add(LoginTxtPassword)
        PageLogin.ForeColor = System.Drawing.Color.Black
        PageLogin.Location = New System.Drawing.Point(-958, 4)
        PageLogin.Name = "PageLogin"
        PageLogin.Size = New System.Drawing.Size(481, 547)
        PageLogin.TabIndex = 5
        '
        'lblRecuperarContraseña
        '
        lblRecuperarContraseña.AutoSize = True
        lblRecuperarContraseña.BackColor = System.Drawing.Color.Transparent
        lblRecuperarContraseña.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        lblRecuperarContraseña.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblRecuperarContraseña.ForeColor = System.Drawing.Color.Black
        lblRecuperarContraseña.Location = New System.Drawing.Point(334, 501)
        lblRecuperarContraseña.Name = "lblRecuperarContraseña"
        lblRecuperarContraseña.Size = New System.Drawing.Size(31, 20)
        lblRecuperarContraseña.TabIndex = 758
        lblRecuperarContraseña.Text = "Aqui"
        '
        'LabelX134
        '
        LabelX134.AutoSize = True
        LabelX134.BackColor = System.Drawing.Color.Transparent
        LabelX134.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX134.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        LabelX134.ForeColor = System.Drawing.Color.Black
        LabelX134.Location = New System.Drawing.Point(130, 501)
        LabelX134.Name = "LabelX134"
        LabelX134.Size = New System.Drawing.Size(201, 20)
        LabelX134.TabIndex = 757
        LabelX134.Text = "¿Olvidaste tu contraseña? Haz clic"
        '
        'LabelX1
        '
        LabelX1.AutoSize = True
        LabelX1.BackColor = System.Drawing.Color.Transparent
        LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX1.Font = New System.Drawing.Font("Segoe UI Black", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LabelX1.ForeColor = System.Drawing.Color.Black
        LabelX1.Location = New System.Drawing.Point(87, 69)
        LabelX1.Name = "LabelX1"
        LabelX1.Size = New System.Drawing.Size(244, 36)
        LabelX1.TabIndex = 756
        LabelX1.Text = "Ingresa a Peldarex ERP"
        '
        'LoginCheckRecordar
        '
        LoginCheckRecordar.BackColor = System.Drawing.Color.White
        LoginCheckRecordar.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LoginCheckRecordar.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        LoginCheckRecordar.ForeColor = System.Drawing.Color.Black
        LoginCheckRecordar.Location = New System.Drawing.Point(87, 277)
        LoginCheckRecordar.Name = "LoginCheckRecordar"
        LoginCheckRecordar.Size = New System.Drawing.Size(100, 23)
        LoginCheckRecordar.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        LoginCheckRecordar.TabIndex = 4
        LoginCheckRecordar.TabStop = False
        LoginCheckRecordar.Text = "Recordar"
        '
        'LoginTxtUser
        '
        LoginTxtUser.AcceptsReturn = True
        LoginTxtUser.AcceptsTab = True
        LoginTxtUser.BackColor = System.Drawing.Color.White
        '
        '
        '
        LoginTxtUser.Border.Class = "TextBoxBorder"
        LoginTxtUser.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LoginTxtUser.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        LoginTxtUser.DisabledBackColor = System.Drawing.Color.White
        LoginTxtUser.ForeColor = System.Drawing.Color.Black
        LoginTxtUser.IsEnterInputKey = True
        LoginTxtUser.Location = New System.Drawing.Point(87, 176)
        LoginTxtUser.Name = "LoginTxtUser"
        LoginTxtUser.Size = New System.Drawing.Size(313, 22)
        LoginTxtUser.TabIndex = 1
        '
        'LoginBtnIngresar
        '
        LoginBtnIngresar.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        LoginBtnIngresar.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        LoginBtnIngresar.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        LoginBtnIngresar.Location = New System.Drawing.Point(158, 322)
        LoginBtnIngresar.Name = "LoginBtnIngresar"
        LoginBtnIngresar.Size = New System.Drawing.Size(155, 35)
        LoginBtnIngresar.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        LoginBtnIngresar.TabIndex = 3
        LoginBtnIngresar.TabStop = False
        LoginBtnIngresar.Text = "Ingresar"
        '
        'lblPass
        '
        lblPass.AutoSize = True
        lblPass.BackColor = System.Drawing.Color.Transparent
        lblPass.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        lblPass.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        lblPass.ForeColor = System.Drawing.Color.Black
        lblPass.Location = New System.Drawing.Point(87, 219)
        lblPass.Name = "lblPass"
        lblPass.Size = New System.Drawing.Size(86, 24)
        lblPass.TabIndex = 716
        lblPass.Text = "Contraseña:"
        '
        'lblUser
        '
        lblUser.AutoSize = True
        lblUser.BackColor = System.Drawing.Color.Transparent
        lblUser.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        lblUser.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblUser.ForeColor = System.Drawing.Color.Black
        lblUser.Location = New System.Drawing.Point(87, 149)
        lblUser.Name = "lblUser"
        lblUser.Size = New System.Drawing.Size(60, 24)
        lblUser.TabIndex = 707
        lblUser.Text = "Usuario:"
        '
        'LoginTxtPassword
        '
        LoginTxtPassword.AcceptsReturn = True
        LoginTxtPassword.AcceptsTab = True
        LoginTxtPassword.BackColor = System.Drawing.Color.White
        '
        '
        '
        LoginTxtPassword.Border.Class = "TextBoxBorder"
        LoginTxtPassword.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LoginTxtPassword.DisabledBackColor = System.Drawing.Color.White
        LoginTxtPassword.ForeColor = System.Drawing.Color.Black
        LoginTxtPassword.IsEnterInputKey = True
        LoginTxtPassword.Location = New System.Drawing.Point(87, 249)
        LoginTxtPassword.Name = "LoginTxtPassword"
        LoginTxtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        LoginTxtPassword.Size = New System.Drawing.Size(313, 22)
        LoginTxtPassword.TabIndex = 2
        '
        'PageConexion
        '
        PageConexion.BackColor = System.Drawing.Color.White
        PageConexion.Controls.Add(ConexionbtnRegresar)
        PageConexion.Controls.Add(ConexionCmbRutConex)
        PageConexion.Controls.Add(LabelX97)
        PageConexion.Controls.Add(txtDvConexion)
        PageConexion.Controls.Add(LabelX96)
        PageConexion.Controls.Add(ConexionBtnGuardar)
        PageConexion.Controls.Add(ConexionBtnLimpiar)
        PageConexion.Controls.Add(ConexionBtnComprobarBD)
        PageConexion.Controls.Add(LabelX6)
        PageConexion.Controls.Add(LabelX5)
        PageConexion.Controls.Add(ConexionBtnConectarConfig)
        PageConexion.Controls.Add(LabelX8)
        PageConexion.Controls.Add(ConexionTxtPass)
        PageConexion.Controls.Add(ConexionCheckBoxSQL)
        PageConexion.Controls.Add(ConexionTxtUsuario)
        PageConexion.Controls.Add(LabelX3)
        PageConexion.Controls.Add(ConexionCmbServidores)
        PageConexion.ForeColor = System.Drawing.Color.Black
        PageConexion.Location = New System.Drawing.Point(-477, 4)
        PageConexion.Name = "PageConexion"
        PageConexion.Size = New System.Drawing.Size(481, 547)
        PageConexion.TabIndex = 4
        '
        'ConexionbtnRegresar
        '
        ConexionbtnRegresar.BackColor = System.Drawing.Color.Transparent
        ConexionbtnRegresar.ForeColor = System.Drawing.Color.Black
        ConexionbtnRegresar.Image = My.Resources.Resources.anteriorNegro
        ConexionbtnRegresar.Location = New System.Drawing.Point(22, 12)
        ConexionbtnRegresar.Name = "ConexionbtnRegresar"
        ConexionbtnRegresar.Size = New System.Drawing.Size(31, 27)
        ConexionbtnRegresar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        ConexionbtnRegresar.TabIndex = 15066
        ConexionbtnRegresar.TabStop = False
        '
        'ConexionCmbRutConex
        '
        ConexionCmbRutConex.BackColor = System.Drawing.Color.White
        ConexionCmbRutConex.ForeColor = System.Drawing.Color.Black
        ConexionCmbRutConex.FormattingEnabled = True
        ConexionCmbRutConex.Location = New System.Drawing.Point(22, 96)
        ConexionCmbRutConex.Name = "ConexionCmbRutConex"
        ConexionCmbRutConex.Size = New System.Drawing.Size(93, 21)
        ConexionCmbRutConex.TabIndex = 47
        '
        'LabelX97
        '
        LabelX97.AutoSize = True
        LabelX97.BackColor = System.Drawing.Color.Transparent
        LabelX97.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX97.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        LabelX97.ForeColor = System.Drawing.Color.Black
        LabelX97.Location = New System.Drawing.Point(22, 61)
        LabelX97.Name = "LabelX97"
        LabelX97.Size = New System.Drawing.Size(30, 24)
        LabelX97.TabIndex = 153
        LabelX97.Text = "Rut:"
        '
        'txtDvConexion
        '
        txtDvConexion.BackColor = System.Drawing.Color.White
        '
        '
        '
        txtDvConexion.Border.Class = "TextBoxBorder"
        txtDvConexion.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        txtDvConexion.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        txtDvConexion.DisabledBackColor = System.Drawing.Color.White
        txtDvConexion.Enabled = False
        txtDvConexion.ForeColor = System.Drawing.Color.Black
        txtDvConexion.Location = New System.Drawing.Point(136, 96)
        txtDvConexion.Name = "txtDvConexion"
        txtDvConexion.ReadOnly = True
        txtDvConexion.Size = New System.Drawing.Size(20, 22)
        txtDvConexion.TabIndex = 5367
        txtDvConexion.TabStop = False
        '
        'LabelX96
        '
        LabelX96.AutoSize = True
        LabelX96.BackColor = System.Drawing.Color.Transparent
        LabelX96.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX96.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LabelX96.ForeColor = System.Drawing.Color.Black
        LabelX96.Location = New System.Drawing.Point(121, 96)
        LabelX96.Name = "LabelX96"
        LabelX96.Size = New System.Drawing.Size(9, 24)
        LabelX96.TabIndex = 15065
        LabelX96.Text = "-"
        '
        'ConexionBtnGuardar
        '
        ConexionBtnGuardar.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        ConexionBtnGuardar.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        ConexionBtnGuardar.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        ConexionBtnGuardar.Location = New System.Drawing.Point(15, 295)
        ConexionBtnGuardar.Name = "ConexionBtnGuardar"
        ConexionBtnGuardar.Size = New System.Drawing.Size(100, 36)
        ConexionBtnGuardar.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        ConexionBtnGuardar.TabIndex = 51
        ConexionBtnGuardar.Text = "Guardar"
        '
        'ConexionBtnLimpiar
        '
        ConexionBtnLimpiar.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        ConexionBtnLimpiar.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        ConexionBtnLimpiar.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        ConexionBtnLimpiar.Location = New System.Drawing.Point(129, 295)
        ConexionBtnLimpiar.Name = "ConexionBtnLimpiar"
        ConexionBtnLimpiar.Size = New System.Drawing.Size(100, 36)
        ConexionBtnLimpiar.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        ConexionBtnLimpiar.TabIndex = 51
        ConexionBtnLimpiar.Text = "Olvidar"
        '
        'ConexionBtnComprobarBD
        '
        ConexionBtnComprobarBD.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        ConexionBtnComprobarBD.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        ConexionBtnComprobarBD.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        ConexionBtnComprobarBD.Location = New System.Drawing.Point(246, 295)
        ConexionBtnComprobarBD.Name = "ConexionBtnComprobarBD"
        ConexionBtnComprobarBD.Size = New System.Drawing.Size(100, 36)
        ConexionBtnComprobarBD.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        ConexionBtnComprobarBD.TabIndex = 51
        ConexionBtnComprobarBD.Text = "Comprobar"
        '
        'LabelX6
        '
        LabelX6.AutoSize = True
        LabelX6.BackColor = System.Drawing.Color.Transparent
        LabelX6.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX6.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        LabelX6.ForeColor = System.Drawing.Color.Black
        LabelX6.Location = New System.Drawing.Point(22, 215)
        LabelX6.Name = "LabelX6"
        LabelX6.Size = New System.Drawing.Size(60, 24)
        LabelX6.TabIndex = 606
        LabelX6.Text = "Usuario:"
        '
        'LabelX5
        '
        LabelX5.AutoSize = True
        LabelX5.BackColor = System.Drawing.Color.Transparent
        LabelX5.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX5.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        LabelX5.ForeColor = System.Drawing.Color.Black
        LabelX5.Location = New System.Drawing.Point(245, 215)
        LabelX5.Name = "LabelX5"
        LabelX5.Size = New System.Drawing.Size(86, 24)
        LabelX5.TabIndex = 596
        LabelX5.Text = "Contraseña:"
        '
        'ConexionBtnConectarConfig
        '
        ConexionBtnConectarConfig.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        ConexionBtnConectarConfig.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        ConexionBtnConectarConfig.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        ConexionBtnConectarConfig.Location = New System.Drawing.Point(364, 295)
        ConexionBtnConectarConfig.Name = "ConexionBtnConectarConfig"
        ConexionBtnConectarConfig.Size = New System.Drawing.Size(100, 36)
        ConexionBtnConectarConfig.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        ConexionBtnConectarConfig.TabIndex = 52
        ConexionBtnConectarConfig.Text = "Conectar"
        '
        'LabelX8
        '
        LabelX8.AutoSize = True
        LabelX8.BackColor = System.Drawing.Color.Transparent
        LabelX8.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX8.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        LabelX8.ForeColor = System.Drawing.Color.Black
        LabelX8.Location = New System.Drawing.Point(25, 136)
        LabelX8.Name = "LabelX8"
        LabelX8.Size = New System.Drawing.Size(64, 24)
        LabelX8.TabIndex = 555
        LabelX8.Text = "Servidor:"
        '
        'ConexionTxtPass
        '
        ConexionTxtPass.BackColor = System.Drawing.Color.White
        '
        '
        '
        ConexionTxtPass.Border.Class = "TextBoxBorder"
        ConexionTxtPass.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        ConexionTxtPass.DisabledBackColor = System.Drawing.Color.White
        ConexionTxtPass.ForeColor = System.Drawing.Color.Black
        ConexionTxtPass.Location = New System.Drawing.Point(245, 245)
        ConexionTxtPass.Name = "ConexionTxtPass"
        ConexionTxtPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        ConexionTxtPass.Size = New System.Drawing.Size(220, 22)
        ConexionTxtPass.TabIndex = 50
        ConexionTxtPass.WatermarkText = "Contraseña"
        '
        'ConexionCheckBoxSQL
        '
        ConexionCheckBoxSQL.AutoSize = True
        ConexionCheckBoxSQL.BackColor = System.Drawing.Color.Transparent
        ConexionCheckBoxSQL.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        ConexionCheckBoxSQL.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
        ConexionCheckBoxSQL.Checked = True
        ConexionCheckBoxSQL.CheckState = System.Windows.Forms.CheckState.Checked
        ConexionCheckBoxSQL.CheckValue = "Y"
        ConexionCheckBoxSQL.ForeColor = System.Drawing.Color.Black
        ConexionCheckBoxSQL.Location = New System.Drawing.Point(414, 170)
        ConexionCheckBoxSQL.Name = "ConexionCheckBoxSQL"
        ConexionCheckBoxSQL.Size = New System.Drawing.Size(42, 17)
        ConexionCheckBoxSQL.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        ConexionCheckBoxSQL.TabIndex = 8888
        ConexionCheckBoxSQL.TabStop = False
        ConexionCheckBoxSQL.Text = "SQL"
        ConexionCheckBoxSQL.Visible = False
        '
        'ConexionTxtUsuario
        '
        ConexionTxtUsuario.BackColor = System.Drawing.Color.White
        '
        '
        '
        ConexionTxtUsuario.Border.Class = "TextBoxBorder"
        ConexionTxtUsuario.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        ConexionTxtUsuario.DisabledBackColor = System.Drawing.Color.White
        ConexionTxtUsuario.ForeColor = System.Drawing.Color.Black
        ConexionTxtUsuario.Location = New System.Drawing.Point(22, 245)
        ConexionTxtUsuario.Name = "ConexionTxtUsuario"
        ConexionTxtUsuario.Size = New System.Drawing.Size(198, 22)
        ConexionTxtUsuario.TabIndex = 49
        ConexionTxtUsuario.Text = "Usuario"
        ConexionTxtUsuario.WatermarkText = "Usuario"
        '
        'LabelX3
        '
        LabelX3.AutoSize = True
        LabelX3.BackColor = System.Drawing.Color.Transparent
        LabelX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX3.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LabelX3.ForeColor = System.Drawing.Color.Black
        LabelX3.Location = New System.Drawing.Point(147, 10)
        LabelX3.Name = "LabelX3"
        LabelX3.Size = New System.Drawing.Size(197, 30)
        LabelX3.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        LabelX3.TabIndex = 7777
        LabelX3.Text = "Conectar a Peldarex ERP"
        '
        'ConexionCmbServidores
        '
        ConexionCmbServidores.BackColor = System.Drawing.Color.White
        ConexionCmbServidores.ForeColor = System.Drawing.Color.Black
        ConexionCmbServidores.FormattingEnabled = True
        ConexionCmbServidores.Location = New System.Drawing.Point(22, 168)
        ConexionCmbServidores.Name = "ConexionCmbServidores"
        ConexionCmbServidores.Size = New System.Drawing.Size(366, 21)
        ConexionCmbServidores.TabIndex = 48
        '
        'PageModulos
        '
        PageModulos.BackColor = System.Drawing.Color.White
        PageModulos.Controls.Add(LabelX7)
        PageModulos.Controls.Add(btnAyuda)
        PageModulos.Controls.Add(btnAprobaciones)
        PageModulos.Controls.Add(btnServicios)
        PageModulos.Controls.Add(MetroTilePanel1)
        PageModulos.Controls.Add(imageAvatarUsuario)
        PageModulos.Controls.Add(lblEmpresa)
        PageModulos.Controls.Add(lblRutEmpresa)
        PageModulos.Controls.Add(btnCerrarSesion)
        PageModulos.Controls.Add(btnCambiarEmpresa)
        PageModulos.Controls.Add(lblCargoUsuario2)
        PageModulos.Controls.Add(lblNombreUsuario2)
        PageModulos.Controls.Add(ReflectionLabel1)
        PageModulos.Controls.Add(btnInventario)
        PageModulos.Controls.Add(btnVentas)
        PageModulos.Controls.Add(btnProduccion)
        PageModulos.Controls.Add(btnRemuneraciones)
        PageModulos.Controls.Add(btnFinanzas)
        PageModulos.Controls.Add(btnContabilidad)
        PageModulos.ForeColor = System.Drawing.Color.Black
        PageModulos.Location = New System.Drawing.Point(4, 4)
        PageModulos.Name = "PageModulos"
        PageModulos.Size = New System.Drawing.Size(481, 547)
        PageModulos.TabIndex = 8456
        '
        'LabelX7
        '
        LabelX7.AutoSize = True
        LabelX7.BackColor = System.Drawing.Color.Transparent
        LabelX7.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LabelX7.ForeColor = System.Drawing.Color.Black
        LabelX7.Location = New System.Drawing.Point(23, 16)
        LabelX7.Name = "LabelX7"
        LabelX7.Size = New System.Drawing.Size(74, 21)
        LabelX7.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        LabelX7.TabIndex = 9568
        LabelX7.Text = "Empresa:"
        '
        'btnAyuda
        '
        btnAyuda.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        btnAyuda.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        btnAyuda.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        btnAyuda.Image = My.Resources.Resources.auriculares_con_microfono
        btnAyuda.ImageTextSpacing = 10
    End Sub

End Class
End Namespace
