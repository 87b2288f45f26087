' Clears stored timer programs on the timers of the group chosen in the group editor, after the
' user confirms. The handler reads the group's comma-separated timer IDs from Groups.xml and maps
' each ID to a COM port through Timers.xml. For each timer it then sends one 45-byte frame per
' program picked by the radio buttons, pausing two seconds after each frame. A failure on one
' timer is shown and logged, and the loop goes on to the next timer.
Imports System.IO

Public Class frmClearThisGroup

    Private Sub btnStartClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartClear.Click
        Dim response As Integer
        ' Only a No answer stops here; any other response goes on to the clear.
        response = MsgBox("Are you sure that you want to clear Timer program information?", MsgBoxStyle.Critical + vbYesNo + vbSystemModal, "ET Standard asks")
        If response = vbNo Then Exit Sub
        ' The button is enabled again after the group lookup, or at the end of the handler when
        ' Groups.xml is missing.
        btnStartClear.Enabled = False

        Dim bytearrayint(3) As Byte
        Dim strTimerId As String = ""
        Dim sPathName As String
        Dim groupName As String
        ' Both XML files are looked for in an XMLFiles folder beside the running executable.
        sPathName = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location())
        ' Precondition: the group combo on frmEditGroup must have a selected item, otherwise
        ' ToString on Nothing throws before anything is sent.
        groupName = frmEditGroup.cmbListOfGroups.SelectedItem.ToString()
        Dim groupIndex As Integer = 0
        Dim groupListString As String = ""
        ' One SerialPort object serves every timer and frame; only its PortName changes per timer,
        ' so it must be closed before the next timer is handled.
        Dim sp As New System.IO.Ports.SerialPort()

        If System.IO.File.Exists(sPathName + "\XMLFiles\Groups.xml") Then
            'do following steps only if groups.xml file exists
            Dim datasetGroup As DataSet
            Dim groups As Integer
            Dim sReaderGroups As System.Xml.XmlReader
            'Open the xml containing Groups
            sReaderGroups = System.Xml.XmlReader.Create(sPathName + "\XMLFiles\Groups.xml", New Xml.XmlReaderSettings)
            'Read the xml file
            datasetGroup = New DataSet
            datasetGroup.ReadXml(sReaderGroups)
            ' In this table column 0 holds the group name and column 2 holds that group's timer
            ' list.
            groups = datasetGroup.Tables(0).Rows.Count


            ' The loop does not stop at the first match, so with duplicate names the last matching
            ' row wins; when nothing matches, groupIndex stays 0 and row 0's list is used.
            For i = 0 To groups - 1
                If groupName = datasetGroup.Tables(0).Rows(i)(0).ToString Then
                    'compare first GroupName in the 0 column of the xml file with the required GroupName
                    groupIndex = i
                End If
            Next
            groupListString = datasetGroup.Tables(0).Rows(groupIndex)(2)
            sReaderGroups.Close()

            If groupListString = "" Then
                MsgBox("There are no Timer in this group!")
            End If
            ' The button is enabled again here whether or not the group is empty, so it is already
            ' enabled while the frames below are sent.
            btnStartClear.Enabled = True
            If groupListString = "" Then Exit Sub
        End If

        If System.IO.File.Exists(sPathName + "\XMLFiles\Timers.xml") Then
            'do the following steps only if Timer.xml file exists
            Dim datasetTimer As DataSet
            Dim recordsCountTimer As Integer
            Dim sReaderTimer As System.Xml.XmlReader
            'Open the XML containing timers
            sReaderTimer = System.Xml.XmlReader.Create(sPathName + "\XMLFiles\Timers.xml", New Xml.XmlReaderSettings)
            'Read the xml file
            datasetTimer = New DataSet
            datasetTimer.ReadXml(sReaderTimer)
            sReaderTimer.Close()
            ' In the Timers table column 0 is the timer ID matched against the group list and
            ' column 2 is its port name.
            recordsCountTimer = datasetTimer.Tables(0).Rows.Count
            Dim i_GroupListItems As Integer = 0

            ' Spaces are removed before splitting, so "0A1B2C, 0D0E0F" gives the items "0A1B2C"
            ' and "0D0E0F".
            groupListString = groupListString.Replace(" ", "")
            Dim arrGroupListItems() As String = groupListString.Split(",")

            i_GroupListItems = arrGroupListItems.Length

            ' A VB array bound is the upper index, so this has one spare slot; arrTimerComPorts(i)
            ' lines up with arrGroupListItems(i).
            Dim arrTimerComPorts(i_GroupListItems) As String

            For i = 0 To i_GroupListItems - 1
                For j = 0 To recordsCountTimer - 1
                    ' If an ID appears in several rows, the port from the last matching row is
                    ' kept.
                    If arrGroupListItems(i) = datasetTimer.Tables(0).Rows(j)(0) Then
                        'compare first Column of groupList string with Column 0 of timer xml file 
                        arrTimerComPorts(i) = Convert.ToString(datasetTimer.Tables(0).Rows(j)(2))
                    End If
                Next
            Next

            If rbABC.Checked = True Then
                ' Three frames per timer, so 4 timers give a maximum of 12; the bar moves only
                ' after a frame is written, so a timer that fails leaves it short.
                ProgressBar1.Maximum = i_GroupListItems * 3
                ProgressBar1.Value = 0
                For i = 0 To i_GroupListItems - 1
                    strTimerId = arrGroupListItems(i).ToString
                    Try
                        ' A timer with no row in Timers.xml has no port; the Catch reports it and
                        ' the loop goes on to the next timer.
                        sp.PortName = arrTimerComPorts(i).ToString
                        ' The first six characters of the ID are read as three hex pairs, e.g.
                        ' "0A1B2C" gives 10, 27 and 44; a shorter or non-hex ID throws here,
                        ' before the port is opened.
                        bytearrayint(0) = Convert.ToInt32(strTimerId.Substring(0, 2), 16)
                        bytearrayint(1) = Convert.ToInt32(strTimerId.Substring(2, 2), 16)
                        bytearrayint(2) = Convert.ToInt32(strTimerId.Substring(4, 2), 16)

                        ' The buffers are cleared and the line settings applied only after this
                        ' first open; the later opens for this timer reuse them because the object
                        ' is the same.
                        sp.Open()
                        sp.DiscardInBuffer()
                        sp.DiscardOutBuffer()
                        sp.BaudRate() = 2400
                        sp.Parity() = IO.Ports.Parity.None
                        sp.StopBits() = IO.Ports.StopBits.One

                        ' Dim sendarray(45) gives 46 bytes and Write sends indices 0 to 44: bytes
                        ' 0 to 2 address the timer, byte 3 is the command, byte 4 is 40, and the
                        ' rest are zero except bytes 32 and 33, which are 1.
                        Dim sendarray(45) As Byte
                        sendarray(0) = bytearrayint(0)
                        sendarray(1) = bytearrayint(1)
                        sendarray(2) = bytearrayint(2)
                        sendarray(3) = 20 '14h-init program A
                        sendarray(4) = 40
                        Dim intCliCount As Short = 0
                        For intCliCount = 5 To 44
                            sendarray(intCliCount) = 0
                        Next
                        sendarray(32) = 1
                        sendarray(33) = 1
                        sp.Write(sendarray, 0, 45)
                        sp.Close()
                        ' The port is closed after every frame and the thread sleeps two seconds,
                        ' so in this mode each timer takes about six seconds and the click handler
                        ' returns only when all are done.
                        System.Threading.Thread.Sleep(2000)
                        ProgressBar1.Value = ProgressBar1.Value + 1

                        sp.Open()
                        sendarray(0) = bytearrayint(0)
                        sendarray(1) = bytearrayint(1)
                        sendarray(2) = bytearrayint(2)
                        sendarray(3) = 21 '15h-init program B
                        sendarray(4) = 40
                        ' The same array is reused, so bytes 5 to 44 are zeroed again before bytes
                        ' 32 and 33 are set; only byte 3 differs from the previous frame.
                        For intCliCount = 5 To 44
                            sendarray(intCliCount) = 0
                        Next
                        sendarray(32) = 1
                        sendarray(33) = 1
                        sp.Write(sendarray, 0, 45)
                        sp.Close()
                        System.Threading.Thread.Sleep(2000)
                        ProgressBar1.Value = ProgressBar1.Value + 1

                        sp.Open()
                        sendarray(0) = bytearrayint(0)
                        sendarray(1) = bytearrayint(1)
                        sendarray(2) = bytearrayint(2)
                        sendarray(3) = 22 '16h-init program C
                        sendarray(4) = 40
                        For intCliCount = 5 To 44
                            sendarray(intCliCount) = 0
                        Next
                        sendarray(32) = 1
                        sendarray(33) = 1
                        sp.Write(sendarray, 0, 45)
                        sp.Close()
                        System.Threading.Thread.Sleep(2000)
                        ProgressBar1.Value = ProgressBar1.Value + 1
                        ' Written only when every frame for this timer was sent.
                        Main1.WriteLogFile("Initalized Timer: " & strTimerId & " Programs A/B/C cleared")

                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "Serial Port write Error")
                        Main1.WriteLogFile("Serial Port write Error when - initialize timer - " & ex.Message)
                    End Try
                    ' This close matters when an exception left the port open, because assigning
                    ' PortName for the next timer while the port is open raises an exception.
                    If sp IsNot Nothing And sp.IsOpen Then sp.Close()
                Next
            End If

            If rbABCD.Checked = True Then
                ' Four frames per timer here, so the maximum is items times 4 and each timer takes
                ' about eight seconds.
                ProgressBar1.Maximum = i_GroupListItems * 4
                ProgressBar1.Value = 0
                For i = 0 To i_GroupListItems - 1
                    strTimerId = arrGroupListItems(i).ToString
                    Try
                        ' The ID parsing, port setup and frames repeat the A/B/C branch; the extra
                        ' fourth frame is the only difference.
                        sp.PortName = arrTimerComPorts(i).ToString
                        bytearrayint(0) = Convert.ToInt32(strTimerId.Substring(0, 2), 16)
                        bytearrayint(1) = Convert.ToInt32(strTimerId.Substring(2, 2), 16)
                        bytearrayint(2) = Convert.ToInt32(strTimerId.Substring(4, 2), 16)

                        sp.Open()
                        sp.DiscardInBuffer()
                        sp.DiscardOutBuffer()
                        sp.BaudRate() = 2400
                        sp.Parity() = IO.Ports.Parity.None
                        sp.StopBits() = IO.Ports.StopBits.One

                        Dim sendarray(45) As Byte
                        sendarray(0) = bytearrayint(0)
                        sendarray(1) = bytearrayint(1)
                        sendarray(2) = bytearrayint(2)
                        sendarray(3) = 20 '14h-init program A
                        sendarray(4) = 40
                        Dim intCliCount As Short = 0
                        For intCliCount = 5 To 44
                            sendarray(intCliCount) = 0
                        Next
                        sendarray(32) = 1
                        sendarray(33) = 1
                        sp.Write(sendarray, 0, 45)
                        sp.Close()
                        System.Threading.Thread.Sleep(2000)
                        ProgressBar1.Value = ProgressBar1.Value + 1

                        sp.Open()
                        sendarray(0) = bytearrayint(0)
                        sendarray(1) = bytearrayint(1)
                        sendarray(2) = bytearrayint(2)
                        sendarray(3) = 21 '15h-init program B
                        sendarray(4) = 40
                        For intCliCount = 5 To 44
                            sendarray(intCliCount) = 0
                        Next
                        sendarray(32) = 1
                        sendarray(33) = 1
                        sp.Write(sendarray, 0, 45)
                        sp.Close()
                        System.Threading.Thread.Sleep(2000)
                        ProgressBar1.Value = ProgressBar1.Value + 1

                        sp.Open()
                        sendarray(0) = bytearrayint(0)
                        sendarray(1) = bytearrayint(1)
                        sendarray(2) = bytearrayint(2)
                        sendarray(3) = 22 '16h-init program C
                        sendarray(4) = 40
                        For intCliCount = 5 To 44
                            sendarray(intCliCount) = 0
                        Next
                        sendarray(32) = 1
                        sendarray(33) = 1
                        sp.Write(sendarray, 0, 45)
                        sp.Close()
                        System.Threading.Thread.Sleep(2000)
                        ProgressBar1.Value = ProgressBar1.Value + 1

                        ' This fourth frame carries command 23 (17h) for program D, with the same
                        ' layout as the others.
                        sp.Open()
                        sendarray(0) = bytearrayint(0)
                        sendarray(1) = bytearrayint(1)
                        sendarray(2) = bytearrayint(2)
                        sendarray(3) = 23 '17h-init program D
                        sendarray(4) = 40
                        For intCliCount = 5 To 44
                            sendarray(intCliCount) = 0
                        Next
                        sendarray(32) = 1
                        sendarray(33) = 1
                        sp.Write(sendarray, 0, 45)
                        sp.Close()
                        System.Threading.Thread.Sleep(2000)
                        ProgressBar1.Value = ProgressBar1.Value + 1
                        Main1.WriteLogFile("Initalized Timer: " & strTimerId & " Programs A/B/C/D cleared")

                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "Serial Port write Error")
                        Main1.WriteLogFile("Serial Port write Error when - initialize timer - " & ex.Message)
                    End Try
                    If sp IsNot Nothing And sp.IsOpen Then sp.Close()
                Next
            End If

            If rbD.Checked = True Then
                ' Only the program D frame is sent, so the maximum equals the number of timers and
                ' each takes about two seconds.
                ProgressBar1.Maximum = i_GroupListItems * 1
                ProgressBar1.Value = 0
                For i = 0 To i_GroupListItems - 1
                    strTimerId = arrGroupListItems(i).ToString
                    Try
                        sp.PortName = arrTimerComPorts(i).ToString
                        bytearrayint(0) = Convert.ToInt32(strTimerId.Substring(0, 2), 16)
                        bytearrayint(1) = Convert.ToInt32(strTimerId.Substring(2, 2), 16)
                        bytearrayint(2) = Convert.ToInt32(strTimerId.Substring(4, 2), 16)

                        sp.Open()
                        sp.DiscardInBuffer()
                        sp.DiscardOutBuffer()
                        sp.BaudRate() = 2400
                        sp.Parity() = IO.Ports.Parity.None
                        sp.StopBits() = IO.Ports.StopBits.One

                        Dim sendarray(45) As Byte
                        sendarray(0) = bytearrayint(0)
                        sendarray(1) = bytearrayint(1)
                        sendarray(2) = bytearrayint(2)
                        sendarray(3) = 23 '17h-init program D
                        sendarray(4) = 40
                        Dim intCliCount As Short = 0
                        For intCliCount = 5 To 44
                            sendarray(intCliCount) = 0
                        Next
                        sendarray(32) = 1
                        sendarray(33) = 1
                        sp.Write(sendarray, 0, 45)
                        sp.Close()
                        System.Threading.Thread.Sleep(2000)
                        ProgressBar1.Value = ProgressBar1.Value + 1
                        Main1.WriteLogFile("Initalized Timer: " & strTimerId & " Program D cleared")

                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "Serial Port write Error")
                        Main1.WriteLogFile("Serial Port write Error when - initialize timer - " & ex.Message)
                    End Try
                    If sp IsNot Nothing And sp.IsOpen Then sp.Close()
                Next
            End If

        Else
            ' Shown when Timers.xml is missing, in which case no frame is sent.
            MsgBox("There are no timers in the system yet. You need to have at least one to edit.")
        End If

        ' Every path reaches this line except the early exits after a No answer or an empty group
        ' list.
        btnStartClear.Enabled = True
    End Sub


End Class
