<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditTimer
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbListOfTimers = New System.Windows.Forms.ComboBox()
        Me.txtTimerName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbPortNames = New System.Windows.Forms.ComboBox()
        Me.txtTimerId = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.grpEditTimer = New System.Windows.Forms.GroupBox()
        Me.grpEditTimer.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(27, 37)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Timer"
        '
        'cmbListOfTimers
        '
        Me.cmbListOfTimers.FormattingEnabled = True
        Me.cmbListOfTimers.Location = New System.Drawing.Point(83, 34)
        Me.cmbListOfTimers.Name = "cmbListOfTimers"
        Me.cmbListOfTimers.Size = New System.Drawing.Size(121, 21)
        Me.cmbListOfTimers.TabIndex = 21
        '
        'txtTimerName
        '
        Me.txtTimerName.Location = New System.Drawing.Point(226, 82)
        Me.txtTimerName.Name = "txtTimerName"
        Me.txtTimerName.Size = New System.Drawing.Size(248, 20)
        Me.txtTimerName.TabIndex = 23
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(498, 86)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(26, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Port"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(169, 85)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Name"
        '
        'cmbPortNames
        '
        Me.cmbPortNames.FormattingEnabled = True
        Me.cmbPortNames.Location = New System.Drawing.Point(546, 82)
        Me.cmbPortNames.Name = "cmbPortNames"
        Me.cmbPortNames.Size = New System.Drawing.Size(122, 21)
        Me.cmbPortNames.TabIndex = 24
        '
        'txtTimerId
        '
        Me.txtTimerId.Location = New System.Drawing.Point(83, 82)
        Me.txtTimerId.Name = "txtTimerId"
        Me.txtTimerId.Size = New System.Drawing.Size(80, 20)
        Me.txtTimerId.TabIndex = 22
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(32, 86)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(44, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "TimerID"
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.Location = New System.Drawing.Point(340, 174)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 25
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'grpEditTimer
        '
        Me.grpEditTimer.Controls.Add(Me.Label1)
        Me.grpEditTimer.Controls.Add(Me.cmbListOfTimers)
        Me.grpEditTimer.Controls.Add(Me.txtTimerName)
        Me.grpEditTimer.Controls.Add(Me.Label3)
        Me.grpEditTimer.Controls.Add(Me.txtTimerId)
        Me.grpEditTimer.Controls.Add(Me.Label2)
        Me.grpEditTimer.Controls.Add(Me.Label4)
        Me.grpEditTimer.Controls.Add(Me.cmbPortNames)
        Me.grpEditTimer.Location = New System.Drawing.Point(33, 32)
        Me.grpEditTimer.Name = "grpEditTimer"
        Me.grpEditTimer.Size = New System.Drawing.Size(697, 129)
        Me.grpEditTimer.TabIndex = 15
        Me.grpEditTimer.TabStop = False
        Me.grpEditTimer.Text = "Edit Timer"
        '
        'frmEditTimer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(756, 209)
        Me.Controls.Add(Me.grpEditTimer)
        Me.Controls.Add(Me.btnSave)
        Me.Name = "frmEditTimer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Edit Existing Timer"
        Me.grpEditTimer.ResumeLayout(False)
        Me.grpEditTimer.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbListOfTimers As System.Windows.Forms.ComboBox
    Friend WithEvents txtTimerName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbPortNames As System.Windows.Forms.ComboBox
    Friend WithEvents txtTimerId As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents grpEditTimer As System.Windows.Forms.GroupBox
End Class
