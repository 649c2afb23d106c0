Namespace Peldarex
Partial Class FrmMenuPrincipal
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        'LabelX21
        LabelX21.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX21.Font = New Font("Segoe UI", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        LabelX21.ForeColor = Color.Black
        LabelX21.Location = New Point(232, 196)
        LabelX21.Name = "LabelX21"
        LabelX21.Size = New Size(56, 24)
        LabelX21.TabIndex = 6223
        LabelX21.Text = "Ciudad:"
        'txtDireccionEmpresaConfi
        txtDireccionEmpresaConfi.BackColor = Color.White
        Me.txtDireccionEmpresaConfi.Border.Class = "TextBoxBorder"
        Me.txtDireccionEmpresaConfi.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        txtDireccionEmpresaConfi.CharacterCasing = CharacterCasing.Upper
        txtDireccionEmpresaConfi.DisabledBackColor = Color.White
        txtDireccionEmpresaConfi.ForeColor = Color.Black
        txtDireccionEmpresaConfi.Location = New Point(11, 222)
        txtDireccionEmpresaConfi.Name = "txtDireccionEmpresaConfi"
        txtDireccionEmpresaConfi.Size = New Size(213, 22)
        txtDireccionEmpresaConfi.TabIndex = 5
        'LabelX22
        LabelX22.AutoSize = True
        LabelX22.BackColor = Color.Transparent
        LabelX22.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX22.Font = New Font("Segoe UI", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        LabelX22.ForeColor = Color.Black
        LabelX22.Location = New Point(11, 196)
        LabelX22.Name = "LabelX22"
        LabelX22.Size = New Size(72, 24)
        LabelX22.TabIndex = 6776
        LabelX22.Text = "Dirección:"
        'txtRazonSocialEmpresaConfi
        txtRazonSocialEmpresaConfi.BackColor = Color.White
        Me.txtRazonSocialEmpresaConfi.Border.Class = "TextBoxBorder"
        Me.txtRazonSocialEmpresaConfi.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        txtRazonSocialEmpresaConfi.CharacterCasing = CharacterCasing.Upper
        txtRazonSocialEmpresaConfi.DisabledBackColor = Color.White
        txtRazonSocialEmpresaConfi.ForeColor = Color.Black
        txtRazonSocialEmpresaConfi.Location = New Point(11, 109)
        txtRazonSocialEmpresaConfi.Name = "txtRazonSocialEmpresaConfi"
        txtRazonSocialEmpresaConfi.Size = New Size(437, 22)
        txtRazonSocialEmpresaConfi.TabIndex = 3
        'LabelX24
        LabelX24.AutoSize = True
        LabelX24.BackColor = Color.Transparent
        LabelX24.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX24.Font = New Font("Segoe UI", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        LabelX24.ForeColor = Color.Black
        LabelX24.Location = New Point(11, 82)
        LabelX24.Name = "LabelX24"
        LabelX24.Size = New Size(95, 24)
        LabelX24.TabIndex = 4345
        LabelX24.Text = "Razón Social:"
        'chkNuevaEmpresa
        chkNuevaEmpresa.BackColor = Color.White
        chkNuevaEmpresa.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        chkNuevaEmpresa.Enabled = False
        chkNuevaEmpresa.Font = New Font("Segoe UI", 10.0!)
        chkNuevaEmpresa.ForeColor = Color.Black
        chkNuevaEmpresa.Location = New Point(351, 8)
        chkNuevaEmpresa.Name = "chkNuevaEmpresa"
        chkNuevaEmpresa.Size = New Size(67, 23)
        chkNuevaEmpresa.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        chkNuevaEmpresa.TabIndex = 113
        chkNuevaEmpresa.TabStop = False
        chkNuevaEmpresa.Text = "Nuevo"
        'btnLimpiarEmpresa
        btnLimpiarEmpresa.AccessibleRole = AccessibleRole.PushButton
        btnLimpiarEmpresa.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        btnLimpiarEmpresa.Image = My.Resources.Resources.limpiar_16x16
        btnLimpiarEmpresa.Location = New Point(424, 8)
        btnLimpiarEmpresa.Name = "btnLimpiarEmpresa"
        btnLimpiarEmpresa.Size = New Size(24, 21)
        btnLimpiarEmpresa.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        btnLimpiarEmpresa.TabIndex = 112
        btnLimpiarEmpresa.TabStop = False
        btnLimpiarEmpresa.Tooltip = "Limpiar"
        'bntSiguienteEmpresaConfi
        bntSiguienteEmpresaConfi.AccessibleRole = AccessibleRole.PushButton
        bntSiguienteEmpresaConfi.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        bntSiguienteEmpresaConfi.Font = New Font("Segoe UI", 12.0!)
        bntSiguienteEmpresaConfi.Location = New Point(293, 408)
        bntSiguienteEmpresaConfi.Name = "bntSiguienteEmpresaConfi"
        bntSiguienteEmpresaConfi.Size = New Size(155, 35)
        bntSiguienteEmpresaConfi.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        bntSiguienteEmpresaConfi.TabIndex = 12
        bntSiguienteEmpresaConfi.Text = "Siguiente"
        'ButtonX4
        ButtonX4.AccessibleRole = AccessibleRole.PushButton
        ButtonX4.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        ButtonX4.Font = New Font("Segoe UI", 12.0!)
        ButtonX4.Location = New Point(11, 408)
        ButtonX4.Name = "ButtonX4"
        ButtonX4.Size = New Size(155, 35)
        ButtonX4.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        ButtonX4.TabIndex = 11
        ButtonX4.Text = "Guardar"
        ButtonX4.Visible = False
        'PagesEmpresa2
        PagesEmpresa2.BackColor = Color.White
        PagesEmpresa2.Controls.Add(LabelX103)
        PagesEmpresa2.Controls.Add(txtIDContratoEmpresaConfi)
        PagesEmpresa2.Controls.Add(LabelX102)
        PagesEmpresa2.Controls.Add(txtIDEmpresaConfi)
        PagesEmpresa2.Controls.Add(txtNumLegalEmpresaConfi)
        PagesEmpresa2.Controls.Add(LabelX100)
        PagesEmpresa2.Controls.Add(txtTelefonoEmpresaConfi)
        PagesEmpresa2.Controls.Add(LabelX23)
        PagesEmpresa2.Controls.Add(txtRutRepLegalEmpresaConfi)
        PagesEmpresa2.Controls.Add(txtDvRepLegalEmpresaConfi)
        PagesEmpresa2.Controls.Add(LabelX54)
        PagesEmpresa2.Controls.Add(LabelX55)
        PagesEmpresa2.Controls.Add(txtRepLegalEmpresaConfi)
        PagesEmpresa2.Controls.Add(LabelX53)
        PagesEmpresa2.Controls.Add(LabelX52)
        PagesEmpresa2.Controls.Add(txtCodActEcoEmpresaConfi)
        PagesEmpresa2.Controls.Add(LabelX51)
        PagesEmpresa2.Controls.Add(txtCodigoPostalEmpresaConfi)
        PagesEmpresa2.Controls.Add(ButtonX5)
        PagesEmpresa2.Controls.Add(bntVolverEmpresaConfi)
        PagesEmpresa2.Controls.Add(bntGuardarEmpresaConfi)
        PagesEmpresa2.ForeColor = Color.Black
        PagesEmpresa2.Location = New Point(463, 4)
        PagesEmpresa2.Name = "PagesEmpresa2"
        PagesEmpresa2.Size = New Size(459, 447)
        PagesEmpresa2.TabIndex = 4
        'LabelX103
        LabelX103.AutoSize = True
        LabelX103.BackColor = Color.Transparent
        LabelX103.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX103.Font = New Font("Segoe UI", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        LabelX103.ForeColor = Color.Black
        LabelX103.Location = New Point(232, 245)
        LabelX103.Name = "LabelX103"
        LabelX103.Size = New Size(85, 24)
        LabelX103.TabIndex = 151
        LabelX103.Text = "ID Contrato"
        LabelX103.Visible = False
        'txtIDContratoEmpresaConfi
        txtIDContratoEmpresaConfi.BackColor = Color.White
        Me.txtIDContratoEmpresaConfi.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.txtIDContratoEmpresaConfi.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtIDContratoEmpresaConfi.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        txtIDContratoEmpresaConfi.Enabled = False
        txtIDContratoEmpresaConfi.ForeColor = Color.Black
        txtIDContratoEmpresaConfi.Location = New Point(232, 272)
        txtIDContratoEmpresaConfi.Name = "txtIDContratoEmpresaConfi"
        txtIDContratoEmpresaConfi.Size = New Size(203, 22)
        txtIDContratoEmpresaConfi.TabIndex = 150
        txtIDContratoEmpresaConfi.Visible = False
        'LabelX102
        LabelX102.AutoSize = True
        LabelX102.BackColor = Color.Transparent
        LabelX102.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX102.Font = New Font("Segoe UI", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        LabelX102.ForeColor = Color.Black
        LabelX102.Location = New Point(16, 245)
        LabelX102.Name = "LabelX102"
        LabelX102.Size = New Size(83, 24)
        LabelX102.TabIndex = 149
        LabelX102.Text = "ID empresa"
        LabelX102.Visible = False
        'txtIDEmpresaConfi
        txtIDEmpresaConfi.BackColor = Color.White
        Me.txtIDEmpresaConfi.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.txtIDEmpresaConfi.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtIDEmpresaConfi.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        txtIDEmpresaConfi.Enabled = False
        txtIDEmpresaConfi.ForeColor = Color.Black
        txtIDEmpresaConfi.Location = New Point(16, 272)
        txtIDEmpresaConfi.Name = "txtIDEmpresaConfi"
        txtIDEmpresaConfi.Size = New Size(199, 22)
        txtIDEmpresaConfi.TabIndex = 148
        txtIDEmpresaConfi.Visible = False
        'txtNumLegalEmpresaConfi
        txtNumLegalEmpresaConfi.BackColor = Color.White
        Me.txtNumLegalEmpresaConfi.Border.Class = "TextBoxBorder"
        Me.txtNumLegalEmpresaConfi.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        txtNumLegalEmpresaConfi.CharacterCasing = CharacterCasing.Upper
        txtNumLegalEmpresaConfi.DisabledBackColor = Color.White
        txtNumLegalEmpresaConfi.Enabled = False
        txtNumLegalEmpresaConfi.ForeColor = Color.Black
        txtNumLegalEmpresaConfi.Location = New Point(234, 105)
        txtNumLegalEmpresaConfi.Name = "txtNumLegalEmpresaConfi"
        txtNumLegalEmpresaConfi.Size = New Size(204, 22)
        txtNumLegalEmpresaConfi.TabIndex = 47
        txtNumLegalEmpresaConfi.TabStop = False
        txtNumLegalEmpresaConfi.TextAlign = HorizontalAlignment.Right
        'LabelX100
        LabelX100.AutoSize = True
        LabelX100.BackColor = Color.Transparent
        LabelX100.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX100.Font = New Font("Segoe UI", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        LabelX100.ForeColor = Color.Black
        LabelX100.Location = New Point(234, 79)
        LabelX100.Name = "LabelX100"
        LabelX100.Size = New Size(106, 24)
        LabelX100.TabIndex = 147
        LabelX100.Text = "Numero Legal:"
        'txtTelefonoEmpresaConfi
        txtTelefonoEmpresaConfi.BackColor = Color.White
        Me.txtTelefonoEmpresaConfi.Border.Class = "TextBoxBorder"
        Me.txtTelefonoEmpresaConfi.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        txtTelefonoEmpresaConfi.DisabledBackColor = Color.White
        txtTelefonoEmpresaConfi.ForeColor = Color.Black
        txtTelefonoEmpresaConfi.Location = New Point(13, 50)
        txtTelefonoEmpresaConfi.Name = "txtTelefonoEmpresaConfi"
        txtTelefonoEmpresaConfi.Size = New Size(204, 22)
        txtTelefonoEmpresaConfi.TabIndex = 1
        txtTelefonoEmpresaConfi.TextAlign = HorizontalAlignment.Right
        'LabelX23
        LabelX23.AutoSize = True
        LabelX23.BackColor = Color.Transparent
        LabelX23.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX23.Font = New Font("Segoe UI", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        LabelX23.ForeColor = Color.Black
        LabelX23.Location = New Point(13, 23)
        LabelX23.Name = "LabelX23"
        LabelX23.Size = New Size(68, 24)
        LabelX23.TabIndex = 145
        LabelX23.Text = "Telefono:"
        'txtRutRepLegalEmpresaConfi
        txtRutRepLegalEmpresaConfi.BackColor = Color.White
        Me.txtRutRepLegalEmpresaConfi.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.txtRutRepLegalEmpresaConfi.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtRutRepLegalEmpresaConfi.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        txtRutRepLegalEmpresaConfi.ForeColor = Color.Black
        txtRutRepLegalEmpresaConfi.Location = New Point(15, 209)
        txtRutRepLegalEmpresaConfi.Name = "txtRutRepLegalEmpresaConfi"
        txtRutRepLegalEmpresaConfi.Size = New Size(162, 22)
        txtRutRepLegalEmpresaConfi.TabIndex = 6
        'txtDvRepLegalEmpresaConfi
        txtDvRepLegalEmpresaConfi.BackColor = Color.White
        Me.txtDvRepLegalEmpresaConfi.Border.Class = "TextBoxBorder"
        Me.txtDvRepLegalEmpresaConfi.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        txtDvRepLegalEmpresaConfi.CharacterCasing = CharacterCasing.Upper
        txtDvRepLegalEmpresaConfi.DisabledBackColor = Color.White
        txtDvRepLegalEmpresaConfi.ForeColor = Color.Black
        txtDvRepLegalEmpresaConfi.Location = New Point(200, 209)
        txtDvRepLegalEmpresaConfi.Name = "txtDvRepLegalEmpresaConfi"
        txtDvRepLegalEmpresaConfi.ReadOnly = True
        txtDvRepLegalEmpresaConfi.Size = New Size(20, 22)
        txtDvRepLegalEmpresaConfi.TabIndex = 140
        'LabelX54
        LabelX54.AutoSize = True
        LabelX54.BackColor = Color.Transparent
        LabelX54.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX54.Font = New Font("Segoe UI", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        LabelX54.ForeColor = Color.Black
        LabelX54.Location = New Point(185, 209)
        LabelX54.Name = "LabelX54"
        LabelX54.Size = New Size(9, 24)
        LabelX54.TabIndex = 139
        LabelX54.Text = "-"
        'LabelX55
        LabelX55.AutoSize = True
        LabelX55.BackColor = Color.Transparent
        LabelX55.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX55.Font = New Font("Segoe UI", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        LabelX55.ForeColor = Color.Black
        LabelX55.Location = New Point(16, 182)
        LabelX55.Name = "LabelX55"
        LabelX55.Size = New Size(107, 24)
        LabelX55.TabIndex = 138
        LabelX55.Text = "Rut Rep. Legal:"
        'txtRepLegalEmpresaConfi
        txtRepLegalEmpresaConfi.BackColor = Color.White
        Me.txtRepLegalEmpresaConfi.Border.Class = "TextBoxBorder"
        Me.txtRepLegalEmpresaConfi.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        txtRepLegalEmpresaConfi.CharacterCasing = CharacterCasing.Upper
        txtRepLegalEmpresaConfi.DisabledBackColor = Color.White
        txtRepLegalEmpresaConfi.ForeColor = Color.Black
        txtRepLegalEmpresaConfi.Location = New Point(13, 156)
        txtRepLegalEmpresaConfi.Name = "txtRepLegalEmpresaConfi"
        txtRepLegalEmpresaConfi.Size = New Size(424, 22)
        txtRepLegalEmpresaConfi.TabIndex = 5
        'LabelX53
        LabelX53.AutoSize = True
        LabelX53.BackColor = Color.Transparent
        LabelX53.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX53.Font = New Font("Segoe UI", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        LabelX53.ForeColor = Color.Black
        LabelX53.Location = New Point(13, 129)
        LabelX53.Name = "LabelX53"
        LabelX53.Size = New Size(150, 24)
        LabelX53.TabIndex = 136
        LabelX53.Text = "Representante Legal:"
        'LabelX52
        LabelX52.AutoSize = True
        LabelX52.BackColor = Color.Transparent
        LabelX52.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX52.Font = New Font("Segoe UI", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        LabelX52.ForeColor = Color.Black
        LabelX52.Location = New Point(234, 25)
        LabelX52.Name = "LabelX52"
        LabelX52.Size = New Size(150, 24)
        LabelX52.TabIndex = 135
        LabelX52.Text = "Cod. Act. Económica:"
        'txtCodActEcoEmpresaConfi
        txtCodActEcoEmpresaConfi.BackColor = Color.White
        Me.txtCodActEcoEmpresaConfi.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.txtCodActEcoEmpresaConfi.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtCodActEcoEmpresaConfi.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        txtCodActEcoEmpresaConfi.ForeColor = Color.Black
        txtCodActEcoEmpresaConfi.Location = New Point(234, 51)
        txtCodActEcoEmpresaConfi.Name = "txtCodActEcoEmpresaConfi"
        txtCodActEcoEmpresaConfi.Size = New Size(204, 22)
        txtCodActEcoEmpresaConfi.TabIndex = 2
        'LabelX51
        LabelX51.AutoSize = True
        LabelX51.BackColor = Color.Transparent
        LabelX51.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX51.Font = New Font("Segoe UI", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        LabelX51.ForeColor = Color.Black
        LabelX51.Location = New Point(13, 79)
        LabelX51.Name = "LabelX51"
        LabelX51.Size = New Size(104, 24)
        LabelX51.TabIndex = 133
        LabelX51.Text = "Codigo Postal:"
        'txtCodigoPostalEmpresaConfi
        txtCodigoPostalEmpresaConfi.BackColor = Color.White
        Me.txtCodigoPostalEmpresaConfi.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.txtCodigoPostalEmpresaConfi.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtCodigoPostalEmpresaConfi.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        txtCodigoPostalEmpresaConfi.ForeColor = Color.Black
        txtCodigoPostalEmpresaConfi.Location = New Point(13, 105)
        txtCodigoPostalEmpresaConfi.Name = "txtCodigoPostalEmpresaConfi"
        txtCodigoPostalEmpresaConfi.Size = New Size(204, 22)
        txtCodigoPostalEmpresaConfi.TabIndex = 3
        'ButtonX5
        ButtonX5.AccessibleRole = AccessibleRole.PushButton
        ButtonX5.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        ButtonX5.Image = My.Resources.Resources.limpiar_16x16
        ButtonX5.Location = New Point(421, 13)
        ButtonX5.Name = "ButtonX5"
        ButtonX5.Size = New Size(24, 21)
        ButtonX5.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        ButtonX5.TabIndex = 113
        ButtonX5.Tooltip = "Agregar Contacto"
        ButtonX5.Visible = False
        'bntVolverEmpresaConfi
        bntVolverEmpresaConfi.AccessibleRole = AccessibleRole.PushButton
        bntVolverEmpresaConfi.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        bntVolverEmpresaConfi.Font = New Font("Segoe UI", 12.0!)
        bntVolverEmpresaConfi.Location = New Point(15, 404)
        bntVolverEmpresaConfi.Name = "bntVolverEmpresaConfi"
        bntVolverEmpresaConfi.Size = New Size(155, 35)
        bntVolverEmpresaConfi.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        bntVolverEmpresaConfi.TabIndex = 111
        bntVolverEmpresaConfi.Text = "Volver"
        'bntGuardarEmpresaConfi
        bntGuardarEmpresaConfi.AccessibleRole = AccessibleRole.PushButton
        bntGuardarEmpresaConfi.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        bntGuardarEmpresaConfi.Font = New Font("Segoe UI", 12.0!)
        bntGuardarEmpresaConfi.Location = New Point(290, 404)
        bntGuardarEmpresaConfi.Name = "bntGuardarEmpresaConfi"
        bntGuardarEmpresaConfi.Size = New Size(155, 35)
        bntGuardarEmpresaConfi.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        bntGuardarEmpresaConfi.TabIndex = 109
        bntGuardarEmpresaConfi.Text = "Guardar"
        'PageSliderPage3
        PageSliderPage3.BackColor = Color.White
        PageSliderPage3.Controls.Add(ButtonX9)
        PageSliderPage3.Controls.Add(LabelX26)
        PageSliderPage3.Controls.Add(LabelX27)
        PageSliderPage3.Controls.Add(ComboBoxEx1)
        PageSliderPage3.Controls.Add(ComboBoxEx2)
        PageSliderPage3.Controls.Add(ComboBoxEx3)
        PageSliderPage3.Controls.Add(ComboBoxEx4)
        PageSliderPage3.Controls.Add(ComboBoxEx5)
        PageSliderPage3.Controls.Add(ComboBoxEx6)
        PageSliderPage3.Controls.Add(LabelX28)
        PageSliderPage3.Controls.Add(CheckBoxX3)
        PageSliderPage3.Controls.Add(ButtonX10)
        PageSliderPage3.Controls.Add(ButtonX11)
        PageSliderPage3.Controls.Add(LabelX29)
        PageSliderPage3.Controls.Add(LabelX30)
        PageSliderPage3.Controls.Add(LabelX31)
        PageSliderPage3.Controls.Add(LabelX33)
        PageSliderPage3.Controls.Add(LabelX34)
        PageSliderPage3.Controls.Add(LabelX35)
        PageSliderPage3.Controls.Add(LabelX36)
        PageSliderPage3.Controls.Add(LabelX37)
        PageSliderPage3.Controls.Add(LabelX38)
        PageSliderPage3.Controls.Add(LabelX39)
        PageSliderPage3.ForeColor = Color.Black
        PageSliderPage3.Location = New Point(922, 4)
        PageSliderPage3.Name = "PageSliderPage3"
        PageSliderPage3.Size = New Size(459, 447)
        PageSliderPage3.TabIndex = 5
        'ButtonX9
        ButtonX9.AccessibleRole = AccessibleRole.PushButton
        ButtonX9.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        ButtonX9.Font = New Font("Segoe UI", 12.0!)
        ButtonX9.Location = New Point(344, 17)
        ButtonX9.Name = "ButtonX9"
        ButtonX9.Size = New Size(102, 30)
        ButtonX9.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        ButtonX9.TabIndex = 126
        ButtonX9.Text = "Parámetros"
        'LabelX26
        LabelX26.AutoSize = True
        LabelX26.BackColor = Color.Transparent
        LabelX26.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX26.Font = New Font("Segoe UI", 13.25!)
        LabelX26.ForeColor = Color.Black
        LabelX26.Location = New Point(92, 42)
        LabelX26.Name = "LabelX26"
        LabelX26.Size = New Size(126, 28)
        LabelX26.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        LabelX26.TabIndex = 125
        LabelX26.Text = "NombreUsuario"
        'LabelX27
        LabelX27.AutoSize = True
        LabelX27.BackColor = Color.Transparent
        LabelX27.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX27.Font = New Font("Segoe UI", 13.25!)
        LabelX27.ForeColor = Color.Black
        LabelX27.Location = New Point(16, 42)
        LabelX27.Name = "LabelX27"
        LabelX27.Size = New Size(73, 28)
        LabelX27.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        LabelX27.TabIndex = 124
        LabelX27.Text = "Empresa:"
        'ComboBoxEx1
        ComboBoxEx1.DisplayMember = "Text"
        ComboBoxEx1.DrawMode = DrawMode.OwnerDrawFixed
        ComboBoxEx1.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBoxEx1.ForeColor = Color.Black
        ComboBoxEx1.FormattingEnabled = True
        ComboBoxEx1.ItemHeight = 17
        ComboBoxEx1.Location = New Point(223, 171)
        ComboBoxEx1.Name = "ComboBoxEx1"
        ComboBoxEx1.Size = New Size(223, 23)
        ComboBoxEx1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        ComboBoxEx1.TabIndex = 123
        'ComboBoxEx2
        ComboBoxEx2.DisplayMember = "Text"
        ComboBoxEx2.DrawMode = DrawMode.OwnerDrawFixed
        ComboBoxEx2.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBoxEx2.ForeColor = Color.Black
        ComboBoxEx2.FormattingEnabled = True
        ComboBoxEx2.ItemHeight = 17
        ComboBoxEx2.Location = New Point(223, 203)
        ComboBoxEx2.Name = "ComboBoxEx2"
        ComboBoxEx2.Size = New Size(223, 23)
        ComboBoxEx2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        ComboBoxEx2.TabIndex = 122
        'ComboBoxEx3
        ComboBoxEx3.DisplayMember = "Text"
        ComboBoxEx3.DrawMode = DrawMode.OwnerDrawFixed
        ComboBoxEx3.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBoxEx3.ForeColor = Color.Black
        ComboBoxEx3.FormattingEnabled = True
        ComboBoxEx3.ItemHeight = 17
        ComboBoxEx3.Location = New Point(223, 240)
        ComboBoxEx3.Name = "ComboBoxEx3"
        ComboBoxEx3.Size = New Size(223, 23)
        ComboBoxEx3.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        ComboBoxEx3.TabIndex = 121
        'ComboBoxEx4
        ComboBoxEx4.DisplayMember = "Text"
        ComboBoxEx4.DrawMode = DrawMode.OwnerDrawFixed
        ComboBoxEx4.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBoxEx4.ForeColor = Color.Black
        ComboBoxEx4.FormattingEnabled = True
        ComboBoxEx4.ItemHeight = 17
        ComboBoxEx4.Location = New Point(223, 274)
        ComboBoxEx4.Name = "ComboBoxEx4"
        ComboBoxEx4.Size = New Size(223, 23)
        ComboBoxEx4.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        ComboBoxEx4.TabIndex = 120
        'ComboBoxEx5
        ComboBoxEx5.DisplayMember = "Text"
        ComboBoxEx5.DrawMode = DrawMode.OwnerDrawFixed
        ComboBoxEx5.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBoxEx5.ForeColor = Color.Black
        ComboBoxEx5.FormattingEnabled = True
        ComboBoxEx5.ItemHeight = 17
        ComboBoxEx5.Location = New Point(223, 309)
        ComboBoxEx5.Name = "ComboBoxEx5"
        ComboBoxEx5.Size = New Size(223, 23)
        ComboBoxEx5.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        ComboBoxEx5.TabIndex = 119
        'ComboBoxEx6
        ComboBoxEx6.DisplayMember = "Text"
        ComboBoxEx6.DrawMode = DrawMode.OwnerDrawFixed
        ComboBoxEx6.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBoxEx6.ForeColor = Color.Black
        ComboBoxEx6.FormattingEnabled = True
        ComboBoxEx6.ItemHeight = 17
        ComboBoxEx6.Location = New Point(223, 139)
        ComboBoxEx6.Name = "ComboBoxEx6"
        ComboBoxEx6.Size = New Size(223, 23)
        ComboBoxEx6.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        ComboBoxEx6.TabIndex = 118
        'LabelX28
        LabelX28.AutoSize = True
        LabelX28.BackColor = Color.Transparent
        LabelX28.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX28.Font = New Font("Segoe UI", 12.25!)
        LabelX28.ForeColor = Color.Black
        LabelX28.Location = New Point(243, 349)
        LabelX28.Name = "LabelX28"
        LabelX28.Size = New Size(105, 24)
        LabelX28.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        LabelX28.TabIndex = 117
        LabelX28.Text = "Administrador"
        'CheckBoxX3
        CheckBoxX3.BackColor = Color.White
        CheckBoxX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        CheckBoxX3.Font = New Font("Segoe UI", 10.0!)
        CheckBoxX3.ForeColor = Color.Black
        CheckBoxX3.Location = New Point(223, 356)
        CheckBoxX3.Name = "CheckBoxX3"
        CheckBoxX3.Size = New Size(14, 14)
        CheckBoxX3.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        CheckBoxX3.TabIndex = 116
        'ButtonX10
        ButtonX10.AccessibleRole = AccessibleRole.PushButton
        ButtonX10.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        ButtonX10.Font = New Font("Segoe UI", 12.0!)
        ButtonX10.Location = New Point(293, 404)
        ButtonX10.Name = "ButtonX10"
        ButtonX10.Size = New Size(155, 35)
        ButtonX10.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        ButtonX10.TabIndex = 115
        ButtonX10.Text = "Guardar"
        'ButtonX11
        ButtonX11.AccessibleRole = AccessibleRole.PushButton
        ButtonX11.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        ButtonX11.Font = New Font("Segoe UI", 12.0!)
        ButtonX11.Location = New Point(11, 404)
        ButtonX11.Name = "ButtonX11"
        ButtonX11.Size = New Size(155, 35)
        ButtonX11.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        ButtonX11.TabIndex = 114
        ButtonX11.Text = "ButtonX11"
        'LabelX29
        LabelX29.AutoSize = True
        LabelX29.BackColor = Color.Transparent
        LabelX29.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX29.Font = New Font("Segoe UI", 13.25!)
        LabelX29.ForeColor = Color.Black
        LabelX29.Location = New Point(223, 96)
        LabelX29.Name = "LabelX29"
        LabelX29.Size = New Size(59, 28)
        LabelX29.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        LabelX29.TabIndex = 111
        LabelX29.Text = "Perfiles"
        'LabelX30
        LabelX30.AutoSize = True
        LabelX30.BackColor = Color.Transparent
        LabelX30.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX30.Font = New Font("Segoe UI", 12.25!)
        LabelX30.ForeColor = Color.Black
        LabelX30.Location = New Point(16, 308)
        LabelX30.Name = "LabelX30"
        LabelX30.Size = New Size(84, 24)
        LabelX30.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        LabelX30.TabIndex = 104
        LabelX30.Text = "Producción"
        'LabelX31
        LabelX31.AutoSize = True
        LabelX31.BackColor = Color.Transparent
        LabelX31.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX31.Font = New Font("Segoe UI", 12.25!)
        LabelX31.ForeColor = Color.Black
        LabelX31.Location = New Point(16, 273)
        LabelX31.Name = "LabelX31"
        LabelX31.Size = New Size(140, 24)
        LabelX31.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        LabelX31.TabIndex = 103
        LabelX31.Text = "Recursos Humanos"
        'LabelX33
        LabelX33.AutoSize = True
        LabelX33.BackColor = Color.Transparent
        LabelX33.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX33.Font = New Font("Segoe UI", 12.25!)
        LabelX33.ForeColor = Color.Black
        LabelX33.Location = New Point(16, 202)
        LabelX33.Name = "LabelX33"
        LabelX33.Size = New Size(204, 24)
        LabelX33.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        LabelX33.TabIndex = 102
        LabelX33.Text = "Abastecimiento e Inventario"
        'LabelX34
        LabelX34.AutoSize = True
        LabelX34.BackColor = Color.Transparent
        LabelX34.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX34.Font = New Font("Segoe UI", 12.25!)
        LabelX34.ForeColor = Color.Black
        LabelX34.Location = New Point(16, 239)
        LabelX34.Name = "LabelX34"
        LabelX34.Size = New Size(155, 24)
        LabelX34.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        LabelX34.TabIndex = 101
        LabelX34.Text = "Ventas y Distribución"
        'LabelX35
        LabelX35.AutoSize = True
        LabelX35.BackColor = Color.Transparent
        LabelX35.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX35.Font = New Font("Segoe UI", 12.25!)
        LabelX35.ForeColor = Color.Black
        LabelX35.Location = New Point(16, 168)
        LabelX35.Name = "LabelX35"
        LabelX35.Size = New Size(64, 24)
        LabelX35.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        LabelX35.TabIndex = 100
        LabelX35.Text = "Finanzas"
        'LabelX36
        LabelX36.AutoSize = True
        LabelX36.BackColor = Color.Transparent
        LabelX36.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX36.Font = New Font("Segoe UI", 12.25!)
        LabelX36.ForeColor = Color.Black
        LabelX36.Location = New Point(16, 134)
        LabelX36.Name = "LabelX36"
        LabelX36.Size = New Size(94, 24)
        LabelX36.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        LabelX36.TabIndex = 99
        LabelX36.Text = "Contabilidad"
        'LabelX37
        LabelX37.AutoSize = True
        LabelX37.BackColor = Color.Transparent
        LabelX37.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX37.Font = New Font("Segoe UI", 13.25!)
        LabelX37.ForeColor = Color.Black
        LabelX37.Location = New Point(16, 96)
        LabelX37.Name = "LabelX37"
        LabelX37.Size = New Size(71, 28)
        LabelX37.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        LabelX37.TabIndex = 98
        LabelX37.Text = "Sistemas"
        'LabelX38
        LabelX38.AutoSize = True
        LabelX38.BackColor = Color.Transparent
        LabelX38.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX38.Font = New Font("Segoe UI", 13.25!)
        LabelX38.ForeColor = Color.Black
        LabelX38.Location = New Point(92, 12)
        LabelX38.Name = "LabelX38"
        LabelX38.Size = New Size(126, 28)
        LabelX38.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        LabelX38.TabIndex = 97
        LabelX38.Text = "NombreUsuario"
        'LabelX39
        LabelX39.AutoSize = True
        LabelX39.BackColor = Color.Transparent
        LabelX39.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX39.Font = New Font("Segoe UI", 13.25!)
        LabelX39.ForeColor = Color.Black
        LabelX39.Location = New Point(16, 12)
        LabelX39.Name = "LabelX39"
        LabelX39.Size = New Size(66, 28)
        LabelX39.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        LabelX39.TabIndex = 96
        LabelX39.Text = "Usuario:"
        'PageSliderPage4
        PageSliderPage4.BackColor = Color.White
        PageSliderPage4.Controls.Add(ComboBoxEx7)
        PageSliderPage4.Controls.Add(LabelX40)
        PageSliderPage4.Controls.Add(ComboBoxEx8)
        PageSliderPage4.Controls.Add(LabelX41)
        PageSliderPage4.Controls.Add(ComboBoxEx9)
        PageSliderPage4.Controls.Add(LabelX42)
        PageSliderPage4.Controls.Add(ComboBoxEx10)
        PageSliderPage4.Controls.Add(LabelX43)
        PageSliderPage4.Controls.Add(ComboBoxEx11)
        PageSliderPage4.Controls.Add(LabelX44)
        PageSliderPage4.Controls.Add(LabelX45)
        PageSliderPage4.Controls.Add(LabelX46)
        PageSliderPage4.Controls.Add(ComboBoxEx12)
        PageSliderPage4.Controls.Add(ButtonX12)
        PageSliderPage4.Controls.Add(ButtonX13)
    End Sub

End Class
End Namespace
