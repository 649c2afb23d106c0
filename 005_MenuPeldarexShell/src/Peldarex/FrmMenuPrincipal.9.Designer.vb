Namespace Peldarex
Partial Class FrmMenuPrincipal
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart9()
        'LabelX60
        Me.LabelX60.AutoSize = True
        Me.LabelX60.BackColor = System.Drawing.Color.Transparent
        Me.LabelX60.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX60.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX60.ForeColor = System.Drawing.Color.Black
        Me.LabelX60.Location = New System.Drawing.Point(17, 50)
        Me.LabelX60.Name = "LabelX60"
        Me.LabelX60.Size = New System.Drawing.Size(30, 24)
        Me.LabelX60.TabIndex = 563
        Me.LabelX60.Text = "Rut:"
        'txtNomCliente
        Me.txtNomCliente.BackColor = System.Drawing.Color.White
        Me.txtNomCliente.Border.Class = "TextBoxBorder"
        Me.txtNomCliente.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtNomCliente.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtNomCliente.DisabledBackColor = System.Drawing.Color.White
        Me.txtNomCliente.Enabled = False
        Me.txtNomCliente.ForeColor = System.Drawing.Color.Black
        Me.txtNomCliente.Location = New System.Drawing.Point(240, 51)
        Me.txtNomCliente.Name = "txtNomCliente"
        Me.txtNomCliente.Size = New System.Drawing.Size(204, 22)
        Me.txtNomCliente.TabIndex = 445
        Me.txtNomCliente.TabStop = False
        'btnReportarCaso
        Me.btnReportarCaso.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnReportarCaso.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnReportarCaso.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.btnReportarCaso.Location = New System.Drawing.Point(317, 411)
        Me.btnReportarCaso.Name = "btnReportarCaso"
        Me.btnReportarCaso.Size = New System.Drawing.Size(125, 32)
        Me.btnReportarCaso.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnReportarCaso.TabIndex = 8
        Me.btnReportarCaso.Text = "Reportar"
        'PageSliderPage2
        Me.PageSliderPage2.BackColor = System.Drawing.Color.White
        Me.PageSliderPage2.Controls.Add(Me.IntegerInput4)
        Me.PageSliderPage2.Controls.Add(Me.TextBoxX18)
        Me.PageSliderPage2.Controls.Add(Me.LabelX66)
        Me.PageSliderPage2.Controls.Add(Me.LabelX67)
        Me.PageSliderPage2.Controls.Add(Me.TextBoxX19)
        Me.PageSliderPage2.Controls.Add(Me.LabelX68)
        Me.PageSliderPage2.Controls.Add(Me.LabelX69)
        Me.PageSliderPage2.Controls.Add(Me.IntegerInput5)
        Me.PageSliderPage2.Controls.Add(Me.LabelX70)
        Me.PageSliderPage2.Controls.Add(Me.IntegerInput6)
        Me.PageSliderPage2.Controls.Add(Me.ButtonX16)
        Me.PageSliderPage2.Controls.Add(Me.ButtonX17)
        Me.PageSliderPage2.Controls.Add(Me.ButtonX18)
        Me.PageSliderPage2.ForeColor = System.Drawing.Color.Black
        Me.PageSliderPage2.Location = New System.Drawing.Point(463, 4)
        Me.PageSliderPage2.Name = "PageSliderPage2"
        Me.PageSliderPage2.Size = New System.Drawing.Size(459, 447)
        Me.PageSliderPage2.TabIndex = 4
        'IntegerInput4
        Me.IntegerInput4.BackColor = System.Drawing.Color.White
        Me.IntegerInput4.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.IntegerInput4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.IntegerInput4.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.IntegerInput4.ForeColor = System.Drawing.Color.Black
        Me.IntegerInput4.Location = New System.Drawing.Point(18, 157)
        Me.IntegerInput4.Name = "IntegerInput4"
        Me.IntegerInput4.Size = New System.Drawing.Size(162, 22)
        Me.IntegerInput4.TabIndex = 141
        'TextBoxX18
        Me.TextBoxX18.BackColor = System.Drawing.Color.White
        Me.TextBoxX18.Border.Class = "TextBoxBorder"
        Me.TextBoxX18.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX18.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBoxX18.DisabledBackColor = System.Drawing.Color.White
        Me.TextBoxX18.ForeColor = System.Drawing.Color.Black
        Me.TextBoxX18.Location = New System.Drawing.Point(203, 157)
        Me.TextBoxX18.Name = "TextBoxX18"
        Me.TextBoxX18.ReadOnly = True
        Me.TextBoxX18.Size = New System.Drawing.Size(20, 22)
        Me.TextBoxX18.TabIndex = 140
        'LabelX66
        Me.LabelX66.AutoSize = True
        Me.LabelX66.BackColor = System.Drawing.Color.Transparent
        Me.LabelX66.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX66.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX66.ForeColor = System.Drawing.Color.Black
        Me.LabelX66.Location = New System.Drawing.Point(188, 157)
        Me.LabelX66.Name = "LabelX66"
        Me.LabelX66.Size = New System.Drawing.Size(9, 24)
        Me.LabelX66.TabIndex = 139
        Me.LabelX66.Text = "-"
        'LabelX67
        Me.LabelX67.AutoSize = True
        Me.LabelX67.BackColor = System.Drawing.Color.Transparent
        Me.LabelX67.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX67.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX67.ForeColor = System.Drawing.Color.Black
        Me.LabelX67.Location = New System.Drawing.Point(19, 130)
        Me.LabelX67.Name = "LabelX67"
        Me.LabelX67.Size = New System.Drawing.Size(30, 24)
        Me.LabelX67.TabIndex = 138
        Me.LabelX67.Text = "Rut:"
        'TextBoxX19
        Me.TextBoxX19.BackColor = System.Drawing.Color.White
        Me.TextBoxX19.Border.Class = "TextBoxBorder"
        Me.TextBoxX19.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX19.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBoxX19.DisabledBackColor = System.Drawing.Color.White
        Me.TextBoxX19.ForeColor = System.Drawing.Color.Black
        Me.TextBoxX19.Location = New System.Drawing.Point(16, 104)
        Me.TextBoxX19.Name = "TextBoxX19"
        Me.TextBoxX19.Size = New System.Drawing.Size(424, 22)
        Me.TextBoxX19.TabIndex = 137
        'LabelX68
        Me.LabelX68.AutoSize = True
        Me.LabelX68.BackColor = System.Drawing.Color.Transparent
        Me.LabelX68.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX68.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX68.ForeColor = System.Drawing.Color.Black
        Me.LabelX68.Location = New System.Drawing.Point(16, 77)
        Me.LabelX68.Name = "LabelX68"
        Me.LabelX68.Size = New System.Drawing.Size(146, 24)
        Me.LabelX68.TabIndex = 136
        Me.LabelX68.Text = "Representante Legal"
        'LabelX69
        Me.LabelX69.AutoSize = True
        Me.LabelX69.BackColor = System.Drawing.Color.Transparent
        Me.LabelX69.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX69.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX69.ForeColor = System.Drawing.Color.Black
        Me.LabelX69.Location = New System.Drawing.Point(234, 25)
        Me.LabelX69.Name = "LabelX69"
        Me.LabelX69.Size = New System.Drawing.Size(147, 24)
        Me.LabelX69.TabIndex = 135
        Me.LabelX69.Text = "Cod. Act. Económica"
        'IntegerInput5
        Me.IntegerInput5.BackColor = System.Drawing.Color.White
        Me.IntegerInput5.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.IntegerInput5.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.IntegerInput5.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.IntegerInput5.ForeColor = System.Drawing.Color.Black
        Me.IntegerInput5.Location = New System.Drawing.Point(234, 51)
        Me.IntegerInput5.Name = "IntegerInput5"
        Me.IntegerInput5.Size = New System.Drawing.Size(204, 22)
        Me.IntegerInput5.TabIndex = 134
        'LabelX70
        Me.LabelX70.AutoSize = True
        Me.LabelX70.BackColor = System.Drawing.Color.Transparent
        Me.LabelX70.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX70.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX70.ForeColor = System.Drawing.Color.Black
        Me.LabelX70.Location = New System.Drawing.Point(15, 25)
        Me.LabelX70.Name = "LabelX70"
        Me.LabelX70.Size = New System.Drawing.Size(104, 24)
        Me.LabelX70.TabIndex = 133
        Me.LabelX70.Text = "Codigo Postal:"
        'IntegerInput6
        Me.IntegerInput6.BackColor = System.Drawing.Color.White
        Me.IntegerInput6.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.IntegerInput6.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.IntegerInput6.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.IntegerInput6.ForeColor = System.Drawing.Color.Black
        Me.IntegerInput6.Location = New System.Drawing.Point(15, 51)
        Me.IntegerInput6.Name = "IntegerInput6"
        Me.IntegerInput6.Size = New System.Drawing.Size(204, 22)
        Me.IntegerInput6.TabIndex = 132
        'ButtonX16
        Me.ButtonX16.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX16.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonX16.Image = My.Resources.Resources.limpiar_16x16
        Me.ButtonX16.Location = New System.Drawing.Point(421, 13)
        Me.ButtonX16.Name = "ButtonX16"
        Me.ButtonX16.Size = New System.Drawing.Size(24, 21)
        Me.ButtonX16.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ButtonX16.TabIndex = 113
        Me.ButtonX16.Tooltip = "Agregar Contacto"
        'ButtonX17
        Me.ButtonX17.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX17.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonX17.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.ButtonX17.Location = New System.Drawing.Point(15, 404)
        Me.ButtonX17.Name = "ButtonX17"
        Me.ButtonX17.Size = New System.Drawing.Size(155, 35)
        Me.ButtonX17.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ButtonX17.TabIndex = 111
        Me.ButtonX17.Text = "Volver"
        'ButtonX18
        Me.ButtonX18.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX18.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonX18.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.ButtonX18.Location = New System.Drawing.Point(290, 404)
        Me.ButtonX18.Name = "ButtonX18"
        Me.ButtonX18.Size = New System.Drawing.Size(155, 35)
        Me.ButtonX18.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ButtonX18.TabIndex = 109
        Me.ButtonX18.Text = "Guardar"
        'PageSliderPage5
        Me.PageSliderPage5.BackColor = System.Drawing.Color.White
        Me.PageSliderPage5.Controls.Add(Me.ButtonX19)
        Me.PageSliderPage5.Controls.Add(Me.LabelX71)
        Me.PageSliderPage5.Controls.Add(Me.LabelX72)
        Me.PageSliderPage5.Controls.Add(Me.ComboBoxEx14)
        Me.PageSliderPage5.Controls.Add(Me.ComboBoxEx15)
        Me.PageSliderPage5.Controls.Add(Me.ComboBoxEx16)
        Me.PageSliderPage5.Controls.Add(Me.ComboBoxEx17)
        Me.PageSliderPage5.Controls.Add(Me.ComboBoxEx18)
        Me.PageSliderPage5.Controls.Add(Me.ComboBoxEx19)
        Me.PageSliderPage5.Controls.Add(Me.LabelX73)
        Me.PageSliderPage5.Controls.Add(Me.CheckBoxX4)
        Me.PageSliderPage5.Controls.Add(Me.ButtonX20)
        Me.PageSliderPage5.Controls.Add(Me.ButtonX21)
        Me.PageSliderPage5.Controls.Add(Me.LabelX74)
        Me.PageSliderPage5.Controls.Add(Me.LabelX75)
        Me.PageSliderPage5.Controls.Add(Me.LabelX76)
        Me.PageSliderPage5.Controls.Add(Me.LabelX77)
        Me.PageSliderPage5.Controls.Add(Me.LabelX78)
        Me.PageSliderPage5.Controls.Add(Me.LabelX79)
        Me.PageSliderPage5.Controls.Add(Me.LabelX80)
        Me.PageSliderPage5.Controls.Add(Me.LabelX81)
        Me.PageSliderPage5.Controls.Add(Me.LabelX82)
        Me.PageSliderPage5.Controls.Add(Me.LabelX83)
        Me.PageSliderPage5.ForeColor = System.Drawing.Color.Black
        Me.PageSliderPage5.Location = New System.Drawing.Point(922, 4)
        Me.PageSliderPage5.Name = "PageSliderPage5"
        Me.PageSliderPage5.Size = New System.Drawing.Size(459, 447)
        Me.PageSliderPage5.TabIndex = 5
        'ButtonX19
        Me.ButtonX19.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX19.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonX19.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.ButtonX19.Location = New System.Drawing.Point(344, 17)
        Me.ButtonX19.Name = "ButtonX19"
        Me.ButtonX19.Size = New System.Drawing.Size(102, 30)
        Me.ButtonX19.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ButtonX19.TabIndex = 126
        Me.ButtonX19.Text = "Parámetros"
        'LabelX71
        Me.LabelX71.AutoSize = True
        Me.LabelX71.BackColor = System.Drawing.Color.Transparent
        Me.LabelX71.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX71.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.LabelX71.ForeColor = System.Drawing.Color.Black
        Me.LabelX71.Location = New System.Drawing.Point(92, 42)
        Me.LabelX71.Name = "LabelX71"
        Me.LabelX71.Size = New System.Drawing.Size(126, 28)
        Me.LabelX71.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX71.TabIndex = 125
        Me.LabelX71.Text = "NombreUsuario"
        'LabelX72
        Me.LabelX72.AutoSize = True
        Me.LabelX72.BackColor = System.Drawing.Color.Transparent
        Me.LabelX72.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX72.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.LabelX72.ForeColor = System.Drawing.Color.Black
        Me.LabelX72.Location = New System.Drawing.Point(16, 42)
        Me.LabelX72.Name = "LabelX72"
        Me.LabelX72.Size = New System.Drawing.Size(73, 28)
        Me.LabelX72.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX72.TabIndex = 124
        Me.LabelX72.Text = "Empresa:"
        'ComboBoxEx14
        Me.ComboBoxEx14.DisplayMember = "Text"
        Me.ComboBoxEx14.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx14.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx14.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx14.FormattingEnabled = True
        Me.ComboBoxEx14.ItemHeight = 17
        Me.ComboBoxEx14.Location = New System.Drawing.Point(223, 171)
        Me.ComboBoxEx14.Name = "ComboBoxEx14"
        Me.ComboBoxEx14.Size = New System.Drawing.Size(223, 23)
        Me.ComboBoxEx14.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ComboBoxEx14.TabIndex = 123
        'ComboBoxEx15
        Me.ComboBoxEx15.DisplayMember = "Text"
        Me.ComboBoxEx15.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx15.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx15.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx15.FormattingEnabled = True
        Me.ComboBoxEx15.ItemHeight = 17
        Me.ComboBoxEx15.Location = New System.Drawing.Point(223, 203)
        Me.ComboBoxEx15.Name = "ComboBoxEx15"
        Me.ComboBoxEx15.Size = New System.Drawing.Size(223, 23)
        Me.ComboBoxEx15.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ComboBoxEx15.TabIndex = 122
        'ComboBoxEx16
        Me.ComboBoxEx16.DisplayMember = "Text"
        Me.ComboBoxEx16.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx16.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx16.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx16.FormattingEnabled = True
        Me.ComboBoxEx16.ItemHeight = 17
        Me.ComboBoxEx16.Location = New System.Drawing.Point(223, 240)
        Me.ComboBoxEx16.Name = "ComboBoxEx16"
        Me.ComboBoxEx16.Size = New System.Drawing.Size(223, 23)
        Me.ComboBoxEx16.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ComboBoxEx16.TabIndex = 121
        'ComboBoxEx17
        Me.ComboBoxEx17.DisplayMember = "Text"
        Me.ComboBoxEx17.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx17.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx17.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx17.FormattingEnabled = True
        Me.ComboBoxEx17.ItemHeight = 17
        Me.ComboBoxEx17.Location = New System.Drawing.Point(223, 274)
        Me.ComboBoxEx17.Name = "ComboBoxEx17"
        Me.ComboBoxEx17.Size = New System.Drawing.Size(223, 23)
        Me.ComboBoxEx17.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ComboBoxEx17.TabIndex = 120
        'ComboBoxEx18
        Me.ComboBoxEx18.DisplayMember = "Text"
        Me.ComboBoxEx18.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx18.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx18.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx18.FormattingEnabled = True
        Me.ComboBoxEx18.ItemHeight = 17
        Me.ComboBoxEx18.Location = New System.Drawing.Point(223, 309)
        Me.ComboBoxEx18.Name = "ComboBoxEx18"
        Me.ComboBoxEx18.Size = New System.Drawing.Size(223, 23)
        Me.ComboBoxEx18.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ComboBoxEx18.TabIndex = 119
        'ComboBoxEx19
        Me.ComboBoxEx19.DisplayMember = "Text"
        Me.ComboBoxEx19.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx19.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx19.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx19.FormattingEnabled = True
        Me.ComboBoxEx19.ItemHeight = 17
        Me.ComboBoxEx19.Location = New System.Drawing.Point(223, 139)
        Me.ComboBoxEx19.Name = "ComboBoxEx19"
        Me.ComboBoxEx19.Size = New System.Drawing.Size(223, 23)
        Me.ComboBoxEx19.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ComboBoxEx19.TabIndex = 118
        'LabelX73
        Me.LabelX73.AutoSize = True
        Me.LabelX73.BackColor = System.Drawing.Color.Transparent
        Me.LabelX73.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX73.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX73.ForeColor = System.Drawing.Color.Black
        Me.LabelX73.Location = New System.Drawing.Point(243, 349)
        Me.LabelX73.Name = "LabelX73"
        Me.LabelX73.Size = New System.Drawing.Size(105, 24)
        Me.LabelX73.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX73.TabIndex = 117
        Me.LabelX73.Text = "Administrador"
        'CheckBoxX4
        Me.CheckBoxX4.BackColor = System.Drawing.Color.White
        Me.CheckBoxX4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CheckBoxX4.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.CheckBoxX4.ForeColor = System.Drawing.Color.Black
        Me.CheckBoxX4.Location = New System.Drawing.Point(223, 356)
        Me.CheckBoxX4.Name = "CheckBoxX4"
        Me.CheckBoxX4.Size = New System.Drawing.Size(14, 14)
        Me.CheckBoxX4.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.CheckBoxX4.TabIndex = 116
        'ButtonX20
        Me.ButtonX20.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX20.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonX20.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.ButtonX20.Location = New System.Drawing.Point(293, 404)
        Me.ButtonX20.Name = "ButtonX20"
        Me.ButtonX20.Size = New System.Drawing.Size(155, 35)
        Me.ButtonX20.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ButtonX20.TabIndex = 115
        Me.ButtonX20.Text = "Guardar"
        'ButtonX21
        Me.ButtonX21.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX21.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonX21.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.ButtonX21.Location = New System.Drawing.Point(11, 404)
        Me.ButtonX21.Name = "ButtonX21"
        Me.ButtonX21.Size = New System.Drawing.Size(155, 35)
        Me.ButtonX21.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ButtonX21.TabIndex = 114
        Me.ButtonX21.Text = "ButtonX21"
        'LabelX74
        Me.LabelX74.AutoSize = True
        Me.LabelX74.BackColor = System.Drawing.Color.Transparent
        Me.LabelX74.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX74.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.LabelX74.ForeColor = System.Drawing.Color.Black
        Me.LabelX74.Location = New System.Drawing.Point(223, 96)
        Me.LabelX74.Name = "LabelX74"
        Me.LabelX74.Size = New System.Drawing.Size(59, 28)
        Me.LabelX74.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX74.TabIndex = 111
        Me.LabelX74.Text = "Perfiles"
        'LabelX75
        Me.LabelX75.AutoSize = True
        Me.LabelX75.BackColor = System.Drawing.Color.Transparent
        Me.LabelX75.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX75.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX75.ForeColor = System.Drawing.Color.Black
        Me.LabelX75.Location = New System.Drawing.Point(16, 308)
        Me.LabelX75.Name = "LabelX75"
        Me.LabelX75.Size = New System.Drawing.Size(84, 24)
        Me.LabelX75.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX75.TabIndex = 104
        Me.LabelX75.Text = "Producción"
        'LabelX76
        Me.LabelX76.AutoSize = True
        Me.LabelX76.BackColor = System.Drawing.Color.Transparent
        Me.LabelX76.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX76.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX76.ForeColor = System.Drawing.Color.Black
        Me.LabelX76.Location = New System.Drawing.Point(16, 273)
        Me.LabelX76.Name = "LabelX76"
        Me.LabelX76.Size = New System.Drawing.Size(140, 24)
        Me.LabelX76.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX76.TabIndex = 103
        Me.LabelX76.Text = "Recursos Humanos"
        'LabelX77
        Me.LabelX77.AutoSize = True
        Me.LabelX77.BackColor = System.Drawing.Color.Transparent
        Me.LabelX77.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX77.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX77.ForeColor = System.Drawing.Color.Black
        Me.LabelX77.Location = New System.Drawing.Point(16, 202)
        Me.LabelX77.Name = "LabelX77"
        Me.LabelX77.Size = New System.Drawing.Size(204, 24)
        Me.LabelX77.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX77.TabIndex = 102
        Me.LabelX77.Text = "Abastecimiento e Inventario"
        'LabelX78
        Me.LabelX78.AutoSize = True
        Me.LabelX78.BackColor = System.Drawing.Color.Transparent
        Me.LabelX78.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX78.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX78.ForeColor = System.Drawing.Color.Black
        Me.LabelX78.Location = New System.Drawing.Point(16, 239)
        Me.LabelX78.Name = "LabelX78"
        Me.LabelX78.Size = New System.Drawing.Size(155, 24)
        Me.LabelX78.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX78.TabIndex = 101
        Me.LabelX78.Text = "Ventas y Distribución"
        'LabelX79
        Me.LabelX79.AutoSize = True
        Me.LabelX79.BackColor = System.Drawing.Color.Transparent
        Me.LabelX79.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX79.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX79.ForeColor = System.Drawing.Color.Black
        Me.LabelX79.Location = New System.Drawing.Point(16, 168)
        Me.LabelX79.Name = "LabelX79"
        Me.LabelX79.Size = New System.Drawing.Size(64, 24)
        Me.LabelX79.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX79.TabIndex = 100
        Me.LabelX79.Text = "Finanzas"
        'LabelX80
        Me.LabelX80.AutoSize = True
        Me.LabelX80.BackColor = System.Drawing.Color.Transparent
        Me.LabelX80.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX80.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX80.ForeColor = System.Drawing.Color.Black
        Me.LabelX80.Location = New System.Drawing.Point(16, 134)
        Me.LabelX80.Name = "LabelX80"
        Me.LabelX80.Size = New System.Drawing.Size(94, 24)
        Me.LabelX80.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX80.TabIndex = 99
        Me.LabelX80.Text = "Contabilidad"
        'LabelX81
        Me.LabelX81.AutoSize = True
        Me.LabelX81.BackColor = System.Drawing.Color.Transparent
        Me.LabelX81.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX81.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.LabelX81.ForeColor = System.Drawing.Color.Black
        Me.LabelX81.Location = New System.Drawing.Point(16, 96)
        Me.LabelX81.Name = "LabelX81"
        Me.LabelX81.Size = New System.Drawing.Size(71, 28)
        Me.LabelX81.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX81.TabIndex = 98
        Me.LabelX81.Text = "Sistemas"
        'LabelX82
        Me.LabelX82.AutoSize = True
        Me.LabelX82.BackColor = System.Drawing.Color.Transparent
        Me.LabelX82.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX82.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.LabelX82.ForeColor = System.Drawing.Color.Black
        Me.LabelX82.Location = New System.Drawing.Point(92, 12)
        Me.LabelX82.Name = "LabelX82"
        Me.LabelX82.Size = New System.Drawing.Size(126, 28)
        Me.LabelX82.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX82.TabIndex = 97
        Me.LabelX82.Text = "NombreUsuario"
        'LabelX83
        Me.LabelX83.AutoSize = True
        Me.LabelX83.BackColor = System.Drawing.Color.Transparent
        Me.LabelX83.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX83.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.LabelX83.ForeColor = System.Drawing.Color.Black
        Me.LabelX83.Location = New System.Drawing.Point(16, 12)
        Me.LabelX83.Name = "LabelX83"
        Me.LabelX83.Size = New System.Drawing.Size(66, 28)
        Me.LabelX83.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX83.TabIndex = 96
        Me.LabelX83.Text = "Usuario:"
        'PageSliderPage6
        Me.PageSliderPage6.BackColor = System.Drawing.Color.White
        Me.PageSliderPage6.Controls.Add(Me.ComboBoxEx20)
        Me.PageSliderPage6.Controls.Add(Me.LabelX84)
        Me.PageSliderPage6.Controls.Add(Me.ComboBoxEx21)
        Me.PageSliderPage6.Controls.Add(Me.LabelX85)
        Me.PageSliderPage6.Controls.Add(Me.ComboBoxEx22)
        Me.PageSliderPage6.Controls.Add(Me.LabelX86)
        Me.PageSliderPage6.Controls.Add(Me.ComboBoxEx23)
        Me.PageSliderPage6.Controls.Add(Me.LabelX87)
        Me.PageSliderPage6.Controls.Add(Me.ComboBoxEx24)
        Me.PageSliderPage6.Controls.Add(Me.LabelX88)
        Me.PageSliderPage6.Controls.Add(Me.LabelX89)
        Me.PageSliderPage6.Controls.Add(Me.LabelX90)
        Me.PageSliderPage6.Controls.Add(Me.ComboBoxEx25)
        Me.PageSliderPage6.Controls.Add(Me.ButtonX22)
        Me.PageSliderPage6.Controls.Add(Me.ButtonX23)
        Me.PageSliderPage6.Controls.Add(Me.LabelX91)
        Me.PageSliderPage6.Controls.Add(Me.LabelX92)
        Me.PageSliderPage6.Controls.Add(Me.LabelX93)
        Me.PageSliderPage6.Controls.Add(Me.LabelX94)
        Me.PageSliderPage6.ForeColor = System.Drawing.Color.Black
        Me.PageSliderPage6.Location = New System.Drawing.Point(1381, 4)
        Me.PageSliderPage6.Name = "PageSliderPage6"
        Me.PageSliderPage6.Size = New System.Drawing.Size(459, 447)
        Me.PageSliderPage6.TabIndex = 6
        'ComboBoxEx20
        Me.ComboBoxEx20.DisplayMember = "Text"
        Me.ComboBoxEx20.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx20.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx20.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx20.FormattingEnabled = True
        Me.ComboBoxEx20.ItemHeight = 17
        Me.ComboBoxEx20.Location = New System.Drawing.Point(223, 311)
        Me.ComboBoxEx20.Name = "ComboBoxEx20"
        Me.ComboBoxEx20.Size = New System.Drawing.Size(223, 23)
        Me.ComboBoxEx20.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ComboBoxEx20.TabIndex = 144
        'LabelX84
        Me.LabelX84.AutoSize = True
        Me.LabelX84.BackColor = System.Drawing.Color.Transparent
        Me.LabelX84.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX84.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX84.ForeColor = System.Drawing.Color.Black
        Me.LabelX84.Location = New System.Drawing.Point(16, 310)
        Me.LabelX84.Name = "LabelX84"
        Me.LabelX84.Size = New System.Drawing.Size(62, 24)
        Me.LabelX84.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX84.TabIndex = 143
        Me.LabelX84.Text = "Sucursal"
        'ComboBoxEx21
        Me.ComboBoxEx21.DisplayMember = "Text"
        Me.ComboBoxEx21.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx21.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx21.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx21.FormattingEnabled = True
        Me.ComboBoxEx21.ItemHeight = 17
        Me.ComboBoxEx21.Location = New System.Drawing.Point(223, 278)
        Me.ComboBoxEx21.Name = "ComboBoxEx21"
        Me.ComboBoxEx21.Size = New System.Drawing.Size(223, 23)
        Me.ComboBoxEx21.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ComboBoxEx21.TabIndex = 142
        'LabelX85
        Me.LabelX85.AutoSize = True
        Me.LabelX85.BackColor = System.Drawing.Color.Transparent
        Me.LabelX85.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX85.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX85.ForeColor = System.Drawing.Color.Black
        Me.LabelX85.Location = New System.Drawing.Point(16, 277)
        Me.LabelX85.Name = "LabelX85"
        Me.LabelX85.Size = New System.Drawing.Size(71, 24)
        Me.LabelX85.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX85.TabIndex = 141
        Me.LabelX85.Text = "Cobrador"
        'ComboBoxEx22
        Me.ComboBoxEx22.DisplayMember = "Text"
        Me.ComboBoxEx22.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx22.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx22.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx22.FormattingEnabled = True
        Me.ComboBoxEx22.ItemHeight = 17
        Me.ComboBoxEx22.Location = New System.Drawing.Point(223, 244)
        Me.ComboBoxEx22.Name = "ComboBoxEx22"
        Me.ComboBoxEx22.Size = New System.Drawing.Size(223, 23)
        Me.ComboBoxEx22.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ComboBoxEx22.TabIndex = 140
        'LabelX86
        Me.LabelX86.AutoSize = True
        Me.LabelX86.BackColor = System.Drawing.Color.Transparent
        Me.LabelX86.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX86.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX86.ForeColor = System.Drawing.Color.Black
        Me.LabelX86.Location = New System.Drawing.Point(16, 243)
        Me.LabelX86.Name = "LabelX86"
        Me.LabelX86.Size = New System.Drawing.Size(150, 24)
        Me.LabelX86.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX86.TabIndex = 139
        Me.LabelX86.Text = "Unidad de Negocios"
        'ComboBoxEx23
        Me.ComboBoxEx23.DisplayMember = "Text"
        Me.ComboBoxEx23.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx23.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx23.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx23.FormattingEnabled = True
        Me.ComboBoxEx23.ItemHeight = 17
        Me.ComboBoxEx23.Location = New System.Drawing.Point(223, 209)
        Me.ComboBoxEx23.Name = "ComboBoxEx23"
        Me.ComboBoxEx23.Size = New System.Drawing.Size(223, 23)
        Me.ComboBoxEx23.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ComboBoxEx23.TabIndex = 138
        'LabelX87
        Me.LabelX87.AutoSize = True
        Me.LabelX87.BackColor = System.Drawing.Color.Transparent
        Me.LabelX87.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX87.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX87.ForeColor = System.Drawing.Color.Black
        Me.LabelX87.Location = New System.Drawing.Point(16, 208)
        Me.LabelX87.Name = "LabelX87"
        Me.LabelX87.Size = New System.Drawing.Size(125, 24)
        Me.LabelX87.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX87.TabIndex = 137
        Me.LabelX87.Text = "Analisis de Venta"
        'ComboBoxEx24
        Me.ComboBoxEx24.DisplayMember = "Text"
        Me.ComboBoxEx24.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx24.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx24.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx24.FormattingEnabled = True
        Me.ComboBoxEx24.ItemHeight = 17
        Me.ComboBoxEx24.Location = New System.Drawing.Point(223, 174)
        Me.ComboBoxEx24.Name = "ComboBoxEx24"
        Me.ComboBoxEx24.Size = New System.Drawing.Size(223, 23)
        Me.ComboBoxEx24.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ComboBoxEx24.TabIndex = 136
        'LabelX88
        Me.LabelX88.AutoSize = True
        Me.LabelX88.BackColor = System.Drawing.Color.Transparent
        Me.LabelX88.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX88.Font = New System.Drawing.Font("Segoe UI", 12.25!)
        Me.LabelX88.ForeColor = System.Drawing.Color.Black
        Me.LabelX88.Location = New System.Drawing.Point(16, 173)
        Me.LabelX88.Name = "LabelX88"
        Me.LabelX88.Size = New System.Drawing.Size(58, 24)
        Me.LabelX88.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX88.TabIndex = 135
        Me.LabelX88.Text = "Bodega"
        'LabelX89
        Me.LabelX89.AutoSize = True
        Me.LabelX89.BackColor = System.Drawing.Color.Transparent
        Me.LabelX89.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX89.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.LabelX89.ForeColor = System.Drawing.Color.Black
        Me.LabelX89.Location = New System.Drawing.Point(92, 43)
        Me.LabelX89.Name = "LabelX89"
        Me.LabelX89.Size = New System.Drawing.Size(133, 28)
        Me.LabelX89.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX89.TabIndex = 134
        Me.LabelX89.Text = "NombreEmpresa"
        'LabelX90
        Me.LabelX90.AutoSize = True
        Me.LabelX90.BackColor = System.Drawing.Color.Transparent
        Me.LabelX90.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX90.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.LabelX90.ForeColor = System.Drawing.Color.Black
        Me.LabelX90.Location = New System.Drawing.Point(16, 43)
        Me.LabelX90.Name = "LabelX90"
        Me.LabelX90.Size = New System.Drawing.Size(73, 28)
        Me.LabelX90.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX90.TabIndex = 133
        Me.LabelX90.Text = "Empresa:"
        'ComboBoxEx25
        Me.ComboBoxEx25.DisplayMember = "Text"
        Me.ComboBoxEx25.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx25.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx25.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx25.FormattingEnabled = True
        Me.ComboBoxEx25.ItemHeight = 17
        Me.ComboBoxEx25.Location = New System.Drawing.Point(223, 140)
        Me.ComboBoxEx25.Name = "ComboBoxEx25"
        Me.ComboBoxEx25.Size = New System.Drawing.Size(223, 23)
        Me.ComboBoxEx25.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ComboBoxEx25.TabIndex = 132
        'ButtonX22
        Me.ButtonX22.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX22.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonX22.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.ButtonX22.Location = New System.Drawing.Point(293, 405)
        Me.ButtonX22.Name = "ButtonX22"
        Me.ButtonX22.Size = New System.Drawing.Size(155, 35)
        Me.ButtonX22.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ButtonX22.TabIndex = 131
        Me.ButtonX22.Text = "Guardar"
        'ButtonX23
        Me.ButtonX23.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX23.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonX23.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.ButtonX23.Location = New System.Drawing.Point(11, 405)
        Me.ButtonX23.Name = "ButtonX23"
        Me.ButtonX23.Size = New System.Drawing.Size(155, 35)
        Me.ButtonX23.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ButtonX23.TabIndex = 130
        Me.ButtonX23.Text = "Volver"
        'LabelX91
        Me.LabelX91.AutoSize = True
        Me.LabelX91.BackColor = System.Drawing.Color.Transparent
        Me.LabelX91.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX91.Font = New System.Drawing.Font("Segoe UI", 13.25!)
        Me.LabelX91.ForeColor = System.Drawing.Color.Black
        Me.LabelX91.Location = New System.Drawing.Point(223, 94)
        Me.LabelX91.Name = "LabelX91"
        Me.LabelX91.Size = New System.Drawing.Size(161, 28)
        Me.LabelX91.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX91.TabIndex = 129
    End Sub

End Class
End Namespace
