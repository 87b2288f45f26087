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
