Public Class StartAndSetupTests
    Public Sub New()
        ProgramFolder.Clean()
    End Sub

    <Fact>
    Public Sub StartLoadsTheSetupAndLogsItAlsoWithEveryTimerAndGroupDeleted()
        ' Empty lists, as deleting the last timer and the last group leaves them.
        Dim helper As New TimerManagerHelper()
        Assert.Empty(helper.GetAvailableTimers())
        Assert.Empty(helper.GetAvailableGroups())
        ' The first start writes the setup; the second, days after its saved date, shifts the groups.
        For Each start As Integer In {1, 2}
            Dim main As New Main1()
            main.Show()
            main.Close()
        Next
        Assert.True(File.Exists(ProgramFolder.FilePath("SystemSetup.xml")))
        Dim logged() As String = File.ReadAllLines(ProgramFolder.FilePath("ET1_Log.txt"))
        Assert.Equal(2, logged.Length)
        Assert.All(logged, Sub(line) Assert.Matches("^\d\d/\d\d/\d{4} \d\d:\d\d:\d\d ET Standard started, System Setup loaded$", line))
        ' Groups.xml keeps its list, so a group can still be added.
        Using boxes As New MessageBoxes()
            Call New TimerManagerHelper().AddGroup("Lawn")
        End Using
        Assert.Equal({"Lawn"}, New TimerManagerHelper().GetAvailableGroups())
    End Sub

    <Fact>
    Public Sub LoadingTheSetupShiftsIntervalCountersByTheDaysPassed()
        Dim helper As New TimerManagerHelper()
        Using boxes As New MessageBoxes()
            helper.AddGroup("Lawn")
        End Using
        Dim lawn As GroupProperties = helper.GetGroupByName("Lawn")
        lawn.IntervalWater = True
        lawn.WaterEvery = 3
        lawn.StartIn = 1
        helper.UpdateGroupByName("Lawn", lawn)
        ' A setup saved two days ago: the counter steps 1, 0, then wraps to WaterEvery - 1.
        Call New frmSystemSetup().UpDateSetUpForm()
        Dim setupFile As String = ProgramFolder.FilePath("SystemSetup.xml")
        Dim setup As New Xml.XmlDocument()
        setup.Load(setupFile)
        setup.SelectSingleNode("//EventTime").InnerText = CStr(Now.AddDays(-2))
        setup.Save(setupFile)

        Call New frmSystemSetup().UpDateSetUpForm()
        Assert.Equal(2, New TimerManagerHelper().GetGroupByName("Lawn").StartIn)
        ' The saved date moves to today, so loading again shifts nothing.
        Call New frmSystemSetup().UpDateSetUpForm()
        Assert.Equal(2, New TimerManagerHelper().GetGroupByName("Lawn").StartIn)
    End Sub

    <Fact>
    Public Sub UpDateMBAddsTheWaterOfTheRunTimesCappedAtTheRootZone()
        Dim precipitation() As Decimal = {0, 1.2D, 1, 0, 0, 0, 0, 0, 0}
        Dim grossRunTime() As Decimal = {30, 60, 0, 0, 0, 0, 0, 0, 0}
        Dim runtimeold(8) As Decimal
        Dim mbinitial() As Decimal = {0, 0.5D, 1.5D, 0.25D, 0, 0, 0, 0, 0}
        Dim rzDepth() As Decimal = {0, 2, 2, 2, 2, 2, 2, 2, 2}
        Dim waterUsed() As Decimal = {0, 240, 480, 0, 0, 0, 0, 0, 0}
        Call New frmSystemSetup().UpDateMB("0A1B2C", precipitation, grossRunTime, runtimeold, mbinitial, ProgramFolder.Dir, rzDepth, waterUsed)

        Dim fields() As String = File.ReadAllLines(ProgramFolder.FilePath("0A1B2CMB.csv")).Last().Split(","c)
        Assert.Equal(49, fields.Length)
        Assert.Equal(Format(Now, "MM/dd/yyyy"), fields(0))
        ' Station 1: 0.5 + 30 / 60 * 1.2; station 2 is capped at 2; station 3 gets no water.
        Assert.Equal({0.5D, 30, 1.1D}, {CDec(fields(1)), CDec(fields(4)), CDec(fields(5))})
        Assert.Equal({1.5D, 60, 2}, {CDec(fields(6)), CDec(fields(9)), CDec(fields(10))})
        Assert.Equal(0.25D, CDec(fields(15)))
        Assert.Equal({"240.00", "480.00", "0.00"}, {fields(41), fields(42), fields(43)})
    End Sub
End Class
