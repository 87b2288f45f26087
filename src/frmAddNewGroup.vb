''' <summary>
''' Adds a group with default settings; frmGroup edits it afterwards.
''' </summary>
Public Class frmAddNewGroup
    Private myHelper As New TimerManagerHelper()

    Private Sub frmAddNewGroup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        myHelper = New TimerManagerHelper()
        txtGroupName.Text = ""
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' A group stored without a name breaks every reader of Groups.xml, and lookups by name
        ' only ever find the first of two groups with the same name.
        If txtGroupName.Text.Trim() = "" Then
            MessageBox.Show("Group name must not be empty.", "Expand ET", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If myHelper.IsGroupInUse(txtGroupName.Text) Then
            MessageBox.Show("Group already existing.", "Expand ET", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        myHelper.AddGroup(txtGroupName.Text)
        txtGroupName.Text = ""
    End Sub

End Class
