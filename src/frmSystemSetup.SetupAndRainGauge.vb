' Keeps the system setup screen and SystemSetup.xml in step, and talks to a sprinkler timer's rain
' gauge over a serial port. UpDateSetUpForm loads the timer list and the saved settings into the
' controls, rolls each group's source index back by the days elapsed since the saved event date,
' then writes every control value back to SystemSetup.xml, so the file ends up holding today's
' date with the saved time. The reset and test handlers read the saved timer ID from column 10 of
' that file, look up its port in Timers.xml and send a five-byte frame. The test handler then
' waits for a two-byte tip count and turns it into rainfall figures. The remaining handlers
' recolour checkboxes and radio buttons and set the unit label that the test result uses.
Imports System.IO
Imports System.Runtime
Imports System.Xml
Imports System.Threading
Imports System.IO.Ports
Imports System.Reflection
Imports Microsoft.Win32
Imports System.Globalization
Partial Public Class frmSystemSetup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads settings into the form, applies the daily group shift, and rewrites SystemSetup.xml
    ''' from the controls. If SystemSetup.xml is missing, only the timer list is loaded and a new
    ''' file is written from whatever the controls currently hold.
    ''' </summary>
    Public Sub UpDateSetUpForm()

        Dim FilePath As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        Dim FirstDate As Date
        Dim SFirstDate As String
        Dim Da_s As String = ""


        If File.Exists(FilePath & "\XMLFiles\Timers.xml") Then
            Dim xmlFileReader_Timer As XmlReader = XmlReader.Create(FilePath & "\XMLFiles\Timers.xml", New XmlReaderSettings())
            Dim TimerDataSet As DataSet = New DataSet()
            TimerDataSet.ReadXml(xmlFileReader_Timer)
            cbRainGauge.Items.Clear()
            ' A Timers.xml that parses to no tables gives zero rows, leaving the combo box empty
            ' rather than throwing.
            Dim trows As Integer = If(TimerDataSet.Tables.Count > 0, TimerDataSet.Tables(0).Rows.Count, 0)
            For i As Integer = 0 To trows - 1
                ' Column 0 holds the timer ID. The list must be filled before the saved ID is
                ' assigned to SelectedItem, or the selection does not take.
                cbRainGauge.Items.Add(TimerDataSet.Tables(0).Rows(i)(0))
            Next
            xmlFileReader_Timer.Close()
        End If


        If File.Exists(FilePath & "\SystemSetup.xml") Then
            Dim xmlFileReader As XmlReader = XmlReader.Create(FilePath & "\SystemSetup.xml", New XmlReaderSettings())
            Dim SystemSetupDataset As DataSet = New DataSet()
            SystemSetupDataset.ReadXml(xmlFileReader)

            ' Columns are read by position, so their order must match the element order written
            ' below: application, event time, schedule, start with Windows, capacity, threshold,
            ' rate, metric, imperial, gauge enabled, timer ID.
            TextBox1.Text = SystemSetupDataset.Tables(0).Rows(0)(0)
            DateTimePicker1.Value = SystemSetupDataset.Tables(0).Rows(0)(1)
            FirstDate = (SystemSetupDataset.Tables(0).Rows(0)(1))
            Dim SecondDate As String = Today.Date.ToString
            SFirstDate = FirstDate.Date.ToString
            ' Whole days from the saved event date to today. For example, a saved date three days
            ' back gives 3, and a saved date in the future gives a negative number.
            Dim difference As Integer = DateDiff("d", SFirstDate, SecondDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            ' CheckState is saved as "1" or "0" further down, and that string is converted back to
            ' a Boolean here.
            CheckBox_EnableSchedule.Checked = SystemSetupDataset.Tables(0).Rows(0)(2)
            CheckBox_Startwithwindows.Checked = SystemSetupDataset.Tables(0).Rows(0)(3)


            'set bucket setting values
            Dim stime As String
            ' Only the time of day is kept and re-attached to today's date. Because the file is
            ' rewritten with this value at the end, the next call sees a difference of 0 unless
            ' another day has passed, so each day is shifted only once.
            stime = Format(DateTimePicker1.Value, "hh:mm:ss tt")
            Da_s = Date.Today
            Dim cDa_s = Da_s & " " & stime
            DateTimePicker1.Value = cDa_s

            Numeric_BucketCapacity.Value = SystemSetupDataset.Tables(0).Rows(0)(4)
            Numeric_Threshold.Value = SystemSetupDataset.Tables(0).Rows(0)(5)
            Numeric_EffectiveRate.Value = SystemSetupDataset.Tables(0).Rows(0)(6)
            Radio_UnitsMetric.Checked = SystemSetupDataset.Tables(0).Rows(0)(7)
            Radio_UnitsImperial.Checked = SystemSetupDataset.Tables(0).Rows(0)(8)

            CheckBox_EnabledRainGauge.Checked = SystemSetupDataset.Tables(0).Rows(0)(9)

            ' This works only because the combo box was filled from Timers.xml first. An ID that
            ' is not in the list leaves nothing selected.
            cbRainGauge.SelectedItem = SystemSetupDataset.Tables(0).Rows(0)(10)
            '***************************************************************************
            'shift group source 
            '***************************************************************************
            'to shift
            ' With no day elapsed, Groups.xml is left untouched.
            If difference <> 0 Then
                If File.Exists(FilePath & "\XMLFiles\Groups.xml") Then
                    Dim xmlFileReader_Group As XmlReader = XmlReader.Create(FilePath & "\XMLFiles\Groups.xml", New XmlReaderSettings())
                    Dim SelectedGroupsDataset As DataSet = New DataSet()
                    SelectedGroupsDataset.ReadXml(xmlFileReader_Group)

                    Dim rows As Integer = If(SelectedGroupsDataset.Tables.Count > 0, SelectedGroupsDataset.Tables(0).Rows.Count, 0)


                    ' Each group's column 8 steps down once per elapsed day and wraps to column 7
                    ' minus 1 when it drops below zero. For example, with column 7 = 3, column 8 =
                    ' 1 and two days elapsed, the value goes 1 → 0 → -1, wraps to 2, and 2 is
                    ' stored. A negative difference runs no steps.
                    For i As Integer = 0 To rows - 1
                        Dim curSource As Integer
                        curSource = SelectedGroupsDataset.Tables(0).Rows(i)(8)
                        For j As Integer = 0 To difference - 1
                            curSource = curSource - 1
                            If curSource < 0 Then
                                curSource = SelectedGroupsDataset.Tables(0).Rows(i)(7) - 1
                            End If
                        Next
                        SelectedGroupsDataset.Tables(0).Rows(i)(8) = curSource
                    Next

                    ' The reader must be closed before WriteXml replaces the same file it still
                    ' holds open.
                    xmlFileReader_Group.Close()
                    SelectedGroupsDataset.WriteXml(FilePath & "\XMLFiles\Groups.xml", XmlWriteMode.IgnoreSchema)
                    SelectedGroupsDataset.Dispose()
                    DateTimePicker1.Value = cDa_s
                End If
            End If
            '***************************************************************************
            If CheckBox_EnableSchedule.Checked = "1" Then
                ' While the schedule is enabled, Timer1 ticks every 15 seconds. Otherwise it is
                ' stopped.
                Timer1.Interval = 15000
                Timer1.Enabled = True
            Else
                Timer1.Enabled = False
            End If
            ' Closed before the writer below recreates SystemSetup.xml over the file this reader
            ' has open.
            xmlFileReader.Close()
            '***************************************************************************
            Dim SystemSetupxmlFile As XmlTextWriter
            SystemSetupxmlFile = New XmlTextWriter(FilePath & "\SystemSetup.xml", Nothing)
            With SystemSetupxmlFile
                .Formatting = Formatting.Indented
                .Indentation = 2

                .WriteStartDocument()
                .WriteStartElement("SystemSetup")

                .WriteStartElement("Settings")
                .WriteElementString("SelectedWeatherApplication", TextBox1.Text)
                ' Stores today's date with the saved time, which resets the day count used for the
                ' group shift.
                .WriteElementString("EventTime", DateTimePicker1.Value)
                ' CheckState is written as its numeric value, 1 or 0. The two radio buttons are
                ' written as True or False instead.
                .WriteElementString("EnableSchedule", CheckBox_EnableSchedule.CheckState)
                .WriteElementString("ApplicationStart", CheckBox_Startwithwindows.CheckState)


                'store bucket settings
                .WriteElementString("BucketCapacity", Numeric_BucketCapacity.Value)
                .WriteElementString("Threshold", Numeric_Threshold.Value)
                .WriteElementString("EffectiveRate", Numeric_EffectiveRate.Value)

                .WriteElementString("Metric", Radio_UnitsMetric.Checked)
                .WriteElementString("Imperial", Radio_UnitsImperial.Checked)

                .WriteElementString("EnableRainGauage", CheckBox_EnabledRainGauge.CheckState)
                ' When nothing is selected, SelectedItem is Nothing, which VB treats as equal to
                ' "". In that case an empty RainGaugeTimer element is written, and the reset and
                ' test handlers then report that no timer is saved.
                If cbRainGauge.SelectedItem = "" Then
                    .WriteElementString("RainGaugeTimer", "")
                Else
                    .WriteElementString("RainGaugeTimer", cbRainGauge.SelectedItem.ToString)
                End If

                .WriteEndElement()
                .WriteEndElement()
                .WriteEndDocument()

                .Flush()
                .Close()

                ' The AutoRun setting mirrors the checkbox and is persisted through My.Settings on
                ' every call.
                If CheckBox_Startwithwindows.CheckState = "1" Then
                    My.Settings.AutoRun = True
                Else
                    My.Settings.AutoRun = False
                End If

                My.Settings.Save()


            End With

        Else
            Dim SystemSetupxmlFile As XmlTextWriter
            ' First-run branch: it writes the same element layout as above so that the positional
            ' reads succeed next time.
            SystemSetupxmlFile = New XmlTextWriter(FilePath & "\SystemSetup.xml", Nothing)
            With SystemSetupxmlFile
                .Formatting = Formatting.Indented
                .Indentation = 2

                .WriteStartDocument()
                .WriteStartElement("SystemSetup")

                .WriteStartElement("Settings")
                .WriteElementString("SelectedWeatherApplication", TextBox1.Text)
                .WriteElementString("EventTime", DateTimePicker1.Value)
                .WriteElementString("EnableSchedule", CheckBox_EnableSchedule.CheckState)
                .WriteElementString("ApplicationStart", CheckBox_Startwithwindows.CheckState)

                .WriteElementString("BucketCapacity", Numeric_BucketCapacity.Value)
                .WriteElementString("Threshold", Numeric_Threshold.Value)
                .WriteElementString("EffectiveRate", Numeric_EffectiveRate.Value)
                .WriteElementString("Metric", Radio_UnitsMetric.Checked)
                .WriteElementString("Imperial", Radio_UnitsImperial.Checked)

                .WriteElementString("EnableRainGauage", CheckBox_EnabledRainGauge.CheckState)

                If cbRainGauge.SelectedItem = "" Then
                    .WriteElementString("RainGaugeTimer", "")
                Else
                    .WriteElementString("RainGaugeTimer", cbRainGauge.SelectedItem.ToString)
                End If

                .WriteEndElement()
                .WriteEndElement()
                .WriteEndDocument()

                .Flush()
                .Close()

                If CheckBox_Startwithwindows.CheckState = "1" Then
                    My.Settings.AutoRun = True
                Else
                    My.Settings.AutoRun = False
                End If

                My.Settings.Save()


            End With
        End If

    End Sub

    ''' <summary>
    ''' Sends a five-byte reset frame to the saved rain gauge timer and logs it. The message and log
    ''' entry are produced only when the write succeeds. Any exception is shown and ends the
    ''' handler.
    ''' </summary>
    Private Sub Button_ResetRainGauge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_ResetRainGauge.Click
        Dim FilePath As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        Dim sp1 As New SerialPort()
        Dim inp(3) As Byte
        Dim stimer As String

        Dim SystemSetupxmlFileReader As XmlReader = XmlReader.Create(FilePath & "\SystemSetup.xml", New XmlReaderSettings())
        Dim SystemSetupDataset As DataSet = New DataSet()
        SystemSetupDataset.ReadXml(SystemSetupxmlFileReader)
        ' Column 10 is RainGaugeTimer, the ID of the timer the gauge is wired to.
        stimer = SystemSetupDataset.Tables(0).Rows(0)(10)


        If stimer = "" Then
            MsgBox("No timer has been selected and saved for the tipping bucket rain gauge")
            SystemSetupxmlFileReader.Close()
            Exit Sub
        End If

        If File.Exists(FilePath & "\XMLFiles\Timers.xml") Then
            Dim xmlFileReader_Timer As XmlReader = XmlReader.Create(FilePath & "\XMLFiles\Timers.xml", New XmlReaderSettings())
            Dim TimerDataSet As DataSet = New DataSet()
            TimerDataSet.ReadXml(xmlFileReader_Timer)
            Dim trows As Integer = TimerDataSet.Tables(0).Rows.Count
            For i As Integer = 0 To trows - 1
                ' The ID is matched against column 0, and column 2 supplies the port. With no
                ' match PortName keeps its default, so Open below can fail into the Catch.
                If stimer = TimerDataSet.Tables(0).Rows(i)(0) Then
                    ' If several rows carry the same ID, the last match's port is the one used.
                    sp1.PortName = TimerDataSet.Tables(0).Rows(i)(2)

                End If
            Next
            xmlFileReader_Timer.Close()
        Else
            ' Without Timers.xml no port can be found, so nothing is sent.
            MsgBox("There is no Timer in the system yet.")
            SystemSetupxmlFileReader.Close()
            Exit Sub
        End If

        Try
            ' The first six characters of the saved timer ID are read as three hex bytes that
            ' start every command frame. A shorter or non-hex ID throws and is reported by the
            ' Catch.
            inp(0) = Convert.ToInt32(stimer.Substring(0, 2), 16)
            inp(1) = Convert.ToInt32(stimer.Substring(2, 2), 16)
            inp(2) = Convert.ToInt32(stimer.Substring(4, 2), 16)
            ' The line settings are applied to the open port before the write, so they govern the
            ' frame below.
            sp1.Open()
            sp1.DiscardInBuffer()
            sp1.DiscardOutBuffer()
            sp1.BaudRate = 2400
            sp1.Parity = Parity.None
            sp1.StopBits = StopBits.One

            ' The frame is the three ID bytes, then &H90, then &H0. For example, an ID starting
            ' "0A1B2C" gives 0A 1B 2C 90 00. The test handler sends the same frame with &H80 in
            ' the fourth byte.
            Dim cmdWrite() As Byte = {inp(0), inp(1), inp(2), &H90, &H0}

            sp1.Write(cmdWrite, 0, 5)
            sp1.Close()
            SystemSetupxmlFileReader.Close()
        Catch ex As Exception
            SystemSetupxmlFileReader.Close()
            If sp1.IsOpen Then sp1.Close()
            MessageBox.Show(ex.Message, "Serial Port write Error")
            Exit Sub
        End Try
        SystemSetupxmlFileReader.Close()
        Dim MSG As String
        MSG = "Reset rain gauge instruction was sent to timer: " & stimer
        MessageBox.Show(MSG, "Rain Gauge")
        Main1.WriteLogFile("User reset rain gauge")
    End Sub

    ''' <summary>
    ''' Asks the saved timer for its tip count and shows the count, the rainfall and the effective
    ''' rain on RainGauge. frmReadRainGauge stays open while this runs and is closed on every exit
    ''' path.
    ''' </summary>
    Private Sub Button_TestRainGauge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_TestRainGauge.Click
        frmReadRainGauge.Show()
        Dim FilePath As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        Dim sp1 As New SerialPort()
        Dim inp(3) As Byte
        Dim stimer As String

        Dim SystemSetupxmlFileReader As XmlReader = XmlReader.Create(FilePath & "\SystemSetup.xml", New XmlReaderSettings())
        Dim SystemSetupDataset As DataSet = New DataSet()
        SystemSetupDataset.ReadXml(SystemSetupxmlFileReader)
        ' Column 10 holds the saved timer ID. The reader is closed straight away because nothing
        ' else is read from this file.
        stimer = SystemSetupDataset.Tables(0).Rows(0)(10)
        SystemSetupxmlFileReader.Close()

        If stimer = "" Then
            MsgBox("No timer has been selected and saved for the tipping bucket rain gauge")
            frmReadRainGauge.Close()
            Exit Sub
        End If

        If File.Exists(FilePath & "\XMLFiles\Timers.xml") Then
            Dim xmlFileReader_Timer As XmlReader = XmlReader.Create(FilePath & "\XMLFiles\Timers.xml", New XmlReaderSettings())
            Dim TimerDataSet As DataSet = New DataSet()
            TimerDataSet.ReadXml(xmlFileReader_Timer)
            Dim trows As Integer = TimerDataSet.Tables(0).Rows.Count
            For i As Integer = 0 To trows - 1
                If stimer = TimerDataSet.Tables(0).Rows(i)(0) Then
                    sp1.PortName = TimerDataSet.Tables(0).Rows(i)(2)

                End If
            Next
            xmlFileReader_Timer.Close()
        Else
            MsgBox("There is no Timer in the system yet.")
            frmReadRainGauge.Close()
            Exit Sub
        End If

        Try
            inp(0) = Convert.ToInt32(stimer.Substring(0, 2), 16)
            inp(1) = Convert.ToInt32(stimer.Substring(2, 2), 16)
            inp(2) = Convert.ToInt32(stimer.Substring(4, 2), 16)
            ' Same port lookup and ID-byte parsing as the reset handler. A short or non-hex ID, or
            ' a port left unset, lands in the Catch.
            sp1.Open()
            sp1.DiscardInBuffer()
            sp1.DiscardOutBuffer()
            sp1.BaudRate = 2400
            sp1.Parity = Parity.None
            sp1.StopBits = StopBits.One

            Dim cmdWrite() As Byte = {inp(0), inp(1), inp(2), &H80, &H0}

            sp1.Write(cmdWrite, 0, 5)
            Me.Cursor = Cursors.WaitCursor
            ' Polls once a second for i = 10 down to 0, so it waits up to about 11 seconds. It
            ' stops early only when exactly two bytes are waiting.
            Dim i As Integer = 10
            Do
                Thread.Sleep(1000)
                If sp1.BytesToRead = 2 Then
                    Exit Do
                End If
                i -= 1
            Loop Until i < 0

            ' Any count other than two bytes, including more than two, is treated as no answer.
            If sp1.BytesToRead <> 2 Then
                MessageBox.Show("Unable to connect to sprinkler timer.", "Serial Port Read Error")
                Me.Cursor = Cursors.Default
                sp1.Close()
                frmReadRainGauge.Close()
                Exit Sub
            End If
            Me.Cursor = Cursors.Default

            Dim ReadData(2) As Byte

            sp1.Read(ReadData, 0, 2)
            sp1.Close()
            Dim MSB As Integer
            Dim LSB As Integer
            MSB = ReadData(0)
            LSB = ReadData(1)
            Dim MSB1 As String
            Dim LSB1 As String
            ' The high byte is formatted without padding and the low byte with two digits, so the
            ' joined hex equals MSB × 256 + LSB. For example, MSB 1 and LSB 5 give "105" hex =
            ' 261, and MSB 0 and LSB 5 give "005" = 5.
            MSB1 = MSB.ToString("X")
            LSB1 = LSB.ToString("X2")

            Dim decValue As Integer = Integer.Parse(MSB1 & LSB1, _
                                    System.Globalization.NumberStyles.HexNumber)
            Dim Bucket_Capacity As Decimal = Numeric_BucketCapacity.Value
            Dim Bucket_EffectiveRate As Decimal = Numeric_EffectiveRate.Value
            Dim Bucket_Threshold As Decimal = Numeric_Threshold.Value
            Dim Rainfall_Amount As Decimal
            ' Rainfall is capacity times tips. For example, 0.2 × 261 = 52.2.
            Rainfall_Amount = Bucket_Capacity * decValue
            Dim Effective_Rain As Decimal
            ' The threshold is subtracted and the rate is applied as a percentage. With a
            ' threshold of 5 and a rate of 80, (52.2 − 5) × 0.8 = 37.76. A result below zero is
            ' shown as 0.
            Effective_Rain = (Rainfall_Amount - Bucket_Threshold) * (Bucket_EffectiveRate / 100)
            If Effective_Rain < 0 Then
                Effective_Rain = 0
            End If
            RainGauge.TextBox_Tips.Text = decValue
            RainGauge.TextBox_Rainfall.Text = Rainfall_Amount
            RainGauge.TextBox_EffectiveRain.Text = Format(Effective_Rain, "0.00")
            ' The units shown come from Label_ThresholdType, which the unit radio buttons set to
            ' "mm" or "inch".
            RainGauge.Label_RFUnits.Text = Label_ThresholdType.Text
            RainGauge.Label_EFRUnits.Text = Label_ThresholdType.Text
            RainGauge.Visible = True
        Catch ex As Exception
            ' A failed read is reported, and the log entry and form close below still run.
            MessageBox.Show(ex.Message, "Serial Port Read Error")

            If sp1 IsNot Nothing And sp1.IsOpen Then
                sp1.Close()
            End If
        End Try

        SystemSetupxmlFileReader.Close()
        Main1.WriteLogFile("User tested rain gauge")
        frmReadRainGauge.Close()
    End Sub

    Private Sub Button_Initializetimers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Initializetimers.Click
        ' Opens the clear-all-timers dialog modally, so this form waits until it closes.
        frmClearAllTimers.ShowDialog()
    End Sub
    Private Sub Radio_UnitsImperial_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Radio_UnitsImperial.CheckedChanged
        ' The label is set whenever this button's state changes, whether it became checked or
        ' unchecked.
        Label_ThresholdType.Text = "inch"
        If Radio_UnitsImperial.Checked = True Then
            Radio_UnitsImperial.ForeColor = Color.Green
        Else
            Radio_UnitsImperial.ForeColor = Color.Black
        End If

    End Sub
    Private Sub Radio_UnitsMetric_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Radio_UnitsMetric.CheckedChanged
        ' Same pattern for metric: the label becomes "mm" on any change, and the colour follows
        ' the checked state.
        Label_ThresholdType.Text = "mm"
        If Radio_UnitsMetric.Checked = True Then
            Radio_UnitsMetric.ForeColor = Color.Green
        Else
            Radio_UnitsMetric.ForeColor = Color.Black
        End If
    End Sub
    Private Sub CheckBox_EnableSchedule_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_EnableSchedule.CheckedChanged
        ' Checked options are shown in green and unchecked ones in black. The other checkbox
        ' handlers below follow the same rule.
        If CheckBox_EnableSchedule.Checked = True Then
            CheckBox_EnableSchedule.ForeColor = Color.Green
        Else
            CheckBox_EnableSchedule.ForeColor = Color.Black
        End If
    End Sub

    Private Sub CheckBox_Startwithwindows_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_Startwithwindows.CheckedChanged
        If CheckBox_Startwithwindows.Checked = True Then
            CheckBox_Startwithwindows.ForeColor = Color.Green
        Else
            CheckBox_Startwithwindows.ForeColor = Color.Black
        End If
    End Sub
    Private Sub CheckBox_EnabledRainGauge_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_EnabledRainGauge.CheckedChanged
        If CheckBox_EnabledRainGauge.Checked = True Then
            CheckBox_EnabledRainGauge.ForeColor = Color.Green
        Else
            CheckBox_EnabledRainGauge.ForeColor = Color.Black
        End If
    End Sub

End Class
