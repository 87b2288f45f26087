' Stand-in for the sprinkler timers (the device is not rebuilt). It opens its end of a
' pseudo-terminal pair made by socat, reads the frames ET Standard sends at 2400 baud and prints
' each one: address (three bytes), command and all bytes. It keeps a tipping bucket's count of tips,
' given when it starts; it answers a rain gauge poll (&H80) with the count in two bytes, high then
' low, and sets the count to 0 on a reset (&H90). Frames: 5 bytes for &H80 and &H90, 13 for the
' clock &H20, 45 for the programs &H14 to &H17 (a trailing zero sent after one is read into it).
'   TimerDevice.exe <port> [tips]
Imports System.IO.Ports

Module TimerDevice
    Private port As SerialPort

    Function Main(ByVal args() As String) As Integer
        Dim tips As Integer = If(args.Length > 1, CInt(args(1)), 0)
        port = New SerialPort(args(0), 2400, Parity.None, 8, StopBits.One)
        port.Open()
        Console.WriteLine("timer device on " & args(0) & ", tips " & tips)
        Do
            Dim frame As New List(Of Byte)
            ReadInto(frame, 4, -1)
            Select Case frame(3)
                Case &H80, &H90
                    ReadInto(frame, 5, -1)
                Case &H20
                    ReadInto(frame, 13, -1)
                Case &H14 To &H17
                    ReadInto(frame, 45, -1)
                    ' The trailing zero comes in the same write, so it is there at once or never.
                    If ReadInto(frame, 46, 200) AndAlso frame(45) <> 0 Then
                        Console.WriteLine("unexpected byte after a program frame: " & frame(45).ToString("X2"))
                    End If
                Case Else
                    ' Not a frame start: wait until the line is quiet, then read the next frame.
                    Do While ReadInto(frame, frame.Count + 1, 200)
                    Loop
            End Select
            Console.WriteLine("address " & String.Join("", frame.Take(3).Select(Function(b) b.ToString("X2"))) &
                              " command " & frame(3).ToString("X2") & " bytes " & frame.Count & ": " &
                              String.Join(" ", frame.Select(Function(b) b.ToString("X2"))))
            If frame(3) = &H80 AndAlso frame.Count = 5 Then
                port.Write({CByte(tips \ 256 Mod 256), CByte(tips Mod 256)}, 0, 2)
                Console.WriteLine("answered the poll with " & tips & " tips")
            ElseIf frame(3) = &H90 AndAlso frame.Count = 5 Then
                tips = 0
                Console.WriteLine("rain gauge reset")
            End If
        Loop
    End Function

    ''' <summary>
    ''' Reads until the frame holds count bytes; with a timeout (ms) it gives up when the line stays
    ''' quiet that long and returns False.
    ''' </summary>
    Private Function ReadInto(ByVal frame As List(Of Byte), ByVal count As Integer, ByVal timeout As Integer) As Boolean
        port.ReadTimeout = If(timeout < 0, SerialPort.InfiniteTimeout, timeout)
        Try
            Do While frame.Count < count
                frame.Add(CByte(port.ReadByte()))
            Loop
        Catch ex As TimeoutException
            Return False
        End Try
        Return True
    End Function
End Module
