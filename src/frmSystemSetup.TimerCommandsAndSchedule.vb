Imports System.Threading
Imports System.Xml
Imports System.IO
Imports System.IO.Ports

Partial Public Class frmSystemSetup
    Inherits System.Windows.Forms.Form

#Region "Read rain gauge data"

    Public Sub GetRainGaugeData()
        'Function to read the sensor's Address from the serial port
        'open the file to check how many timers are in the system
        'if there are more than 1 timer the search for the one that has the same address with the 
        'address
        'Start reading
        'One address remains same whether 0FH or 1FH
        'Open serial port to poll the sensor
        Dim myDir As String = System.IO.Path.GetDirectoryName( _
         System.Reflection.Assembly.GetExecutingAssembly().Location)
        Dim ComPort As New SerialPort
        Dim DS As DataSet
        Dim abAddress(3) As Byte
        Dim PollAddress As String
        Dim d As Integer
        Dim c As Integer
        Dim reader As XmlReader
        reader = XmlReader.Create(myDir + "\SystemSetup.xml", New XmlReaderSettings())
        DS = New DataSet
        DS.ReadXml(reader)
        reader.Close()
        ' The gauge address is column 10 of the first row. It must hold at least six hex digits,
        ' or the Substring calls below throw into the Catch.
        PollAddress = DS.Tables(0).Rows(0).Item(10)

        If (File.Exists(myDir + "\XMLFiles\Timers.xml")) Then
            Dim timerReader As XmlReader = XmlReader.Create(myDir + "\XMLFiles\Timers.xml", New XmlReaderSettings())
            Dim DS1 As New DataSet
            DS1.ReadXml(timerReader)
            c = DS1.Tables(0).Rows.Count
            ' Every row is checked, so if several timers share the address, the last match sets
            ' the port. With no match, PortName keeps the SerialPort default.
            For d = 0 To (c - 1)
                If PollAddress = DS1.Tables(0).Rows(d).Item(0) Then
                    ComPort.PortName = DS1.Tables(0).Rows(d).Item(2)
                End If
            Next
            timerReader.Close()
        Else
            Main1.WriteLogFile("Rain Gauge says -> There is no Timer in the system yet.")
        End If

        '' then write the address for the Timer

        Try


            abAddress(0) = Convert.ToInt32(PollAddress.Substring(0, 2), 16)
            abAddress(1) = Convert.ToInt32(PollAddress.Substring(2, 2), 16)
            abAddress(2) = Convert.ToInt32(PollAddress.Substring(4, 2), 16)


            Dim MSB As Integer
            Dim LSB As Integer
            Dim LSB1 As String
            Dim MSB1 As String
            Dim total As Integer
            Dim ActualCapacity As Decimal
            Dim EffectiveRate As Decimal
            Dim threashold As Decimal

            'Once open close it 
            ComPort.Open()
            ' Stale input is cleared before the poll is sent, so that only the reply counts toward
            ' the two-byte check below.
            ComPort.DiscardInBuffer()
            ComPort.DiscardOutBuffer()
            ComPort.BaudRate = 2400
            ComPort.Parity = Parity.None
            ComPort.StopBits = StopBits.One
            Dim writeBuffer() As Byte = New Byte(4) {}
            writeBuffer(0) = abAddress(0)
            writeBuffer(1) = abAddress(1)
            writeBuffer(2) = abAddress(2)
            writeBuffer(3) = &H80
            writeBuffer(4) = 0

            ComPort.Write(writeBuffer, 0, 5)

            ' specify Wait cursor 
            Me.Cursor = Cursors.WaitCursor


            ' Waits up to eleven seconds in one-second steps, blocking the form the whole time. It
            ' stops early only when exactly two bytes are waiting.
            For o As Integer = 10 To 0 Step -1
                System.Threading.Thread.Sleep(1000)
                If ComPort.BytesToRead = 2 Then
                    Exit For
                End If
            Next

            ' Any count other than two, including more than two, is treated as no reply.
            If ComPort.BytesToRead <> 2 Then
                MessageBox.Show("Unable to connect to sprinkler timer.", "Serial Port Read Error")
                Me.Cursor = Cursors.Default
                'close the com after the error 
                ComPort.Close()
                Exit Sub
            End If

            Me.Cursor = Cursors.Default

            Dim readBuffer(2) As Byte
            ComPort.Read(readBuffer, 0, 2)

            ComPort.Close()

            MSB = readBuffer(0)
            LSB = readBuffer(1)
            ' The first byte goes in without padding and the second is padded to two digits, so
            ' together they form one number. For example, 01 and 2C give "12C", which is 300 tips.
            MSB1 = MSB.ToString("X")
            LSB1 = LSB.ToString("X2")
            total = Integer.Parse(MSB1 & LSB1, System.Globalization.NumberStyles.HexNumber)
            'Then calculate

            ActualCapacity = Numeric_BucketCapacity.Value
            EffectiveRate = Numeric_EffectiveRate.Value
            threashold = Numeric_Threshold.Value


            'Total rainfall = bucket capacity * number of tip
            rainfall1 = ActualCapacity * total

            ' effective rain * percentage of the efficiency (if efficiency is 92% the effective 
            'rain = total rain * 92/100 ....

            effectiverain1 = (rainfall1 - threashold) * (EffectiveRate / 100)
            If effectiverain1 < 0 Then
                effectiverain1 = 0
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Serial Port Read Error")
            If (ComPort Is Nothing) = False And ComPort.IsOpen = True Then
                ComPort.Close()
            End If
        End Try
    End Sub


    ''' <summary>
    ''' TippingBucketData must take index 0 (rain) and 1 (effective rain). The same object is filled
    ''' in and returned.
    ''' </summary>
    Public Function GetRainData(ByRef TippingBucketData) As Array
        'Replaces the GetRainGaugeData above
        'Function to read the sensor's Address from the serial port
        'open the file to check how many timers are in the system
        'if there are more than 1 timer the search for the one that has the same address with the 
        'address
        'Start reading
        'One address remains same whether 0FH or 1FH
        'Open serial port to poll the sensor
        Dim myDir As String = System.IO.Path.GetDirectoryName( _
         System.Reflection.Assembly.GetExecutingAssembly().Location)
        Dim ComPort As New SerialPort
        Dim DS As DataSet
        Dim abAddress(3) As Byte
        Dim PollAddress As String
        Dim d As Integer
        Dim c As Integer
        Dim reader As XmlReader
        reader = XmlReader.Create(myDir + "\SystemSetup.xml", New XmlReaderSettings())
        DS = New DataSet
        DS.ReadXml(reader)
        reader.Close()
        PollAddress = DS.Tables(0).Rows(0).Item(10)

        If (File.Exists(myDir + "\XMLFiles\Timers.xml")) Then
            Dim timerReader As XmlReader = XmlReader.Create(myDir + "\XMLFiles\Timers.xml", New XmlReaderSettings())
            Dim DS1 As New DataSet
            DS1.ReadXml(timerReader)
            c = DS1.Tables(0).Rows.Count
            For d = 0 To (c - 1)
                If PollAddress = DS1.Tables(0).Rows(d).Item(0) Then
                    ComPort.PortName = DS1.Tables(0).Rows(d).Item(2)
                End If
            Next
            timerReader.Close()
        Else
            Main1.WriteLogFile("Rain Gauge says -> There is no Timer in the system yet.")
        End If

        '' then write the address for the Timer

        Try


            abAddress(0) = Convert.ToInt32(PollAddress.Substring(0, 2), 16)
            abAddress(1) = Convert.ToInt32(PollAddress.Substring(2, 2), 16)
            abAddress(2) = Convert.ToInt32(PollAddress.Substring(4, 2), 16)


            Dim MSB As Integer
            Dim LSB As Integer
            Dim LSB1 As String
            Dim MSB1 As String
            Dim total As Integer
            Dim ActualCapacity As Decimal
            Dim EffectiveRate As Decimal
            Dim threashold As Decimal

            'Once open close it 
            ComPort.Open()
            ComPort.DiscardInBuffer()
            ComPort.DiscardOutBuffer()
            ComPort.BaudRate = 2400
            ComPort.Parity = Parity.None
            ComPort.StopBits = StopBits.One
            Dim writeBuffer() As Byte = New Byte(4) {}
            writeBuffer(0) = abAddress(0)
            writeBuffer(1) = abAddress(1)
            writeBuffer(2) = abAddress(2)
            writeBuffer(3) = &H80
            writeBuffer(4) = 0

            ComPort.Write(writeBuffer, 0, 5)

            ' specify Wait cursor 
            Me.Cursor = Cursors.WaitCursor


            For o As Integer = 10 To 0 Step -1
                System.Threading.Thread.Sleep(1000)
                If ComPort.BytesToRead = 2 Then
                    Exit For
                End If
            Next

            If ComPort.BytesToRead <> 2 Then
                MessageBox.Show("Unable to connect to sprinkler timer.", "Serial Port Read Error")
                Me.Cursor = Cursors.Default
                'close the com after the error 
                ComPort.Close()

                ' With no reply, both values are zeroed rather than left as they were. After an
                ' exception they are returned unchanged.
                TippingBucketData(0) = 0 'rain
                TippingBucketData(1) = 0 'effective rain
                GetRainData = TippingBucketData
                Exit Function
            End If

            Me.Cursor = Cursors.Default

            Dim readBuffer(2) As Byte
            ComPort.Read(readBuffer, 0, 2)

            ComPort.Close()

            MSB = readBuffer(0)
            LSB = readBuffer(1)
            MSB1 = MSB.ToString("X")
            LSB1 = LSB.ToString("X2")
            total = Integer.Parse(MSB1 & LSB1, System.Globalization.NumberStyles.HexNumber)
            'Then calculate

            ActualCapacity = Numeric_BucketCapacity.Value
            EffectiveRate = Numeric_EffectiveRate.Value
            threashold = Numeric_Threshold.Value


            'Total rainfall = bucket capacity * number of tip
            rainfall1 = ActualCapacity * total

            ' effective rain * percentage of the efficiency (if efficiency is 92% the effective 
            'rain = total rain * 92/100 ....

            effectiverain1 = (rainfall1 - threashold) * (EffectiveRate / 100)
            If effectiverain1 < 0 Then
                effectiverain1 = 0
            End If

            TippingBucketData(0) = rainfall1
            TippingBucketData(1) = effectiverain1


        Catch ex As Exception
            ' Errors here are logged and not shown, unlike GetRainGaugeData.
            Main1.WriteLogFile(" ERROR: " + ex.Message)
            If (ComPort Is Nothing) = False And ComPort.IsOpen = True Then
                ComPort.Close()
            End If
        End Try

        Return TippingBucketData


    End Function

#End Region

#Region "Reset Rain gauge"
    ''' <summary>
    ''' Uses the same address lookup and port as the poll. Only byte 3 of the frame differs
    ''' (&amp;H90 instead of &amp;H80), and no reply is read.
    ''' </summary>
    Private Sub ResetRainGauge()


        Dim myDir As String = System.IO.Path.GetDirectoryName( _
                  System.Reflection.Assembly.GetExecutingAssembly().Location)
        Dim ComPort As New SerialPort
        Dim DS As DataSet
        Dim abAddress(3) As Byte
        Dim PollAddress As String
        Dim reader As XmlReader
        reader = XmlReader.Create(myDir + "\SystemSetup.xml", New XmlReaderSettings())
        DS = New DataSet
        DS.ReadXml(reader)
        PollAddress = DS.Tables(0).Rows(0).Item(10)
        Dim d As Integer
        Dim c As Integer

        If (File.Exists(myDir + "\XMLFiles\Timers.xml")) Then
            Dim timerReader As XmlReader = XmlReader.Create(myDir + "\XMLFiles\Timers.xml", New XmlReaderSettings())
            Dim DS1 As New DataSet
            DS1.ReadXml(timerReader)
            c = DS1.Tables(0).Rows.Count
            For d = 0 To (c - 1)
                If PollAddress = DS1.Tables(0).Rows(d).Item(0) Then
                    ComPort.PortName = DS1.Tables(0).Rows(d).Item(2)
                End If
            Next
            timerReader.Close()
        Else
            Main1.WriteLogFile("Rain Gauge says -> There is no Timer in the system yet.")
        End If

        '' then write the address for the Timer

        Try


            abAddress(0) = Convert.ToInt32(PollAddress.Substring(0, 2), 16)
            abAddress(1) = Convert.ToInt32(PollAddress.Substring(2, 2), 16)
            abAddress(2) = Convert.ToInt32(PollAddress.Substring(4, 2), 16)

            'Once open close it 
            ComPort.Open()
            ComPort.DiscardInBuffer()
            ComPort.DiscardOutBuffer()
            ComPort.BaudRate = 2400
            ComPort.Parity = Parity.None
            ComPort.StopBits = StopBits.One
            Dim writeBuffer() As Byte = New Byte(4) {}
            writeBuffer(0) = abAddress(0)
            writeBuffer(1) = abAddress(1)
            writeBuffer(2) = abAddress(2)
            writeBuffer(3) = &H90
            writeBuffer(4) = 0

            ComPort.Write(writeBuffer, 0, 5)

            ComPort.Close()
            ' The reader is closed on both paths here, which the reading methods do not do.
            reader.Close()
        Catch ex As Exception
            reader.Close()
            If ComPort.IsOpen Then ComPort.Close()
            MessageBox.Show(ex.Message, "Serial Port write Error")

        End Try
    End Sub

#End Region

#Region "Initialize the Timer"
    Public Sub InitializeTimer(ByVal TimerID As String, ByVal TimerPort As String)

        'Function to reset the sensor's Address and the port serail
        'Step 1: read the sensor id (5 address) from the database gievn by the user
        'step 2: read the sensors data from the db as it was given by the user too
        'step 3: write to the xml file
        'step 4: open the port set it up and write to it 

        'pass the address of the sensor so that we can pic or specify which file to write to in outer loop

        Dim ComPort As New SerialPort
        Dim abAddress(3) As Byte

        ' The timer's address and port, as Timers.xml lists them, come from the caller.
        ComPort.PortName = TimerPort

        'Get the address

        Try
            abAddress(0) = Convert.ToInt32(TimerID.Substring(0, 2), 16)
            abAddress(1) = Convert.ToInt32(TimerID.Substring(2, 2), 16)
            abAddress(2) = Convert.ToInt32(TimerID.Substring(4, 2), 16)
        Catch ex As Exception
            ' If parsing fails, nothing is sent: the frames would carry no timer's address.
            Main1.WriteLogFile(" ERROR: " + ex.Message)
            Exit Sub
        End Try

        ' first get the correct address of the timer from database
        ' if the program is running then setting up the timers is going to happen once
        'or 3 times the number of the timer according to how many program will be set up 

        frmInitializeTimer.Show()
        Try
            'open the port 
            'create byte array of data
            'set it open 
            'write to the port the for pumps
            ComPort.Open()
            ComPort.DiscardInBuffer()
            ComPort.DiscardOutBuffer()
            ComPort.BaudRate = 2400
            ComPort.Parity = Parity.None
            ComPort.StopBits = StopBits.One
            ' Each pump frame is indexes 0 to 44, 45 bytes, as UpDateTimer sends; index 45 is never
            ' assigned or sent.
            Dim writeBuffer As Byte() = New Byte(45) {}

            'First Pump
            'http://www.farmtronics.com/thezone/propro.asp?manual=pdf/Rainbird/TLC-LOG-USER-MANUAL.pdf
            'iretaion 1, for solenoid 1 write DEAD 014 28 00 00 00 00 00 00 00 00 40 00 .... 
            writeBuffer(0) = abAddress(0)
            writeBuffer(1) = abAddress(1)
            writeBuffer(2) = abAddress(2)
            ' The three pump frames differ only in this byte: &H14, &H15 and &H16.
            writeBuffer(3) = &H14
            writeBuffer(4) = &H28
            Dim count As Int16 = 0
            ' The buffer is reused for every pump. Clearing 5 to 44 each time makes every frame
            ' start from the same state before bytes 32 and 33 are set.
            For count = 5 To 44
                writeBuffer(count) = &H0
            Next
            writeBuffer(32) = 1
            writeBuffer(33) = 1

            ComPort.Write(writeBuffer, 0, 45)
            ComPort.Close()
            ' The port is closed and there is a two-second pause between frames, so each frame is
            ' sent on its own.
            System.Threading.Thread.Sleep(2000)

            ' ''Second Pump
            ComPort.Open()
            writeBuffer(0) = abAddress(0)
            writeBuffer(1) = abAddress(1)
            writeBuffer(2) = abAddress(2)
            writeBuffer(3) = &H15
            writeBuffer(4) = &H28
            For count = 5 To 44
                writeBuffer(count) = &H0
            Next
            writeBuffer(32) = 1
            writeBuffer(33) = 1

            ComPort.Write(writeBuffer, 0, 45)

            ComPort.Close()
            System.Threading.Thread.Sleep(2000)

            ''Third Pump
            ComPort.Open()
            writeBuffer(0) = abAddress(0)
            writeBuffer(1) = abAddress(1)
            writeBuffer(2) = abAddress(2)
            writeBuffer(3) = &H16
            writeBuffer(4) = &H28
            For count = 5 To 44
                writeBuffer(count) = &H0
            Next
            writeBuffer(32) = 1
            writeBuffer(33) = 1

            ComPort.Write(writeBuffer, 0, 45)

            ComPort.Close()
            System.Threading.Thread.Sleep(2000)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Serial Port write Error")
            Main1.WriteLogFile("Serial Port write Error when - initialize timer - " + ex.Message)
            If (ComPort Is Nothing) = False And ComPort.IsOpen = True Then
                ComPort.Close()
            End If
        End Try
        frmInitializeTimer.Close()

    End Sub


#End Region

    Private Sub frmSystemSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Add your own Time Format to the DateTimePicker
        '"HH:mm:ss" -> 10:18:33
        '"hh:mm:ss tt" -> 10:18:33AM
        DateTimePicker1.Format = DateTimePickerFormat.Custom
        ' 24-hour hours and minutes, the same pattern Timer1_Tick compares against. The date part
        ' of the picker is never used.
        DateTimePicker1.CustomFormat = "HH:mm"
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim str1 As String = Format(Now, "HH:mm")
        Dim str2 As String = Format(DateTimePicker1.Value, "HH:mm")

        ' The match is only to the minute, so RunIrrigationAlgorithm runs on every tick inside the
        ' chosen minute. How often that is depends on Timer1's interval.
        If (str1 = str2) Then
            'use the algorithm to say no
            RunIrrigationAlgorithm()

        End If

    End Sub


End Class
