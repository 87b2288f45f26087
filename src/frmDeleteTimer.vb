''' <summary>
''' Lets the user pick a listed timer and delete it through a TimerManagerHelper. Load fills the
''' combo from GetAvailableTimers. The click handler sends the text before the first comma of the
''' selected entry as the id, then re-runs Load so the list reflects the deletion.
''' </summary>
Public Class frmDeleteTimer
    Private myHelper As New TimerManagerHelper()
    Private Sub frmDeleteTimer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        myHelper = New TimerManagerHelper()
        cbTimers.Items.Clear()
        For Each timer As String In myHelper.GetAvailableTimers()
            cbTimers.Items.Add(timer)
        Next
        ' Clearing the text when no timer is listed makes the empty check in the click handler
        ' stop the delete.
        If cbTimers.Items.Count > 0 Then cbTimers.Text = cbTimers.Items.Item(0) Else cbTimers.Text = ""
    End Sub

    Private Sub btnDeleteTimer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteTimer.Click
        If String.IsNullOrEmpty(cbTimers.Text) Then
            MessageBox.Show("No Timers To Delete.", "Expand ET", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If myHelper.DeleteTimerById(cbTimers.SelectedItem.ToString.Split(",")(0)) Then
            MessageBox.Show("The selected Timer is selected successfully.", "Expand ET", MessageBoxButtons.OK, MessageBoxIcon.Information)
            frmDeleteTimer_Load(sender, e)
        End If
    End Sub
End Class
