Namespace Peldarex
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmGestiones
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.bar1 = New DevComponents.DotNetBar.Bar()
        Me.LblInfo = New DevComponents.DotNetBar.LabelItem()
        Me.MetroShell1 = New DevComponents.DotNetBar.Metro.MetroShell()
        Me.dgvGestionesCasos = New DevComponents.DotNetBar.Controls.DataGridViewX()
        Me.txtNumCaso = New System.Windows.Forms.TextBox()
        CType(Me.bar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvGestionesCasos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.bar1.Location = New System.Drawing.Point(1, 254)
        Me.bar1.Name = "bar1"
        Me.bar1.PaddingBottom = 0
        Me.bar1.PaddingTop = 0
        Me.bar1.Size = New System.Drawing.Size(791, 17)
        Me.bar1.Stretch = True
        Me.bar1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro
        Me.bar1.TabIndex = 67
        Me.bar1.TabStop = False
        Me.bar1.Text = "barStatus"
        '
        'LblInfo
        '
        Me.LblInfo.ItemAlignment = DevComponents.DotNetBar.eItemAlignment.Far
        Me.LblInfo.Name = "LblInfo"
        Me.LblInfo.Text = "Peldarex ERP"
        '
        'MetroShell1
        '
        Me.MetroShell1.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.MetroShell1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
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
        Me.MetroShell1.Size = New System.Drawing.Size(791, 32)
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
        Me.MetroShell1.TabIndex = 68
        Me.MetroShell1.TabStripFont = New System.Drawing.Font("Segoe UI", 10.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MetroShell1.Text = "MetroShell1"
        '
        'dgvGestionesCasos
        '
        Me.dgvGestionesCasos.BackgroundColor = System.Drawing.Color.White
        Me.dgvGestionesCasos.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvGestionesCasos.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvGestionesCasos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvGestionesCasos.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvGestionesCasos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvGestionesCasos.EnableHeadersVisualStyles = False
        Me.dgvGestionesCasos.GridColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.dgvGestionesCasos.Location = New System.Drawing.Point(1, 33)
        Me.dgvGestionesCasos.Name = "dgvGestionesCasos"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvGestionesCasos.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvGestionesCasos.RowHeadersVisible = False
        Me.dgvGestionesCasos.RowHeadersWidth = 51
        Me.dgvGestionesCasos.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvGestionesCasos.Size = New System.Drawing.Size(791, 221)
        Me.dgvGestionesCasos.TabIndex = 69
        '
        'txtNumCaso
        '
        Me.txtNumCaso.BackColor = System.Drawing.Color.White
        Me.txtNumCaso.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtNumCaso.ForeColor = System.Drawing.Color.Black
        Me.txtNumCaso.Location = New System.Drawing.Point(251, 159)
        Me.txtNumCaso.Name = "txtNumCaso"
        Me.txtNumCaso.Size = New System.Drawing.Size(155, 20)
        Me.txtNumCaso.TabIndex = 70
        Me.txtNumCaso.Visible = False
        '
        'FrmGestiones
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(793, 272)
        Me.Controls.Add(Me.txtNumCaso)
        Me.Controls.Add(Me.dgvGestionesCasos)
        Me.Controls.Add(Me.MetroShell1)
        Me.Controls.Add(Me.bar1)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(793, 272)
        Me.MinimumSize = New System.Drawing.Size(793, 272)
        Me.Name = "FrmGestiones"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Gestiones"
        CType(Me.bar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvGestionesCasos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents bar1 As DevComponents.DotNetBar.Bar
    Private WithEvents LblInfo As DevComponents.DotNetBar.LabelItem
    Friend WithEvents MetroShell1 As DevComponents.DotNetBar.Metro.MetroShell
    Friend WithEvents dgvGestionesCasos As DevComponents.DotNetBar.Controls.DataGridViewX
    Friend WithEvents txtNumCaso As TextBox
End Class
End Namespace
