Imports Microsoft.Win32

Public Class SystemSetupTests
    ''' <summary>
    ''' The path is built from the test output folder.
    ''' </summary>
    Public Shared ReadOnly WeatherExe As String = Path.GetFullPath(Path.Combine(ProgramFolder.Dir, "../../../../stubs/Weather/bin/Debug/net48/Weather.exe"))
    Private ReadOnly setup As New frmSystemSetup()

    Public Sub New()
        ProgramFolder.Clean()
        ' The folder is cleaned first, so the form loads with no saved setup.
        setup.UpDateSetUpForm()
    End Sub

    Private Shared Function RunEntry() As Object
        ' Nothing comes back once the entry has been removed.
        Return Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run\").GetValue("ET Standard")
    End Function

    <Fact>
    Public Sub SaveSettingsWritesTheSetupFollowsTheStartBoxAndSwitchesTheSchedule()
        setup.TextBox1.Text = WeatherExe
        setup.CheckBox_EnableSchedule.Checked = True
        setup.CheckBox_Startwithwindows.Checked = True
        setup.Numeric_BucketCapacity.Value = 0.2D
        setup.Numeric_Threshold.Value = 5
        setup.Numeric_EffectiveRate.Value = 80
        setup.Radio_UnitsMetric.Checked = True
        Using boxes As New MessageBoxes()
            ProgramFolder.ClickOn(setup.Button1)
            Assert.Equal(1, boxes.Seen.Count)
            Assert.EndsWith("System Setup saved!", boxes.Seen(0))
            Dim saved As New DataSet()
            saved.ReadXml(ProgramFolder.FilePath("SystemSetup.xml"))
            ' Fields are read by position, skipping index 1; the checked schedule and start boxes
            ' are stored as "1".
            Assert.Equal({WeatherExe, "1", "1", "0.2", "5", "80", "True", "False", "0"},
                         {0, 2, 3, 4, 5, 6, 7, 8, 9}.Select(Function(i) CStr(saved.Tables(0).Rows(0)(i))).ToArray())
            ' Start with Windows registers the program's path with "/silent".
            Assert.Equal(Application.StartupPath & "\ET Standard.exe /silent", RunEntry())
            ' The schedule timer follows the schedule box.
            Assert.True(setup.Timer1.Enabled)

            setup.CheckBox_EnableSchedule.Checked = False
            setup.CheckBox_Startwithwindows.Checked = False
            ProgramFolder.ClickOn(setup.Button1)
            ' Unchecking the start box removes the Run entry.
            Assert.Null(RunEntry())
            Assert.False(setup.Timer1.Enabled)
            ' The second save shows one more box.
            Assert.Equal(2, boxes.Seen.Count)
        End Using
    End Sub

    <Fact>
    Public Sub SetupWeatherNetworkRunsThePickedApplicationWithF()
        Dim note As String = Path.Combine(Path.GetDirectoryName(WeatherExe), "setup.txt")
        ' Deleting the note first keeps an earlier run's note from satisfying the wait.
        File.Delete(note)
        setup.TextBox1.Text = WeatherExe
        ProgramFolder.ClickOn(setup.RunSelectedWheatherButton)
        Dim waited As Integer = 0
        ' Polls for up to about ten seconds, 200 waits of 50 ms.
        Do Until File.Exists(note) OrElse waited > 200
            Threading.Thread.Sleep(50)
            waited += 1
        Loop
        Assert.StartsWith("Setup Weather Network asked", File.ReadAllText(note))
    End Sub

    <Fact>
    Public Sub TestWeatherAccessShowsTheLineTheWeatherApplicationWroteOrItsFailure()
        Dim yesterday As String = Date.Today.AddDays(-1).ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture)
        ' Only the line dated yesterday should be shown; the older line is ignored.
        File.WriteAllLines(Path.Combine(Path.GetDirectoryName(WeatherExe), "readings.csv"), {"01/01/2020,0.10,0,0,60", yesterday & ",0.21,0.05,0.04,71"})
        Using boxes As New MessageBoxes()
            setup.TextBox1.Text = WeatherExe
            ProgramFolder.ClickOn(setup.btnWeatherAccess)
            ' An application path that does not exist must give an error box.
            setup.TextBox1.Text = "/no/such/folder/Weather.exe"
            ProgramFolder.ClickOn(setup.btnWeatherAccess)
            Assert.Equal("Weather Access: " & yesterday & ",0.21,0.05,0.04,71", boxes.Seen(0))
            Assert.StartsWith("Weather Access Error: ", boxes.Seen(1))
        End Using
        ' The failure is also written to the log.
        Assert.Contains(" ERROR: ", File.ReadAllText(ProgramFolder.FilePath("ET1_Log.txt")))
    End Sub

    <Fact>
    Public Sub CreateKsDataWritesKsCsv()
        ProgramFolder.ClickOn(setup.btnKdata)
        Dim lines() As String = File.ReadAllLines(ProgramFolder.FilePath("ks.csv"))
        ' One line per shipped species.
        Assert.Equal(2, lines.Length)
        Assert.StartsWith("Cool Season Grass,0.80,", lines(0))
        ' Thirteen fields: the name and then twelve values.
        Assert.Equal(13, lines(1).Split(","c).Length)
    End Sub
End Class
