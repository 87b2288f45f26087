<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the program's folder, a clean start for every test, and an answer to each
''' message box the program opens.
''' </summary>
Public Class ProgramFolder
    Public Shared ReadOnly Dir As String = Path.GetDirectoryName(GetType(Main1).Assembly.Location)

    Public Shared Function FilePath(ByVal name As String) As String
        Return Path.Combine(Dir, name)
    End Function

    ''' <summary>Removes every file a job writes, so each test starts as a new installation.</summary>
    Public Shared Sub Clean()
        Directory.CreateDirectory(FilePath("XMLFiles"))
        For Each pattern As String In {"SystemSetup.xml", "*TS.xml", "*MB.csv", "weather.csv", "ET1_Log.txt", "ks.csv", "XMLFiles/*.xml"}
            For Each f As String In Directory.GetFiles(Dir, pattern)
                File.Delete(f)
            Next
        Next
    End Sub

    ''' <summary>Adds group Lawn listing the timers, as Add New Group and the group editor do.</summary>
    Public Shared Function AddLawn(ByVal helper As TimerManagerHelper, ByVal timerIds As String) As GroupProperties
        helper.AddGroup("Lawn")
        Dim lawn As GroupProperties = helper.GetGroupByName("Lawn")
        lawn.TimerIDs = timerIds
        helper.UpdateGroupByName("Lawn", lawn)
        Return lawn
    End Function

    ''' <summary>Raises Click as a user's click does, also on a hidden or disabled button.</summary>
    Public Shared Sub ClickOn(ByVal button As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(button, {EventArgs.Empty})
    End Sub
End Class

''' <summary>
''' While it lives, answers each message box (Mono's MessageBoxForm) with the given result and keeps
''' its caption and text.
''' </summary>
Public Class MessageBoxes
    Implements IDisposable
    Public ReadOnly Seen As New List(Of String)
    Private ReadOnly answer As DialogResult
    Private WithEvents clock As New Timer With {.Interval = 50}

    Public Sub New(Optional ByVal answer As DialogResult = DialogResult.OK)
        Me.answer = answer
        clock.Start()
    End Sub

    Private Sub clock_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles clock.Tick
        For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
            If f.GetType().Name = "MessageBoxForm" Then
                Dim textField = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Seen.Add(f.Text & ": " & CStr(textField.GetValue(f)))
                f.DialogResult = answer
            End If
        Next
    End Sub

    Public ReadOnly Property All As String
        Get
            Return String.Join(" | ", Seen)
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        clock.Dispose()
    End Sub
End Class

''' <summary>
''' A socat pseudo-terminal pair with the timer device stand-in on one end; the program's end is
''' Port. Output holds what the device printed: each frame it read and each answer.
''' </summary>
Public Class TimerLine
    Implements IDisposable
    Public Const Port As String = "/tmp/ets-test-timer"
    Private ReadOnly socat, device As Process
    Private ReadOnly printed As New Text.StringBuilder()

    Public Sub New(ByVal tips As Integer, Optional ByVal withDevice As Boolean = True)
        socat = Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=" & Port & " pty,raw,echo=0,link=" & Port & "-device") With {.UseShellExecute = False})
        Dim waited As Integer = 0
        Do Until File.Exists(Port & "-device") OrElse waited > 100
            Threading.Thread.Sleep(50)
            waited += 1
        Loop
        If Not withDevice Then Return
        Dim exe As String = Path.GetFullPath(Path.Combine(ProgramFolder.Dir, "../../../../stubs/TimerDevice/bin/Debug/net48/TimerDevice.exe"))
        device = New Process()
        device.StartInfo = New ProcessStartInfo("mono", """" & exe & """ " & Port & "-device " & tips) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        AddHandler device.OutputDataReceived, Sub(sender, e)
                                                  SyncLock printed
                                                      printed.AppendLine(e.Data)
                                                  End SyncLock
                                              End Sub
        device.Start()
        device.BeginOutputReadLine()
        WaitFor("timer device on")
    End Sub

    Public ReadOnly Property Output As String
        Get
            SyncLock printed
                Return printed.ToString()
            End SyncLock
        End Get
    End Property

    ''' <summary>Waits up to 20 seconds for the device to print the text.</summary>
    Public Sub WaitFor(ByVal text As String)
        Dim waited As Integer = 0
        Do Until Output.Contains(text) OrElse waited > 400
            Threading.Thread.Sleep(50)
            waited += 1
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p As Process In {device, socat}
            If p IsNot Nothing AndAlso Not p.HasExited Then
                p.Kill()
                p.WaitForExit()
            End If
        Next
    End Sub
End Class
