<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main1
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
        Me.btnSystemSetup = New System.Windows.Forms.Button
        Me.btnPlantSpecies = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnSystemSetup
        '
        Me.btnSystemSetup.Location = New System.Drawing.Point(24, 24)
        Me.btnSystemSetup.Name = "btnSystemSetup"
        Me.btnSystemSetup.Size = New System.Drawing.Size(160, 27)
        Me.btnSystemSetup.TabIndex = 0
        Me.btnSystemSetup.Text = "System Setup"
        '
        'btnPlantSpecies
        '
        Me.btnPlantSpecies.Location = New System.Drawing.Point(24, 64)
        Me.btnPlantSpecies.Name = "btnPlantSpecies"
        Me.btnPlantSpecies.Size = New System.Drawing.Size(160, 27)
        Me.btnPlantSpecies.TabIndex = 1
        Me.btnPlantSpecies.Text = "Edit Plant Species"
        '
        'Main1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(208, 115)
        Me.Controls.Add(Me.btnSystemSetup)
        Me.Controls.Add(Me.btnPlantSpecies)
        Me.Name = "Main1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ET Standard"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSystemSetup As System.Windows.Forms.Button
    Friend WithEvents btnPlantSpecies As System.Windows.Forms.Button
End Class
