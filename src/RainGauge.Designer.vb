<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RainGauge
    Inherits System.Windows.Forms.Form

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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.TextBox_Tips = New System.Windows.Forms.TextBox
        Me.TextBox_Rainfall = New System.Windows.Forms.TextBox
        Me.TextBox_EffectiveRain = New System.Windows.Forms.TextBox
        Me.Label_RFUnits = New System.Windows.Forms.Label
        Me.Label_EFRUnits = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Number of tips"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 53)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Rainfall"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(20, 83)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Effective rain"
        '
        'TextBox_Tips
        '
        Me.TextBox_Tips.Location = New System.Drawing.Point(120, 20)
        Me.TextBox_Tips.Name = "TextBox_Tips"
        Me.TextBox_Tips.ReadOnly = True
        Me.TextBox_Tips.Size = New System.Drawing.Size(90, 20)
        '
        'TextBox_Rainfall
        '
        Me.TextBox_Rainfall.Location = New System.Drawing.Point(120, 50)
        Me.TextBox_Rainfall.Name = "TextBox_Rainfall"
        Me.TextBox_Rainfall.ReadOnly = True
        Me.TextBox_Rainfall.Size = New System.Drawing.Size(90, 20)
        '
        'TextBox_EffectiveRain
        '
        Me.TextBox_EffectiveRain.Location = New System.Drawing.Point(120, 80)
        Me.TextBox_EffectiveRain.Name = "TextBox_EffectiveRain"
        Me.TextBox_EffectiveRain.ReadOnly = True
        Me.TextBox_EffectiveRain.Size = New System.Drawing.Size(90, 20)
        '
        'Label_RFUnits
        '
        Me.Label_RFUnits.AutoSize = True
        Me.Label_RFUnits.Location = New System.Drawing.Point(216, 53)
        Me.Label_RFUnits.Name = "Label_RFUnits"
        '
        'Label_EFRUnits
        '
        Me.Label_EFRUnits.AutoSize = True
        Me.Label_EFRUnits.Location = New System.Drawing.Point(216, 83)
        Me.Label_EFRUnits.Name = "Label_EFRUnits"
        '
        'RainGauge
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(280, 120)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextBox_Tips)
        Me.Controls.Add(Me.TextBox_Rainfall)
        Me.Controls.Add(Me.TextBox_EffectiveRain)
        Me.Controls.Add(Me.Label_RFUnits)
        Me.Controls.Add(Me.Label_EFRUnits)
        Me.Name = "RainGauge"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Rain Gauge"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox_Tips As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Rainfall As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_EffectiveRain As System.Windows.Forms.TextBox
    Friend WithEvents Label_RFUnits As System.Windows.Forms.Label
    Friend WithEvents Label_EFRUnits As System.Windows.Forms.Label
End Class
