''' <summary>
''' Runs the serial jobs against a pseudo-terminal pair from TimerLine, whose device process prints
''' each frame it reads; the assertions search that printed output. Most tests first save a setup
''' through GaugeSetup so the rain gauge timer and its figures are on disk. Frames are printed
''' asynchronously, so tests call WaitFor on the last expected frame before asserting.
''' </summary>
Public Class SerialJobTests
    Private ReadOnly helper As TimerManagerHelper

    Public Sub New()
        ProgramFolder.Clean()
        helper = New TimerManagerHelper()
    End Sub

    ''' <summary>
    ''' Saves a setup, as the user does in System Setup, whose rain gauge is on timer 0A1B2C at the
    ''' stand-in's port: 0.2 a tip, threshold 5, 80 percent effective.
    ''' </summary>
    Private Function GaugeSetup(ByVal boxes As MessageBoxes) As frmSystemSetup
        ' The timer's port is the program's end of the pseudo-terminal pair.
        helper.AddTimer("0A1B2C", "Front", TimerLine.Port)
        Dim setup As New frmSystemSetup()
        ' Loading the form fills the gauge list, so the timer ID can then be selected.
        setup.UpDateSetUpForm()
        setup.cbRainGauge.SelectedItem = "0A1B2C"
        setup.Numeric_BucketCapacity.Value = 0.2D
        setup.Numeric_Threshold.Value = 5
        setup.Numeric_EffectiveRate.Value = 80
        setup.Radio_UnitsMetric.Checked = True
        ProgramFolder.ClickOn(setup.Button1)
        ' The save confirmation is cleared so each test sees only the boxes of its own job.
        boxes.Seen.Clear()
        Return setup
    End Function

    <Fact>
    Public Sub TestRainGaugeShowsTheFiguresWorkedOutFromTheDevicesCount()
        Using line As New TimerLine(266), boxes As New MessageBoxes()
            Dim setup As frmSystemSetup = GaugeSetup(boxes)
            ProgramFolder.ClickOn(setup.Button_TestRainGauge)
            Dim gauge As RainGauge = WindowsApplication1.My.MyProject.Forms.RainGauge
            ' 266 tips of 0.2 is 53.2 mm; (53.2 - 5) * 80 / 100 is 38.56. CDec and ToString drop
            ' any trailing zeros the form shows.
            Assert.Equal({"266", "53.2", "38.56", "mm"}, {gauge.TextBox_Tips.Text, CDec(gauge.TextBox_Rainfall.Text).ToString(), gauge.TextBox_EffectiveRain.Text, gauge.Label_EFRUnits.Text})
            Assert.True(gauge.Visible)
            Assert.Empty(boxes.Seen)
            ' The gauge timer was asked with a 5-byte frame carrying command 80.
            Assert.Contains("address 0A1B2C command 80 bytes 5", line.Output)
            gauge.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TestRainGaugeReportsATimerThatDoesNotAnswer()
        ' The pseudo-terminal exists but nothing answers on its other end.
        Using line As New TimerLine(0, withDevice:=False), boxes As New MessageBoxes()
            Dim setup As frmSystemSetup = GaugeSetup(boxes)
            ProgramFolder.ClickOn(setup.Button_TestRainGauge)
            Assert.Contains("Unable to connect to sprinkler timer.", boxes.All)
        End Using
    End Sub

    <Fact>
    Public Sub ResetRainGaugeNeedsASavedGaugeTimerAndSendsItH90()
        Using line As New TimerLine(266), boxes As New MessageBoxes()
            Dim bare As New frmSystemSetup()
            bare.UpDateSetUpForm()
            ' A setup with no saved gauge timer refuses to reset.
            ProgramFolder.ClickOn(bare.Button_ResetRainGauge)
            Assert.Contains("No timer has been selected", boxes.All)

            Dim setup As frmSystemSetup = GaugeSetup(boxes)
            ProgramFolder.ClickOn(setup.Button_ResetRainGauge)
            line.WaitFor("rain gauge reset")
            ' The frame starts with the three address bytes read from the ID, then 90 and 00.
            Assert.Contains("address 0A1B2C command 90 bytes 5: 0A 1B 2C 90 00", line.Output)
            Assert.Contains("Reset rain gauge instruction was sent to timer: 0A1B2C", boxes.All)

            ' A port that does not open is reported, not taken for a reset sent.
            helper.UpdateTimerById("0A1B2C", "0A1B2C, Front, /tmp/ets-no-such-port")
            boxes.Seen.Clear()
            ProgramFolder.ClickOn(setup.Button_ResetRainGauge)
            ' A single box means no success message followed the write error.
            Assert.Single(boxes.Seen)
            Assert.StartsWith("Serial Port write Error: ", boxes.Seen(0))
        End Using
    End Sub

    <Fact>
    Public Sub GetRainDataHandsBackRainAndEffectiveRainFromTheDevicesCount()
        Using line As New TimerLine(100), boxes As New MessageBoxes()
            Dim setup As frmSystemSetup = GaugeSetup(boxes)
            ' Two slots: rainfall first, effective rain second.
            Dim data(1) As Decimal
            setup.GetRainData(data)
            ' 100 tips of 0.2 is 20; (20 - 5) * 80 / 100 is 12.
            Assert.Equal({20D, 12D}, data)
            ' SystemSetup.xml is not left open: saving the setup again works.
            ProgramFolder.ClickOn(setup.Button1)
            ' The save box is the last one recorded, so the joined text ends with it.
            Assert.EndsWith("System Setup saved!", boxes.All)
        End Using
    End Sub

    <Fact>
    Public Sub InitializeAllTimersSendsTheChosenProgramsToEveryTimer()
        Using line As New TimerLine(0), boxes As New MessageBoxes(DialogResult.Yes)
            helper.AddTimer("0A1B2C", "Front", TimerLine.Port)
            helper.AddTimer("0D0E0F", "Back", TimerLine.Port)
            Dim form As New frmClearAllTimers()
            form.Show()
            form.rbABC.Checked = True
            ProgramFolder.ClickOn(form.btnStartClear)
            form.Close()
            ' The second timer's last frame is awaited, so every frame of the first timer has been
            ' printed by then.
            line.WaitFor("address 0D0E0F command 16")
            For Each id As String In {"0A1B2C", "0D0E0F"}
                For Each command As String In {"14", "15", "16"}
                    ' Each timer gets commands 14, 15 and 16, each in a 45-byte frame.
                    Assert.Contains("address " & id & " command " & command & " bytes 45:", line.Output)
                Next
            Next
            ' Command 17 is never sent to any timer when rbABC is chosen.
            Assert.DoesNotContain("command 17", line.Output)
        End Using
    End Sub

    <Fact>
    Public Sub InitializeTimerSendsTheThreeClearFramesToTheGivenTimerAtItsPort()
        Using line As New TimerLine(0), boxes As New MessageBoxes()
            Dim setup As New frmSystemSetup()
            ' An ID that is not six hex digits gives no address: nothing is sent for it.
            setup.InitializeTimer("0A1B", TimerLine.Port)
            setup.InitializeTimer("0A1B2C", TimerLine.Port)
            line.WaitFor("address 0A1B2C command 16")
            For Each command As String In {"14", "15", "16"}
                Assert.Contains("address 0A1B2C command " & command & " bytes 45:", line.Output)
            Next
            ' Exactly three frames in all, so the short ID sent none.
            Assert.Equal(3, Text.RegularExpressions.Regex.Matches(line.Output, "address ").Count)
            Assert.Empty(boxes.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub ClearTimerInThisGroupSendsTheProgramsToTheGroupsTimersOnly()
        Using line As New TimerLine(0), boxes As New MessageBoxes(DialogResult.Yes)
            helper.AddTimer("0A1B2C", "Front", TimerLine.Port)
            helper.AddTimer("0D0E0F", "Back", TimerLine.Port)
            ' 0F0F0F is in no row of Timers.xml: its failure is shown and the next timer is cleared.
            ProgramFolder.AddLawn(helper, "0F0F0F, 0A1B2C")
            ' frmClearThisGroup clears the group picked in the Edit Existing Group window.
            Dim pick As frmEditGroup = WindowsApplication1.My.MyProject.Forms.frmEditGroup
            pick.Show()
            Dim form As New frmClearThisGroup()
            form.Show()
            form.rbABC.Checked = True
            ProgramFolder.ClickOn(form.btnStartClear)
            form.Close()
            pick.Close()
            line.WaitFor("address 0A1B2C command 16")
            For Each command As String In {"14", "15", "16"}
                Assert.Contains("address 0A1B2C command " & command & " bytes 45:", line.Output)
            Next
            ' The timer outside the group is never addressed.
            Assert.DoesNotContain("0D0E0F", line.Output)
            Assert.Contains("Serial Port write Error: ", boxes.All)
        End Using
    End Sub
End Class
