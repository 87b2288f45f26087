' Event handlers on the setup form let the user pick an external weather program, launch it, test
' what it reports, and save the settings. TextBox1 holds the chosen program path: the two run
' handlers read it, and the save handler writes it to the settings file. Saving writes
' SystemSetup.xml beside the executable, adds or removes a per-user Windows startup entry, and
' then starts or stops Timer1.
Imports System.Xml
Partial Public Class frmSystemSetup
    Inherits System.Windows.Forms.Form

    Private Sub IrigationOpenFileButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IrigationOpenFileButton.Click
        ' If the dialog is cancelled, TextBox1 keeps its previous path.
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TextBox1.Text = OpenFileDialog1.FileName
        Else
            Return
        End If

    End Sub

    Private Sub RunSelectedWheatherButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RunSelectedWheatherButton.Click
        Dim appPathName As String = TextBox1.Text

        Try
            ' The program is started with the argument " f" (leading space) and is not waited for.
            ' An empty or missing path raises an exception, which is shown to the user.
            Process.Start(appPathName, " f")
        Catch err As Exception
            MessageBox.Show(err.Message)
        End Try
    End Sub

    Private Sub btnWeatherAccess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWeatherAccess.Click
        Dim appPathName As String = TextBox1.Text

        Try
            ' Runs the chosen program as the daily run does, with the argument "i", and waits for it
            ' to write data.txt in its own folder.
            Dim proc As Process = Process.Start(appPathName, "i")
            ' This blocks the form until the external program exits.
            proc.WaitForExit()
            proc.Close()
            ' The file is looked up next to the program, so C:\W\w.exe gives C:\W\data.txt. Only
            ' its first line is shown, and a missing file lands in the Catch.
            Dim oReader As New System.IO.StreamReader(System.IO.Path.GetDirectoryName(appPathName) + "\data.txt")
            MessageBox.Show(oReader.ReadLine(), "Weather Access")
            oReader.Close()
        Catch err As Exception
            MessageBox.Show(err.Message, "Weather Access Error")
            Main1.WriteLogFile(" ERROR: " + err.Message)
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' The folder of the running assembly, so each save overwrites the same SystemSetup.xml.
        Dim path As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)

        ' Building an XML file.
        Dim xmlsysemsetup As XmlTextWriter = New XmlTextWriter(path & "\SystemSetup.xml", Nothing)
        With xmlsysemsetup
            .Formatting = Formatting.Indented
            .Indentation = 2
            .WriteStartDocument()
            ' Приступаем к созданию корневого элемента.
            .WriteStartElement("SystemSetup")
            .WriteStartElement("Settings")
            .WriteElementString("SelectedWeatherApplication", TextBox1.Text)
            ' Values are converted implicitly to strings, so the date follows the current
            ' culture's format.
            .WriteElementString("EventTime", DateTimePicker1.Value)
            .WriteElementString("EnableSchedule", CheckBox_EnableSchedule.CheckState)
            .WriteElementString("ApplicationStart", CheckBox_Startwithwindows.CheckState)
            .WriteElementString("BucketCapacity", Numeric_BucketCapacity.Value)
            .WriteElementString("Threshold", Numeric_Threshold.Value)
            .WriteElementString("EffectiveRate", Numeric_EffectiveRate.Value)
            .WriteElementString("Metric", Radio_UnitsMetric.Checked)
            .WriteElementString("Imperial", Radio_UnitsImperial.Checked)
            .WriteElementString("EnableRainGauage", CheckBox_EnabledRainGauge.CheckState)
            ' With no selection, an empty element is still written, so RainGaugeTimer is always
            ' present in the file.
            If cbRainGauge.SelectedItem = "" Then
                .WriteElementString("RainGaugeTimer", "")
            Else
                .WriteElementString("RainGaugeTimer", cbRainGauge.SelectedItem.ToString)
            End If
            .WriteEndElement()
            .WriteEndElement()
            ' Завершаем документ.
            .WriteEndDocument()
            ' Обновляем XmlTextWriter.
            .Flush()
            ' Закрываем файл.
            .Close()

        End With

        'Application start sectio
        Dim startupfolder As String = ""
        ' This will only work if the program name is ProgramName.exe,  
        ' change it to the name of your program. 
        Dim files() As String

        Dim SearchPattern As String = "ET Standard.exe"

        startupfolder = Environment.GetFolderPath(Environment.SpecialFolder.Startup)
        If startupfolder <> "" Then files = System.IO.Directory.GetFiles(startupfolder, SearchPattern)

        Dim key As Microsoft.Win32.RegistryKey

        ' This is the current user's Run key, opened writable so values can be set or deleted.
        key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey( _
            "Software\Microsoft\Windows\CurrentVersion\Run\", True)


        Try
            If CheckBox_Startwithwindows.Checked = True Then
                ' The "notfound" default tells an absent value from an existing one. Either way,
                ' the value ends up set to the executable path plus /silent.
                If key.GetValue(Application.ProductName, "notfound") = "notfound" Then
                    key.SetValue(Application.ProductName, Application.StartupPath & "\" & Application.ProductName & ".exe /silent")
                Else
                    key.DeleteSubKey(Application.ProductName, False)
                    key.SetValue(Application.ProductName, Application.StartupPath & "\" & Application.ProductName & ".exe /silent")
                End If
            Else
                ' Passing False means no error is raised when the value does not exist.
                key.DeleteValue(Application.ProductName, False)
            End If
        Catch ex As Exception
            MessageBox.Show("Error loading info from registry, you might now have sufficient access permission. error:" & ex.ToString)
            Main1.WriteLogFile("Error loading info from registry, you might now have sufficient access permission. error:" & ex.ToString)

        Finally
            ' The key is closed whether the registry update succeeded or failed.
            key.Close()

        End Try

        ' While the schedule is enabled, Timer1 ticks every 15000 ms, which is 15 seconds.
        ' Otherwise it is stopped.
        If CheckBox_EnableSchedule.Checked = "1" Then
            Timer1.Interval = 15000
            Timer1.Enabled = True
        Else
            Timer1.Enabled = False
        End If
        MsgBox("System Setup saved!")
        Main1.WriteLogFile("User manually saved System Setup")
    End Sub


End Class
