''' <summary>
''' Drives the add, edit and delete timer windows by raising their button clicks while MessageBoxes
''' answers each box. Results are read back through a new TimerManagerHelper, which reads the saved
''' files. Deleting a timer depends on group state: the test frees the timer from its group before
''' the second attempt.
''' </summary>
Public Class TimerJobTests
    Private ReadOnly helper As TimerManagerHelper

    Public Sub New()
        ProgramFolder.Clean()
        helper = New TimerManagerHelper()
    End Sub

    <Fact>
    Public Sub AddNewTimerStoresTheTimerAndItsStationSettingsAndRefusesAShortId()
        Dim form As New frmAddNewTimer()
        form.Show()
        Using boxes As New MessageBoxes()
            form.txtTimerID.Text = "0A1B"
            ' A four-character ID is refused before anything is stored.
            ProgramFolder.ClickOn(form.btnSave)
            form.txtTimerID.Text = "0A1B2C"
            form.tbTimerName.Text = "Front"
            form.cbPorts.Text = "ttyETS"
            ProgramFolder.ClickOn(form.btnSave)
            Assert.Contains("Timer ID must have 6 characters", boxes.All)
            Assert.Contains("A new timer is created successfully!", boxes.All)
        End Using
        form.Close()
        ' The stored record is ID, name and port, each followed by ", ".
        Assert.Equal("0A1B2C, Front, ttyETS, ", New TimerManagerHelper().GetTimerById("0A1B2C"))
        ' An unknown ID gives an empty string.
        Assert.Equal("", New TimerManagerHelper().GetTimerById("0A1B"))
        ' Adding a timer also writes its station settings file, named after the ID with "TS.xml"
        ' appended.
        Assert.True(File.Exists(ProgramFolder.FilePath("0A1B2CTS.xml")))
    End Sub

    <Fact>
    Public Sub EditExistingTimerSavesTheNewNameAndPort()
        Using boxes As New MessageBoxes()
            helper.AddTimer("0A1B2C", "Front", "ttyETS")
            Dim form As New frmEditTimer()
            form.Show()
            ' Picking a list entry fills the ID box.
            form.cmbListOfTimers.SelectedIndex = 0
            Assert.Equal("0A1B2C", form.txtTimerId.Text)
            form.txtTimerName.Text = "Back"
            form.cmbPortNames.Text = "ttyETS2"
            ProgramFolder.ClickOn(form.btnSave)
            Assert.Contains("Timer is updated with New Timer Information!", boxes.All)

            ' A second timer may not take that ID, typed with a space before it; nor does a timer
            ' typed into the list that it does not hold get saved.
            Call New TimerManagerHelper().AddTimer("0D0E0F", "Side", "ttyETS")
            form.Close()
            form = New frmEditTimer()
            form.Show()
            form.cmbListOfTimers.SelectedIndex = 1
            form.txtTimerId.Text = " 0A1B2C"
            ProgramFolder.ClickOn(form.btnSave)
            ' The typed entry is not one of the list's items.
            form.cmbListOfTimers.Text = "0F0F0F, Nobody"
            ProgramFolder.ClickOn(form.btnSave)
            form.Close()
            Assert.Contains("The New Timer ID is already in use.", boxes.All)
        End Using
        ' The first timer keeps the edit, untouched by the refused saves.
        Assert.Equal("0A1B2C, Back, ttyETS2, ", New TimerManagerHelper().GetTimerById("0A1B2C"))
        Assert.Equal({"0A1B2C, Back", "0D0E0F, Side"}, New TimerManagerHelper().GetAvailableTimers())
    End Sub

    <Fact>
    Public Sub DeleteTimerIsRefusedWhileAGroupListsItAndDeletesItAfter()
        Using boxes As New MessageBoxes(DialogResult.Yes)
            helper.AddTimer("0A1B2C", "Front", "ttyETS")
            Dim lawn As GroupProperties = ProgramFolder.AddLawn(helper, "0A1B2C")

            Dim form As New frmDeleteTimer()
            form.Show()
            ProgramFolder.ClickOn(form.btnDeleteTimer)
            ' The refusal names the group that lists the timer.
            Assert.Contains("Timer is used by Lawn group.", boxes.All)
            Assert.NotEqual("", New TimerManagerHelper().GetTimerById("0A1B2C"))

            lawn.TimerIDs = ""
            helper.UpdateGroupByName("Lawn", lawn)
            form.Close()
            ' A new form reloads the list after the group was updated.
            form = New frmDeleteTimer()
            form.Show()
            ProgramFolder.ClickOn(form.btnDeleteTimer)
            form.Close()
        End Using
        Assert.Empty(New TimerManagerHelper().GetAvailableTimers())
    End Sub
End Class
