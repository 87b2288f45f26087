Partial Class frmSystemSetup
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.btnDeleteTimer = New System.Windows.Forms.Button()
        Me.btnEditTimer = New System.Windows.Forms.Button()
        Me.btnAddTimer = New System.Windows.Forms.Button()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.btnDeleteGroup = New System.Windows.Forms.Button()
        Me.btnEditGroup = New System.Windows.Forms.Button()
        Me.btnAddGroup = New System.Windows.Forms.Button()
        Me.Button_Initializetimers = New System.Windows.Forms.Button()
        Me.btnKdata = New System.Windows.Forms.Button()
        Me.btnWeatherAccess = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbRainGauge = New System.Windows.Forms.ComboBox()
        Me.Button_ResetRainGauge = New System.Windows.Forms.Button()
        Me.Button_TestRainGauge = New System.Windows.Forms.Button()
        Me.CheckBox_EnabledRainGauge = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label_ThresholdType = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Radio_UnitsImperial = New System.Windows.Forms.RadioButton()
        Me.Radio_UnitsMetric = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Numeric_EffectiveRate = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Numeric_Threshold = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Numeric_BucketCapacity = New System.Windows.Forms.NumericUpDown()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CheckBox_Startwithwindows = New System.Windows.Forms.CheckBox()
        Me.CheckBox_EnableSchedule = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.IrigationOpenFileButton = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.RunSelectedWheatherButton = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.Numeric_EffectiveRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Numeric_Threshold, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Numeric_BucketCapacity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Button_Initializetimers)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.btnKdata)
        Me.Panel1.Controls.Add(Me.btnWeatherAccess)
        Me.Panel1.Controls.Add(Me.GroupBox4)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.GroupBox3)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(836, 560)
        Me.Panel1.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox7)
        Me.GroupBox1.Controls.Add(Me.GroupBox6)
        Me.GroupBox1.Location = New System.Drawing.Point(21, 181)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(341, 253)
        Me.GroupBox1.TabIndex = 84
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Manage Timers and Groups of Timers"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.btnDeleteTimer)
        Me.GroupBox7.Controls.Add(Me.btnEditTimer)
        Me.GroupBox7.Controls.Add(Me.btnAddTimer)
        Me.GroupBox7.Location = New System.Drawing.Point(15, 31)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(312, 93)
        Me.GroupBox7.TabIndex = 2
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Timers"
        '
        'btnDeleteTimer
        '
        Me.btnDeleteTimer.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnDeleteTimer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDeleteTimer.Location = New System.Drawing.Point(214, 32)
        Me.btnDeleteTimer.Name = "btnDeleteTimer"
        Me.btnDeleteTimer.Size = New System.Drawing.Size(90, 45)
        Me.btnDeleteTimer.TabIndex = 2
        Me.btnDeleteTimer.Text = "Delete Timer"
        Me.btnDeleteTimer.UseVisualStyleBackColor = False
        '
        'btnEditTimer
        '
        Me.btnEditTimer.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnEditTimer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditTimer.Location = New System.Drawing.Point(112, 32)
        Me.btnEditTimer.Name = "btnEditTimer"
        Me.btnEditTimer.Size = New System.Drawing.Size(90, 45)
        Me.btnEditTimer.TabIndex = 1
        Me.btnEditTimer.Text = "Edit Existing Timer"
        Me.btnEditTimer.UseVisualStyleBackColor = False
        '
        'btnAddTimer
        '
        Me.btnAddTimer.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnAddTimer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddTimer.Location = New System.Drawing.Point(10, 32)
        Me.btnAddTimer.Name = "btnAddTimer"
        Me.btnAddTimer.Size = New System.Drawing.Size(90, 45)
        Me.btnAddTimer.TabIndex = 0
        Me.btnAddTimer.Text = "Add New Timer"
        Me.btnAddTimer.UseVisualStyleBackColor = False
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.btnDeleteGroup)
        Me.GroupBox6.Controls.Add(Me.btnEditGroup)
        Me.GroupBox6.Controls.Add(Me.btnAddGroup)
        Me.GroupBox6.Location = New System.Drawing.Point(15, 139)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(312, 94)
        Me.GroupBox6.TabIndex = 1
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Groups"
        '
        'btnDeleteGroup
        '
        Me.btnDeleteGroup.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnDeleteGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDeleteGroup.Location = New System.Drawing.Point(214, 35)
        Me.btnDeleteGroup.Name = "btnDeleteGroup"
        Me.btnDeleteGroup.Size = New System.Drawing.Size(90, 45)
        Me.btnDeleteGroup.TabIndex = 2
        Me.btnDeleteGroup.Text = "Delete Group"
        Me.btnDeleteGroup.UseVisualStyleBackColor = False
        '
        'btnEditGroup
        '
        Me.btnEditGroup.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnEditGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditGroup.Location = New System.Drawing.Point(112, 35)
        Me.btnEditGroup.Name = "btnEditGroup"
        Me.btnEditGroup.Size = New System.Drawing.Size(90, 45)
        Me.btnEditGroup.TabIndex = 1
        Me.btnEditGroup.Text = "Edit Existing Group"
        Me.btnEditGroup.UseVisualStyleBackColor = False
        '
        'btnAddGroup
        '
        Me.btnAddGroup.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnAddGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddGroup.Location = New System.Drawing.Point(10, 35)
        Me.btnAddGroup.Name = "btnAddGroup"
        Me.btnAddGroup.Size = New System.Drawing.Size(90, 45)
        Me.btnAddGroup.TabIndex = 0
        Me.btnAddGroup.Text = "Add New Group"
        Me.btnAddGroup.UseVisualStyleBackColor = False
        '
        'Button_Initializetimers
        '
        Me.Button_Initializetimers.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button_Initializetimers.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Initializetimers.Location = New System.Drawing.Point(632, 476)
        Me.Button_Initializetimers.Name = "Button_Initializetimers"
        Me.Button_Initializetimers.Size = New System.Drawing.Size(93, 52)
        Me.Button_Initializetimers.TabIndex = 18
        Me.Button_Initializetimers.Text = "Initialize ALL Timers"
        Me.Button_Initializetimers.UseVisualStyleBackColor = False
        '
        'btnKdata
        '
        Me.btnKdata.Enabled = False
        Me.btnKdata.Location = New System.Drawing.Point(685, 136)
        Me.btnKdata.Name = "btnKdata"
        Me.btnKdata.Size = New System.Drawing.Size(75, 44)
        Me.btnKdata.TabIndex = 83
        Me.btnKdata.Text = "Create Ks data"
        Me.btnKdata.UseVisualStyleBackColor = True
        Me.btnKdata.Visible = False
        '
        'btnWeatherAccess
        '
        Me.btnWeatherAccess.Enabled = False
        Me.btnWeatherAccess.Location = New System.Drawing.Point(653, 51)
        Me.btnWeatherAccess.Name = "btnWeatherAccess"
        Me.btnWeatherAccess.Size = New System.Drawing.Size(124, 65)
        Me.btnWeatherAccess.TabIndex = 82
        Me.btnWeatherAccess.Text = "Test Weather Access"
        Me.btnWeatherAccess.UseVisualStyleBackColor = True
        Me.btnWeatherAccess.Visible = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Controls.Add(Me.cbRainGauge)
        Me.GroupBox4.Controls.Add(Me.Button_ResetRainGauge)
        Me.GroupBox4.Controls.Add(Me.Button_TestRainGauge)
        Me.GroupBox4.Controls.Add(Me.CheckBox_EnabledRainGauge)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.Label_ThresholdType)
        Me.GroupBox4.Controls.Add(Me.GroupBox5)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.Numeric_EffectiveRate)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Controls.Add(Me.Numeric_Threshold)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.Numeric_BucketCapacity)
        Me.GroupBox4.Location = New System.Drawing.Point(397, 181)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(345, 253)
        Me.GroupBox4.TabIndex = 16
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Tipping Bucket Rain Gauge Setup"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(21, 127)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 13)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "Selected Timer:"
        '
        'cbRainGauge
        '
        Me.cbRainGauge.FormattingEnabled = True
        Me.cbRainGauge.Location = New System.Drawing.Point(108, 124)
        Me.cbRainGauge.Name = "cbRainGauge"
        Me.cbRainGauge.Size = New System.Drawing.Size(121, 21)
        Me.cbRainGauge.TabIndex = 31
        '
        'Button_ResetRainGauge
        '
        Me.Button_ResetRainGauge.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button_ResetRainGauge.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_ResetRainGauge.Location = New System.Drawing.Point(196, 192)
        Me.Button_ResetRainGauge.Name = "Button_ResetRainGauge"
        Me.Button_ResetRainGauge.Size = New System.Drawing.Size(132, 27)
        Me.Button_ResetRainGauge.TabIndex = 30
        Me.Button_ResetRainGauge.Text = "Reset Rain Gauge"
        Me.Button_ResetRainGauge.UseVisualStyleBackColor = False
        '
        'Button_TestRainGauge
        '
        Me.Button_TestRainGauge.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button_TestRainGauge.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_TestRainGauge.Location = New System.Drawing.Point(17, 192)
        Me.Button_TestRainGauge.Name = "Button_TestRainGauge"
        Me.Button_TestRainGauge.Size = New System.Drawing.Size(132, 27)
        Me.Button_TestRainGauge.TabIndex = 29
        Me.Button_TestRainGauge.Text = "Test Rain Gauge"
        Me.Button_TestRainGauge.UseVisualStyleBackColor = False
        '
        'CheckBox_EnabledRainGauge
        '
        Me.CheckBox_EnabledRainGauge.AutoSize = True
        Me.CheckBox_EnabledRainGauge.Location = New System.Drawing.Point(207, 87)
        Me.CheckBox_EnabledRainGauge.Name = "CheckBox_EnabledRainGauge"
        Me.CheckBox_EnabledRainGauge.Size = New System.Drawing.Size(125, 17)
        Me.CheckBox_EnabledRainGauge.TabIndex = 27
        Me.CheckBox_EnabledRainGauge.Text = "Enabled Rain Gauge"
        Me.CheckBox_EnabledRainGauge.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(174, 90)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(15, 13)
        Me.Label5.TabIndex = 25
        Me.Label5.Text = "%"
        '
        'Label_ThresholdType
        '
        Me.Label_ThresholdType.AutoSize = True
        Me.Label_ThresholdType.Location = New System.Drawing.Point(174, 59)
        Me.Label_ThresholdType.Name = "Label_ThresholdType"
        Me.Label_ThresholdType.Size = New System.Drawing.Size(27, 13)
        Me.Label_ThresholdType.TabIndex = 24
        Me.Label_ThresholdType.Text = "inch"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Radio_UnitsImperial)
        Me.GroupBox5.Controls.Add(Me.Radio_UnitsMetric)
        Me.GroupBox5.Location = New System.Drawing.Point(207, 11)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(124, 61)
        Me.GroupBox5.TabIndex = 23
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Units"
        '
        'Radio_UnitsImperial
        '
        Me.Radio_UnitsImperial.AutoSize = True
        Me.Radio_UnitsImperial.Location = New System.Drawing.Point(16, 17)
        Me.Radio_UnitsImperial.Name = "Radio_UnitsImperial"
        Me.Radio_UnitsImperial.Size = New System.Drawing.Size(90, 17)
        Me.Radio_UnitsImperial.TabIndex = 1
        Me.Radio_UnitsImperial.Text = "Imperial (inch)"
        Me.Radio_UnitsImperial.UseVisualStyleBackColor = True
        '
        'Radio_UnitsMetric
        '
        Me.Radio_UnitsMetric.AutoSize = True
        Me.Radio_UnitsMetric.Location = New System.Drawing.Point(16, 36)
        Me.Radio_UnitsMetric.Name = "Radio_UnitsMetric"
        Me.Radio_UnitsMetric.Size = New System.Drawing.Size(79, 17)
        Me.Radio_UnitsMetric.TabIndex = 0
        Me.Radio_UnitsMetric.TabStop = True
        Me.Radio_UnitsMetric.Text = "Metric (mm)"
        Me.Radio_UnitsMetric.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(24, 90)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(78, 13)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "Effective Rate:"
        '
        'Numeric_EffectiveRate
        '
        Me.Numeric_EffectiveRate.Location = New System.Drawing.Point(105, 86)
        Me.Numeric_EffectiveRate.Name = "Numeric_EffectiveRate"
        Me.Numeric_EffectiveRate.Size = New System.Drawing.Size(67, 20)
        Me.Numeric_EffectiveRate.TabIndex = 21
        Me.Numeric_EffectiveRate.Value = New Decimal(New Integer() {75, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(45, 59)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(57, 13)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Threshold:"
        '
        'Numeric_Threshold
        '
        Me.Numeric_Threshold.DecimalPlaces = 2
        Me.Numeric_Threshold.Location = New System.Drawing.Point(105, 55)
        Me.Numeric_Threshold.Maximum = New Decimal(New Integer() {9999, 0, 0, 131072})
        Me.Numeric_Threshold.Name = "Numeric_Threshold"
        Me.Numeric_Threshold.Size = New System.Drawing.Size(67, 20)
        Me.Numeric_Threshold.TabIndex = 19
        Me.Numeric_Threshold.Value = New Decimal(New Integer() {15, 0, 0, 131072})
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(14, 28)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(88, 13)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Bucket Capacity:"
        '
        'Numeric_BucketCapacity
        '
        Me.Numeric_BucketCapacity.DecimalPlaces = 2
        Me.Numeric_BucketCapacity.Location = New System.Drawing.Point(105, 24)
        Me.Numeric_BucketCapacity.Maximum = New Decimal(New Integer() {999, 0, 0, 131072})
        Me.Numeric_BucketCapacity.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.Numeric_BucketCapacity.Name = "Numeric_BucketCapacity"
        Me.Numeric_BucketCapacity.Size = New System.Drawing.Size(67, 20)
        Me.Numeric_BucketCapacity.TabIndex = 17
        Me.Numeric_BucketCapacity.Value = New Decimal(New Integer() {1, 0, 0, 131072})
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(349, 490)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(138, 38)
        Me.Button1.TabIndex = 15
        Me.Button1.Text = "Save settings"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CheckBox_Startwithwindows)
        Me.GroupBox3.Controls.Add(Me.CheckBox_EnableSchedule)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.DateTimePicker1)
        Me.GroupBox3.Location = New System.Drawing.Point(21, 116)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(566, 50)
        Me.GroupBox3.TabIndex = 14
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Schedule event"
        '
        'CheckBox_Startwithwindows
        '
        Me.CheckBox_Startwithwindows.AutoSize = True
        Me.CheckBox_Startwithwindows.Location = New System.Drawing.Point(328, 18)
        Me.CheckBox_Startwithwindows.Name = "CheckBox_Startwithwindows"
        Me.CheckBox_Startwithwindows.Size = New System.Drawing.Size(236, 17)
        Me.CheckBox_Startwithwindows.TabIndex = 3
        Me.CheckBox_Startwithwindows.Text = "Start application when computer is turned on"
        Me.CheckBox_Startwithwindows.UseVisualStyleBackColor = True
        '
        'CheckBox_EnableSchedule
        '
        Me.CheckBox_EnableSchedule.AutoSize = True
        Me.CheckBox_EnableSchedule.Location = New System.Drawing.Point(209, 18)
        Me.CheckBox_EnableSchedule.Name = "CheckBox_EnableSchedule"
        Me.CheckBox_EnableSchedule.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox_EnableSchedule.TabIndex = 2
        Me.CheckBox_EnableSchedule.Text = "Enable schedule"
        Me.CheckBox_EnableSchedule.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(7, 20)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(132, 13)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Event will run each day at:"
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Checked = False
        Me.DateTimePicker1.CustomFormat = "HH:mm"
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker1.Location = New System.Drawing.Point(145, 16)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.ShowUpDown = True
        Me.DateTimePicker1.Size = New System.Drawing.Size(53, 20)
        Me.DateTimePicker1.TabIndex = 0
        Me.DateTimePicker1.Value = New Date(2011, 7, 31, 5, 30, 0, 0)
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.IrigationOpenFileButton)
        Me.GroupBox2.Controls.Add(Me.TextBox1)
        Me.GroupBox2.Controls.Add(Me.RunSelectedWheatherButton)
        Me.GroupBox2.Location = New System.Drawing.Point(21, 26)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(563, 75)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Selected weather application"
        '
        'IrigationOpenFileButton
        '
        Me.IrigationOpenFileButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.IrigationOpenFileButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IrigationOpenFileButton.Location = New System.Drawing.Point(235, 45)
        Me.IrigationOpenFileButton.Name = "IrigationOpenFileButton"
        Me.IrigationOpenFileButton.Size = New System.Drawing.Size(153, 23)
        Me.IrigationOpenFileButton.TabIndex = 2
        Me.IrigationOpenFileButton.Text = "Open File"
        Me.IrigationOpenFileButton.UseVisualStyleBackColor = False
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(17, 19)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(532, 20)
        Me.TextBox1.TabIndex = 1
        '
        'RunSelectedWheatherButton
        '
        Me.RunSelectedWheatherButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.RunSelectedWheatherButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RunSelectedWheatherButton.Location = New System.Drawing.Point(17, 45)
        Me.RunSelectedWheatherButton.Name = "RunSelectedWheatherButton"
        Me.RunSelectedWheatherButton.Size = New System.Drawing.Size(153, 23)
        Me.RunSelectedWheatherButton.TabIndex = 11
        Me.RunSelectedWheatherButton.Text = "Setup Weather Network"
        Me.RunSelectedWheatherButton.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(280, 542)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(290, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Copyright © 2011 Alnenia Systems Inc. All rights reserved. "
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Timer1
        '
        Me.Timer1.Interval = 15000
        '
        'frmSystemSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(836, 567)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmSystemSetup"
        Me.Text = "frmSystemSetup"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.Numeric_EffectiveRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Numeric_Threshold, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Numeric_BucketCapacity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
