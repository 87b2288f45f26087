''' <summary>
''' Drives the group windows (add, edit, delete) by raising their button clicks while a MessageBoxes
''' instance answers each modal box and records its text. Each test then reads the result back
''' through a fresh TimerManagerHelper, so the assertions check what reached the XML files rather
''' than what one helper holds in memory. The constructor cleans the program folder before the
''' shared helper is made, so every test starts with no timers and no groups.
''' </summary>
Public Class GroupJobTests
    Private ReadOnly helper As TimerManagerHelper

    Public Sub New()
        ProgramFolder.Clean()
        helper = New TimerManagerHelper()
    End Sub

    <Fact>
    Public Sub AddNewGroupRefusesAnEmptyOrTakenNameAndAddsANewOne()
        Dim form As New frmAddNewGroup()
        form.Show()
        ' The box watcher must be running before the first click, because each click opens a modal
        ' box that would otherwise wait for an answer.
        Using boxes As New MessageBoxes()
            form.txtGroupName.Text = "  "
            ProgramFolder.ClickOn(form.btnSave)
            form.txtGroupName.Text = "Lawn"
            ProgramFolder.ClickOn(form.btnSave)
            form.txtGroupName.Text = "Lawn"
            ProgramFolder.ClickOn(form.btnSave)
            ' Three clicks give exactly three boxes, in order: a name of only spaces counts as
            ' empty, the first "Lawn" is saved, and the second "Lawn" is refused.
            Assert.Equal(3, boxes.Seen.Count)
            Assert.Contains("Group name must not be empty.", boxes.Seen(0))
            Assert.Contains("A new group is created successfully!", boxes.Seen(1))
            Assert.Contains("Group already existing.", boxes.Seen(2))
        End Using
        form.Close()
        ' The refused duplicate left a single entry, so the list holds one name.
        Assert.Equal({"Lawn"}, New TimerManagerHelper().GetAvailableGroups())
    End Sub

    <Fact>
    Public Sub EditGroupSavesEveryFieldInTheLayoutTheDailyRunReads()
        Using boxes As New MessageBoxes()
            helper.AddTimer("0A1B2C", "Front", "ttyETS")
            helper.AddTimer("0D0E0F", "Back", "ttyETS")
            helper.AddGroup("Lawn")
            Dim form As New frmGroup("Lawn")
            form.Show()
            ' Both timers are offered because no group lists either of them yet.
            Assert.Equal(2, form.clbTimers.Items.Count)
            form.txtGroupName.Text = "Front Lawn"
            form.chkEnableGroup.Checked = True
            form.clbTimers.SetItemChecked(0, True)
            form.clbTimers.SetItemChecked(1, True)
            form.rbWeekly.Checked = True
            form.chkMon.Checked = True
            form.chkSat.Checked = True
            form.nudWaterEvery.Value = 3
            form.nudStartIn.Value = 2
            form.nudStartHr.Value = 5
            form.nudStartMin.Value = 45
            form.nudDelayMin.Value = 1
            form.nudDelaySec.Value = 30
            form.nudSeasonalAdjustment.Value = 80
            ProgramFolder.ClickOn(form.btnSave)
            form.Close()
            Assert.Contains("Group is updated", boxes.All)
        End Using

        Dim group As GroupProperties = New TimerManagerHelper().GetGroupByName("Front Lawn")
        Assert.Equal("0A1B2C, 0D0E0F", group.TimerIDs)
        ' Flags are stored in two forms: EnableGroup and the day boxes as "1" or "0", Weekly and
        ' EvenDays as "True" or "False"; Mon and Sat were checked, so they read "1" while Sun and
        ' Tue read "0".
        Assert.Equal({"1", "True", "False", "0", "1", "0", "1", "3", "2", "5", "45", "1", "30", "80"},
                     {group.EnableGroup, group.Weekly, group.EvenDays, group.Sun, group.Mon, group.Tue, group.Sat,
                      group.WaterEvery, group.StartIn, group.StartHr, group.StartMin, group.DelayMin, group.DelaySec,
                      group.GroupSeasonalAdjustment}.Select(Function(v) CStr(v)).ToArray())
        ' The daily run reads Groups.xml through a DataSet by column.
        Dim groups As New DataSet()
        groups.ReadXml(ProgramFolder.FilePath("XMLFiles/Groups.xml"))
        Dim row As DataRow = groups.Tables(0).Rows(0)
        ' Columns are compared by position, so moving a field in Groups.xml would change what the
        ' daily run reads; positions 9, 11 and 10 are taken out of order on purpose. The timer IDs
        ' are joined with ", " in list order.
        Assert.Equal({"Front Lawn", "1", "0A1B2C, 0D0E0F", "False", "True", "1", "0"},
                     {row(0), row(1), row(2), row(3), row(9), row(11), row(10)}.Select(Function(v) CStr(v)).ToArray())
        ' Neither timer is free any more.
        Assert.Empty(New TimerManagerHelper().GetFreeTimers())
    End Sub

    <Fact>
    Public Sub DeleteGroupRemovesItAndFreesItsTimers()
        ' The delete confirmation is answered Yes, so the second click really deletes.
        Using boxes As New MessageBoxes(DialogResult.Yes)
            helper.AddTimer("0A1B2C", "Front", "ttyETS")
            ProgramFolder.AddLawn(helper, "0A1B2C")
            Dim form As New frmDeleteGroup()
            form.Show()
            ' A name typed into the list that no group has deletes nothing.
            form.cmbListOfGroups.Text = "Roses"
            ProgramFolder.ClickOn(form.btnDeleteGroup)
            Assert.Equal({"Lawn"}, New TimerManagerHelper().GetAvailableGroups())
            form.cmbListOfGroups.Text = "Lawn"
            ProgramFolder.ClickOn(form.btnDeleteGroup)
            form.Close()
        End Using
        Dim after As New TimerManagerHelper()
        Assert.Empty(after.GetAvailableGroups())
        ' Deleting the group returns its only timer to the free list.
        Assert.Equal({"0A1B2C"}, after.GetFreeTimers())
    End Sub
End Class
