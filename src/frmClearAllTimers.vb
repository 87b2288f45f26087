' Clears the start-time programs on every timer listed in XMLFiles\Timers.xml by sending each
' timer fixed 45-byte frames over its serial port. After a Yes to the confirmation box, the click
' handler loads the timer list into a DataSet. It then sends frames for programs A–C, A–D or D
' only, depending on whether rbABC, rbABCD or rbD is checked. Each frame starts with three header
' bytes parsed from the timer ID and carries a program code in byte 3. Every frame is opened,
' written, closed and followed by a 2-second pause, with ProgressBar1 advancing once per frame and
' results logged through Main1.WriteLogFile.
Imports System
Imports System.IO.Ports
Imports System.Threading
Public Class frmClearAllTimers
    ''' <summary>
    ''' Everything runs inside this one click handler on the form's thread, so the Thread.Sleep
    ''' pauses below block the form for the whole run.
    ''' </summary>
    Private Sub btnStartClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartClear.Click
        Dim cmdMsg() As Byte
        Dim response As Integer


        response = MsgBox("Are you sure that you want to clear Timer program information?", MsgBoxStyle.Critical + _
            MsgBoxStyle.SystemModal + MsgBoxStyle.YesNo, "ET Standard asks")
        ' The box offers only Yes and No, so any answer other than No goes on to the clear.
        If response = MsgBoxResult.No Then
            Exit Sub
        Else
            Dim cPath As String
            Dim TimerID As String
            ' The button stays disabled while frames are sent, so a second click cannot start
            ' another run during the pauses.
            btnStartClear.Enabled = False
            cPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
            TimerID = "" 'timer id
            ' One SerialPort object serves every timer and every frame; only its PortName changes
            ' from timer to timer.
            Dim Com1 As New System.IO.Ports.SerialPort
            'command wil be read/send
            ReDim cmdMsg(3) '4 bytes

            ' The timer list is read from XMLFiles\Timers.xml in the executable's folder; without
            ' that file the user is told there are no timers and nothing is sent.
            If IO.File.Exists(cPath & "\XMLFiles\Timers.xml") Then 'make sure File exists before opening it
                Dim xmlTimers As System.Xml.XmlReader
                xmlTimers = System.Xml.XmlReader.Create(cPath & "\XMLFiles\Timers.xml", New System.Xml.XmlReaderSettings())
                Dim DsTimers As New DataSet
                DsTimers.ReadXml(xmlTimers) ' read in data from the XML file
                Dim TimerCount As Integer
                ' Only the first table is read: column 0 holds the timer ID and column 2 the COM
                ' port name.
                TimerCount = DsTimers.Tables(0).Rows.Count 'find out how many timers exist
                'this is local to send out records only
                Dim iCtr As Integer
                If rbABC.Checked = True Then
                    ' Three frames per timer, so 4 timers give a Maximum of 12. Each successful
                    ' write adds 1; if a write fails partway, that timer's remaining steps are not
                    ' counted and the bar ends below Maximum.
                    ProgressBar1.Maximum = TimerCount * 3
                    ProgressBar1.Value = 0
                    For iCtr = 0 To TimerCount - 1
                        ' The ID must start with at least six hex digits; each pair becomes one
                        ' header byte, e.g. "0A1B2C" gives 10, 27, 44. A shorter or non-hex ID
                        ' throws here, before the Try, so the per-timer handler does not catch it.
                        TimerID = DsTimers.Tables(0).Rows(iCtr).Item(0) 'get timer ID from first column
                        ' SerialPort accepts a new PortName only while closed; the close at the
                        ' end of each pass keeps that true for the next timer.
                        Com1.PortName = Convert.ToString((DsTimers.Tables(0).Rows(iCtr).Item(2))) 'getting timer com port name from 3rd column
                        ''setup the header
                        cmdMsg(0) = Convert.ToInt32(TimerID.Substring(0, 2), 16)
                        cmdMsg(1) = Convert.ToInt32(TimerID.Substring(2, 2), 16)
                        cmdMsg(2) = Convert.ToInt32(TimerID.Substring(4, 2), 16)
                        Try
                            ' Discarding the buffers needs an open port, which is why these calls
                            ' follow Open. The baud, parity and stop-bit values set next stay on
                            ' Com1 for the later Close/Open pairs of this timer.
                            Com1.Open()
                            Com1.DiscardInBuffer()
                            Com1.DiscardOutBuffer()
                            Com1.BaudRate = 2400
                            Com1.Parity = Parity.None
                            Com1.StopBits = StopBits.One
                            ' Bytes(45) declares 46 elements, indices 0 to 45, while each Write
                            ' sends only indices 0 to 44.
                            Dim Bytes(45) As Byte
                            Bytes(0) = cmdMsg(0)
                            Bytes(1) = cmdMsg(1)
                            Bytes(2) = cmdMsg(2)
                            Bytes(3) = 20 'program A start times
                            Bytes(4) = 40
                            Dim CommandCount As Short = 0
                            ' Bytes 5 to 44 are zeroed and then bytes 32 and 33 are set to 1, so
                            ' all frames for a timer share one payload and differ only in the
                            ' program code in byte 3.
                            For CommandCount = 5 To 44
                                Bytes(CommandCount) = 0
                            Next
                            Bytes(32) = 1
                            Bytes(33) = 1

                            ' After each 45-byte write the port is closed and the code waits 2 s.
                            ' Three frames make at least 6 s per timer, so 10 timers spend a
                            ' minute in pauses alone.
                            Com1.Write(Bytes, 0, 45)
                            Com1.Close()
                            System.Threading.Thread.Sleep(2000)
                            ProgressBar1.Value = ProgressBar1.Value + 1

                            ' Reopening uses the port name and line settings already on Com1; the
                            ' header bytes are written again from cmdMsg with the same values.
                            Com1.Open()
                            Bytes(0) = cmdMsg(0)
                            Bytes(1) = cmdMsg(1)
                            Bytes(2) = cmdMsg(2)
                            Bytes(3) = 21 'program B start times
                            Bytes(4) = 40
                            For CommandCount = 5 To 44
                                Bytes(CommandCount) = 0
                            Next

                            Bytes(32) = 1
                            Bytes(33) = 1

                            Com1.Write(Bytes, 0, 45)
                            Com1.Close()
                            System.Threading.Thread.Sleep(2000)
                            ProgressBar1.Value = ProgressBar1.Value + 1

                            Com1.Open()
                            Bytes(0) = cmdMsg(0)
                            Bytes(1) = cmdMsg(1)
                            Bytes(2) = cmdMsg(2)
                            Bytes(3) = 22 'program C start times
                            Bytes(4) = 40
                            For CommandCount = 5 To 44
                                Bytes(CommandCount) = 0
                            Next

                            Bytes(32) = 1
                            Bytes(33) = 1

                            Com1.Write(Bytes, 0, 45)
                            Com1.Close()
                            System.Threading.Thread.Sleep(2000)
                            ProgressBar1.Value = ProgressBar1.Value + 1
                            ' Written only when every frame for this timer was sent.
                            Main1.WriteLogFile("Initalized Timer: " & TimerID & " Programs A/B/C cleared")

                        Catch Ex As Exception
                            ' A failure on any open or write shows the message, logs it and moves
                            ' on to the next timer. Frames already sent to this timer stay sent.
                            MessageBox.Show(Ex.Message, "Serial Port write Error")
                            Main1.WriteLogFile("Serial Port write Error when - initialize timer - " & Ex.Message)
                        End Try
                        ' If the exception left the port open, it is closed here so that the next
                        ' timer's PortName assignment can take effect.
                        If Not Com1 Is Nothing And Com1.IsOpen Then
                            Com1.Close()
                        End If
                    Next
                End If

                ' Each radio button is tested on its own, after the rbABC block. Four frames per
                ' timer make Maximum four times the count, so 3 timers give 12.
                If rbABCD.Checked = True Then
                    ProgressBar1.Maximum = TimerCount * 4
                    ProgressBar1.Value = 0
                    For iCtr = 0 To TimerCount - 1
                        ' The ID is parsed as in the A/B/C block: an ID shorter than six hex
                        ' digits throws outside the Try and ends the handler.
                        TimerID = DsTimers.Tables(0).Rows(iCtr).Item(0) 'get timer ID from first column
                        Com1.PortName = Convert.ToString((DsTimers.Tables(0).Rows(iCtr).Item(2))) 'getting timer com port name from 3rd column
                        ''setup the header
                        cmdMsg(0) = Convert.ToInt32(TimerID.Substring(0, 2), 16)
                        cmdMsg(1) = Convert.ToInt32(TimerID.Substring(2, 2), 16)
                        cmdMsg(2) = Convert.ToInt32(TimerID.Substring(4, 2), 16)
                        Try
                            Com1.Open()
                            Com1.DiscardInBuffer()
                            Com1.DiscardOutBuffer()
                            Com1.BaudRate = 2400
                            Com1.Parity = Parity.None
                            Com1.StopBits = StopBits.One
                            Dim Bytes(45) As Byte
                            Bytes(0) = cmdMsg(0)
                            Bytes(1) = cmdMsg(1)
                            Bytes(2) = cmdMsg(2)
                            Bytes(3) = 20 'program A start times
                            Bytes(4) = 40
                            Dim CommandCount As Short = 0
                            For CommandCount = 5 To 44
                                Bytes(CommandCount) = 0
                            Next
                            Bytes(32) = 1
                            Bytes(33) = 1

                            Com1.Write(Bytes, 0, 45)
                            Com1.Close()
                            System.Threading.Thread.Sleep(2000)
                            ProgressBar1.Value = ProgressBar1.Value + 1

                            Com1.Open()
                            Bytes(0) = cmdMsg(0)
                            Bytes(1) = cmdMsg(1)
                            Bytes(2) = cmdMsg(2)
                            Bytes(3) = 21 'program B start times
                            Bytes(4) = 40
                            For CommandCount = 5 To 44
                                Bytes(CommandCount) = 0
                            Next

                            Bytes(32) = 1
                            Bytes(33) = 1

                            Com1.Write(Bytes, 0, 45)
                            Com1.Close()
                            System.Threading.Thread.Sleep(2000)
                            ProgressBar1.Value = ProgressBar1.Value + 1

                            Com1.Open()
                            Bytes(0) = cmdMsg(0)
                            Bytes(1) = cmdMsg(1)
                            Bytes(2) = cmdMsg(2)
                            Bytes(3) = 22 'program C start times
                            Bytes(4) = 40
                            For CommandCount = 5 To 44
                                Bytes(CommandCount) = 0
                            Next

                            Bytes(32) = 1
                            Bytes(33) = 1

                            Com1.Write(Bytes, 0, 45)
                            Com1.Close()
                            System.Threading.Thread.Sleep(2000)
                            ProgressBar1.Value = ProgressBar1.Value + 1

                            Com1.Open()
                            Bytes(0) = cmdMsg(0)
                            Bytes(1) = cmdMsg(1)
                            Bytes(2) = cmdMsg(2)
                            ' Program D is sent with code 23 and the same payload layout as A, B
                            ' and C.
                            Bytes(3) = 23 'program D start time
                            Bytes(4) = 40
                            'there is no program D start times
                            For CommandCount = 5 To 44
                                Bytes(CommandCount) = 0
                            Next

                            Bytes(32) = 1                                                        'stations run times are in these bytes
                            Bytes(33) = 1

                            Com1.Write(Bytes, 0, 45)
                            Com1.Close()
                            System.Threading.Thread.Sleep(2000)
                            ProgressBar1.Value = ProgressBar1.Value + 1
                            ' This line is logged only after all four frames for this timer have
                            ' been written.
                            Main1.WriteLogFile("Initalized Timer: " & TimerID & " Programs A/B/C/D cleared")

                        Catch Ex As Exception
                            MessageBox.Show(Ex.Message, "Serial Port write Error")
                            Main1.WriteLogFile("Serial Port write Error when - initialize timer - " & Ex.Message)
                        End Try
                        If Not Com1 Is Nothing And Com1.IsOpen Then
                            Com1.Close()
                        End If
                    Next
                End If
                ' One frame per timer, carrying only program code 23, so Maximum equals the timer
                ' count.
                If rbD.Checked = True Then
                    ProgressBar1.Maximum = TimerCount * 1
                    ProgressBar1.Value = 0
                    For iCtr = 0 To TimerCount - 1
                        TimerID = DsTimers.Tables(0).Rows(iCtr).Item(0) 'get timer ID from first column
                        Com1.PortName = Convert.ToString((DsTimers.Tables(0).Rows(iCtr).Item(2))) 'getting timer com port name from 3rd column
                        ''setup the header
                        cmdMsg(0) = Convert.ToInt32(TimerID.Substring(0, 2), 16)
                        cmdMsg(1) = Convert.ToInt32(TimerID.Substring(2, 2), 16)
                        cmdMsg(2) = Convert.ToInt32(TimerID.Substring(4, 2), 16)
                        Try
                            Com1.Open()
                            Com1.DiscardInBuffer()
                            Com1.DiscardOutBuffer()
                            Com1.BaudRate = 2400
                            Com1.Parity = Parity.None
                            Com1.StopBits = StopBits.One
                            Dim Bytes(45) As Byte
                            Bytes(0) = cmdMsg(0)
                            Bytes(1) = cmdMsg(1)
                            Bytes(2) = cmdMsg(2)
                            ' Only the D code is sent here; programs A to C on the timer receive
                            ' no frame from this branch.
                            Bytes(3) = 23 'program D start time
                            Bytes(4) = 40
                            'there is no program D start times
                            Dim CommandCount As Short = 0
                            For CommandCount = 5 To 44
                                Bytes(CommandCount) = 0
                            Next

                            Bytes(32) = 1                                                        'stations run times are in these bytes
                            Bytes(33) = 1

                            Com1.Write(Bytes, 0, 45)
                            Com1.Close()
                            System.Threading.Thread.Sleep(2000)
                            ProgressBar1.Value = ProgressBar1.Value + 1
                            ' Logged only when the single D frame was written without an
                            ' exception.
                            Main1.WriteLogFile("Initalized Timer: " & TimerID & " Program D cleared")

                        Catch Ex As Exception
                            MessageBox.Show(Ex.Message, "Serial Port write Error")
                            Main1.WriteLogFile("Serial Port write Error when - initialize timer - " & Ex.Message)
                        End Try
                        ' This closes the port if a failed write left it open, as in the other two
                        ' branches.
                        If Not Com1 Is Nothing And Com1.IsOpen Then
                            Com1.Close()
                        End If
                    Next
                End If
                ' The reader is closed only after all sending has finished, although the DataSet
                ' took its data at ReadXml.
                xmlTimers.Close()

            Else
                MsgBox("There are no timers in the system yet. You need to have at least one to edit.")
            End If
            ' Reached after both the sending path and the no-file message, so the button is
            ' enabled again for another run.
            btnStartClear.Enabled = True
        End If
    End Sub

End Class
