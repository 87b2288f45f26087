' Stand-in for the weather application that ET Standard runs (picked with Open File in System
' Setup); it is not the real weather network client. Its weather network is readings.csv beside
' it, one line a day: MM/dd/yyyy,ETo,rainfall,effective rainfall,fifth field.
'   Weather.exe i   writes data.txt beside itself: yesterday's line of readings.csv.
'   Weather.exe f   (Setup Weather Network) notes the request in setup.txt beside itself.
Imports System.IO

Module Weather
    Function Main(ByVal args() As String) As Integer
        Dim here As String = AppDomain.CurrentDomain.BaseDirectory
        Dim command As String = If(args.Length > 0, args(0).Trim(), "")
        If command = "f" Then
            File.AppendAllText(Path.Combine(here, "setup.txt"), "Setup Weather Network asked " & Date.Now.ToString("MM/dd/yyyy HH:mm:ss") & Environment.NewLine)
            Console.WriteLine("Weather network setup noted in setup.txt")
            Return 0
        End If
        If command <> "i" Then
            Console.Error.WriteLine("usage: Weather.exe i|f")
            Return 2
        End If
        Dim yesterday As String = Date.Today.AddDays(-1).ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture)
        Dim readings As String = Path.Combine(here, "readings.csv")
        If File.Exists(readings) Then
            For Each line As String In File.ReadAllLines(readings)
                Dim fields() As String = line.Split(","c)
                If fields.Length = 5 AndAlso fields(0).Trim() = yesterday Then
                    File.WriteAllText(Path.Combine(here, "data.txt"), line.Trim() & Environment.NewLine)
                    Return 0
                End If
            Next
        End If
        Console.Error.WriteLine("readings.csv has no line for " & yesterday)
        Return 1
    End Function
End Module
