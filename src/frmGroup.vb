''' <summary>
''' Group editor opened by frmEditGroup: loads the group by the name it was opened with and saves
''' every GroupProperties field back under that name.
''' </summary>
Public Class frmGroup
    Private myHelper As New TimerManagerHelper()
    Private myGroupName As String

    Public Sub New(ByVal aGroupName_in As String)
        InitializeComponent()
        myGroupName = aGroupName_in
    End Sub

    Private Sub frmGroup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The group is looked up by the name passed to the constructor, not by the text box, so
        ' editing the name field cannot change which group is loaded.
        Dim group As GroupProperties = myHelper.GetGroupByName(myGroupName)
        txtGroupName.Text = group.GroupName
        chkEnableGroup.Checked = group.EnableGroup = "1"
        ' The group's own timers come first and are checked; the free ones can be added.
        clbTimers.Items.Clear()
        ' TimerIDs is a comma list saved with ", " between entries, so Trim drops that space; for
        ' example "T1, T2" gives T1 and T2, both checked. An empty list gives one blank entry,
        ' which is skipped.
        For Each timerId As String In group.TimerIDs.Split(",")
            If timerId.Trim() <> "" Then clbTimers.Items.Add(timerId.Trim(), True)
        Next
        ' Free timers are listed unchecked, and checking one before saving moves it into this
        ' group.
        For Each timerId As String In myHelper.GetFreeTimers()
            clbTimers.Items.Add(timerId, False)
        Next
        ' These four day-mode fields are Booleans, while the enable flag, skip-31st and weekday
        ' flags are compared as "1" strings.
        rbEvenDays.Checked = group.EvenDays
        rbOddDays.Checked = group.OddDays
        chkSkip31st.Checked = group.Skip31st = "1"
        rbIntervalWater.Checked = group.IntervalWater
        ' Setting a NumericUpDown Value outside the control's Minimum and Maximum throws, so
        ' stored numbers must fit the ranges set on these controls.
        nudWaterEvery.Value = group.WaterEvery
        nudStartIn.Value = group.StartIn
        rbWeekly.Checked = group.Weekly
        chkSun.Checked = group.Sun = "1"
        chkMon.Checked = group.Mon = "1"
        chkTue.Checked = group.Tue = "1"
        chkWed.Checked = group.Wed = "1"
        chkThu.Checked = group.Thu = "1"
        chkFri.Checked = group.Fri = "1"
        chkSat.Checked = group.Sat = "1"
        nudStartHr.Value = group.StartHr
        nudStartMin.Value = group.StartMin
        nudDelayMin.Value = group.DelayMin
        nudDelaySec.Value = group.DelaySec
        nudSeasonalAdjustment.Value = group.GroupSeasonalAdjustment
    End Sub

    ''' <summary>
    ''' Groups.xml keeps the enable flag, skip-31st and the weekdays as "1" or "0".
    ''' </summary>
    Private Function OnOff(ByVal isChecked As Boolean) As Char
        If isChecked Then Return "1"c Else Return "0"c
    End Function

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' A new object is filled entirely from the controls, so nothing from the loaded group
        ' carries over unless a control shows it.
        Dim group As New GroupProperties(txtGroupName.Text)
        group.EnableGroup = OnOff(chkEnableGroup.Checked)
        Dim timerIds As New List(Of String)
        ' Only checked timers are kept; for example, unchecking T2 in "T1, T2" saves "T1".
        For Each timerId As String In clbTimers.CheckedItems
            timerIds.Add(timerId)
        Next
        group.TimerIDs = String.Join(", ", timerIds.ToArray())
        group.EvenDays = rbEvenDays.Checked
        group.OddDays = rbOddDays.Checked
        group.Skip31st = OnOff(chkSkip31st.Checked)
        group.IntervalWater = rbIntervalWater.Checked
        group.WaterEvery = nudWaterEvery.Value
        group.StartIn = nudStartIn.Value
        group.Weekly = rbWeekly.Checked
        group.Sun = OnOff(chkSun.Checked)
        group.Mon = OnOff(chkMon.Checked)
        group.Tue = OnOff(chkTue.Checked)
        group.Wed = OnOff(chkWed.Checked)
        group.Thu = OnOff(chkThu.Checked)
        group.Fri = OnOff(chkFri.Checked)
        group.Sat = OnOff(chkSat.Checked)
        group.StartHr = nudStartHr.Value
        group.StartMin = nudStartMin.Value
        group.DelayMin = nudDelayMin.Value
        group.DelaySec = nudDelaySec.Value
        group.GroupSeasonalAdjustment = nudSeasonalAdjustment.Value
        ' The old name is used as the key, so a rename replaces the stored group in place. If the
        ' update returns False, no message appears and the old key is kept.
        If myHelper.UpdateGroupByName(myGroupName, group) Then
            ' A renamed group is found under its new name by the next save.
            myGroupName = group.GroupName
            MessageBox.Show("Group is updated with New Group Information!", "Expand ET", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub btnClearThisGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearThisGroup.Click
        frmClearThisGroup.ShowDialog()
    End Sub

End Class
