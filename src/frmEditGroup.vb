''' <summary>
''' Lists the groups from a TimerManagerHelper and opens a frmGroup dialog for the group named in
''' the combo text. Load refills the list and preselects the first group. An empty combo text stops
''' the dialog from opening.
''' </summary>
Public Class frmEditGroup

    Private myHelper As New TimerManagerHelper()
    Private Sub frmEditGroup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        myHelper = New TimerManagerHelper()
        cmbListOfGroups.Items.Clear()
        For Each group As String In myHelper.GetAvailableGroups()
            cmbListOfGroups.Items.Add(group)
        Next
        If cmbListOfGroups.Items.Count > 0 Then cmbListOfGroups.Text = cmbListOfGroups.Items.Item(0)
    End Sub


    Private Sub btnSelectedGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectedGroup.Click
        If String.IsNullOrEmpty(cmbListOfGroups.Text) Then
            MessageBox.Show("There is no group to edit!", "Expand ET", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' ShowDialog is modal, so this form waits until the group dialog closes.
        Dim frmgrp As New frmGroup(cmbListOfGroups.Text)
        frmgrp.ShowDialog()

    End Sub

End Class
