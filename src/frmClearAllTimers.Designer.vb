<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmClearAllTimers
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbD = New System.Windows.Forms.RadioButton()
        Me.rbABCD = New System.Windows.Forms.RadioButton()
        Me.rbABC = New System.Windows.Forms.RadioButton()
        Me.btnStartClear = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(65, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(322, 65)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Initializing Timers will allow you to clear all" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "start times and station r" & _
            "un times" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Programs A, B and " & _
            "C are controlled by this ET Standard application" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "and Program D is a manual program"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbD)
        Me.GroupBox1.Controls.Add(Me.rbABCD)
        Me.GroupBox1.Controls.Add(Me.rbABC)
        Me.GroupBox1.Location = New System.Drawing.Point(67, 119)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(318, 124)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Initialize"
        '
        'rbD
        '
        Me.rbD.AutoSize = True
        Me.rbD.Location = New System.Drawing.Point(19, 85)
        Me.rbD.Name = "rbD"
        Me.rbD.Size = New System.Drawing.Size(75, 17)
        Me.rbD.TabIndex = 2
        Me.rbD.TabStop = True
        Me.rbD.Text = "Program D"
        Me.rbD.UseVisualStyleBackColor = True
        '
        'rbABCD
        '
        Me.rbABCD.AutoSize = True
        Me.rbABCD.Location = New System.Drawing.Point(19, 61)
        Me.rbABCD.Name = "rbABCD"
        Me.rbABCD.Size = New System.Drawing.Size(116, 17)
        Me.rbABCD.TabIndex = 1
        Me.rbABCD.TabStop = True
        Me.rbABCD.Text = "Programs A/B/C/D"
        Me.rbABCD.UseVisualStyleBackColor = True
        '
        'rbABC
        '
        Me.rbABC.AutoSize = True
        Me.rbABC.Location = New System.Drawing.Point(19, 37)
        Me.rbABC.Name = "rbABC"
        Me.rbABC.Size = New System.Drawing.Size(103, 17)
        Me.rbABC.TabIndex = 0
        Me.rbABC.TabStop = True
        Me.rbABC.Text = "Programs A/B/C"
        Me.rbABC.UseVisualStyleBackColor = True
        '
        'btnStartClear
        '
        Me.btnStartClear.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnStartClear.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStartClear.Location = New System.Drawing.Point(180, 349)
        Me.btnStartClear.Name = "btnStartClear"
        Me.btnStartClear.Size = New System.Drawing.Size(90, 45)
        Me.btnStartClear.TabIndex = 12
        Me.btnStartClear.Text = "START"
        Me.btnStartClear.UseVisualStyleBackColor = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(68, 266)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(319, 23)
        Me.ProgressBar1.TabIndex = 13
        '
        'frmClearAllTimers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(452, 406)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.btnStartClear)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmClearAllTimers"
        Me.Text = "Initialize All Timers"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbABCD As System.Windows.Forms.RadioButton
    Friend WithEvents rbABC As System.Windows.Forms.RadioButton
    Friend WithEvents rbD As System.Windows.Forms.RadioButton
    Friend WithEvents btnStartClear As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
End Class
