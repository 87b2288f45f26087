<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGroup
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
        Me.txtGroupName = New System.Windows.Forms.TextBox
        Me.chkEnableGroup = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.clbTimers = New System.Windows.Forms.CheckedListBox
        Me.grpDays = New System.Windows.Forms.GroupBox
        Me.rbEvenDays = New System.Windows.Forms.RadioButton
        Me.rbOddDays = New System.Windows.Forms.RadioButton
        Me.chkSkip31st = New System.Windows.Forms.CheckBox
        Me.rbIntervalWater = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.nudWaterEvery = New System.Windows.Forms.NumericUpDown
        Me.Label4 = New System.Windows.Forms.Label
        Me.nudStartIn = New System.Windows.Forms.NumericUpDown
        Me.rbWeekly = New System.Windows.Forms.RadioButton
        Me.chkSun = New System.Windows.Forms.CheckBox
        Me.chkMon = New System.Windows.Forms.CheckBox
        Me.chkTue = New System.Windows.Forms.CheckBox
        Me.chkWed = New System.Windows.Forms.CheckBox
        Me.chkThu = New System.Windows.Forms.CheckBox
        Me.chkFri = New System.Windows.Forms.CheckBox
        Me.chkSat = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.nudStartHr = New System.Windows.Forms.NumericUpDown
        Me.nudStartMin = New System.Windows.Forms.NumericUpDown
        Me.Label6 = New System.Windows.Forms.Label
        Me.nudDelayMin = New System.Windows.Forms.NumericUpDown
        Me.nudDelaySec = New System.Windows.Forms.NumericUpDown
        Me.Label7 = New System.Windows.Forms.Label
        Me.nudSeasonalAdjustment = New System.Windows.Forms.NumericUpDown
        Me.btnClearThisGroup = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.grpDays.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Group Name"
        '
        'txtGroupName
        '
        Me.txtGroupName.Location = New System.Drawing.Point(120, 17)
        Me.txtGroupName.Name = "txtGroupName"
        Me.txtGroupName.Size = New System.Drawing.Size(180, 20)
        Me.txtGroupName.TabIndex = 1
        '
        'chkEnableGroup
        '
        Me.chkEnableGroup.Location = New System.Drawing.Point(320, 18)
        Me.chkEnableGroup.Name = "chkEnableGroup"
        Me.chkEnableGroup.Size = New System.Drawing.Size(120, 17)
        Me.chkEnableGroup.TabIndex = 2
        Me.chkEnableGroup.Text = "Enable Group"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Timers"
        '
        'clbTimers
        '
        Me.clbTimers.Location = New System.Drawing.Point(120, 50)
        Me.clbTimers.Name = "clbTimers"
        Me.clbTimers.Size = New System.Drawing.Size(180, 94)
        Me.clbTimers.TabIndex = 4
        Me.clbTimers.CheckOnClick = True
        '
        'grpDays
        '
        Me.grpDays.Location = New System.Drawing.Point(20, 155)
        Me.grpDays.Name = "grpDays"
        Me.grpDays.Size = New System.Drawing.Size(420, 150)
        Me.grpDays.TabIndex = 5
        Me.grpDays.Text = "Watering Days"
        '
        'rbEvenDays
        '
        Me.rbEvenDays.Location = New System.Drawing.Point(15, 22)
        Me.rbEvenDays.Name = "rbEvenDays"
        Me.rbEvenDays.Size = New System.Drawing.Size(100, 17)
        Me.rbEvenDays.TabIndex = 6
        Me.rbEvenDays.Text = "Even Days"
        '
        'rbOddDays
        '
        Me.rbOddDays.Location = New System.Drawing.Point(15, 47)
        Me.rbOddDays.Name = "rbOddDays"
        Me.rbOddDays.Size = New System.Drawing.Size(100, 17)
        Me.rbOddDays.TabIndex = 7
        Me.rbOddDays.Text = "Odd Days"
        '
        'chkSkip31st
        '
        Me.chkSkip31st.Location = New System.Drawing.Point(130, 47)
        Me.chkSkip31st.Name = "chkSkip31st"
        Me.chkSkip31st.Size = New System.Drawing.Size(120, 17)
        Me.chkSkip31st.TabIndex = 8
        Me.chkSkip31st.Text = "Skip the 31st"
        '
        'rbIntervalWater
        '
        Me.rbIntervalWater.Location = New System.Drawing.Point(15, 72)
        Me.rbIntervalWater.Name = "rbIntervalWater"
        Me.rbIntervalWater.Size = New System.Drawing.Size(100, 17)
        Me.rbIntervalWater.TabIndex = 9
        Me.rbIntervalWater.Text = "Interval"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(130, 74)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Water every"
        '
        'nudWaterEvery
        '
        Me.nudWaterEvery.Location = New System.Drawing.Point(205, 71)
        Me.nudWaterEvery.Name = "nudWaterEvery"
        Me.nudWaterEvery.Size = New System.Drawing.Size(50, 20)
        Me.nudWaterEvery.TabIndex = 11
        Me.nudWaterEvery.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.nudWaterEvery.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(265, 74)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Start in"
        '
        'nudStartIn
        '
        Me.nudStartIn.Location = New System.Drawing.Point(320, 71)
        Me.nudStartIn.Name = "nudStartIn"
        Me.nudStartIn.Size = New System.Drawing.Size(50, 20)
        Me.nudStartIn.TabIndex = 13
        Me.nudStartIn.Maximum = New Decimal(New Integer() {98, 0, 0, 0})
        '
        'rbWeekly
        '
        Me.rbWeekly.Location = New System.Drawing.Point(15, 97)
        Me.rbWeekly.Name = "rbWeekly"
        Me.rbWeekly.Size = New System.Drawing.Size(100, 17)
        Me.rbWeekly.TabIndex = 14
        Me.rbWeekly.Text = "Weekly"
        '
        'chkSun
        '
        Me.chkSun.Location = New System.Drawing.Point(15, 122)
        Me.chkSun.Name = "chkSun"
        Me.chkSun.Size = New System.Drawing.Size(52, 17)
        Me.chkSun.TabIndex = 15
        Me.chkSun.Text = "Sun"
        '
        'chkMon
        '
        Me.chkMon.Location = New System.Drawing.Point(70, 122)
        Me.chkMon.Name = "chkMon"
        Me.chkMon.Size = New System.Drawing.Size(52, 17)
        Me.chkMon.TabIndex = 16
        Me.chkMon.Text = "Mon"
        '
        'chkTue
        '
        Me.chkTue.Location = New System.Drawing.Point(125, 122)
        Me.chkTue.Name = "chkTue"
        Me.chkTue.Size = New System.Drawing.Size(52, 17)
        Me.chkTue.TabIndex = 17
        Me.chkTue.Text = "Tue"
        '
        'chkWed
        '
        Me.chkWed.Location = New System.Drawing.Point(180, 122)
        Me.chkWed.Name = "chkWed"
        Me.chkWed.Size = New System.Drawing.Size(52, 17)
        Me.chkWed.TabIndex = 18
        Me.chkWed.Text = "Wed"
        '
        'chkThu
        '
        Me.chkThu.Location = New System.Drawing.Point(235, 122)
        Me.chkThu.Name = "chkThu"
        Me.chkThu.Size = New System.Drawing.Size(52, 17)
        Me.chkThu.TabIndex = 19
        Me.chkThu.Text = "Thu"
        '
        'chkFri
        '
        Me.chkFri.Location = New System.Drawing.Point(290, 122)
        Me.chkFri.Name = "chkFri"
        Me.chkFri.Size = New System.Drawing.Size(52, 17)
        Me.chkFri.TabIndex = 20
        Me.chkFri.Text = "Fri"
        '
        'chkSat
        '
        Me.chkSat.Location = New System.Drawing.Point(345, 122)
        Me.chkSat.Name = "chkSat"
        Me.chkSat.Size = New System.Drawing.Size(52, 17)
        Me.chkSat.TabIndex = 21
        Me.chkSat.Text = "Sat"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(20, 320)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(90, 13)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "Start (hr : min)"
        '
        'nudStartHr
        '
        Me.nudStartHr.Location = New System.Drawing.Point(120, 317)
        Me.nudStartHr.Name = "nudStartHr"
        Me.nudStartHr.Size = New System.Drawing.Size(50, 20)
        Me.nudStartHr.TabIndex = 23
        Me.nudStartHr.Maximum = New Decimal(New Integer() {23, 0, 0, 0})
        '
        'nudStartMin
        '
        Me.nudStartMin.Location = New System.Drawing.Point(180, 317)
        Me.nudStartMin.Name = "nudStartMin"
        Me.nudStartMin.Size = New System.Drawing.Size(50, 20)
        Me.nudStartMin.TabIndex = 24
        Me.nudStartMin.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(20, 350)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(95, 13)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = "Delay (min : sec)"
        '
        'nudDelayMin
        '
        Me.nudDelayMin.Location = New System.Drawing.Point(120, 347)
        Me.nudDelayMin.Name = "nudDelayMin"
        Me.nudDelayMin.Size = New System.Drawing.Size(50, 20)
        Me.nudDelayMin.TabIndex = 26
        Me.nudDelayMin.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        '
        'nudDelaySec
        '
        Me.nudDelaySec.Location = New System.Drawing.Point(180, 347)
        Me.nudDelaySec.Name = "nudDelaySec"
        Me.nudDelaySec.Size = New System.Drawing.Size(50, 20)
        Me.nudDelaySec.TabIndex = 27
        Me.nudDelaySec.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(20, 380)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(95, 13)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "Seasonal adj. %"
        '
        'nudSeasonalAdjustment
        '
        Me.nudSeasonalAdjustment.Location = New System.Drawing.Point(120, 377)
        Me.nudSeasonalAdjustment.Name = "nudSeasonalAdjustment"
        Me.nudSeasonalAdjustment.Size = New System.Drawing.Size(50, 20)
        Me.nudSeasonalAdjustment.TabIndex = 29
        Me.nudSeasonalAdjustment.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.nudSeasonalAdjustment.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudSeasonalAdjustment.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'btnClearThisGroup
        '
        Me.btnClearThisGroup.Location = New System.Drawing.Point(200, 415)
        Me.btnClearThisGroup.Name = "btnClearThisGroup"
        Me.btnClearThisGroup.Size = New System.Drawing.Size(160, 23)
        Me.btnClearThisGroup.TabIndex = 30
        Me.btnClearThisGroup.Text = "Clear Timer in this Group"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(365, 415)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 31
        Me.btnSave.Text = "Save"
        '
        'frmGroup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(460, 455)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtGroupName)
        Me.Controls.Add(Me.chkEnableGroup)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.clbTimers)
        Me.Controls.Add(Me.grpDays)
        Me.grpDays.Controls.Add(Me.rbEvenDays)
        Me.grpDays.Controls.Add(Me.rbOddDays)
        Me.grpDays.Controls.Add(Me.chkSkip31st)
        Me.grpDays.Controls.Add(Me.rbIntervalWater)
        Me.grpDays.Controls.Add(Me.Label3)
        Me.grpDays.Controls.Add(Me.nudWaterEvery)
        Me.grpDays.Controls.Add(Me.Label4)
        Me.grpDays.Controls.Add(Me.nudStartIn)
        Me.grpDays.Controls.Add(Me.rbWeekly)
        Me.grpDays.Controls.Add(Me.chkSun)
        Me.grpDays.Controls.Add(Me.chkMon)
        Me.grpDays.Controls.Add(Me.chkTue)
        Me.grpDays.Controls.Add(Me.chkWed)
        Me.grpDays.Controls.Add(Me.chkThu)
        Me.grpDays.Controls.Add(Me.chkFri)
        Me.grpDays.Controls.Add(Me.chkSat)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.nudStartHr)
        Me.Controls.Add(Me.nudStartMin)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.nudDelayMin)
        Me.Controls.Add(Me.nudDelaySec)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.nudSeasonalAdjustment)
        Me.Controls.Add(Me.btnClearThisGroup)
        Me.Controls.Add(Me.btnSave)
        Me.Name = "frmGroup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Edit Group"
        Me.grpDays.ResumeLayout(False)
        Me.grpDays.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtGroupName As System.Windows.Forms.TextBox
    Friend WithEvents chkEnableGroup As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents clbTimers As System.Windows.Forms.CheckedListBox
    Friend WithEvents grpDays As System.Windows.Forms.GroupBox
    Friend WithEvents rbEvenDays As System.Windows.Forms.RadioButton
    Friend WithEvents rbOddDays As System.Windows.Forms.RadioButton
    Friend WithEvents chkSkip31st As System.Windows.Forms.CheckBox
    Friend WithEvents rbIntervalWater As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents nudWaterEvery As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents nudStartIn As System.Windows.Forms.NumericUpDown
    Friend WithEvents rbWeekly As System.Windows.Forms.RadioButton
    Friend WithEvents chkSun As System.Windows.Forms.CheckBox
    Friend WithEvents chkMon As System.Windows.Forms.CheckBox
    Friend WithEvents chkTue As System.Windows.Forms.CheckBox
    Friend WithEvents chkWed As System.Windows.Forms.CheckBox
    Friend WithEvents chkThu As System.Windows.Forms.CheckBox
    Friend WithEvents chkFri As System.Windows.Forms.CheckBox
    Friend WithEvents chkSat As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents nudStartHr As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudStartMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents nudDelayMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudDelaySec As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents nudSeasonalAdjustment As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnClearThisGroup As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
End Class
