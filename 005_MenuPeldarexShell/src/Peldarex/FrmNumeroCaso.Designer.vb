Namespace Peldarex
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmNumeroCaso
    Inherits DevComponents.DotNetBar.RibbonForm

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.RibbonBar1 = New DevComponents.DotNetBar.RibbonBar()
        Me.TxtNumCaso = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.BtnAceptar = New DevComponents.DotNetBar.ButtonX()
        Me.btnCancelar = New DevComponents.DotNetBar.ButtonX()
        Me.SuspendLayout()
        '
        'RibbonBar1
        '
        Me.RibbonBar1.AutoOverflowEnabled = True
        Me.RibbonBar1.BackgroundMouseOverStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.RibbonBar1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.RibbonBar1.ContainerControlProcessDialogKey = True
        Me.RibbonBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.RibbonBar1.DragDropSupport = True
        Me.RibbonBar1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RibbonBar1.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.RibbonBar1.Location = New System.Drawing.Point(5, 1)
        Me.RibbonBar1.Name = "RibbonBar1"
        Me.RibbonBar1.Size = New System.Drawing.Size(249, 25)
        Me.RibbonBar1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.RibbonBar1.TabIndex = 5
        Me.RibbonBar1.Text = "CASOS"
        Me.RibbonBar1.TitleStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.RibbonBar1.TitleStyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'TxtNumCaso
        '
        Me.TxtNumCaso.BackColor = System.Drawing.Color.White
        Me.TxtNumCaso.Border.Class = "TextBoxBorder"
        Me.TxtNumCaso.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TxtNumCaso.DisabledBackColor = System.Drawing.Color.White
        Me.TxtNumCaso.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.TxtNumCaso.ForeColor = System.Drawing.Color.Black
        Me.TxtNumCaso.Location = New System.Drawing.Point(45, 42)
        Me.TxtNumCaso.MaxLength = 8
        Me.TxtNumCaso.Name = "TxtNumCaso"
        Me.TxtNumCaso.ReadOnly = True
        Me.TxtNumCaso.Size = New System.Drawing.Size(169, 29)
        Me.TxtNumCaso.TabIndex = 6
        Me.TxtNumCaso.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'BtnAceptar
        '
        Me.BtnAceptar.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.BtnAceptar.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.BtnAceptar.Location = New System.Drawing.Point(45, 87)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(75, 23)
        Me.BtnAceptar.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.BtnAceptar.TabIndex = 7
        Me.BtnAceptar.Text = "Aceptar"
        '
        'btnCancelar
        '
        Me.btnCancelar.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnCancelar.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnCancelar.Location = New System.Drawing.Point(139, 87)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(75, 23)
        Me.btnCancelar.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.btnCancelar.TabIndex = 8
        Me.btnCancelar.Text = "Cancelar"
        '
        'FrmNumeroCaso
        '
        Me.ClientSize = New System.Drawing.Size(259, 129)
        Me.Controls.Add(Me.btnCancelar)
        Me.Controls.Add(Me.BtnAceptar)
        Me.Controls.Add(Me.TxtNumCaso)
        Me.Controls.Add(Me.RibbonBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximumSize = New System.Drawing.Size(259, 129)
        Me.MinimumSize = New System.Drawing.Size(259, 129)
        Me.Name = "FrmNumeroCaso"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FrmNumeroCaso"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RibbonBar1 As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents TxtNumCaso As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents BtnAceptar As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnCancelar As DevComponents.DotNetBar.ButtonX
End Class
End Namespace
