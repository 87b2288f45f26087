' Sends a timer its clock and its three programs over a serial port. UpDateTimer opens one
' SerialPort object four times in turn. First it sends a 13-byte clock frame stamped with the
' current local time. Then it sends 45-byte frames for programs A, B and C, with a two-second
' pause after each. Every frame starts with three address bytes taken from the hex TimerID,
' followed by a command byte and a length byte. Each frame has its own Try block, so a failure
' shows a message box and the later frames are still attempted.
Imports System.IO.Ports
Imports System.Threading

Partial Public Class frmSystemSetup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Parameters are untyped, so every call on them is late-bound and checked only at run time.
    ''' TimerID needs at least six hex digits. ProgramA, ProgramB and ProgramC must each hold
    ''' entries 0 through 8 as strings of at least five characters. DelayMin, DelaySec, WaterEvery
    ''' and StartIn are parsed as hex strings. ProgramType, PumpStart, MasterValve and WeeklyBits
    ''' are stored directly as bytes and must fit 0 to 255.
    ''' </summary>
    Private Sub UpDateTimer(ByVal TimerID, ByVal TimerPort, ByVal ProgramA, ByVal ProgramB, ByVal ProgramC, ByVal ProgramType, ByVal DelayMin, ByVal DelaySec, ByVal WeeklyBits, ByVal PumpStart, ByVal MasterValve, ByVal WaterEvery, ByVal StartIn)

        ' Only elements 0 to 2 are used, and they are refilled from TimerID before every frame.
        Dim abAddress(3) As Byte

        ' The same port object carries all four frames, opened and closed around each write.
        Dim TimerSerialPort As New System.IO.Ports.SerialPort

        TimerSerialPort.PortName = TimerPort

        'Program the driver 1 channel data
        Try
            ' Each pair of hex digits becomes one address byte, so "0A1B2C" gives &H0A, &H1B,
            ' &H2C; a shorter ID makes Substring throw and the catch reports it.
            abAddress(0) = Convert.ToInt32(TimerID.Substring(0, 2), 16)
            abAddress(1) = Convert.ToInt32(TimerID.Substring(2, 2), 16)
            abAddress(2) = Convert.ToInt32(TimerID.Substring(4, 2), 16)


            TimerSerialPort.Open()

            ' Clearing both buffers drops any leftover bytes so only this frame is on the line.
            TimerSerialPort.DiscardInBuffer()
            TimerSerialPort.DiscardOutBuffer()

            ' These settings are applied after Open, and SerialPort passes changes to an open
            ' port, so this write runs at 2400 baud, no parity, one stop bit.
            TimerSerialPort.BaudRate = 2400
            TimerSerialPort.Parity = Parity.None
            TimerSerialPort.StopBits = StopBits.One

            ' Thirteen bytes: address, command &H20, then length 8 for the eight bytes at indices
            ' 5 to 12.
            Dim Buff(12) As Byte
            Dim dt As System.DateTime
            dt = Date.Now()
            Buff(0) = abAddress(0)
            Buff(1) = abAddress(1)
            Buff(2) = abAddress(2)
            Buff(3) = &H20
            Buff(4) = &H8
            Buff(5) = 0
            ' Each decimal field is parsed as base 16, so its digits go out unchanged: 45 seconds
            ' becomes &H45, and year 2024 becomes 24 and then &H24 at index 12.
            Buff(6) = Convert.ToInt32(dt.Second, 16)
            Buff(7) = Convert.ToInt32(dt.Minute, 16)
            Buff(8) = Convert.ToInt32(dt.Hour, 16)
            ' DayOfWeek counts Sunday as 0, so Sunday is sent as 1 and Saturday as 7.
            Buff(9) = Convert.ToInt32(dt.DayOfWeek + 1, 16)
            Buff(10) = Convert.ToInt32(dt.Day, 16)
            Buff(11) = Convert.ToInt32(dt.Month, 16)
            Buff(12) = Convert.ToInt32(dt.Year - 2000, 16)

            ' The count 13 covers the whole buffer, indices 0 to 12.
            TimerSerialPort.Write(Buff, 0, 13)

            TimerSerialPort.Close()


        Catch ex As Exception
            ' The error is shown and execution goes on to the program frames; closing here frees
            ' the port for the next Open.
            MessageBox.Show(ex.Message, "ERROR in writing to Serial Port")
            If Not TimerSerialPort Is Nothing And TimerSerialPort.IsOpen Then
                TimerSerialPort.Close()
            End If
        End Try

        ' Program A frame: same open sequence as the clock frame, then 45 bytes with command &H14.
        Try
            abAddress(0) = Convert.ToInt32(TimerID.Substring(0, 2), 16)
            abAddress(1) = Convert.ToInt32(TimerID.Substring(2, 2), 16)
            abAddress(2) = Convert.ToInt32(TimerID.Substring(4, 2), 16)


            TimerSerialPort.Open()

            TimerSerialPort.DiscardInBuffer()
            TimerSerialPort.DiscardOutBuffer()

            TimerSerialPort.BaudRate = 2400
            TimerSerialPort.Parity = Parity.None
            TimerSerialPort.StopBits = StopBits.One

            ' Indices 0 to 44; length byte 40 counts indices 5 to 44, and indices 38 to 44 are
            ' never assigned, so they go out as zero.
            Dim Buff2(44) As Byte
            Buff2(0) = abAddress(0)
            Buff2(1) = abAddress(1)
            Buff2(2) = abAddress(2)
            Buff2(3) = &H14
            Buff2(4) = 40
            Buff2(5) = 0

            ' Index 5 ends up as 1 in every program frame.
            Buff2(5) += 1


            'PROGRAM A
            Buff2(6) = Convert.ToInt32((ProgramA(0)).Substring(0, 2), 16)
            ' Entry 0 fills indices 6 and 7: characters 0–1 and 3–4 each parse as hex and
            ' character 2 is skipped, so "12:30" gives &H12 and &H30.
            Buff2(7) = Convert.ToInt32((ProgramA(0)).Substring(3, 2), 16)

            ' Indices 8 to 13 are always sent as zeros.
            Buff2(8) = 0
            Buff2(9) = 0
            Buff2(10) = 0
            Buff2(11) = 0
            Buff2(12) = 0
            Buff2(13) = 0

            ' Entries 1 to 8 fill the index pairs 14 to 29, two bytes per entry, split the same
            ' way as entry 0.
            Buff2(14) = Convert.ToInt32((ProgramA(1)).Substring(0, 2), 16) 'MIN1 Byes 
            Buff2(15) = Convert.ToInt32((ProgramA(1)).Substring(3, 2), 16) 'SEC1

            Buff2(16) = Convert.ToInt32((ProgramA(2)).Substring(0, 2), 16) 'MIN2 Bytes
            Buff2(17) = Convert.ToInt32((ProgramA(2)).Substring(3, 2), 16) 'SEC2

            Buff2(18) = Convert.ToInt32((ProgramA(3)).Substring(0, 2), 16) 'MIN3 Bytes
            Buff2(19) = Convert.ToInt32((ProgramA(3)).Substring(3, 2), 16) 'SEC3

            Buff2(20) = Convert.ToInt32((ProgramA(4)).Substring(0, 2), 16) 'MIN4 Bytes
            Buff2(21) = Convert.ToInt32((ProgramA(4)).Substring(3, 2), 16) 'SEC4

            Buff2(22) = Convert.ToInt32((ProgramA(5)).Substring(0, 2), 16) 'MIN5 Bytes
            Buff2(23) = Convert.ToInt32((ProgramA(5)).Substring(3, 2), 16) 'SEC5

            Buff2(24) = Convert.ToInt32((ProgramA(6)).Substring(0, 2), 16) 'MIN6 Bytes
            Buff2(25) = Convert.ToInt32((ProgramA(6)).Substring(3, 2), 16) 'SEC6

            Buff2(26) = Convert.ToInt32((ProgramA(7)).Substring(0, 2), 16) 'MIN7 Bytes
            Buff2(27) = Convert.ToInt32((ProgramA(7)).Substring(3, 2), 16) 'SEC7

            Buff2(28) = Convert.ToInt32((ProgramA(8)).Substring(0, 2), 16) 'MIN8 Bytes
            Buff2(29) = Convert.ToInt32((ProgramA(8)).Substring(3, 2), 16) 'SEC8

            ' Delay strings are read as hex like the other fields, so "10" becomes &H10.
            Buff2(30) = Convert.ToInt32(DelayMin, 16) 'MIN DELAY 
            Buff2(31) = Convert.ToInt32(DelaySec, 16) 'SEC DELAY

            ' Stored without parsing; a value outside 0 to 255 raises an overflow that the catch
            ' reports.
            Buff2(32) = ProgramType

            ' Unlike ProgramType, these two are hex strings, not numbers.
            Buff2(33) = Convert.ToInt32(WaterEvery, 16) ' Every x Days
            Buff2(34) = Convert.ToInt32(StartIn, 16) 'Start on+1 day?

            ' PumpStart and MasterValve go in unparsed, with the same 0 to 255 limit as
            ' ProgramType.
            Buff2(35) = PumpStart 'Byte to start Pump
            Buff2(36) = MasterValve 'Byte to start Master Valve

            'MonTues, Wed, Thurs, Fri, Sat, Sun 
            Buff2(37) = WeeklyBits

            ' All 45 bytes are written, trailing zeros included.
            TimerSerialPort.Write(Buff2, 0, 45)

            TimerSerialPort.Close()


        Catch ex As Exception
            ' A failure ends only program A; programs B and C are still attempted.
            MessageBox.Show(ex.Message, "ERROR: Writing Program A to timer")
            If Not TimerSerialPort Is Nothing AndAlso TimerSerialPort.IsOpen Then
                TimerSerialPort.Close()
            End If

        End Try

        ' Blocks the calling thread, and with it the form, for two seconds before the next frame
        ' opens the port.
        Thread.Sleep(2000)

        'Program driver 2 channe data
        Try
            ' Program B frame: same layout as program A, but it uses command &H15 and reads
            ' entries from ProgramB.
            abAddress(0) = Convert.ToInt32(TimerID.Substring(0, 2), 16)
            abAddress(1) = Convert.ToInt32(TimerID.Substring(2, 2), 16)
            abAddress(2) = Convert.ToInt32(TimerID.Substring(4, 2), 16)


            TimerSerialPort.Open()

            TimerSerialPort.DiscardInBuffer()
            TimerSerialPort.DiscardOutBuffer()

            TimerSerialPort.BaudRate = 2400
            TimerSerialPort.Parity = Parity.None
            TimerSerialPort.StopBits = StopBits.One

            Dim Buff2(44) As Byte
            Buff2(0) = abAddress(0)
            Buff2(1) = abAddress(1)
            Buff2(2) = abAddress(2)
            ' Command byte that marks this frame as program B.
            Buff2(3) = &H15
            Buff2(4) = 40
            Buff2(5) = 0

            Buff2(5) += 1


            'PROGRAM B
            Buff2(6) = Convert.ToInt32((ProgramB(0)).Substring(0, 2), 16)
            Buff2(7) = Convert.ToInt32((ProgramB(0)).Substring(3, 2), 16)

            Buff2(8) = 0
            Buff2(9) = 0
            Buff2(10) = 0
            Buff2(11) = 0
            Buff2(12) = 0
            Buff2(13) = 0

            Buff2(14) = Convert.ToInt32((ProgramB(1)).Substring(0, 2), 16) 'MIN1 Byes 
            Buff2(15) = Convert.ToInt32((ProgramB(1)).Substring(3, 2), 16) 'SEC1

            Buff2(16) = Convert.ToInt32((ProgramB(2)).Substring(0, 2), 16) 'MIN2 Bytes
            Buff2(17) = Convert.ToInt32((ProgramB(2)).Substring(3, 2), 16) 'SEC2

            Buff2(18) = Convert.ToInt32((ProgramB(3)).Substring(0, 2), 16) 'MIN3 Bytes
            Buff2(19) = Convert.ToInt32((ProgramB(3)).Substring(3, 2), 16) 'SEC3

            Buff2(20) = Convert.ToInt32((ProgramB(4)).Substring(0, 2), 16) 'MIN4 Bytes
            Buff2(21) = Convert.ToInt32((ProgramB(4)).Substring(3, 2), 16) 'SEC4

            Buff2(22) = Convert.ToInt32((ProgramB(5)).Substring(0, 2), 16) 'MIN5 Bytes
            Buff2(23) = Convert.ToInt32((ProgramB(5)).Substring(3, 2), 16) 'SEC5

            Buff2(24) = Convert.ToInt32((ProgramB(6)).Substring(0, 2), 16) 'MIN6 Bytes
            Buff2(25) = Convert.ToInt32((ProgramB(6)).Substring(3, 2), 16) 'SEC6

            Buff2(26) = Convert.ToInt32((ProgramB(7)).Substring(0, 2), 16) 'MIN7 Bytes
            Buff2(27) = Convert.ToInt32((ProgramB(7)).Substring(3, 2), 16) 'SEC7

            Buff2(28) = Convert.ToInt32((ProgramB(8)).Substring(0, 2), 16) 'MIN8 Bytes
            Buff2(29) = Convert.ToInt32((ProgramB(8)).Substring(3, 2), 16) 'SEC8

            ' Delay, type, interval, start, pump, master valve and weekly bytes repeat the values
            ' sent with program A.
            Buff2(30) = Convert.ToInt32(DelayMin, 16) 'MIN DELAY 
            Buff2(31) = Convert.ToInt32(DelaySec, 16) 'SEC DELAY

            Buff2(32) = ProgramType

            Buff2(33) = Convert.ToInt32(WaterEvery, 16) ' Every x Days
            Buff2(34) = Convert.ToInt32(StartIn, 16) 'Start on+1 day?

            Buff2(35) = PumpStart 'Byte to start Pump
            Buff2(36) = MasterValve 'Byte to start Master Valve

            'MonTues, Wed, Thurs, Fri, Sat, Sun 
            Buff2(37) = WeeklyBits

            ' Same 45-byte write as program A.
            TimerSerialPort.Write(Buff2, 0, 45)

            TimerSerialPort.Close()


        Catch ex As Exception
            ' Only program B is abandoned; program C still follows after the pause.
            MessageBox.Show(ex.Message, "ERROR: Writing Program B to timer")
            If Not TimerSerialPort Is Nothing AndAlso TimerSerialPort.IsOpen Then
                TimerSerialPort.Close()
            End If

        End Try

        ' Same two-second gap before program C.
        Thread.Sleep(2000)

        'Program the driver 3 channel data
        Try
            ' Program C frame: same layout again, with command &H16 and entries from ProgramC.
            abAddress(0) = Convert.ToInt32(TimerID.Substring(0, 2), 16)
            abAddress(1) = Convert.ToInt32(TimerID.Substring(2, 2), 16)
            abAddress(2) = Convert.ToInt32(TimerID.Substring(4, 2), 16)


            TimerSerialPort.Open()

            TimerSerialPort.DiscardInBuffer()
            TimerSerialPort.DiscardOutBuffer()

            TimerSerialPort.BaudRate = 2400
            TimerSerialPort.Parity = Parity.None
            TimerSerialPort.StopBits = StopBits.One

            Dim Buff2(44) As Byte
            Buff2(0) = abAddress(0)
            Buff2(1) = abAddress(1)
            Buff2(2) = abAddress(2)
            ' Command byte that marks this frame as program C.
            Buff2(3) = &H16
            Buff2(4) = 40
            Buff2(5) = 0

            Buff2(5) += 1


            'PROGRAM C
            Buff2(6) = Convert.ToInt32((ProgramC(0)).Substring(0, 2), 16)
            Buff2(7) = Convert.ToInt32((ProgramC(0)).Substring(3, 2), 16)

            Buff2(8) = 0
            Buff2(9) = 0
            Buff2(10) = 0
            Buff2(11) = 0
            Buff2(12) = 0
            Buff2(13) = 0

            Buff2(14) = Convert.ToInt32((ProgramC(1)).Substring(0, 2), 16) 'MIN1 Byes 
            Buff2(15) = Convert.ToInt32((ProgramC(1)).Substring(3, 2), 16) 'SEC1

            Buff2(16) = Convert.ToInt32((ProgramC(2)).Substring(0, 2), 16) 'MIN2 Bytes
            Buff2(17) = Convert.ToInt32((ProgramC(2)).Substring(3, 2), 16) 'SEC2

            Buff2(18) = Convert.ToInt32((ProgramC(3)).Substring(0, 2), 16) 'MIN3 Bytes
            Buff2(19) = Convert.ToInt32((ProgramC(3)).Substring(3, 2), 16) 'SEC3

            Buff2(20) = Convert.ToInt32((ProgramC(4)).Substring(0, 2), 16) 'MIN4 Bytes
            Buff2(21) = Convert.ToInt32((ProgramC(4)).Substring(3, 2), 16) 'SEC4

            Buff2(22) = Convert.ToInt32((ProgramC(5)).Substring(0, 2), 16) 'MIN5 Bytes
            Buff2(23) = Convert.ToInt32((ProgramC(5)).Substring(3, 2), 16) 'SEC5

            Buff2(24) = Convert.ToInt32((ProgramC(6)).Substring(0, 2), 16) 'MIN6 Bytes
            Buff2(25) = Convert.ToInt32((ProgramC(6)).Substring(3, 2), 16) 'SEC6

            Buff2(26) = Convert.ToInt32((ProgramC(7)).Substring(0, 2), 16) 'MIN7 Bytes
            Buff2(27) = Convert.ToInt32((ProgramC(7)).Substring(3, 2), 16) 'SEC7

            Buff2(28) = Convert.ToInt32((ProgramC(8)).Substring(0, 2), 16) 'MIN8 Bytes
            Buff2(29) = Convert.ToInt32((ProgramC(8)).Substring(3, 2), 16) 'SEC8

            ' These shared settings are identical in all three program frames.
            Buff2(30) = Convert.ToInt32(DelayMin, 16) 'MIN DELAY 
            Buff2(31) = Convert.ToInt32(DelaySec, 16) 'SEC DELAY

            Buff2(32) = ProgramType

            Buff2(33) = Convert.ToInt32(WaterEvery, 16) ' Every x Days
            Buff2(34) = Convert.ToInt32(StartIn, 16) 'Start on+1 day?

            Buff2(35) = PumpStart 'Byte to start Pump
            Buff2(36) = MasterValve 'Byte to start Master Valve

            'MonTues, Wed, Thurs, Fri, Sat, Sun 
            Buff2(37) = WeeklyBits

            ' Last frame sent by this method.
            TimerSerialPort.Write(Buff2, 0, 45)

            TimerSerialPort.Close()


        Catch ex As Exception
            ' A failure here is reported and the method still waits before returning.
            MessageBox.Show(ex.Message, "ERROR: Writing Program C to timer")
            If Not TimerSerialPort Is Nothing AndAlso TimerSerialPort.IsOpen Then
                TimerSerialPort.Close()
            End If

        End Try

        ' The method returns only after this final two-second pause, so the whole update holds the
        ' thread for at least six seconds.
        Thread.Sleep(2000)

    End Sub

End Class
