Public Class DailyRunTests
    Implements IDisposable
    Private ReadOnly setup As New frmSystemSetup()
    Private ReadOnly yesterday As String = Date.Today.AddDays(-1).ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture)
    Private ReadOnly mbFile As String = ProgramFolder.FilePath("0A1B2CMB.csv")
    Private ReadOnly weatherFile As String = ProgramFolder.FilePath("weather.csv")

    Public Sub New()
        ProgramFolder.Clean()
    End Sub

    ''' <summary>
    ''' Sets up what the user sets up through the windows: timer 0A1B2C on the stand-in's port with
    ''' station 1 under ET control on loam (station 8, unused, has no flow), group Lawn with it due
    ''' every weekday, yesterday's weather at the weather stand-in, and System Setup saved with the
    ''' schedule on (the rain gauge on timer 0A1B2C: 0.2 a tip, threshold 5, 80 percent).
    ''' </summary>
    Private Sub ReadySetup(ByVal boxes As MessageBoxes, ByVal rainGauge As Boolean)
        Dim add As New frmAddNewTimer()
        add.Show()
        add.txtTimerID.Text = "0A1B2C"
        add.tbTimerName.Text = "Front"
        add.cbPorts.Text = TimerLine.Port
        ProgramFolder.ClickOn(add.btnSave)
        add.Close()
        Dim stations As New Xml.XmlDocument()
        stations.Load(ProgramFolder.FilePath("0A1B2CTS.xml"))
        For Each setting As String In {"ET1=1", "SoilType1=Loam", "Slope1=0to3", "Ks1=Cool Season Grass", "Kd1=Average", "Kmc1=Average", "Flow8=0"}
            stations.SelectSingleNode("//" & setting.Split("="c)(0)).InnerText = setting.Split("="c)(1)
        Next
        stations.Save(ProgramFolder.FilePath("0A1B2CTS.xml"))

        Dim helper As New TimerManagerHelper()
        Dim lawn As GroupProperties = ProgramFolder.AddLawn(helper, "0A1B2C")
        lawn.EnableGroup = "1"
        lawn.Weekly = True
        lawn.Sun = "1" : lawn.Mon = "1" : lawn.Tue = "1" : lawn.Wed = "1" : lawn.Thu = "1" : lawn.Fri = "1" : lawn.Sat = "1"
        lawn.StartHr = 5
        helper.UpdateGroupByName("Lawn", lawn)

        File.WriteAllLines(Path.Combine(Path.GetDirectoryName(SystemSetupTests.WeatherExe), "readings.csv"), {yesterday & ",0.20,0.05,0.04,71"})
        setup.UpDateSetUpForm()
        setup.TextBox1.Text = SystemSetupTests.WeatherExe
        setup.CheckBox_EnableSchedule.Checked = True
        setup.CheckBox_EnabledRainGauge.Checked = rainGauge
        setup.cbRainGauge.SelectedItem = "0A1B2C"
        setup.Numeric_BucketCapacity.Value = 0.2D
        setup.Numeric_Threshold.Value = 5
        setup.Numeric_EffectiveRate.Value = 80
        ProgramFolder.ClickOn(setup.Button1)
        boxes.Seen.Clear()
    End Sub

    ''' <summary>The schedule timer ticks within the minute set in System Setup.</summary>
    Private Sub TickAtTheSetMinute()
        setup.DateTimePicker1.Value = Date.Now
        GetType(Timer).GetMethod("OnTick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(setup.Timer1, {EventArgs.Empty})
    End Sub

    ''' <summary>Its schedule timer would run the daily job again in a later test.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        setup.Dispose()
    End Sub

    <Fact>
    Public Sub TheRunAtTheSetMinuteUpdatesTheBalanceAndSendsTheProgramsOnceADay()
        Using line As New TimerLine(0), boxes As New MessageBoxes()
            ReadySetup(boxes, False)
            TickAtTheSetMinute()
            line.WaitFor("command 16")
            Assert.Empty(boxes.Seen)
            Assert.Equal({yesterday & ",0.20,0.05,0.04,71"}, File.ReadAllLines(weatherFile))

            Dim rows() As String = File.ReadAllLines(mbFile)
            Assert.Equal(3, rows.Length)
            ' The day's balance: ETC = ETo 0.20 * Ks 0.80 * Kmc 1 * Kd 1, less 0.04 of rain, floored at 0.
            Dim balance() As String = rows(1).Split(","c)
            Assert.Equal({0.16D, 0.04D, 0D}, {Math.Round(CDec(balance(2)), 4), CDec(balance(3)), CDec(balance(5))})
            ' Watering refills the root zone (0.17 * 6 in) at 0.5775 in/hr: 105 minutes bring it to 1.0106.
            Dim watered() As String = rows(2).Split(","c)
            Assert.Equal({105D, 1.0106D}, {CDec(watered(4)), Math.Round(CDec(watered(5)), 4)})
            Assert.Equal(49, watered.Length)

            Assert.Contains("address 0A1B2C command 20 bytes 13", line.Output)
            For Each program As String In {"14", "15", "16"}
                Assert.Contains("address 0A1B2C command " & program & " bytes 45", line.Output)
            Next
            Assert.Contains("moisture balance updated", File.ReadAllText(ProgramFolder.FilePath("ET1_Log.txt")))

            ' A second tick the same day finds yesterday in weather.csv and does nothing.
            Dim sent As String = line.Output
            TickAtTheSetMinute()
            Threading.Thread.Sleep(500)
            Assert.Equal(3, File.ReadAllLines(mbFile).Length)
            Assert.Single(File.ReadAllLines(weatherFile))
            Assert.Equal(sent, line.Output)
        End Using
    End Sub

    <Fact>
    Public Sub WithTheRainGaugeOnItsFiguresReplaceTheWeatherApplicationsRain()
        Using line As New TimerLine(100), boxes As New MessageBoxes()
            ReadySetup(boxes, True)
            TickAtTheSetMinute()
            line.WaitFor("command 16")
            ' 100 tips of 0.2 is 20, of which (20 - 5) * 80 / 100 = 12 is effective; ETo stays 0.20.
            Dim weather() As String = File.ReadAllLines(weatherFile).Single().Split(","c)
            Assert.Equal({0.2D, 20D, 12D}, {CDec(weather(1)), CDec(weather(2)), CDec(weather(3))})
            Assert.Contains("command 80", line.Output)
            Assert.Contains("rain gauge reset", line.Output)
            Assert.Empty(boxes.Seen)
        End Using
    End Sub
End Class
