' Runs the daily irrigation pass. If weather.csv already ends with yesterday's date, it stops.
' Otherwise it starts the weather program named in TextBox1 with argument "i", waits for it, and
' appends the first line of that program's data.txt to weather.csv, taking rain from the gauge
' when SystemSetup.xml asks for it. Using that ETo and effective rain, every timer in
' XMLFiles\Timers.xml gets a new balance row appended to its TimerID MB.csv, built from
' SoilTypes.xml, ks.xml, KmcKd.xml and the timer's TS.xml. Then each enabled group in
' XMLFiles\Groups.xml whose day rule matches today has its timers scheduled in list order. Station
' run times come from the balance row just written and are split into up to three soak-spaced
' programs A, B and C, and each timer starts the minute after the previous timer ends. UpDateMB
' appends the water the schedule adds before UpDateTimer receives the programs, so the next run
' reads the newest row last.
Imports System.IO
Imports System.Xml

Partial Public Class frmSystemSetup
    Inherits Form

    ''' <summary>
    ''' The weather program is awaited and every file is read and written synchronously, so the
    ''' caller stays blocked until the last scheduled group has been handed to its timers. Files are
    ''' found next to the running assembly, except data.txt, which is read from the weather
    ''' program's folder.
    ''' </summary>
    Private Sub RunIrrigationAlgorithm()
        'This subroutine is used to run the "Irrigation algorithm"
        Dim Path As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        ' SystemSetup.xml is loaded into ds once, and only column 9 of its first row is consulted,
        ' to choose the rain source. The reader is closed on each early return and again after the
        ' weather row is written.
        Dim Reader As XmlReader = XmlReader.Create(Path + "\SystemSetup.xml", New XmlReaderSettings())
        'Create new DataSets.
        Dim ds As New DataSet
        ds.ReadXml(Reader)
        Dim CurDate As DateTime = DateTime.Now
        CurDate = CurDate.AddDays(-1)
        ' Yesterday's date is formatted in the same MM/dd/yyyy pattern the weather row is written
        ' with, so a plain string compare detects a day already processed. A run on the 15th looks
        ' for the 14th, and because the stored date comes from data.txt, the skip works when the
        ' weather program reports the previous day.
        Dim InitialDateTime As String = CurDate.ToString("MM/dd/yyyy")
        Dim Date1 As Date
        Dim ETo As Decimal
        Dim rainfall As Decimal
        Dim effectiverain As Decimal
        'check to see if irrigating algrorithm has run for today. If so return.
        Try
            ' When weather.csv is absent, the check is skipped and the run goes ahead, which is
            ' how the very first day proceeds.
            If File.Exists(Path + "\weather.csv") Then
                Dim objReader As New System.IO.StreamReader(Path + "\weather.csv")
                Dim CsvDate As String = ""
                Dim sLine As String = ""

                ' Reads to the end and keeps only the last line; rows are only ever appended, so
                ' that line is the newest day. On an empty file sLine stays empty, its first field
                ' never equals the date, and the run continues.
                Do While objReader.EndOfStream <> True
                    sLine = objReader.ReadLine()
                Loop
                objReader.Close()
                Dim Arr() As String = Split(sLine, ",")
                CsvDate = Arr(0)
                ' Yesterday's row already exists, so the method returns before the weather program
                ' is started or any balance is touched; a second call on the same day therefore
                ' cannot subtract ET twice.
                If CsvDate = InitialDateTime Then
                    objReader.Close()
                    Reader.Close()
                    Return
                End If
                objReader.Close()
                Reader.Close()

            End If
        Catch ex As Exception
            ' A failure while reading weather.csv is only logged; control falls through and the
            ' full run still happens.
            Main1.WriteLogFile(" ERROR: " + ex.Message())
        End Try

        ' The message form stays open through weather retrieval and the balance pass and is closed
        ' before scheduling starts; the path taken when the weather program cannot start closes it
        ' as well.
        MessageForm.Show()
        Main1.WriteLogFile("##########")
        Main1.WriteLogFile("Starting irrigation algorithm ...")
        ' The fully qualified System.IO.Path is needed because the local variable named Path hides
        ' the class. data.txt is expected in the same folder as the weather program's executable.
        Dim outPath As String = System.IO.Path.GetDirectoryName(TextBox1.Text)
        Dim appPathName As String = TextBox1.Text
        Main1.WriteLogFile("STARTING process of getting weather data from weather application ...")

        'start process to read weather data from Irrigation Algorithm and push into weather.csv file for later use
        Try
            Dim proc As New Process()
            proc.StartInfo.FileName = appPathName
            ' The program gets the single argument "i", and whatever it leaves in data.txt is what
            ' this run consumes.
            proc.StartInfo.Arguments = "i"
            proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden

            proc.Start()
            ' Blocks until the weather program exits, so data.txt is read only after it has
            ' finished writing. If the start fails, the error is logged and the run stops, so an
            ' old data.txt is not taken for a new day.
            proc.WaitForExit()     'When a weather application is being processed will need to wait until it has completed its task
            'before retrieving weather data
            proc.Close()
        Catch ex As Exception
            Main1.WriteLogFile(" ERROR: " + ex.Message())
            ' Closes the setup reader and the message form before the early return, so nothing
            ' opened so far stays open.
            Reader.Close()
            MessageForm.Close()
            Return
        End Try

        Main1.WriteLogFile("Got weather data from weather application")
        ' Only the first line of data.txt is read. Its comma fields are used as 0 the date, 1 ETo,
        ' 2 rainfall, 3 effective rain and 4 copied unchanged into weather.csv; a line with fewer
        ' than five fields makes the indexing throw.
        Dim oReader As New StreamReader(outPath + "\data.txt")
        Dim StrTemp As String
        StrTemp = oReader.ReadLine()
        Dim Lines As String() = StrTemp.Split(New Char() {","c})
        ' CDate and CDec parse with the current culture, so data.txt must use the machine's date
        ' and decimal formats.
        Date1 = CDate(Lines(0))
        rainfall1 = CDec(Lines(2))
        effectiverain1 = CDec(Lines(3))
        oReader.Close()
        ' A VB upper bound of 1 gives two slots: slot 0 is then taken as rainfall and slot 1 as
        ' effective rain.
        Dim ArrayRainData(1) As Decimal
        ' Column 9 of the first SystemSetup row set to "1" makes the gauge readings replace the
        ' rain values from data.txt, while ETo still comes from data.txt. ResetRainGauge is called
        ' only after both readings have been copied.
        If ds.Tables(0).Rows(0)(9) = "1" Then
            Main1.WriteLogFile("Getting data from tipping bucket rain gauge ...")
            GetRainData(ArrayRainData)
            Main1.WriteLogFile("Got data from tipping bucket rain gauge")
            rainfall1 = ArrayRainData(0)
            effectiverain1 = ArrayRainData(1)
            ResetRainGauge()
            Reader.Close()
        End If
        Reader.Close()

        'Output some info of weather data to file weather.csv

        Dim fs As StreamWriter
        ' Opened in append mode so earlier days stay in the file; the row written here becomes the
        ' last line that the next run compares with yesterday's date.
        fs = New StreamWriter(Path + "\weather.csv", True)
        ' Row layout is date, ETo as the raw text, rainfall, effective rain, then data.txt field
        ' 4. Rain is written from the values after any gauge replacement.
        fs.WriteLine(Format((Date1), "MM/dd/yyyy") + "," + Lines(1) + "," + CStr(rainfall1) + "," + CStr(effectiverain1) + "," + Lines(4))
        ' ETo is parsed from the same field just written and, together with effective rain, drives
        ' every station's balance below.
        ETo = CDec(Lines(1))
        rainfall = rainfall1
        effectiverain = effectiverain1
        fs.Close()
        Reader.Close()
        Main1.WriteLogFile("Irrigation algorithm got weather data into weather.csv file")
        'loop through each timer and update its moisture balance

        Dim TimerID As String = ""

        ' Timers.xml rows give the timer ID in column 0 and its port in column 2; the ID also
        ' names the per-timer files TS.xml and MB.csv.
        Dim readerTimers As XmlReader = XmlReader.Create(Path + "\XMLFiles\Timers.xml", New XmlReaderSettings())
        Dim dsTimers As New DataSet
        dsTimers.ReadXml(readerTimers)
        ' The same dsTimers table is used again later to find ports when the 31st is skipped.
        Dim Timers As Integer = dsTimers.Tables(0).Rows.Count

        ' The soil and ks tables are loaded once and shared by all timers; after ReadXml only the
        ' DataSets are used, so the readers' later closes do not affect the data.
        Dim readerSoilTypes As XmlReader = XmlReader.Create(Path + "\SoilTypes.xml", New XmlReaderSettings())
        Dim readerKs As XmlReader = XmlReader.Create(Path + "\ks.xml", New XmlReaderSettings())
        Dim dsSoilTypes As New DataSet
        Dim dsKs As New DataSet
        dsSoilTypes.ReadXml(readerSoilTypes)
        dsKs.ReadXml(readerKs)

        Main1.WriteLogFile(Timers & " Timers need moisture balance updated!")


        ' First pass: one balance row per timer, driven by Timers.xml rather than by the groups,
        ' so timers that are not scheduled today still lose ET and gain rain.
        For iTimerCounter As Integer = 0 To Timers - 1
            TimerID = dsTimers.Tables(0).Rows(iTimerCounter)(0)

            'Get the soil types from timer database for updating moisture balance
            Dim readerTS As XmlReader = XmlReader.Create(Path + "\" + TimerID + "TS.xml", New XmlReaderSettings())
            'Create  DataSets.
            Dim dsTS As New DataSet
            ' Each TS.xml holds one row whose columns carry station settings by position: 8-15
            ' area, 16-23 root depth, 24-31 flow, 32-39 efficiency, 40-55 pump and master valve
            ' flags, 56-63 per-station "1" flags, 64-71 the efficiency range key, 72-79 soil name,
            ' 80-103 coefficient keys and 104-120 extra run time.
            dsTS.ReadXml(readerTS)
            readerTS.Close()
            Dim Reader2 As New IO.StreamReader(Path & "\" & TimerID & "MB.csv")


            Reader2.Close()

            ' A bound of 8 gives indexes 0 to 8; stations use 1 to 8, and slot 0 is left at its
            ' default in these arrays.
            Dim SoilTypeSelected(8) As String
            Dim SoilTypeCol(8) As String
            Dim ThetaS(8) As Decimal
            Dim RzDepth(8) As Decimal
            Dim RootDepth(8) As Decimal
            Dim FactorKeys(8) As String
            Dim Ks(8) As Double
            Dim Kmc(8) As Double
            Dim Kd(8) As Double
            Dim ThetaWP(8) As Decimal
            Dim ApplicationEfficiency(8) As Decimal
            Dim SoilTypeArray As Integer
            Dim iCounter As Integer
            Dim iRecordsetCounter As Integer

            ' Columns 96 to 103 hold the keys looked up in ks.xml for stations 1 to 8.
            FactorKeys(1) = dsTS.Tables(0).Rows(0)(96)
            FactorKeys(2) = dsTS.Tables(0).Rows(0)(97)
            FactorKeys(3) = dsTS.Tables(0).Rows(0)(98)
            FactorKeys(4) = dsTS.Tables(0).Rows(0)(99)
            FactorKeys(5) = dsTS.Tables(0).Rows(0)(100)
            FactorKeys(6) = dsTS.Tables(0).Rows(0)(101)
            FactorKeys(7) = dsTS.Tables(0).Rows(0)(102)
            FactorKeys(8) = dsTS.Tables(0).Rows(0)(103)
            Dim RecordsetCount As Integer
            RecordsetCount = dsKs.Tables(0).Rows.Count

            Dim CurrentMonth As Integer = DateTime.Now.Month

            For iCounter = 1 To 8
                ' Reset for each station so a key with no row in ks.xml, or a station flag that is
                ' not "1", yields 0, which makes that station's ETC 0.
                Ks(iCounter) = 0
                For iRecordsetCounter = 0 To RecordsetCount - 1
                    ' Ks stays 0 unless the station's column 56 to 63 is "1". ks.xml column 0 is
                    ' the key and columns 1 to 12 are monthly values picked by the current month.
                    ' The last matching row wins.
                    If FactorKeys(iCounter).ToString() = dsKs.Tables(0).Rows(iRecordsetCounter)(0) And dsTS.Tables(0).Rows(0)(55 + iCounter) = "1" Then
                        ' The ks cell is converted to Double here; a non-numeric cell throws.
                        Ks(iCounter) = dsKs.Tables(0).Rows(iRecordsetCounter)(CurrentMonth)
                    End If
                Next
            Next
            ' dsKs already holds the table, so closing this reader during the first timer leaves
            ' later timers unaffected.
            readerKs.Close()

            'Get Kmc from KmcKD file instead of ks file
            FactorKeys(1) = dsTS.Tables(0).Rows(0)(80)
            FactorKeys(2) = dsTS.Tables(0).Rows(0)(81)
            FactorKeys(3) = dsTS.Tables(0).Rows(0)(82)
            FactorKeys(4) = dsTS.Tables(0).Rows(0)(83)
            FactorKeys(5) = dsTS.Tables(0).Rows(0)(84)
            FactorKeys(6) = dsTS.Tables(0).Rows(0)(85)
            FactorKeys(7) = dsTS.Tables(0).Rows(0)(86)
            FactorKeys(8) = dsTS.Tables(0).Rows(0)(87)

            ' FactorKeys is reused. Columns 80 to 87 hold the Kmc keys matched in KmcKd.xml table
            ' 2, and columns 88 to 95 hold the Kd keys matched in table 1. In both tables column 0
            ' is the key, column 1 is the value, and the last matching row wins.
            If System.IO.File.Exists(Path + "\KmcKd.xml") Then
                Dim KmcKdReader As XmlReader = XmlReader.Create(Path + "\KmcKd.xml", New XmlReaderSettings())
                Dim KmcKd As New DataSet
                KmcKd.ReadXml(KmcKdReader)
                RecordsetCount = KmcKd.Tables(2).Rows.Count

                For iCounter = 1 To 8
                    Kmc(iCounter) = 0
                    For iRecordsetCounter = 0 To RecordsetCount - 1
                        If FactorKeys(iCounter).ToString() = KmcKd.Tables(2).Rows(iRecordsetCounter)(0) Then
                            Kmc(iCounter) = KmcKd.Tables(2).Rows(iRecordsetCounter)(1)  'Get Kmc from KmcKD file instead of ks file
                        End If
                    Next
                Next

                FactorKeys(1) = dsTS.Tables(0).Rows(0)(88)
                FactorKeys(2) = dsTS.Tables(0).Rows(0)(89)
                FactorKeys(3) = dsTS.Tables(0).Rows(0)(90)
                FactorKeys(4) = dsTS.Tables(0).Rows(0)(91)
                FactorKeys(5) = dsTS.Tables(0).Rows(0)(92)
                FactorKeys(6) = dsTS.Tables(0).Rows(0)(93)
                FactorKeys(7) = dsTS.Tables(0).Rows(0)(94)
                FactorKeys(8) = dsTS.Tables(0).Rows(0)(95)

                RecordsetCount = KmcKd.Tables(1).Rows.Count

                For iCounter = 1 To 8
                    Kd(iCounter) = 0
                    For iRecordsetCounter = 0 To RecordsetCount - 1
                        If FactorKeys(iCounter).ToString() = KmcKd.Tables(1).Rows(iRecordsetCounter)(0) Then
                            Kd(iCounter) = KmcKd.Tables(1).Rows(iRecordsetCounter)(1)
                        End If
                    Next
                Next
                KmcKdReader.Close()
            Else
                ' Without KmcKd.xml every Kmc and Kd stays at its default 0, so ComputedETC is 0
                ' for all stations and the balance can only rise by rain.
                Main1.WriteLogFile("ERROR: Can't find fike:KmcKd.xml")
            End If

            ' SoilTypes.xml row 0 has columns 0 to 6, each a comma string whose field 0 is the
            ' soil name; the station's name in TS columns 72 to 79 selects the column. The later
            ' splits read field 1 as ThetaWP, fields 3 to 6 as application efficiency and field 7
            ' as ThetaS.
            For iCounter = 1 To 8
                SoilTypeSelected(iCounter) = dsTS.Tables(0).Rows(0)(71 + iCounter)

                For iRecordsetCounter = 0 To 6
                    SoilTypeCol(iCounter) = dsSoilTypes.Tables(0).Rows(0)(iRecordsetCounter)
                    SoilTypeCol(iCounter) = SoilTypeCol(iCounter).Split(New Char() {","c}).GetValue(0)
                    ' Records the first matching column. When none matches, SoilTypeArray keeps
                    ' the value it already held from an earlier station or timer, and 0 before any
                    ' match.
                    If SoilTypeSelected(iCounter) = SoilTypeCol(iCounter) Then
                        SoilTypeArray = iRecordsetCounter
                    End If

                    If (SoilTypeSelected(iCounter) = SoilTypeCol(iCounter)) Then
                        Exit For
                    End If
                Next

                ' Reloads the full comma string of the chosen soil, since the loop above left only
                ' the name in SoilTypeCol.
                SoilTypeCol(iCounter) = dsSoilTypes.Tables(0).Rows(0)(SoilTypeArray)
                RootDepth(iCounter) = dsTS.Tables(0).Rows(0)(15 + iCounter)
                ThetaS(iCounter) = SoilTypeCol(iCounter).Split(New Char() {","c}).GetValue(7)
                ' RzDepth caps the balance. Example: ThetaS 0.1 * RootDepth 12 = 1.2.
                RzDepth(iCounter) = ThetaS(iCounter) * RootDepth(iCounter)
                ThetaWP(iCounter) = SoilTypeCol(iCounter).Split(New Char() {","c}).GetValue(1)

                Select Case dsTS.Tables(0).Rows(0)(iCounter + 64 - 1)
                    Case "0to3"
                        ApplicationEfficiency(iCounter) = SoilTypeCol(iCounter).Split(New Char() {","c}).GetValue(3)
                    Case ">4to6"
                        ApplicationEfficiency(iCounter) = SoilTypeCol(iCounter).Split(New Char() {","c}).GetValue(4)
                    Case ">7to12"
                        ApplicationEfficiency(iCounter) = SoilTypeCol(iCounter).Split(New Char() {","c}).GetValue(5)
                    Case ">13"
                        ApplicationEfficiency(iCounter) = SoilTypeCol(iCounter).Split(New Char() {","c}).GetValue(6)
                End Select
            Next

            Dim ComputedETC(8) As Double

            'Compute the ETC using ETO * mod kmc

            For iCounter = 1 To 8
                ' Any zero factor gives an ETC of 0, whether from a station flag not set to "1", a
                ' key not found, or a missing KmcKd.xml. Example: ETo 0.2, Ks 0.8, Kmc 1.0 and Kd
                ' 0.5 give 0.08 to subtract from the balance.
                ComputedETC(iCounter) = ETo * Ks(iCounter) * Kmc(iCounter) * Kd(iCounter)
            Next

            ' Update MB in the file MB.csv for every cycle timer
            Dim strText1 As String = ""
            'Open the current MB.CSV for reading
            Dim reader1 As StreamReader = System.IO.File.OpenText(Path & "\" & TimerID & "MB.csv")
            ' The last line of MB.csv is the previous balance. Each row is the date followed by
            ' five fields per station (initial balance, ETC, effective rain, run time, final
            ' balance), so fields 5, 10 and so on up to 40 are the final balances of stations 1 to
            ' 8, followed by eight water-used fields.
            Do While reader1.EndOfStream <> True
                strText1 = reader1.ReadLine
            Loop
            Dim mbinitial(8) As Decimal

            ' Yesterday's final balance becomes today's initial one. An MB.csv with no lines
            ' leaves strText1 empty and GetValue(5) throws, so every timer's file needs at least
            ' one row before its first run.
            mbinitial(1) = strText1.Split(New Char() {","c}).GetValue(5)
            mbinitial(2) = strText1.Split(New Char() {","c}).GetValue(10)
            mbinitial(3) = strText1.Split(New Char() {","c}).GetValue(15)
            mbinitial(4) = strText1.Split(New Char() {","c}).GetValue(20)
            mbinitial(5) = strText1.Split(New Char() {","c}).GetValue(25)
            mbinitial(6) = strText1.Split(New Char() {","c}).GetValue(30)
            mbinitial(7) = strText1.Split(New Char() {","c}).GetValue(35)
            mbinitial(8) = strText1.Split(New Char() {","c}).GetValue(40)
            reader1.Close()

            'Open the current MB.CSV for appending
            Dim objWriter As New StreamWriter(Path & "\" & TimerID & "MB.csv", True)
            Dim mbfinal(8) As Decimal
            Dim runtimeold(8) As Decimal
            ' Balance rows carry no run time; the day's run time goes into the separate row that
            ' UpDateMB appends during scheduling.
            runtimeold(1) = 0.0
            runtimeold(2) = 0.0
            runtimeold(3) = 0.0
            runtimeold(4) = 0.0
            runtimeold(5) = 0.0
            runtimeold(6) = 0.0
            runtimeold(7) = 0.0
            runtimeold(8) = 0.0
            For iCounter = 1 To 8
                mbfinal(iCounter) = mbinitial(iCounter)
                ' The new balance is the old balance minus ETC plus effective rain, clamped to the
                ' range 0 to RzDepth. Example: 1.0 - 0.08 + 0.5 = 1.42 is capped to an RzDepth of
                ' 1.2, and 0.05 - 0.08 + 0 = -0.03 becomes 0. The same rain is added to every
                ' station.
                mbfinal(iCounter) = mbinitial(iCounter) - ComputedETC(iCounter) + effectiverain
                If mbfinal(iCounter) > RzDepth(iCounter) Then
                    mbfinal(iCounter) = RzDepth(iCounter)
                End If
                If mbfinal(iCounter) < 0 Then
                    mbfinal(iCounter) = 0
                End If
            Next iCounter

            ' Written in the layout read back above, with today's date and eight 0.00 water-used
            ' fields because nothing has been applied yet.
            objWriter.WriteLine(Format((Date.Now), "MM/dd/yyyy") _
                  & "," & mbinitial(1) _
                  & "," & ComputedETC(1) _
                  & "," & effectiverain _
                  & "," & runtimeold(1) _
                  & "," & mbfinal(1) _
                  & "," & mbinitial(2) _
                  & "," & ComputedETC(2) _
                  & "," & effectiverain _
                  & "," & runtimeold(2) _
                  & "," & mbfinal(2) _
                  & "," & mbinitial(3) _
                  & "," & ComputedETC(3) _
                  & "," & effectiverain _
                  & "," & runtimeold(3) _
                  & "," & mbfinal(3) _
                  & "," & mbinitial(4) _
                  & "," & ComputedETC(4) _
                  & "," & effectiverain _
                  & "," & runtimeold(4) _
                  & "," & mbfinal(4) _
                  & "," & mbinitial(5) _
                  & "," & ComputedETC(5) _
                  & "," & effectiverain _
                  & "," & runtimeold(5) _
                  & "," & mbfinal(5) _
                  & "," & mbinitial(6) _
                  & "," & ComputedETC(6) _
                  & "," & effectiverain _
                  & "," & runtimeold(6) _
                  & "," & mbfinal(6) _
                  & "," & mbinitial(7) _
                  & "," & ComputedETC(7) _
                  & "," & effectiverain _
                  & "," & runtimeold(7) _
                  & "," & mbfinal(7) _
                  & "," & mbinitial(8) _
                  & "," & ComputedETC(8) _
                  & "," & effectiverain _
                  & "," & runtimeold(8) _
                  & "," & mbfinal(8) _
                  & ",0.00,0.00,0.00,0.00,0.00,0.00,0.00,0.00")

            objWriter.Close()
            Main1.WriteLogFile("Timer: " & TimerID & " moisture balance updated")
            readerTimers.Close()
        Next iTimerCounter

        ' Closes the shared readers and the first message form once every timer's balance row has
        ' been written.
        readerSoilTypes.Close()
        readerKs.Close()
        readerTimers.Close()
        MessageForm.Close()

        'generate the irrigation schedules of today
        Dim TodayDay As Boolean = False
        ' The day of the month, 1 to 31, drives the even and odd modes. DayOfWeek converts to 0
        ' for Sunday through 6 for Saturday, matching group columns 10 to 16.
        Dim TodayDate As Integer = DateTime.Now.Day
        Dim Weekday As Integer = DateTime.Now.DayOfWeek

        ' Groups.xml is read after the balance pass, so the schedules below use today's rows. With
        ' no groups the run ends here and the second message form is never shown.
        Dim readerGroups As XmlReader = XmlReader.Create(Path + "\XMLFiles\Groups.xml", New XmlReaderSettings())
        Dim dsGroups As New DataSet
        dsGroups.ReadXml(readerGroups)
        Dim Groups As Integer = dsGroups.Tables(0).Rows.Count()
        Dim GroupTimerIDs As String
        If Groups = 0 Then
            readerGroups.Close()
            Return
        End If
        For G As Integer = 0 To Groups - 1
            TodayDay = False
            ' Column 1 set to "1" enables the group. The day rules below are separate checks, and
            ' a match in any of them sets TodayDay: column 3 for even days, column 4 for odd days,
            ' column 6 together with column 8 set to "0", and column 9 with the weekday flags in
            ' columns 10 to 16.
            If dsGroups.Tables(0).Rows(G)(1) = "1" Then


                If dsGroups.Tables(0).Rows(G)(3) = "True" And (TodayDate Mod 2 = 0) Then 'Day are either even or odd
                    TodayDay = True
                End If
                If dsGroups.Tables(0).Rows(G)(4) = "True" And (TodayDate Mod 2 = 1) Then ' Day Are either even or odd
                    TodayDay = True
                    ' In odd-day mode with column 5 "1", the 31st is skipped and InitializeTimer
                    ' is called for each of the group's timers, at its port in Timers.xml.
                    If TodayDate = 31 And dsGroups.Tables(0).Rows(G)(5) = "1" Then
                        ' Clearing TodayDay for the 31st does not end the checks: the column 6
                        ' rule and the weekday rules that follow can still set it back to True.
                        TodayDay = False
                        For Each SkipTimerID As String In CStr(dsGroups.Tables(0).Rows(G)(2)).Replace(" ", "").Split(","c)
                            For iSkip As Integer = 0 To Timers - 1
                                If SkipTimerID = dsTimers.Tables(0).Rows(iSkip)(0) Then
                                    ' IDs listed in the group but absent from Timers.xml get no
                                    ' call.
                                    Call InitializeTimer(SkipTimerID, dsTimers.Tables(0).Rows(iSkip)(2))
                                End If
                            Next
                        Next
                    End If
                End If
                If (dsGroups.Tables(0).Rows(G)(6) = "True") And (dsGroups.Tables(0).Rows(G)(8) = "0") Then
                    TodayDay = True
                End If
                ' Weekday is an Integer, so each quoted digit is converted to a number for the
                ' compare, with Sunday as 0.
                If dsGroups.Tables(0).Rows(G)(9) = "True" And dsGroups.Tables(0).Rows(G)(10) = "1" And Weekday = "0" Then
                    TodayDay = True
                End If
                If dsGroups.Tables(0).Rows(G)(9) = "True" And dsGroups.Tables(0).Rows(G)(11) = "1" And Weekday = "1" Then
                    TodayDay = True
                End If

                If dsGroups.Tables(0).Rows(G)(9) = "True" And dsGroups.Tables(0).Rows(G)(12) = "1" And Weekday = "2" Then
                    TodayDay = True
                End If

                If dsGroups.Tables(0).Rows(G)(9) = "True" And dsGroups.Tables(0).Rows(G)(13) = "1" And Weekday = "3" Then
                    TodayDay = True
                End If

                If dsGroups.Tables(0).Rows(G)(9) = "True" And dsGroups.Tables(0).Rows(G)(14) = "1" And Weekday = "4" Then
                    TodayDay = True
                End If

                If dsGroups.Tables(0).Rows(G)(9) = "True" And dsGroups.Tables(0).Rows(G)(15) = "1" And Weekday = "5" Then
                    TodayDay = True
                End If

                If dsGroups.Tables(0).Rows(G)(9) = "True" And dsGroups.Tables(0).Rows(G)(16) = "1" And Weekday = "6" Then
                    TodayDay = True
                End If

                If TodayDay Then
                    Dim SeasonalAdjustment As Integer
                    ' Column 21 is a percentage that scales only the extra run time, not the
                    ' deficit run time; a value of 100 leaves it unchanged.
                    SeasonalAdjustment = dsGroups.Tables(0).Rows(G)(21)
                    ' Column 2 lists the group's timer IDs separated by commas, in the order they
                    ' will run one after another.
                    GroupTimerIDs = dsGroups.Tables(0).Rows(G)(2)
                    'Remove space in between timer names
                    GroupTimerIDs = GroupTimerIDs.Replace(" ", "")
                    Dim GroupTimerArray() As String
                    GroupTimerArray = GroupTimerIDs.Split(","c)
                    Dim GroupLength As Integer = GroupTimerArray.Length
                    ' Timers.xml is read again for each scheduled group, to map every listed ID to
                    ' its port in column 2.
                    Dim readerTimers3 As XmlReader = XmlReader.Create(Path + "\XMLFiles\Timers.xml", New XmlReaderSettings())
                    Dim dsTimers3 As New DataSet
                    dsTimers3.ReadXml(readerTimers3)
                    Dim Timers3 As Integer = dsTimers3.Tables(0).Rows.Count
                    ' A bound of GroupLength leaves one slot more than there are IDs; an ID with
                    ' no Timers.xml row keeps Nothing as its port.
                    Dim GroupTimerPorts(GroupLength) As String

                    Main1.WriteLogFile("Irrigation algorithm developing irrigation schedules for Group: " & dsGroups.Tables(0).Rows(G)(0) & " there are " & GroupLength & " timers in this group.")
                    For iGroupTimer As Integer = 0 To GroupLength - 1
                        'The following loop needs to be done to loop through  the original timer file
                        For iTimer As Integer = 0 To Timers3 - 1

                            If (GroupTimerArray(iGroupTimer) = dsTimers3.Tables(0).Rows(iTimer)(0)) Then
                                GroupTimerPorts(iGroupTimer) = dsTimers3.Tables(0).Rows(iTimer)(2)
                            End If
                        Next
                    Next
                    readerTimers3.Close()
                    ' Shown for each scheduled group and closed once at the end of the method.
                    MessageForm2.Show()

                    'after processing weather data, develop irrigation schedules by the timer for each day
                    Dim StartTime As New DateTime(0)
                    ' Only the time of day, midnight, matters here; after each timer, StartTime is
                    ' overwritten with the rounded end of that timer's program C.
                    StartTime = Convert.ToDateTime("01-01-2010 00:00:00")
                    ' StartIndex is not assigned in this method, so it stays 0 and every shift
                    ' below uses StartHr and StartMin.
                    Dim StartIndex As Integer

                    For iGroupTimer As Integer = 0 To GroupLength - 1
                        Dim mbinitial(8) As Decimal
                        Dim SoilTypeSelected(8) As String
                        Dim SoilTypeCol(8) As String
                        Dim ThetaS(8) As Decimal
                        Dim RzDepth(8) As Decimal
                        Dim RootDepth(8) As Decimal
                        Dim ThetaWP(8) As Decimal
                        Dim ApplicationEfficiency(8) As Decimal
                        TimerID = GroupTimerArray(iGroupTimer)
                        Dim TimerPort As String = GroupTimerPorts(iGroupTimer)

                        'Open the current MB.CSV for reading
                        Dim strText1 As String = ""
                        ' The last row is now the balance row written in the first pass, so run
                        ' times answer today's deficit after ET and rain. A timer listed in two
                        ' groups that both run today instead reads the row that UpDateMB appended
                        ' for the first group.
                        Dim reader1 As StreamReader = System.IO.File.OpenText(Path & "\" & TimerID & "MB.csv")
                        Do While reader1.EndOfStream <> True
                            strText1 = reader1.ReadLine
                        Loop
                        mbinitial(1) = strText1.Split(New Char() {","c}).GetValue(5)
                        mbinitial(2) = strText1.Split(New Char() {","c}).GetValue(10)
                        mbinitial(3) = strText1.Split(New Char() {","c}).GetValue(15)
                        mbinitial(4) = strText1.Split(New Char() {","c}).GetValue(20)
                        mbinitial(5) = strText1.Split(New Char() {","c}).GetValue(25)
                        mbinitial(6) = strText1.Split(New Char() {","c}).GetValue(30)
                        mbinitial(7) = strText1.Split(New Char() {","c}).GetValue(35)
                        mbinitial(8) = strText1.Split(New Char() {","c}).GetValue(40)
                        reader1.Close()

                        Dim readerTS As XmlReader = XmlReader.Create(Path + "\" + TimerID + "TS.xml", New XmlReaderSettings())
                        Dim dsTS As New DataSet
                        dsTS.ReadXml(readerTS)
                        readerTS.Close()
                        Dim SoilTypeArray As Integer

                        ' The same soil lookup as in the first pass, repeated because these arrays
                        ' are local to this loop.
                        For iStation As Integer = 1 To 8
                            SoilTypeSelected(iStation) = dsTS.Tables(0).Rows(0)(71 + iStation)

                            For iSoil As Integer = 0 To 6
                                SoilTypeCol(iStation) = dsSoilTypes.Tables(0).Rows(0)(iSoil)
                                SoilTypeCol(iStation) = SoilTypeCol(iStation).Split(New Char() {","c}).GetValue(0)
                                If SoilTypeSelected(iStation) = SoilTypeCol(iStation) Then
                                    SoilTypeArray = iSoil
                                End If

                                If (SoilTypeSelected(iStation) = SoilTypeCol(iStation)) Then
                                    Exit For
                                End If
                            Next

                            SoilTypeCol(iStation) = dsSoilTypes.Tables(0).Rows(0)(SoilTypeArray)
                            RootDepth(iStation) = dsTS.Tables(0).Rows(0)(15 + iStation)
                            ThetaS(iStation) = SoilTypeCol(iStation).Split(New Char() {","c}).GetValue(7)
                            RzDepth(iStation) = ThetaS(iStation) * RootDepth(iStation)
                            ThetaWP(iStation) = SoilTypeCol(iStation).Split(New Char() {","c}).GetValue(1)

                            ' The key in TS columns 64 to 71 must equal one of the four strings
                            ' exactly. Any other value leaves ApplicationEfficiency at 0, which
                            ' makes MaxCycleRunTime 0 and so puts that station on a single cycle.
                            Select Case dsTS.Tables(0).Rows(0)(iStation + 64 - 1)
                                Case "0to3"
                                    ApplicationEfficiency(iStation) = SoilTypeCol(iStation).Split(New Char() {","c}).GetValue(3)
                                Case ">4to6"
                                    ApplicationEfficiency(iStation) = SoilTypeCol(iStation).Split(New Char() {","c}).GetValue(4)
                                Case ">7to12"
                                    ApplicationEfficiency(iStation) = SoilTypeCol(iStation).Split(New Char() {","c}).GetValue(5)
                                Case ">13"
                                    ApplicationEfficiency(iStation) = SoilTypeCol(iStation).Split(New Char() {","c}).GetValue(6)
                            End Select
                        Next

                        ' Flow comes from TS columns 24 to 31, area from columns 8 to 15 and
                        ' efficiency from columns 32 to 39, for stations 1 to 8.
                        Dim StationFlow(8) As Decimal
                        For iStation As Integer = 1 To 8
                            StationFlow(iStation) = dsTS.Tables(0).Rows(0)(23 + iStation)
                        Next
                        Dim StationArea(8) As Decimal
                        For iStation As Integer = 1 To 8
                            StationArea(iStation) = dsTS.Tables(0).Rows(0)(7 + iStation)
                        Next
                        Dim StationEfficiency(8) As Decimal
                        For iStation As Integer = 1 To 8
                            StationEfficiency(iStation) = dsTS.Tables(0).Rows(0)(31 + iStation)
                        Next

                        ' precipitation rate
                        Dim PrecipitationRate(8) As Decimal
                        For iStation As Integer = 1 To 8
                            ' StationArea / (StationEfficiency * 0.01) scales the area by the
                            ' efficiency percent. Example: flow 10, area 500, efficiency 50 gives
                            ' 96.25 * 10 / 1000 = 0.9625. Area and efficiency must be nonzero, or
                            ' the Decimal division throws.
                            PrecipitationRate(iStation) = 96.25 * StationFlow(iStation) / (StationArea(iStation) / (StationEfficiency(iStation) * 0.01))
                        Next

                        ' Eight entries, indexed from 0 by station. Each pair of TS columns from
                        ' 104 to 119 is combined as 60 times the first plus the second, so the
                        ' pair 1 and 15 gives 75.
                        Dim ExtraRunTime(7) As Decimal
                        ExtraRunTime(0) = 60 * dsTS.Tables(0).Rows(0)(104) + dsTS.Tables(0).Rows(0)(105)
                        ExtraRunTime(1) = 60 * dsTS.Tables(0).Rows(0)(106) + dsTS.Tables(0).Rows(0)(107)
                        ExtraRunTime(2) = 60 * dsTS.Tables(0).Rows(0)(108) + dsTS.Tables(0).Rows(0)(109)
                        ExtraRunTime(3) = 60 * dsTS.Tables(0).Rows(0)(110) + dsTS.Tables(0).Rows(0)(111)
                        ExtraRunTime(4) = 60 * dsTS.Tables(0).Rows(0)(112) + dsTS.Tables(0).Rows(0)(113)
                        ExtraRunTime(5) = 60 * dsTS.Tables(0).Rows(0)(114) + dsTS.Tables(0).Rows(0)(115)
                        ExtraRunTime(6) = 60 * dsTS.Tables(0).Rows(0)(116) + dsTS.Tables(0).Rows(0)(117)
                        ExtraRunTime(7) = 60 * dsTS.Tables(0).Rows(0)(118) + dsTS.Tables(0).Rows(0)(119)
                        ' Column 120 is a percentage that scales every station's extra run time.
                        Dim ExtraRunTimePercent As Decimal = dsTS.Tables(0).Rows(0)(120)

                        ' Indexed from 0 by station, unlike the soil arrays that start at 1, hence
                        ' the iStation + 1 lookups. A station flagged "1" gets the minutes needed
                        ' to refill to RzDepth: (1.2 - 0.9) / 0.9625 * 60 = 18.7. Such a station
                        ' with a precipitation rate of 0 makes the Decimal division throw.
                        Dim GrossRunTime(8) As Decimal
                        For iStation As Integer = 0 To 7
                            If dsTS.Tables(0).Rows(0)(56 + iStation) = "1" Then
                                GrossRunTime(iStation) = (RzDepth(iStation + 1) - mbinitial(iStation + 1)) / PrecipitationRate(iStation + 1) * 60
                            Else
                                GrossRunTime(iStation) = 0
                            End If
                        Next

                        Dim MaxCycleRunTime(8) As Double
                        For iStation As Integer = 0 To 7
                            ' Example: an efficiency field of 0.5, a rate of 0.9625 and a ThetaWP
                            ' of 0.3 give 60 * 0.5 / 0.6625 = 45.3 minutes. A rate equal to
                            ' ThetaWP divides by zero and throws; a rate below it gives a negative
                            ' limit and therefore a single cycle.
                            MaxCycleRunTime(iStation) = 60 * ApplicationEfficiency(iStation + 1) / (PrecipitationRate(iStation + 1) - ThetaWP(iStation + 1))
                        Next

                        Dim SoakTime(8) As Decimal
                        For iStation As Integer = 0 To 7
                            ' Example: 0.3 / 0.9625 * 60 = 18.7 minutes of soak between cycles of
                            ' the same station. A station with no flow has no rate and no soak.
                            If PrecipitationRate(iStation + 1) = 0 Then
                                SoakTime(iStation) = 0
                            Else
                                SoakTime(iStation) = ThetaWP(iStation + 1) / PrecipitationRate(iStation + 1) * 60
                            End If
                        Next

                        For iStation As Integer = 0 To 7
                            ' Int drops the fraction, so 18.7 becomes 18 minutes; the extra run
                            ' time is truncated the same way before it is added.
                            GrossRunTime(iStation) = Int(GrossRunTime(iStation))
                        Next

                        For iStation As Integer = 0 To 7
                            ' Example: 30 extra minutes, 50 percent (column 120) and a seasonal
                            ' adjustment of 80 give Int(30 * 0.5 * 0.8) = 12.
                            ExtraRunTime(iStation) = Int(ExtraRunTime(iStation) * (ExtraRunTimePercent / 100) * (SeasonalAdjustment / 100))
                        Next

                        For iStation As Integer = 0 To 7
                            ' The extra minutes are added to every station, including those whose
                            ' flag is not "1" and whose deficit run time is therefore 0.
                            GrossRunTime(iStation) = GrossRunTime(iStation) + ExtraRunTime(iStation)
                        Next

                        For iStation As Integer = 0 To 7
                            ' The 599-minute ceiling keeps every cycle under 600 minutes, so Hours
                            ' stays one digit, and the "0" & Hours formatting produces the two
                            ' characters that Substring(0, 2) reads back later.
                            If GrossRunTime(iStation) > 599 Then
                                GrossRunTime(iStation) = 599
                            Else
                                GrossRunTime(iStation) = GrossRunTime(iStation)
                            End If
                        Next

                        Main1.WriteLogFile("Timer: " & TimerID & " Station gross run times, 1->" & GrossRunTime(0) _
                                           & " 2->" & GrossRunTime(1) _
                                           & " 3->" & GrossRunTime(2) _
                                           & " 4->" & GrossRunTime(3) _
                                           & " 5->" & GrossRunTime(4) _
                                           & " 6->" & GrossRunTime(5) _
                                           & " 7->" & GrossRunTime(6) _
                                           & " 8->" & GrossRunTime(7))

                        Dim WaterUsed(8) As Decimal
                        For iStation As Integer = 1 To 8
                            ' Gross minutes times station flow, rounded through a "0.00" string
                            ' and converted back; 18 minutes at a flow of 10 gives 180.00. The
                            ' capped total, extra run time included, is what gets counted.
                            WaterUsed(iStation) = Format(GrossRunTime(iStation - 1) * StationFlow(iStation), "0.00")
                        Next

                        Main1.WriteLogFile("Timer: " & TimerID & " Water used for stations, 1->" & WaterUsed(1) _
                                           & " 2->" & WaterUsed(2) _
                                           & " 3->" & WaterUsed(3) _
                                           & " 4->" & WaterUsed(4) _
                                           & " 5->" & WaterUsed(5) _
                                           & " 6->" & WaterUsed(6) _
                                           & " 7->" & WaterUsed(7) _
                                           & " 8->" & WaterUsed(8))

                        Dim CycleRatio(8) As Decimal
                        For iStation As Integer = 0 To 7
                            If MaxCycleRunTime(iStation) = 0 Then
                                CycleRatio(iStation) = 0
                            Else
                                ' The ratio of wanted minutes to the per-cycle limit sets the
                                ' cycle count: 40 / 45.3 = 0.88 needs one cycle, 70 / 45.3 = 1.55
                                ' needs two, and any ratio above 2 gets three, however large it
                                ' is.
                                CycleRatio(iStation) = GrossRunTime(iStation) / MaxCycleRunTime(iStation)
                            End If
                        Next

                        ' Columns 19 and 20 are the gap inserted after each station that runs; the
                        ' same values are sent again as Bytes to UpDateTimer.
                        Dim StationDelayMin As Short = dsGroups.Tables(0).Rows(G)(19)
                        Dim StationDelaySec As Short = dsGroups.Tables(0).Rows(G)(20)
                        Dim StartHr As Integer
                        Dim StartMin As Integer
                        ' The first timer of the group starts at the hour in column 17 and the
                        ' minute in column 18; each later timer starts at StartTime, the rounded
                        ' end of the previous timer's program C.
                        If iGroupTimer = 0 Then
                            StartHr = dsGroups.Tables(0).Rows(G)(17)
                            StartMin = dsGroups.Tables(0).Rows(G)(18)
                        Else
                            StartHr = CInt(StartTime.ToString("HH"))
                            StartMin = CInt(StartTime.ToString("mm"))
                        End If

                        'Station run times of the programs A, B and C
                        Dim ATime() As String = {"00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00"}
                        Dim BTime() As String = {"00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00"}
                        Dim CTime() As String = {"00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00"}

                        Dim RunTimeA() As Decimal = {0, 0, 0, 0, 0, 0, 0, 0}
                        Dim RunTimeB() As Decimal = {0, 0, 0, 0, 0, 0, 0, 0}
                        Dim RunTimeC() As Decimal = {0, 0, 0, 0, 0, 0, 0, 0}

                        Dim CycleCount As Short
                        Dim mult As Decimal

                        'Split the gross run time into at most three cycles
                        For iStation As Integer = 0 To 7
                            ' The thresholds use <=, so a ratio of exactly 1 gets one cycle and
                            ' exactly 2 gets two.
                            If CycleRatio(iStation) <= 1 Then
                                CycleCount = 1
                            End If

                            If CycleRatio(iStation) > 1 And CycleRatio(iStation) <= 2 Then
                                CycleCount = 2
                            End If

                            If CycleRatio(iStation) > 2 Then
                                CycleCount = 3
                            End If

                            Select Case CycleCount
                                Case 1
                                    RunTimeA(iStation) = GrossRunTime(iStation) / 1
                                Case 2
                                    ' mult is the fractional part of half the total, 0 or 0.5 for
                                    ' whole minutes. A gets the extra half minute so that A + B
                                    ' equals the total: 75 gives 38 and 37.
                                    mult = GrossRunTime(iStation) / 2 - Int(GrossRunTime(iStation) / 2)
                                    RunTimeA(iStation) = GrossRunTime(iStation) / 2 + mult
                                    RunTimeB(iStation) = GrossRunTime(iStation) / 2 - mult
                                Case 3
                                    ' For whole minutes the fraction of a third is 0, about 0.33
                                    ' or about 0.67. Leftover minutes go to A first, then to B: 99
                                    ' gives 33/33/33, 100 gives 34/33/33, and 101 gives 34/34/33.
                                    mult = GrossRunTime(iStation) / 3 - Int(GrossRunTime(iStation) / 3)
                                    If mult = 0 Then
                                        RunTimeA(iStation) = GrossRunTime(iStation) / 3
                                    End If
                                    If mult > 0.3 And mult < 0.4 Then
                                        RunTimeA(iStation) = Int(GrossRunTime(iStation) / 3) + 1
                                    End If
                                    If mult > 0.6 And mult < 0.7 Then
                                        RunTimeA(iStation) = Int(GrossRunTime(iStation) / 3) + 1
                                    End If

                                    If mult = 0 Then
                                        RunTimeB(iStation) = GrossRunTime(iStation) / 3
                                    End If
                                    If mult > 0.3 And mult < 0.4 Then
                                        RunTimeB(iStation) = Int(GrossRunTime(iStation) / 3)
                                    End If
                                    If mult > 0.6 And mult < 0.7 Then
                                        RunTimeB(iStation) = Int(GrossRunTime(iStation) / 3) + 1
                                    End If
                                    RunTimeC(iStation) = Int(GrossRunTime(iStation) / 3)
                            End Select
                        Next

                        'Convert the run times (minutes) to the format HH:mm:ss
                        For iStation As Integer = 0 To 7
                            ' Hours and Minutes are set only for run times of 60 or more; below 60
                            ' the minutes are written directly. Example: 75 gives "01:15:00", 37
                            ' gives "00:37:00" and 8 gives "00:08:00". Every branch writes 00
                            ' seconds.
                            Dim Hours As Short = 0
                            Dim Minutes As Short = 0

                            If RunTimeA(iStation) >= 60 Then
                                Hours = CShort(Int(RunTimeA(iStation) / 60))
                            End If
                            If RunTimeA(iStation) >= 60 Then
                                Minutes = CShort(RunTimeA(iStation) - Hours * 60)
                            End If
                            If RunTimeA(iStation) >= 60 And Minutes <= 9 Then
                                ATime(iStation + 1) = "0" & Hours & ":0" & Minutes & ":00"
                            End If
                            If RunTimeA(iStation) >= 60 And Minutes > 9 Then
                                ATime(iStation + 1) = "0" & Hours & ":" & Minutes & ":00"
                            End If
                            If RunTimeA(iStation) < 60 And RunTimeA(iStation) <= 9 Then
                                ATime(iStation + 1) = "00:0" & Int(RunTimeA(iStation)) & ":00"
                            End If
                            If RunTimeA(iStation) < 60 And RunTimeA(iStation) > 9 Then
                                ATime(iStation + 1) = "00:" & Int(RunTimeA(iStation)) & ":00"
                            End If
                            If RunTimeA(iStation) = 0 Then
                                ATime(iStation + 1) = "00:00:00"
                            End If

                            If RunTimeB(iStation) >= 60 Then
                                Hours = CShort(Int(RunTimeB(iStation) / 60))
                            End If
                            If RunTimeB(iStation) >= 60 Then
                                Minutes = CShort(RunTimeB(iStation) - Hours * 60)
                            End If
                            If RunTimeB(iStation) >= 60 And Minutes <= 9 Then
                                BTime(iStation + 1) = "0" & Hours & ":0" & Minutes & ":00"
                            End If
                            If RunTimeB(iStation) >= 60 And Minutes > 9 Then
                                BTime(iStation + 1) = "0" & Hours & ":" & Minutes & ":00"
                            End If
                            If RunTimeB(iStation) < 60 And RunTimeB(iStation) <= 9 Then
                                BTime(iStation + 1) = "00:0" & Int(RunTimeB(iStation)) & ":00"
                            End If
                            If RunTimeB(iStation) < 60 And RunTimeB(iStation) > 9 Then
                                BTime(iStation + 1) = "00:" & Int(RunTimeB(iStation)) & ":00"
                            End If
                            If RunTimeB(iStation) = 0 Then
                                BTime(iStation + 1) = "00:00:00"
                            End If

                            If RunTimeC(iStation) >= 60 Then
                                Hours = CShort(Int(RunTimeC(iStation) / 60))
                            End If
                            If RunTimeC(iStation) >= 60 Then
                                Minutes = CShort(RunTimeC(iStation) - Hours * 60)
                            End If
                            If RunTimeC(iStation) >= 60 And Minutes <= 9 Then
                                CTime(iStation + 1) = "0" & Hours & ":0" & Minutes & ":00"
                            End If
                            If RunTimeC(iStation) >= 60 And Minutes > 9 Then
                                CTime(iStation + 1) = "0" & Hours & ":" & Minutes & ":00"
                            End If
                            If RunTimeC(iStation) < 60 And RunTimeC(iStation) <= 9 Then
                                CTime(iStation + 1) = "00:0" & Int(RunTimeC(iStation)) & ":00"
                            End If
                            If RunTimeC(iStation) < 60 And RunTimeC(iStation) > 9 Then
                                CTime(iStation + 1) = "00:" & Int(RunTimeC(iStation)) & ":00"
                            End If
                            If RunTimeC(iStation) = 0 Then
                                CTime(iStation + 1) = "00:00:00"
                            End If
                        Next

                        ' Each running total starts at midnight, and program lengths are built as
                        ' offsets from that point.
                        Dim TimeA As New DateTime(0)
                        TimeA = CDate(TimeA.ToLongTimeString())
                        Dim TimeB As New DateTime(0)
                        TimeB = CDate(TimeB.ToLongTimeString())
                        Dim TimeC As New DateTime(0)
                        TimeC = CDate(TimeC.ToLongTimeString())
                        Dim SecondsToRemove As Short

                        'Total length of program A
                        ATime(0) = "00:00:00"
                        ' StationS is 00 for every formatted run time, so any seconds in the total
                        ' come only from the gap added after each running station.
                        For iStation As Integer = 0 To 7
                            Dim StationH As Short = 0
                            Dim StationM As Short = 0
                            Dim StationS As Short = 0
                            StationH = CShort(ATime(iStation + 1).Substring(0, 2))
                            StationM = CShort(ATime(iStation + 1).Substring(3, 2))
                            StationS = CShort(ATime(iStation + 1).Substring(6, 2))
                            If StationH Or Not (StationM = 0) Then
                                ' The group's delay between stations is added. The end-time and
                                ' start-time loops below do the same, and the totals stay
                                ' consistent only while all of them match.
                                StationM = StationM + StationDelayMin
                            End If
                            If StationH Or Not (StationM = 0) Then
                                StationS = StationS + StationDelaySec
                            End If
                            TimeA = TimeA.AddHours(StationH)
                            TimeA = TimeA.AddMinutes(StationM)
                            TimeA = TimeA.AddSeconds(StationS)
                        Next
                        ' ATime(9) is program A's end as an offset from midnight.
                        ATime(9) = TimeA.ToString("HH:mm:ss")
                        ' Rounds up to the first whole minute strictly after A ends: 00:40:30
                        ' becomes 00:41:00, and 00:40:00 also becomes 00:41:00. The added second
                        ' forces the extra minute except at :59, where it already carries into the
                        ' next minute. The seconds are then removed.
                        TimeA = TimeA.AddSeconds(1)
                        If TimeA.Second <> 0 Then
                            TimeA = TimeA.AddMinutes(1)
                        End If
                        TimeB = TimeA
                        SecondsToRemove = CShort(TimeB.Second)
                        TimeB = TimeB.AddSeconds(-SecondsToRemove)
                        ' Program B starts at that rounded minute, and program C is placed after B
                        ' the same way.
                        BTime(0) = TimeB.ToString("HH:mm:ss")

                        'Total length of program B
                        For iStation As Integer = 0 To 7
                            Dim StationH As Short = 0
                            Dim StationM As Short = 0
                            Dim StationS As Short = 0
                            StationH = CShort(BTime(iStation + 1).Substring(0, 2))
                            StationM = CShort(BTime(iStation + 1).Substring(3, 2))
                            StationS = CShort(BTime(iStation + 1).Substring(6, 2))
                            If StationH Or Not (StationM = 0) Then
                                StationM = StationM + StationDelayMin
                            End If
                            If StationH Or Not (StationM = 0) Then
                                StationS = StationS + StationDelaySec
                            End If
                            TimeB = TimeB.AddHours(StationH)
                            TimeB = TimeB.AddMinutes(StationM)
                            TimeB = TimeB.AddSeconds(StationS)
                        Next
                        BTime(9) = TimeB.ToString("HH:mm:ss")
                        TimeB = TimeB.AddSeconds(1)
                        If TimeB.Second <> 0 Then
                            TimeB = TimeB.AddMinutes(1)
                        End If
                        TimeC = TimeB
                        SecondsToRemove = CShort(TimeC.Second)
                        TimeC = TimeC.AddSeconds(-SecondsToRemove)
                        CTime(0) = TimeC.ToString("HH:mm:ss")

                        'Total length of program C
                        For iStation As Integer = 0 To 7
                            Dim StationH As Short = 0
                            Dim StationM As Short = 0
                            Dim StationS As Short = 0
                            StationH = CShort(CTime(iStation + 1).Substring(0, 2))
                            StationM = CShort(CTime(iStation + 1).Substring(3, 2))
                            StationS = CShort(CTime(iStation + 1).Substring(6, 2))
                            If StationH Or Not (StationM = 0) Then
                                StationM = StationM + StationDelayMin
                            End If
                            If StationH Or Not (StationM = 0) Then
                                StationS = StationS + StationDelaySec
                            End If
                            TimeC = TimeC.AddHours(StationH)
                            TimeC = TimeC.AddMinutes(StationM)
                            TimeC = TimeC.AddSeconds(StationS)
                        Next
                        ' CTime(9) is C's end before any soak delay is applied.
                        CTime(9) = TimeC.ToString("HH:mm:ss")

                        Dim AEnd As New DateTime(0)
                        Dim BStart As New DateTime(0)
                        Dim BEnd As New DateTime(0)
                        Dim CStart As New DateTime(0)
                        Dim AEndTimes() As String = {"00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00"}
                        Dim BStartTimes() As String = {"00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00"}
                        Dim BEndTimes() As String = {"00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00"}
                        Dim CStartTimes() As String = {"00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00", "00:00:00"}

                        'End times of the stations in program A
                        AEndTimes(0) = ATime(0)
                        ' AEndTimes(k) ends up as the time station k finishes in A, counted from
                        ' A's start. The gap is added after each running station, a station with
                        ' no run records the time the next one would start, and slot 8 is copied
                        ' from slot 7 before station 8 overwrites it.
                        AEnd = CDate(ATime(0))
                        For iStation As Integer = 1 To 8
                            Dim StationH As Short = 0
                            Dim StationM As Short = 0
                            Dim StationS As Short = 0
                            StationH = CShort(ATime(iStation).Substring(0, 2))
                            StationM = CShort(ATime(iStation).Substring(3, 2))
                            StationS = CShort(ATime(iStation).Substring(6, 2))
                            If StationH + StationM <> 0 Then
                                AEnd = AEnd.AddHours(StationH)
                            End If
                            If StationH + StationM <> 0 Then
                                AEnd = AEnd.AddMinutes(StationM)
                            End If
                            AEndTimes(iStation) = AEnd.ToString("HH:mm:ss")
                            If StationH + StationM <> 0 Then
                                AEnd = AEnd.AddMinutes(StationDelayMin)
                            End If
                            If StationH + StationM <> 0 Then
                                AEnd = AEnd.AddSeconds(StationDelaySec)
                            End If
                            If iStation <> 8 Then
                                AEndTimes(iStation + 1) = AEnd.ToString("HH:mm:ss")
                            End If
                            If iStation = 7 Then
                                AEndTimes(iStation + 1) = AEndTimes(iStation)
                            End If
                        Next

                        'Start times of the stations in program B
                        BStart = CDate(BTime(0))
                        For iStation As Integer = 1 To 8
                            BStartTimes(iStation) = BStart.ToString("HH:mm:ss")
                            Dim StationH As Short = 0
                            Dim StationM As Short = 0
                            Dim StationS As Short = 0
                            StationH = CShort(BTime(iStation).Substring(0, 2))
                            StationM = CShort(BTime(iStation).Substring(3, 2))
                            StationS = CShort(BTime(iStation).Substring(6, 2))
                            If StationH + StationM <> 0 Then
                                BStart = BStart.AddMinutes(StationDelayMin)
                            End If
                            If StationH + StationM <> 0 Then
                                BStart = BStart.AddSeconds(StationDelaySec)
                            End If
                            BStart = BStart.AddHours(StationH)
                            BStart = BStart.AddMinutes(StationM)
                        Next

                        'Delay program B until every station has soaked long enough
                        Dim MaxDelay As Short
                        ' For each station that runs in B, the minutes between its end in A and
                        ' its start in B are compared with its SoakTime, and the largest shortfall
                        ' pushes all of B later. Example: A ends at 00:20 and B starts at 00:35,
                        ' so CShort(15 - 18.7) = -4 and B is delayed 4 minutes.
                        MaxDelay = 0
                        For iStation As Integer = 0 To 7
                            Dim Gap As TimeSpan = Nothing
                            Dim StationStart As DateTime = Nothing
                            Dim StationEnd As DateTime = Nothing
                            Dim Delay As Short = 0
                            Dim Shortfall As Short = 0
                            Dim GapMinutes As Short
                            StationStart = CDate(BStartTimes(iStation + 1))
                            StationEnd = CDate(AEndTimes(iStation + 1))
                            Gap = StationEnd.Subtract(StationStart)
                            ' Math.Abs makes the gap positive whichever time comes first, and
                            ' CShort rounds it to whole minutes.
                            GapMinutes = CShort(Math.Abs(Gap.TotalMinutes))
                            If BTime(iStation + 1) <> "00:00:00" Then
                                Shortfall = CShort(GapMinutes - SoakTime(iStation))
                            End If
                            If Shortfall < 0 Then
                                Delay = Math.Abs(Shortfall)
                            End If
                            If Delay > MaxDelay Then
                                MaxDelay = Delay
                            End If
                        Next

                        Dim BProgramStart As DateTime = CDate(BTime(0))
                        Dim BProgramEnd As DateTime = CDate(BTime(9))
                        Dim CProgramStart As DateTime = CDate(CTime(0))
                        Dim CProgramEnd As DateTime = CDate(CTime(9))
                        ' C is moved by B's delay as well, so it keeps its place after B; C then
                        ' gets its own soak check against B.
                        BProgramStart = BProgramStart.AddMinutes(MaxDelay)
                        BTime(0) = BProgramStart.ToString("HH:mm:ss")
                        BProgramEnd = BProgramEnd.AddMinutes(MaxDelay)
                        BTime(9) = BProgramEnd.ToString("HH:mm:ss")
                        CProgramStart = CProgramStart.AddMinutes(MaxDelay)
                        CTime(0) = CProgramStart.ToString("HH:mm:ss")
                        CProgramEnd = CProgramEnd.AddMinutes(MaxDelay)
                        CTime(9) = CProgramEnd.ToString("HH:mm:ss")

                        'End times of the stations in program B
                        BEndTimes(0) = BTime(0)
                        ' Built from B's shifted start, so B's end times already include the delay
                        ' just applied.
                        BEnd = CDate(BTime(0))
                        For iStation As Integer = 1 To 8
                            Dim StationH As Short = 0
                            Dim StationM As Short = 0
                            Dim StationS As Short = 0
                            StationH = CShort(BTime(iStation).Substring(0, 2))
                            StationM = CShort(BTime(iStation).Substring(3, 2))
                            StationS = CShort(BTime(iStation).Substring(6, 2))
                            If StationH + StationM <> 0 Then
                                BEnd = BEnd.AddHours(StationH)
                            End If
                            If StationH + StationM <> 0 Then
                                BEnd = BEnd.AddMinutes(StationM)
                            End If
                            BEndTimes(iStation) = BEnd.ToString("HH:mm:ss")
                            If StationH + StationM <> 0 Then
                                BEnd = BEnd.AddMinutes(StationDelayMin)
                            End If
                            If StationH + StationM <> 0 Then
                                BEnd = BEnd.AddSeconds(StationDelaySec)
                            End If
                            If iStation <> 8 Then
                                BEndTimes(iStation + 1) = BEnd.ToString("HH:mm:ss")
                            End If
                            If iStation = 7 Then
                                BEndTimes(iStation + 1) = BEndTimes(iStation)
                            End If
                        Next

                        'Start times of the stations in program C
                        CStart = CDate(CTime(0))
                        For iStation As Integer = 1 To 8
                            CStartTimes(iStation) = CStart.ToString("HH:mm:ss")
                            Dim StationH As Short = 0
                            Dim StationM As Short = 0
                            Dim StationS As Short = 0
                            StationH = CShort(CTime(iStation).Substring(0, 2))
                            StationM = CShort(CTime(iStation).Substring(3, 2))
                            StationS = CShort(CTime(iStation).Substring(6, 2))
                            If StationH + StationM <> 0 Then
                                CStart = CStart.AddMinutes(StationDelayMin)
                            End If
                            If StationH + StationM <> 0 Then
                                CStart = CStart.AddSeconds(StationDelaySec)
                            End If
                            CStart = CStart.AddHours(StationH)
                            CStart = CStart.AddMinutes(StationM)
                        Next

                        'Delay program C until every station has soaked long enough
                        MaxDelay = 0
                        ' The same soak check for C against B's end times; this time only C is
                        ' moved.
                        For iStation As Integer = 0 To 7
                            Dim Gap As TimeSpan = Nothing
                            Dim StationStart As DateTime = Nothing
                            Dim StationEnd As DateTime = Nothing
                            Dim Delay As Short = 0
                            Dim Shortfall As Short = 0
                            Dim GapMinutes As Short
                            StationStart = CDate(CStartTimes(iStation + 1))
                            StationEnd = CDate(BEndTimes(iStation + 1))
                            Gap = StationEnd.Subtract(StationStart)
                            GapMinutes = CShort(Math.Abs(Gap.TotalMinutes))
                            If CTime(iStation + 1) <> "00:00:00" Then
                                Shortfall = CShort(GapMinutes - SoakTime(iStation))
                            End If
                            If Shortfall < 0 Then
                                Delay = Math.Abs(Shortfall)
                            End If
                            If Delay > MaxDelay Then
                                MaxDelay = Delay
                            End If
                        Next
                        ' C's final position combines B's delay applied earlier and its own
                        ' shortfall applied here.
                        CProgramStart = CProgramStart.AddMinutes(MaxDelay)
                        CTime(0) = CProgramStart.ToString("HH:mm:ss")
                        CProgramEnd = CProgramEnd.AddMinutes(MaxDelay)
                        CTime(9) = CProgramEnd.ToString("HH:mm:ss")

                        'Move the programs to the start time of the group
                        Dim ATimeStart As New DateTime(0)
                        ' All six start and end offsets get the same hour and minute shift.
                        ' Formatting as HH:mm:ss keeps only the time of day, so a schedule that
                        ' runs past midnight wraps. Example: A from 00:00 to 00:41 with a 06:30
                        ' start becomes 06:30 to 07:11.
                        ATimeStart = CDate(ATime(0))
                        If StartIndex = 0 Then
                            ATimeStart = ATimeStart.AddHours(StartHr)
                            ATimeStart = ATimeStart.AddMinutes(StartMin)
                        Else
                            ATimeStart = ATimeStart.AddHours(StartTime.Hour)
                            ATimeStart = ATimeStart.AddMinutes(StartTime.Minute)
                        End If
                        ATime(0) = ATimeStart.ToString("HH:mm:ss")

                        Dim ATimeEnd As New DateTime(0)
                        ATimeEnd = CDate(ATime(9))
                        If StartIndex = 0 Then
                            ATimeEnd = ATimeEnd.AddHours(StartHr)
                            ATimeEnd = ATimeEnd.AddMinutes(StartMin)
                        Else
                            ATimeEnd = ATimeEnd.AddHours(StartTime.Hour)
                            ATimeEnd = ATimeEnd.AddMinutes(StartTime.Minute)
                        End If
                        ATime(9) = ATimeEnd.ToString("HH:mm:ss")

                        Dim BTimeStart As New DateTime(0)
                        BTimeStart = CDate(BTime(0))
                        If StartIndex = 0 Then
                            BTimeStart = BTimeStart.AddHours(StartHr)
                            BTimeStart = BTimeStart.AddMinutes(StartMin)
                        Else
                            BTimeStart = BTimeStart.AddHours(StartTime.Hour)
                            BTimeStart = BTimeStart.AddMinutes(StartTime.Minute)
                        End If
                        BTime(0) = BTimeStart.ToString("HH:mm:ss")

                        Dim BTimeEnd As New DateTime(0)
                        BTimeEnd = CDate(BTime(9))
                        If StartIndex = 0 Then
                            BTimeEnd = BTimeEnd.AddHours(StartHr)
                            BTimeEnd = BTimeEnd.AddMinutes(StartMin)
                        Else
                            BTimeEnd = BTimeEnd.AddHours(StartTime.Hour)
                            BTimeEnd = BTimeEnd.AddMinutes(StartTime.Minute)
                        End If
                        BTime(9) = BTimeEnd.ToString("HH:mm:ss")

                        Dim CTimeStart As New DateTime(0)
                        CTimeStart = CDate(CTime(0))
                        If StartIndex = 0 Then
                            CTimeStart = CTimeStart.AddHours(StartHr)
                            CTimeStart = CTimeStart.AddMinutes(StartMin)
                        Else
                            CTimeStart = CTimeStart.AddHours(StartTime.Hour)
                            CTimeStart = CTimeStart.AddMinutes(StartTime.Minute)
                        End If
                        CTime(0) = CTimeStart.ToString("HH:mm:ss")

                        Dim CTimeEnd As New DateTime(0)
                        CTimeEnd = CDate(CTime(9))
                        If StartIndex = 0 Then
                            CTimeEnd = CTimeEnd.AddHours(StartHr)
                            CTimeEnd = CTimeEnd.AddMinutes(StartMin)
                        Else
                            CTimeEnd = CTimeEnd.AddHours(StartTime.Hour)
                            CTimeEnd = CTimeEnd.AddMinutes(StartTime.Minute)
                        End If
                        CTime(9) = CTimeEnd.ToString("HH:mm:ss")

                        'The next timer of the group starts after this one
                        StartTime = CDate(CTime(9))
                        StartTime = StartTime.AddSeconds(1)
                        If StartTime.Second <> 0 Then
                            StartTime = StartTime.AddMinutes(1)
                        End If
                        SecondsToRemove = CShort(StartTime.Second)
                        StartTime = StartTime.AddSeconds(-SecondsToRemove)
                        StartTime = CDate(StartTime.ToString("HH:mm:ss"))

                        Dim runtimeold(8) As Decimal
                        runtimeold(1) = 0.0
                        runtimeold(2) = 0.0
                        runtimeold(3) = 0.0
                        runtimeold(4) = 0.0
                        runtimeold(5) = 0.0
                        runtimeold(6) = 0.0
                        runtimeold(7) = 0.0
                        runtimeold(8) = 0.0
                        ' Appends the irrigation row before UpDateTimer is called, so MB.csv
                        ' reflects the run times handed to the timer; runtimeold is passed with
                        ' all its values at 0.
                        UpDateMB(TimerID, PrecipitationRate, GrossRunTime, runtimeold, mbinitial, Path, RzDepth, WaterUsed)
                        Main1.WriteLogFile("Timer: " & TimerID & " Updated moisture balance based on newly developed irrigation schedules")

                        ' Later checks win, so the priority is column 9 (8), column 3 (4), column
                        ' 4 (2), then column 6 (1). A group with columns 3 and 9 both "True" sends
                        ' 8, and a group with none of them sends 0.
                        Dim DayMode As Byte = 0
                        If dsGroups.Tables(0).Rows(G)(6) = "True" Then
                            DayMode = 1
                        End If
                        If dsGroups.Tables(0).Rows(G)(4) = "True" Then
                            DayMode = 2
                        End If
                        If dsGroups.Tables(0).Rows(G)(3) = "True" Then
                            DayMode = 4
                        End If
                        If dsGroups.Tables(0).Rows(G)(9) = "True" Then
                            DayMode = 8
                        End If

                        ' The day columns convert to Boolean, and comparing with "1" converts
                        ' back, so a set flag matches. Sunday is 2 and each later day doubles, up
                        ' to Saturday at 128, leaving the value 1 unset: Monday and Friday give 4
                        ' + 64 = 68.
                        Dim DaySunday As Boolean = dsGroups.Tables(0).Rows(G)(10)
                        Dim DayMonday As Boolean = dsGroups.Tables(0).Rows(G)(11)
                        Dim DayTuesday As Boolean = dsGroups.Tables(0).Rows(G)(12)
                        Dim DayWednesday As Boolean = dsGroups.Tables(0).Rows(G)(13)
                        Dim DayThursday As Boolean = dsGroups.Tables(0).Rows(G)(14)
                        Dim DayFriday As Boolean = dsGroups.Tables(0).Rows(G)(15)
                        Dim DaySaturday As Boolean = dsGroups.Tables(0).Rows(G)(16)
                        Dim WeekDays As Byte = 0
                        If DaySunday = "1" Then
                            WeekDays = WeekDays + 2
                        End If
                        If DayMonday = "1" Then
                            WeekDays = WeekDays + 4
                        End If
                        If DayTuesday = "1" Then
                            WeekDays = WeekDays + 8
                        End If
                        If DayWednesday = "1" Then
                            WeekDays = WeekDays + 16
                        End If
                        If DayThursday = "1" Then
                            WeekDays = WeekDays + 32
                        End If
                        If DayFriday = "1" Then
                            WeekDays = WeekDays + 64
                        End If
                        If DaySaturday = "1" Then
                            WeekDays = WeekDays + 128
                        End If

                        ' Columns 7 and 8 and the delay columns 19 and 20 are stored in Bytes, so
                        ' a value above 255 throws on conversion.
                        Dim IntervalDays As Byte = dsGroups.Tables(0).Rows(G)(7)
                        Dim IntervalCount As Byte = dsGroups.Tables(0).Rows(G)(8)
                        Dim DelayMin As Byte = dsGroups.Tables(0).Rows(G)(19)
                        Dim DelaySec As Byte = dsGroups.Tables(0).Rows(G)(20)

                        ' These flags convert to Boolean, and the "1" compares below convert back,
                        ' as for the day flags.
                        Dim PumpFlag1 As Boolean = dsTS.Tables(0).Rows(0)(40)
                        Dim PumpFlag2 As Boolean = dsTS.Tables(0).Rows(0)(41)
                        Dim PumpFlag3 As Boolean = dsTS.Tables(0).Rows(0)(42)
                        Dim PumpFlag4 As Boolean = dsTS.Tables(0).Rows(0)(43)
                        Dim PumpFlag5 As Boolean = dsTS.Tables(0).Rows(0)(44)
                        Dim PumpFlag6 As Boolean = dsTS.Tables(0).Rows(0)(45)
                        Dim PumpFlag7 As Boolean = dsTS.Tables(0).Rows(0)(46)
                        Dim PumpFlag8 As Boolean = dsTS.Tables(0).Rows(0)(47)
                        ' Station 1 is bit value 1 through station 8 at 128, from columns 40 to 47
                        ' for the pump (48 to 55 for the master valve). Example: stations 1 and 3
                        ' give 5.
                        Dim PumpBits As Byte = 0
                        If PumpFlag1 = "1" Then
                            PumpBits = PumpBits + 1
                        End If
                        If PumpFlag2 = "1" Then
                            PumpBits = PumpBits + 2
                        End If
                        If PumpFlag3 = "1" Then
                            PumpBits = PumpBits + 4
                        End If
                        If PumpFlag4 = "1" Then
                            PumpBits = PumpBits + 8
                        End If
                        If PumpFlag5 = "1" Then
                            PumpBits = PumpBits + 16
                        End If
                        If PumpFlag6 = "1" Then
                            PumpBits = PumpBits + 32
                        End If
                        If PumpFlag7 = "1" Then
                            PumpBits = PumpBits + 64
                        End If
                        If PumpFlag8 = "1" Then
                            PumpBits = PumpBits + 128
                        End If

                        Dim MasterValveFlag1 As Boolean = dsTS.Tables(0).Rows(0)(48)
                        Dim MasterValveFlag2 As Boolean = dsTS.Tables(0).Rows(0)(49)
                        Dim MasterValveFlag3 As Boolean = dsTS.Tables(0).Rows(0)(50)
                        Dim MasterValveFlag4 As Boolean = dsTS.Tables(0).Rows(0)(51)
                        Dim MasterValveFlag5 As Boolean = dsTS.Tables(0).Rows(0)(52)
                        Dim MasterValveFlag6 As Boolean = dsTS.Tables(0).Rows(0)(53)
                        Dim MasterValveFlag7 As Boolean = dsTS.Tables(0).Rows(0)(54)
                        Dim MasterValveFlag8 As Boolean = dsTS.Tables(0).Rows(0)(55)
                        Dim MasterValveBits As Byte = 0
                        If MasterValveFlag1 = "1" Then
                            MasterValveBits = MasterValveBits + 1
                        End If
                        If MasterValveFlag2 = "1" Then
                            MasterValveBits = MasterValveBits + 2
                        End If
                        If MasterValveFlag3 = "1" Then
                            MasterValveBits = MasterValveBits + 4
                        End If
                        If MasterValveFlag4 = "1" Then
                            MasterValveBits = MasterValveBits + 8
                        End If
                        If MasterValveFlag5 = "1" Then
                            MasterValveBits = MasterValveBits + 16
                        End If
                        If MasterValveFlag6 = "1" Then
                            MasterValveBits = MasterValveBits + 32
                        End If
                        If MasterValveFlag7 = "1" Then
                            MasterValveBits = MasterValveBits + 64
                        End If
                        If MasterValveFlag8 = "1" Then
                            MasterValveBits = MasterValveBits + 128
                        End If

                        Main1.WriteLogFile("Timer: " & TimerID & " Program start times for A / B / C -> " & ATime(0) & " / " & BTime(0) & " / " & CTime(0))
                        Main1.WriteLogFile("...")
                        ' UpDateTimer receives the port and the three ten-slot arrays, whose slots
                        ' 0 and 9 now hold clock start and end times and whose slots 1 to 8 hold
                        ' station run times, together with the mode, day and flag masks built
                        ' above.
                        UpDateTimer(TimerID, TimerPort, ATime, BTime, CTime, DayMode, DelayMin, DelaySec, WeekDays, PumpBits, MasterValveBits, IntervalDays, IntervalCount)
                        readerTS.Close()
                    Next iGroupTimer
                End If
            End If

        Next G

        ' Closes the group reader and the second message form after the last group; when no group
        ' was scheduled, MessageForm2 was never shown.
        readerGroups.Close()
        MessageForm2.Close()

    End Sub

    ''' <summary>
    ''' Adds the water the new run times apply (GrossRunTime minutes / 60 * PrecipitationRate) to each
    ''' station's balance, capped at RzDepth, and appends that row to the timer's MB.csv in the layout of
    ''' the balance row above, with the water used in the last eight fields. The next day's run starts
    ''' from this row's final balances.
    ''' </summary>
    Public Sub UpDateMB(ByVal timer As String, ByVal PrecipitationRate() As Decimal, ByVal GrossRunTime() As Decimal, ByVal runtimeold() As Decimal, ByVal mbinitial() As Decimal, ByVal path As String, ByVal RzDepth() As Decimal, ByVal WaterUsed() As Decimal)
        ' Uses today's date, the same one carried by the balance row from the first pass, so a
        ' scheduled day has two or more rows and the next run reads the last of them.
        Dim row As String = Format(Date.Now, "MM/dd/yyyy")
        For iStation As Integer = 1 To 8
            ' GrossRunTime is 0-based, the other arrays 1-based. ETC and rain were taken off in the
            ' balance row, so they are 0 here.
            Dim mbfinal As Decimal = mbinitial(iStation) + GrossRunTime(iStation - 1) / 60 * PrecipitationRate(iStation)
            ' Only the upper cap is applied here. Example: 0.9 + 18 / 60 * 0.9625 = 1.189 stays
            ' under an RzDepth of 1.2 and is kept as it is.
            If mbfinal > RzDepth(iStation) Then
                mbfinal = RzDepth(iStation)
            End If
            ' For each station this writes initial balance, 0, 0, gross minutes and final balance,
            ' matching the five-field groups that both passes read by position.
            row = row & "," & mbinitial(iStation) & ",0,0," & GrossRunTime(iStation - 1) & "," & mbfinal
        Next
        For iStation As Integer = 1 To 8
            ' Eight water-used fields close the row, giving 49 fields like the balance row, so
            ' every fifth field from 5 to 40 stays a final balance.
            row = row & "," & Format(WaterUsed(iStation), "0.00")
        Next
        ' Append mode keeps the history, and both passes read back only the last line.
        Dim objWriter As New StreamWriter(path & "\" & timer & "MB.csv", True)
        objWriter.WriteLine(row)
        objWriter.Close()
    End Sub

End Class
