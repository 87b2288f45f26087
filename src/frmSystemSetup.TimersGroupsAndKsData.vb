' Handles the setup form's buttons for timers, groups and a fixed two-row CSV; each handler is
' independent, needs no call order and shares no state beyond the files and dialogs it touches.
Imports System.IO
Partial Public Class frmSystemSetup
    Inherits System.Windows.Forms.Form


    Private Sub btnKdata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKdata.Click

        ' The path comes from the running assembly's location, not the working directory, so the
        ' file always lands beside the program.
        Dim myDir As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        Dim fileAndPath As String
        Dim FileNm As String = "ks.csv"
        fileAndPath = myDir + "\" + FileNm

        ' CreateText replaces any existing ks.csv, so each click resets it to these two rows.
        Dim writer As TextWriter = File.CreateText(fileAndPath)

        writer.WriteLine("Cool Season Grass,0.80,0.80,0.80,0.80,0.80,0.80,0.80,0.80,0.80,0.80,0.80,0.80")
        ' Write rather than WriteLine leaves no newline after the last row.
        writer.Write("Warm Season Grass,0.60,0.60,0.60,0.60,0.60,0.60,0.60,0.60,0.60,0.60,0.60,0.60")
        writer.Flush()
        writer.Close()

    End Sub

    Private Sub btnAddTimer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddTimer.Click
        ' The My.Forms default instance is shown modally, so this form waits until that dialog
        ' closes.
        My.Forms.frmAddNewTimer.ShowDialog()

    End Sub

    Private Sub btnEditTimer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditTimer.Click
        My.Forms.frmEditTimer.ShowDialog()

    End Sub

    Private Sub btnDeleteTimer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteTimer.Click
        My.Forms.frmDeleteTimer.ShowDialog()

    End Sub

    ''' <summary>
    ''' Group dialogs open modally, like the timer dialogs above.
    ''' </summary>
    Private Sub btnAddGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddGroup.Click
        My.Forms.frmAddNewGroup.ShowDialog()

    End Sub

    Private Sub btnEditGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditGroup.Click
        My.Forms.frmEditGroup.ShowDialog()

    End Sub

    Private Sub btnDeleteGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteGroup.Click
        My.Forms.frmDeleteGroup.ShowDialog()

    End Sub


End Class
