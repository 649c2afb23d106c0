Namespace Peldarex
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AyuAvatar
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MetroShell1 = New DevComponents.DotNetBar.Metro.MetroShell()
        Me.bar1 = New DevComponents.DotNetBar.Bar()
        Me.LblInfo = New DevComponents.DotNetBar.LabelItem()
        Me.avatar30 = New System.Windows.Forms.PictureBox()
        Me.avatar29 = New System.Windows.Forms.PictureBox()
        Me.avatar28 = New System.Windows.Forms.PictureBox()
        Me.avatar27 = New System.Windows.Forms.PictureBox()
        Me.avatar26 = New System.Windows.Forms.PictureBox()
        Me.avatar25 = New System.Windows.Forms.PictureBox()
        Me.avatar24 = New System.Windows.Forms.PictureBox()
        Me.avatar23 = New System.Windows.Forms.PictureBox()
        Me.avatar22 = New System.Windows.Forms.PictureBox()
        Me.avatar21 = New System.Windows.Forms.PictureBox()
        Me.avatar20 = New System.Windows.Forms.PictureBox()
        Me.avatar19 = New System.Windows.Forms.PictureBox()
        Me.avatar18 = New System.Windows.Forms.PictureBox()
        Me.avatar17 = New System.Windows.Forms.PictureBox()
        Me.avatar16 = New System.Windows.Forms.PictureBox()
        Me.avatar15 = New System.Windows.Forms.PictureBox()
        Me.avatar14 = New System.Windows.Forms.PictureBox()
        Me.avatar13 = New System.Windows.Forms.PictureBox()
        Me.avatar12 = New System.Windows.Forms.PictureBox()
        Me.avatar11 = New System.Windows.Forms.PictureBox()
        Me.avatar10 = New System.Windows.Forms.PictureBox()
        Me.avatar9 = New System.Windows.Forms.PictureBox()
        Me.avatar8 = New System.Windows.Forms.PictureBox()
        Me.avatar7 = New System.Windows.Forms.PictureBox()
        Me.avatar6 = New System.Windows.Forms.PictureBox()
        Me.avatar5 = New System.Windows.Forms.PictureBox()
        Me.avatar4 = New System.Windows.Forms.PictureBox()
        Me.avatar3 = New System.Windows.Forms.PictureBox()
        Me.avatar2 = New System.Windows.Forms.PictureBox()
        Me.avatar1 = New System.Windows.Forms.PictureBox()
        Me.avatar40 = New System.Windows.Forms.PictureBox()
        Me.avatar39 = New System.Windows.Forms.PictureBox()
        Me.avatar38 = New System.Windows.Forms.PictureBox()
        Me.avatar37 = New System.Windows.Forms.PictureBox()
        Me.avatar36 = New System.Windows.Forms.PictureBox()
        Me.avatar35 = New System.Windows.Forms.PictureBox()
        Me.avatar34 = New System.Windows.Forms.PictureBox()
        Me.avatar33 = New System.Windows.Forms.PictureBox()
        Me.avatar32 = New System.Windows.Forms.PictureBox()
        Me.avatar31 = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        CType(Me.bar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar30, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar29, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar28, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar27, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar26, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar25, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar24, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar40, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar39, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar38, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar37, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar36, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar35, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar34, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar33, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar32, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avatar31, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MetroShell1
        '
        Me.MetroShell1.BackColor = System.Drawing.Color.White
        Me.MetroShell1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Rectangular
        Me.MetroShell1.CaptionVisible = True
        Me.MetroShell1.Dock = System.Windows.Forms.DockStyle.Top
        Me.MetroShell1.ForeColor = System.Drawing.Color.Black
        Me.MetroShell1.HelpButtonText = Nothing
        Me.MetroShell1.HelpButtonVisible = False
        Me.MetroShell1.KeyTipsFont = New System.Drawing.Font("Tahoma", 7.0!)
        Me.MetroShell1.Location = New System.Drawing.Point(1, 1)
        Me.MetroShell1.Name = "MetroShell1"
        Me.MetroShell1.SettingsButtonVisible = False
        Me.MetroShell1.ShowIcon = False
        Me.MetroShell1.Size = New System.Drawing.Size(440, 32)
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
        Me.MetroShell1.TabIndex = 68
        Me.MetroShell1.TabStripFont = New System.Drawing.Font("Segoe UI", 10.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MetroShell1.Text = "MetroShell1"
        '
        'bar1
        '
        Me.bar1.AccessibleDescription = "DotNetBar Bar (bar1)"
        Me.bar1.AccessibleName = "DotNetBar Bar"
        Me.bar1.AccessibleRole = System.Windows.Forms.AccessibleRole.StatusBar
        Me.bar1.AntiAlias = True
        Me.bar1.BarType = DevComponents.DotNetBar.eBarType.StatusBar
        Me.bar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.bar1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bar1.GrabHandleStyle = DevComponents.DotNetBar.eGrabHandleStyle.ResizeHandle
        Me.bar1.IsMaximized = False
        Me.bar1.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.LblInfo})
        Me.bar1.ItemSpacing = 2
        Me.bar1.Location = New System.Drawing.Point(1, 268)
        Me.bar1.Name = "bar1"
        Me.bar1.PaddingBottom = 0
        Me.bar1.PaddingTop = 0
        Me.bar1.Size = New System.Drawing.Size(440, 17)
        Me.bar1.Stretch = True
        Me.bar1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.bar1.TabIndex = 69
        Me.bar1.TabStop = False
        Me.bar1.Text = "barStatus"
        '
        'LblInfo
        '
        Me.LblInfo.ItemAlignment = DevComponents.DotNetBar.eItemAlignment.Far
        Me.LblInfo.Name = "LblInfo"
        Me.LblInfo.Text = "Peldarex ERP"
        '
        'avatar30
        '
        Me.avatar30.BackColor = System.Drawing.Color.Transparent
        Me.avatar30.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar30.ForeColor = System.Drawing.Color.Black
        Me.avatar30.Image = My.Resources.Resources._025_chica_1
        Me.avatar30.Location = New System.Drawing.Point(346, 399)
        Me.avatar30.Name = "avatar30"
        Me.avatar30.Size = New System.Drawing.Size(60, 60)
        Me.avatar30.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar30.TabIndex = 141
        Me.avatar30.TabStop = False
        Me.avatar30.Visible = False
        '
        'avatar29
        '
        Me.avatar29.BackColor = System.Drawing.Color.Transparent
        Me.avatar29.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar29.ForeColor = System.Drawing.Color.Black
        Me.avatar29.Image = My.Resources.Resources._022_hombre_7
        Me.avatar29.Location = New System.Drawing.Point(263, 399)
        Me.avatar29.Name = "avatar29"
        Me.avatar29.Size = New System.Drawing.Size(60, 60)
        Me.avatar29.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar29.TabIndex = 140
        Me.avatar29.TabStop = False
        Me.avatar29.Visible = False
        '
        'avatar28
        '
        Me.avatar28.BackColor = System.Drawing.Color.Transparent
        Me.avatar28.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar28.ForeColor = System.Drawing.Color.Black
        Me.avatar28.Image = My.Resources.Resources._010_villano_1
        Me.avatar28.Location = New System.Drawing.Point(183, 399)
        Me.avatar28.Name = "avatar28"
        Me.avatar28.Size = New System.Drawing.Size(60, 60)
        Me.avatar28.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar28.TabIndex = 139
        Me.avatar28.TabStop = False
        '
        'avatar27
        '
        Me.avatar27.BackColor = System.Drawing.Color.Transparent
        Me.avatar27.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar27.ForeColor = System.Drawing.Color.Black
        Me.avatar27.Image = My.Resources.Resources._009_superheroe_4
        Me.avatar27.Location = New System.Drawing.Point(98, 399)
        Me.avatar27.Name = "avatar27"
        Me.avatar27.Size = New System.Drawing.Size(60, 60)
        Me.avatar27.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar27.TabIndex = 138
        Me.avatar27.TabStop = False
        '
        'avatar26
        '
        Me.avatar26.BackColor = System.Drawing.Color.Transparent
        Me.avatar26.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar26.ForeColor = System.Drawing.Color.Black
        Me.avatar26.Image = My.Resources.Resources._008_villano
        Me.avatar26.Location = New System.Drawing.Point(13, 399)
        Me.avatar26.Name = "avatar26"
        Me.avatar26.Size = New System.Drawing.Size(60, 60)
        Me.avatar26.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar26.TabIndex = 137
        Me.avatar26.TabStop = False
        '
        'avatar25
        '
        Me.avatar25.BackColor = System.Drawing.Color.Transparent
        Me.avatar25.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar25.ForeColor = System.Drawing.Color.Black
        Me.avatar25.Image = My.Resources.Resources._007_superheroe_3
        Me.avatar25.Location = New System.Drawing.Point(346, 322)
        Me.avatar25.Name = "avatar25"
        Me.avatar25.Size = New System.Drawing.Size(60, 60)
        Me.avatar25.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar25.TabIndex = 136
        Me.avatar25.TabStop = False
        '
        'avatar24
        '
        Me.avatar24.BackColor = System.Drawing.Color.Transparent
        Me.avatar24.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar24.ForeColor = System.Drawing.Color.Black
        Me.avatar24.Image = My.Resources.Resources._006_superheroe_2
        Me.avatar24.Location = New System.Drawing.Point(263, 322)
        Me.avatar24.Name = "avatar24"
        Me.avatar24.Size = New System.Drawing.Size(60, 60)
        Me.avatar24.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar24.TabIndex = 135
        Me.avatar24.TabStop = False
        '
        'avatar23
        '
        Me.avatar23.BackColor = System.Drawing.Color.Transparent
        Me.avatar23.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar23.ForeColor = System.Drawing.Color.Black
        Me.avatar23.Image = My.Resources.Resources._005_superheroe_1
        Me.avatar23.Location = New System.Drawing.Point(183, 322)
        Me.avatar23.Name = "avatar23"
        Me.avatar23.Size = New System.Drawing.Size(60, 60)
        Me.avatar23.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar23.TabIndex = 134
        Me.avatar23.TabStop = False
        '
        'avatar22
        '
        Me.avatar22.BackColor = System.Drawing.Color.Transparent
        Me.avatar22.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar22.ForeColor = System.Drawing.Color.Black
        Me.avatar22.Image = My.Resources.Resources._004_superheroe
        Me.avatar22.Location = New System.Drawing.Point(98, 322)
        Me.avatar22.Name = "avatar22"
        Me.avatar22.Size = New System.Drawing.Size(60, 60)
        Me.avatar22.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar22.TabIndex = 133
        Me.avatar22.TabStop = False
        '
        'avatar21
        '
        Me.avatar21.BackColor = System.Drawing.Color.Transparent
        Me.avatar21.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar21.ForeColor = System.Drawing.Color.Black
        Me.avatar21.Image = My.Resources.Resources._003_superheroe_1
        Me.avatar21.Location = New System.Drawing.Point(13, 322)
        Me.avatar21.Name = "avatar21"
        Me.avatar21.Size = New System.Drawing.Size(60, 60)
        Me.avatar21.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar21.TabIndex = 132
        Me.avatar21.TabStop = False
        '
        'avatar20
        '
        Me.avatar20.BackColor = System.Drawing.Color.Transparent
        Me.avatar20.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar20.ForeColor = System.Drawing.Color.Black
        Me.avatar20.Image = My.Resources.Resources._003_hip_hop
        Me.avatar20.Location = New System.Drawing.Point(346, 244)
        Me.avatar20.Name = "avatar20"
        Me.avatar20.Size = New System.Drawing.Size(60, 60)
        Me.avatar20.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar20.TabIndex = 131
        Me.avatar20.TabStop = False
        '
        'avatar19
        '
        Me.avatar19.BackColor = System.Drawing.Color.Transparent
        Me.avatar19.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar19.ForeColor = System.Drawing.Color.Black
        Me.avatar19.Image = My.Resources.Resources._002_villano
        Me.avatar19.Location = New System.Drawing.Point(263, 244)
        Me.avatar19.Name = "avatar19"
        Me.avatar19.Size = New System.Drawing.Size(60, 60)
        Me.avatar19.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar19.TabIndex = 130
        Me.avatar19.TabStop = False
        '
        'avatar18
        '
        Me.avatar18.BackColor = System.Drawing.Color.Transparent
        Me.avatar18.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar18.ForeColor = System.Drawing.Color.Black
        Me.avatar18.Image = My.Resources.Resources._002_hombre_arana
        Me.avatar18.Location = New System.Drawing.Point(183, 244)
        Me.avatar18.Name = "avatar18"
        Me.avatar18.Size = New System.Drawing.Size(60, 60)
        Me.avatar18.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar18.TabIndex = 129
        Me.avatar18.TabStop = False
        '
        'avatar17
        '
        Me.avatar17.BackColor = System.Drawing.Color.Transparent
        Me.avatar17.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar17.ForeColor = System.Drawing.Color.Black
        Me.avatar17.Image = My.Resources.Resources._001_superheroe
        Me.avatar17.Location = New System.Drawing.Point(98, 244)
        Me.avatar17.Name = "avatar17"
        Me.avatar17.Size = New System.Drawing.Size(60, 60)
        Me.avatar17.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar17.TabIndex = 128
        Me.avatar17.TabStop = False
        '
        'avatar16
        '
        Me.avatar16.BackColor = System.Drawing.Color.Transparent
        Me.avatar16.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar16.ForeColor = System.Drawing.Color.Black
        Me.avatar16.Image = My.Resources.Resources._001_ordenanza
        Me.avatar16.Location = New System.Drawing.Point(13, 244)
        Me.avatar16.Name = "avatar16"
        Me.avatar16.Size = New System.Drawing.Size(60, 60)
        Me.avatar16.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar16.TabIndex = 127
        Me.avatar16.TabStop = False
        '
        'avatar15
        '
        Me.avatar15.BackColor = System.Drawing.Color.Transparent
        Me.avatar15.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar15.ForeColor = System.Drawing.Color.Black
        Me.avatar15.Image = My.Resources.Resources._025_chica_1
        Me.avatar15.Location = New System.Drawing.Point(346, 166)
        Me.avatar15.Name = "avatar15"
        Me.avatar15.Size = New System.Drawing.Size(60, 60)
        Me.avatar15.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar15.TabIndex = 126
        Me.avatar15.TabStop = False
        '
        'avatar14
        '
        Me.avatar14.BackColor = System.Drawing.Color.Transparent
        Me.avatar14.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar14.ForeColor = System.Drawing.Color.Black
        Me.avatar14.Image = My.Resources.Resources._022_hombre_7
        Me.avatar14.Location = New System.Drawing.Point(263, 166)
        Me.avatar14.Name = "avatar14"
        Me.avatar14.Size = New System.Drawing.Size(60, 60)
        Me.avatar14.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar14.TabIndex = 125
        Me.avatar14.TabStop = False
        '
        'avatar13
        '
        Me.avatar13.BackColor = System.Drawing.Color.Transparent
        Me.avatar13.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar13.ForeColor = System.Drawing.Color.Black
        Me.avatar13.Image = My.Resources.Resources._024_chico_1
        Me.avatar13.Location = New System.Drawing.Point(183, 166)
        Me.avatar13.Name = "avatar13"
        Me.avatar13.Size = New System.Drawing.Size(60, 60)
        Me.avatar13.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar13.TabIndex = 124
        Me.avatar13.TabStop = False
        '
        'avatar12
        '
        Me.avatar12.BackColor = System.Drawing.Color.Transparent
        Me.avatar12.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar12.ForeColor = System.Drawing.Color.Black
        Me.avatar12.Image = My.Resources.Resources._023_chico
        Me.avatar12.Location = New System.Drawing.Point(98, 166)
        Me.avatar12.Name = "avatar12"
        Me.avatar12.Size = New System.Drawing.Size(60, 60)
        Me.avatar12.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar12.TabIndex = 123
        Me.avatar12.TabStop = False
        '
        'avatar11
        '
        Me.avatar11.BackColor = System.Drawing.Color.Transparent
        Me.avatar11.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar11.ForeColor = System.Drawing.Color.Black
        Me.avatar11.Image = My.Resources.Resources._021_hombre_6
        Me.avatar11.Location = New System.Drawing.Point(13, 166)
        Me.avatar11.Name = "avatar11"
        Me.avatar11.Size = New System.Drawing.Size(60, 60)
        Me.avatar11.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar11.TabIndex = 122
        Me.avatar11.TabStop = False
        '
        'avatar10
        '
        Me.avatar10.BackColor = System.Drawing.Color.Transparent
        Me.avatar10.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar10.ForeColor = System.Drawing.Color.Black
        Me.avatar10.Image = My.Resources.Resources._020_hombre_5
        Me.avatar10.Location = New System.Drawing.Point(346, 89)
        Me.avatar10.Name = "avatar10"
        Me.avatar10.Size = New System.Drawing.Size(60, 60)
        Me.avatar10.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar10.TabIndex = 121
        Me.avatar10.TabStop = False
        '
        'avatar9
        '
        Me.avatar9.BackColor = System.Drawing.Color.Transparent
        Me.avatar9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar9.ForeColor = System.Drawing.Color.Black
        Me.avatar9.Image = My.Resources.Resources._019_hombre_4
        Me.avatar9.Location = New System.Drawing.Point(263, 89)
        Me.avatar9.Name = "avatar9"
        Me.avatar9.Size = New System.Drawing.Size(60, 60)
        Me.avatar9.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar9.TabIndex = 120
        Me.avatar9.TabStop = False
        '
        'avatar8
        '
        Me.avatar8.BackColor = System.Drawing.Color.Transparent
        Me.avatar8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar8.ForeColor = System.Drawing.Color.Black
        Me.avatar8.Image = My.Resources.Resources._018_chica
        Me.avatar8.Location = New System.Drawing.Point(183, 89)
        Me.avatar8.Name = "avatar8"
        Me.avatar8.Size = New System.Drawing.Size(60, 60)
        Me.avatar8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar8.TabIndex = 119
        Me.avatar8.TabStop = False
        '
        'avatar7
        '
        Me.avatar7.BackColor = System.Drawing.Color.Transparent
        Me.avatar7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar7.ForeColor = System.Drawing.Color.Black
        Me.avatar7.Image = My.Resources.Resources._017_hombre_3
        Me.avatar7.Location = New System.Drawing.Point(98, 89)
        Me.avatar7.Name = "avatar7"
        Me.avatar7.Size = New System.Drawing.Size(60, 60)
        Me.avatar7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar7.TabIndex = 118
        Me.avatar7.TabStop = False
        '
        'avatar6
        '
        Me.avatar6.BackColor = System.Drawing.Color.Transparent
        Me.avatar6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar6.ForeColor = System.Drawing.Color.Black
        Me.avatar6.Image = My.Resources.Resources._016_hombre_2
        Me.avatar6.Location = New System.Drawing.Point(13, 89)
        Me.avatar6.Name = "avatar6"
        Me.avatar6.Size = New System.Drawing.Size(60, 60)
        Me.avatar6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar6.TabIndex = 117
        Me.avatar6.TabStop = False
        '
        'avatar5
        '
        Me.avatar5.BackColor = System.Drawing.Color.Transparent
        Me.avatar5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar5.ForeColor = System.Drawing.Color.Black
        Me.avatar5.Image = My.Resources.Resources._015_mujer_2
        Me.avatar5.Location = New System.Drawing.Point(346, 12)
        Me.avatar5.Name = "avatar5"
        Me.avatar5.Size = New System.Drawing.Size(60, 60)
        Me.avatar5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar5.TabIndex = 116
        Me.avatar5.TabStop = False
        '
        'avatar4
        '
        Me.avatar4.BackColor = System.Drawing.Color.Transparent
        Me.avatar4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar4.ForeColor = System.Drawing.Color.Black
        Me.avatar4.Image = My.Resources.Resources._014_hombre_1
        Me.avatar4.Location = New System.Drawing.Point(263, 12)
        Me.avatar4.Name = "avatar4"
        Me.avatar4.Size = New System.Drawing.Size(60, 60)
        Me.avatar4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar4.TabIndex = 115
        Me.avatar4.TabStop = False
        '
        'avatar3
        '
        Me.avatar3.BackColor = System.Drawing.Color.Transparent
        Me.avatar3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar3.ForeColor = System.Drawing.Color.Black
        Me.avatar3.Image = My.Resources.Resources._013_mujer_1
        Me.avatar3.Location = New System.Drawing.Point(183, 12)
        Me.avatar3.Name = "avatar3"
        Me.avatar3.Size = New System.Drawing.Size(60, 60)
        Me.avatar3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar3.TabIndex = 114
        Me.avatar3.TabStop = False
        '
        'avatar2
        '
        Me.avatar2.BackColor = System.Drawing.Color.Transparent
        Me.avatar2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar2.ForeColor = System.Drawing.Color.Black
        Me.avatar2.Image = My.Resources.Resources._012_mujer
        Me.avatar2.Location = New System.Drawing.Point(98, 12)
        Me.avatar2.Name = "avatar2"
        Me.avatar2.Size = New System.Drawing.Size(60, 60)
        Me.avatar2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar2.TabIndex = 113
        Me.avatar2.TabStop = False
        '
        'avatar1
        '
        Me.avatar1.BackColor = System.Drawing.Color.Transparent
        Me.avatar1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar1.ForeColor = System.Drawing.Color.Black
        Me.avatar1.Image = My.Resources.Resources._011_hombre
        Me.avatar1.Location = New System.Drawing.Point(13, 12)
        Me.avatar1.Name = "avatar1"
        Me.avatar1.Size = New System.Drawing.Size(60, 60)
        Me.avatar1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar1.TabIndex = 112
        Me.avatar1.TabStop = False
        '
        'avatar40
        '
        Me.avatar40.BackColor = System.Drawing.Color.Transparent
        Me.avatar40.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar40.ForeColor = System.Drawing.Color.Black
        Me.avatar40.Image = My.Resources.Resources._025_chica_1
        Me.avatar40.Location = New System.Drawing.Point(348, 554)
        Me.avatar40.Name = "avatar40"
        Me.avatar40.Size = New System.Drawing.Size(60, 60)
        Me.avatar40.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar40.TabIndex = 156
        Me.avatar40.TabStop = False
        Me.avatar40.Visible = False
        '
        'avatar39
        '
        Me.avatar39.BackColor = System.Drawing.Color.Transparent
        Me.avatar39.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar39.ForeColor = System.Drawing.Color.Black
        Me.avatar39.Image = My.Resources.Resources._022_hombre_7
        Me.avatar39.Location = New System.Drawing.Point(265, 554)
        Me.avatar39.Name = "avatar39"
        Me.avatar39.Size = New System.Drawing.Size(60, 60)
        Me.avatar39.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar39.TabIndex = 155
        Me.avatar39.TabStop = False
        Me.avatar39.Visible = False
        '
        'avatar38
        '
        Me.avatar38.BackColor = System.Drawing.Color.Transparent
        Me.avatar38.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar38.ForeColor = System.Drawing.Color.Black
        Me.avatar38.Image = My.Resources.Resources._010_villano_1
        Me.avatar38.Location = New System.Drawing.Point(185, 554)
        Me.avatar38.Name = "avatar38"
        Me.avatar38.Size = New System.Drawing.Size(60, 60)
        Me.avatar38.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar38.TabIndex = 154
        Me.avatar38.TabStop = False
        Me.avatar38.Visible = False
        '
        'avatar37
        '
        Me.avatar37.BackColor = System.Drawing.Color.Transparent
        Me.avatar37.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar37.ForeColor = System.Drawing.Color.Black
        Me.avatar37.Image = My.Resources.Resources._009_superheroe_4
        Me.avatar37.Location = New System.Drawing.Point(100, 554)
        Me.avatar37.Name = "avatar37"
        Me.avatar37.Size = New System.Drawing.Size(60, 60)
        Me.avatar37.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar37.TabIndex = 153
        Me.avatar37.TabStop = False
        Me.avatar37.Visible = False
        '
        'avatar36
        '
        Me.avatar36.BackColor = System.Drawing.Color.Transparent
        Me.avatar36.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar36.ForeColor = System.Drawing.Color.Black
        Me.avatar36.Image = My.Resources.Resources._008_villano
        Me.avatar36.Location = New System.Drawing.Point(15, 554)
        Me.avatar36.Name = "avatar36"
        Me.avatar36.Size = New System.Drawing.Size(60, 60)
        Me.avatar36.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar36.TabIndex = 152
        Me.avatar36.TabStop = False
        Me.avatar36.Visible = False
        '
        'avatar35
        '
        Me.avatar35.BackColor = System.Drawing.Color.Transparent
        Me.avatar35.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar35.ForeColor = System.Drawing.Color.Black
        Me.avatar35.Image = My.Resources.Resources._007_superheroe_3
        Me.avatar35.Location = New System.Drawing.Point(348, 477)
        Me.avatar35.Name = "avatar35"
        Me.avatar35.Size = New System.Drawing.Size(60, 60)
        Me.avatar35.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar35.TabIndex = 151
        Me.avatar35.TabStop = False
        Me.avatar35.Visible = False
        '
        'avatar34
        '
        Me.avatar34.BackColor = System.Drawing.Color.Transparent
        Me.avatar34.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar34.ForeColor = System.Drawing.Color.Black
        Me.avatar34.Image = My.Resources.Resources._006_superheroe_2
        Me.avatar34.Location = New System.Drawing.Point(265, 477)
        Me.avatar34.Name = "avatar34"
        Me.avatar34.Size = New System.Drawing.Size(60, 60)
        Me.avatar34.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar34.TabIndex = 150
        Me.avatar34.TabStop = False
        Me.avatar34.Visible = False
        '
        'avatar33
        '
        Me.avatar33.BackColor = System.Drawing.Color.Transparent
        Me.avatar33.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar33.ForeColor = System.Drawing.Color.Black
        Me.avatar33.Image = My.Resources.Resources._005_superheroe_1
        Me.avatar33.Location = New System.Drawing.Point(185, 477)
        Me.avatar33.Name = "avatar33"
        Me.avatar33.Size = New System.Drawing.Size(60, 60)
        Me.avatar33.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar33.TabIndex = 149
        Me.avatar33.TabStop = False
        Me.avatar33.Visible = False
        '
        'avatar32
        '
        Me.avatar32.BackColor = System.Drawing.Color.Transparent
        Me.avatar32.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar32.ForeColor = System.Drawing.Color.Black
        Me.avatar32.Image = My.Resources.Resources._004_superheroe
        Me.avatar32.Location = New System.Drawing.Point(100, 477)
        Me.avatar32.Name = "avatar32"
        Me.avatar32.Size = New System.Drawing.Size(60, 60)
        Me.avatar32.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar32.TabIndex = 148
        Me.avatar32.TabStop = False
        Me.avatar32.Visible = False
        '
        'avatar31
        '
        Me.avatar31.BackColor = System.Drawing.Color.Transparent
        Me.avatar31.Cursor = System.Windows.Forms.Cursors.Hand
        Me.avatar31.ForeColor = System.Drawing.Color.Black
        Me.avatar31.Image = My.Resources.Resources._003_superheroe_1
        Me.avatar31.Location = New System.Drawing.Point(15, 477)
        Me.avatar31.Name = "avatar31"
        Me.avatar31.Size = New System.Drawing.Size(60, 60)
        Me.avatar31.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.avatar31.TabIndex = 147
        Me.avatar31.TabStop = False
        Me.avatar31.Visible = False
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.avatar1)
        Me.Panel1.Controls.Add(Me.avatar40)
        Me.Panel1.Controls.Add(Me.avatar2)
        Me.Panel1.Controls.Add(Me.avatar39)
        Me.Panel1.Controls.Add(Me.avatar3)
        Me.Panel1.Controls.Add(Me.avatar38)
        Me.Panel1.Controls.Add(Me.avatar4)
        Me.Panel1.Controls.Add(Me.avatar37)
        Me.Panel1.Controls.Add(Me.avatar5)
        Me.Panel1.Controls.Add(Me.avatar36)
        Me.Panel1.Controls.Add(Me.avatar6)
        Me.Panel1.Controls.Add(Me.avatar35)
        Me.Panel1.Controls.Add(Me.avatar7)
        Me.Panel1.Controls.Add(Me.avatar34)
        Me.Panel1.Controls.Add(Me.avatar8)
        Me.Panel1.Controls.Add(Me.avatar33)
        Me.Panel1.Controls.Add(Me.avatar9)
        Me.Panel1.Controls.Add(Me.avatar32)
        Me.Panel1.Controls.Add(Me.avatar10)
        Me.Panel1.Controls.Add(Me.avatar31)
        Me.Panel1.Controls.Add(Me.avatar11)
        Me.Panel1.Controls.Add(Me.avatar30)
        Me.Panel1.Controls.Add(Me.avatar12)
        Me.Panel1.Controls.Add(Me.avatar29)
        Me.Panel1.Controls.Add(Me.avatar13)
        Me.Panel1.Controls.Add(Me.avatar28)
        Me.Panel1.Controls.Add(Me.avatar14)
        Me.Panel1.Controls.Add(Me.avatar27)
        Me.Panel1.Controls.Add(Me.avatar15)
        Me.Panel1.Controls.Add(Me.avatar26)
        Me.Panel1.Controls.Add(Me.avatar16)
        Me.Panel1.Controls.Add(Me.avatar25)
        Me.Panel1.Controls.Add(Me.avatar17)
        Me.Panel1.Controls.Add(Me.avatar24)
        Me.Panel1.Controls.Add(Me.avatar18)
        Me.Panel1.Controls.Add(Me.avatar23)
        Me.Panel1.Controls.Add(Me.avatar19)
        Me.Panel1.Controls.Add(Me.avatar22)
        Me.Panel1.Controls.Add(Me.avatar20)
        Me.Panel1.Controls.Add(Me.avatar21)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(1, 33)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(440, 235)
        Me.Panel1.TabIndex = 160
        '
        'AyuAvatar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(442, 286)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.bar1)
        Me.Controls.Add(Me.MetroShell1)
        Me.MaximizeBox = False
        Me.Name = "AyuAvatar"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Avatar"
        CType(Me.bar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar30, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar29, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar28, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar27, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar26, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar25, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar40, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar39, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar38, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar37, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar36, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar35, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar34, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar33, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar32, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avatar31, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MetroShell1 As DevComponents.DotNetBar.Metro.MetroShell
    Private WithEvents bar1 As DevComponents.DotNetBar.Bar
    Private WithEvents LblInfo As DevComponents.DotNetBar.LabelItem
    Friend WithEvents avatar1 As Windows.Forms.PictureBox
    Friend WithEvents avatar2 As Windows.Forms.PictureBox
    Friend WithEvents avatar3 As Windows.Forms.PictureBox
    Friend WithEvents avatar4 As Windows.Forms.PictureBox
    Friend WithEvents avatar5 As Windows.Forms.PictureBox
    Friend WithEvents avatar10 As Windows.Forms.PictureBox
    Friend WithEvents avatar9 As Windows.Forms.PictureBox
    Friend WithEvents avatar8 As Windows.Forms.PictureBox
    Friend WithEvents avatar7 As Windows.Forms.PictureBox
    Friend WithEvents avatar6 As Windows.Forms.PictureBox
    Friend WithEvents avatar15 As Windows.Forms.PictureBox
    Friend WithEvents avatar14 As Windows.Forms.PictureBox
    Friend WithEvents avatar13 As Windows.Forms.PictureBox
    Friend WithEvents avatar12 As Windows.Forms.PictureBox
    Friend WithEvents avatar11 As Windows.Forms.PictureBox
    Friend WithEvents avatar30 As Windows.Forms.PictureBox
    Friend WithEvents avatar29 As Windows.Forms.PictureBox
    Friend WithEvents avatar28 As Windows.Forms.PictureBox
    Friend WithEvents avatar27 As Windows.Forms.PictureBox
    Friend WithEvents avatar26 As Windows.Forms.PictureBox
    Friend WithEvents avatar25 As Windows.Forms.PictureBox
    Friend WithEvents avatar24 As Windows.Forms.PictureBox
    Friend WithEvents avatar23 As Windows.Forms.PictureBox
    Friend WithEvents avatar22 As Windows.Forms.PictureBox
    Friend WithEvents avatar21 As Windows.Forms.PictureBox
    Friend WithEvents avatar20 As Windows.Forms.PictureBox
    Friend WithEvents avatar19 As Windows.Forms.PictureBox
    Friend WithEvents avatar18 As Windows.Forms.PictureBox
    Friend WithEvents avatar17 As Windows.Forms.PictureBox
    Friend WithEvents avatar16 As Windows.Forms.PictureBox
    Friend WithEvents avatar40 As Windows.Forms.PictureBox
    Friend WithEvents avatar39 As Windows.Forms.PictureBox
    Friend WithEvents avatar38 As Windows.Forms.PictureBox
    Friend WithEvents avatar37 As Windows.Forms.PictureBox
    Friend WithEvents avatar36 As Windows.Forms.PictureBox
    Friend WithEvents avatar35 As Windows.Forms.PictureBox
    Friend WithEvents avatar34 As Windows.Forms.PictureBox
    Friend WithEvents avatar33 As Windows.Forms.PictureBox
    Friend WithEvents avatar32 As Windows.Forms.PictureBox
    Friend WithEvents avatar31 As Windows.Forms.PictureBox
    Friend WithEvents Panel1 As Windows.Forms.Panel
End Class
End Namespace
