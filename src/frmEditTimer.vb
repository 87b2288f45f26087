' Edits a stored timer entry made of an id, a name and a serial port, held as comma-separated text
' by a TimerManagerHelper. Load lists the timers and this machine's serial port names. Choosing a
' timer looks it up by the id before its first comma and fills the fields. Save joins the fields
' with ", ", replaces the chosen entry, then reloads the form.
Imports System.IO.Ports
Public Class frmEditTimer
    Private myHelper As New TimerManagerHelper()

    Private Sub frmEditTimer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        myHelper = New TimerManagerHelper()
        cmbListOfTimers.Items.Clear()
        For Each timer As String In myHelper.GetAvailableTimers()
            cmbListOfTimers.Items.Add(timer)
        Next
        If cmbListOfTimers.Items.Count > 0 Then cmbListOfTimers.Text = cmbListOfTimers.Items.Item(0)

        cmbPortNames.Items.Clear()
        Dim scrPort As String
        For Each scrPort In SerialPort.GetPortNames()
            Me.cmbPortNames.Items.Add(scrPort)
        Next
    End Sub

    Private Sub cmbListOfTimers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbListOfTimers.SelectedIndexChanged
        ' Fields are read by position, so a stored "3, Lab, COM4" gives "3", " Lab" and " COM4",
        ' keeping the space after each comma.
        Dim selectedTimer As String = myHelper.GetTimerById(cmbListOfTimers.SelectedItem.ToString.Split(",")(0))
        If Not String.IsNullOrEmpty(selectedTimer) Then
            Me.txtTimerId.Text = selectedTimer.Split(",")(0)
            Me.txtTimerName.Text = selectedTimer.Split(",")(1)
            Me.cmbPortNames.Text = selectedTimer.Split(",")(2)
        End If
    End Sub


    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If String.IsNullOrEmpty(cmbListOfTimers.Text) Then
            MessageBox.Show("No Timers To Edit.", "Expand ET", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' The whole listed entry, not only its id, is passed as the first argument.
        If Me.myHelper.UpdateTimerById(cmbListOfTimers.Text, Me.txtTimerId.Text + ", " + txtTimerName.Text + ", " + cmbPortNames.Text) Then
            MessageBox.Show("Timer is updated with New Timer Information!", "Expand ET", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.txtTimerId.Text = ""
            Me.txtTimerName.Text = ""
            Me.cmbPortNames.Text = ""
            ' Reloading rebuilds the helper and the list so the updated entry shows.
            frmEditTimer_Load(sender, e)
        End If


    End Sub


End Class
