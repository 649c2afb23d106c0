Namespace Peldarex
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class BalloonCierre
    Inherits DevComponents.DotNetBar.Balloon

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents labelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents reflectionImage1 As DevComponents.DotNetBar.Controls.ReflectionImage
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        labelX1 = New DevComponents.DotNetBar.LabelX()
        reflectionImage1 = New DevComponents.DotNetBar.Controls.ReflectionImage()
        LabelX2 = New DevComponents.DotNetBar.LabelX()
        SuspendLayout()
        ' 
        ' labelX1
        ' 
        labelX1.BackColor = Drawing.Color.Transparent
        labelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        labelX1.Location = New Drawing.Point(65, 27)
        labelX1.Name = "labelX1"
        labelX1.Size = New Drawing.Size(237, 15)
        labelX1.TabIndex = 10
        labelX1.Text = "<b>FACTURA </b>"
        labelX1.TextLineAlignment = Drawing.StringAlignment.Near
        ' 
        ' reflectionImage1
        ' 
        reflectionImage1.BackColor = Drawing.Color.Transparent
        reflectionImage1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        reflectionImage1.Image = My.Resources.Resources.apagar
        reflectionImage1.Location = New Drawing.Point(12, -4)
        reflectionImage1.Name = "reflectionImage1"
        reflectionImage1.Size = New Drawing.Size(58, 100)
        reflectionImage1.TabIndex = 8
        ' 
        ' LabelX2
        ' 
        LabelX2.BackColor = Drawing.Color.Transparent
        LabelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX2.Location = New Drawing.Point(65, 43)
        LabelX2.Name = "LabelX2"
        LabelX2.Size = New Drawing.Size(237, 41)
        LabelX2.TabIndex = 11
        LabelX2.Text = "<b>FACTURA </b>"
        LabelX2.TextLineAlignment = Drawing.StringAlignment.Near
        ' 
        ' BalloonCierre
        ' 
        BackColor = Drawing.Color.FromArgb(CInt(CByte(255)), CInt(CByte(255)), CInt(CByte(255)))
        BorderColor = Drawing.Color.FromArgb(CInt(CByte(170)), CInt(CByte(170)), CInt(CByte(170)))
        CaptionFont = New Drawing.Font("Tahoma", 8.25F, Drawing.FontStyle.Bold, Drawing.GraphicsUnit.Point, CByte(0))
        ClientSize = New Drawing.Size(314, 96)
        Controls.Add(LabelX2)
        Controls.Add(labelX1)
        Controls.Add(reflectionImage1)
        ForeColor = Drawing.Color.Black
        Location = New Drawing.Point(0, 0)
        Name = "BalloonCierre"
        Style = DevComponents.DotNetBar.eBallonStyle.Office2007Alert
        TopMost = True
        ResumeLayout(False)
    End Sub
End Class
End Namespace
