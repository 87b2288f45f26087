Imports System.IO

''' <summary>
''' Main window: loads the saved setup so the daily schedule runs, and opens System Setup and the
''' plant species editor. WriteLogFile is the log every form writes to.
''' </summary>
Public Class Main1

    ''' <summary>
    ''' Appends the message, after the date and time, as one line of ET1_Log.txt beside the
    ''' executable, the file LogFile writes.
    ''' </summary>
    Public Shared Sub WriteLogFile(ByVal message As String)
        Dim mPath As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        Dim objLogFile As New StreamWriter(mPath & "\" & "ET1_Log.txt", True)
        objLogFile.WriteLine(Format(Now, "MM/dd/yyyy HH:mm:ss") & " " & message)
        objLogFile.Close()
    End Sub

    Private Sub Main1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The Run entry written by Save settings starts the program with /silent.
        If My.Application.CommandLineArgs.Contains("/silent") Then
            Me.WindowState = FormWindowState.Minimized
        End If
        frmSystemSetup.UpDateSetUpForm()
        WriteLogFile("ET Standard started, System Setup loaded")
    End Sub

    Private Sub btnSystemSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSystemSetup.Click
        ' ShowDialog hides the form on close, so the instance and its schedule timer stay alive.
        frmSystemSetup.ShowDialog()
    End Sub

    Private Sub btnPlantSpecies_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlantSpecies.Click
        frmPlantSpecies.ShowDialog()
    End Sub

End Class
