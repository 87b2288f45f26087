' Lists the group names supplied by TimerManagerHelper in a combo box, deletes the shown group by
' name and then reloads the list.
Imports WindowsApplication1.Main1

Public Class frmDeleteGroup
    Dim myHelper As New TimerManagerHelper
    ''' <summary>
    ''' Load creates a fresh helper and refills the combo, showing the first name, or empty text
    ''' when there are no groups; the delete handler calls it again to refresh.
    ''' </summary>
    Private Sub frmDeleteGroup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        myHelper = New TimerManagerHelper
        cmbListOfGroups.Items.Clear()
        For Each groupName In myHelper.GetAvailableGroups()
            cmbListOfGroups.Items.Add(groupName)
        Next
        If cmbListOfGroups.Items.Count > 0 Then
            cmbListOfGroups.Text = cmbListOfGroups.Items(0)
        Else
            cmbListOfGroups.Text = ""
        End If
    End Sub
    Private Sub btnDeleteGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteGroup.Click
        If String.IsNullOrEmpty(cmbListOfGroups.Text) Then
            MessageBox.Show("No Group To Delete.", "Expand ET", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            ' Only a True result from the helper shows the message and reloads the list; on False
            ' nothing is shown.
            If myHelper.DeleteGroupByName(cmbListOfGroups.Text) Then
                MessageBox.Show("The selected Group is selected successfully.", "Expand ET", MessageBoxButtons.OK, MessageBoxIcon.Information)
                frmDeleteGroup_Load(sender, e)
            End If
        End If
    End Sub
End Class
