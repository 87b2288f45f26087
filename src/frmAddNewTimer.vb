' Registers a new timer and seeds its files: Load lists the serial ports found on the machine and
' clears the ID box. Save requires a 6-character ID and passes ID, name and port to
' TimerManagerHelper.AddTimer. It then writes a default settings XML and a one-row balance CSV
' next to the running assembly, both named from the ID. If that XML already exists, the save stops
' after AddTimer, so neither file is written or overwritten.
Imports System.Windows.Forms
Imports System.IO

Public Class frmAddNewTimer

    ''' <summary>
    ''' The helper created here is replaced in Load, so AddTimer runs on the instance made there.
    ''' </summary>
    Dim myHelper As New TimerManagerHelper

    ''' <summary>
    ''' Filters by key code, not by character: top-row digits 48-57 without Shift, A-F 65-70, numpad
    ''' digits 96-105 and Backspace pass. Shift is not checked for letters, so lowercase a-f also get
    ''' through.
    ''' </summary>
    Private Sub txtTimerID_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTimerID.KeyDown
        'Only allow valid key values. 
        If (e.KeyValue >= Keys.D0 And e.KeyValue <= Keys.D9 And Not e.Shift) Or _
            e.KeyCode = Keys.Back Or _
            (e.KeyValue >= Keys.A And e.KeyValue <= Keys.F) Or _
            (e.KeyValue >= Keys.NumPad0 And e.KeyValue <= Keys.NumPad9) _
       Then
            ' Do nothing:
        Else
            'Disable letters input
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the port list each time the form loads, so ports attached later show up only the
    ''' next time the form is opened.
    ''' </summary>
    Private Sub frmAddNewTimer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        myHelper = New TimerManagerHelper
        'Add port options
        cbPorts.Items.Clear()
        ' GetPortNames reports the serial port names present at the moment of the call, in no
        ' guaranteed order.
        For Each portstring As String In System.IO.Ports.SerialPort.GetPortNames
            cbPorts.Items.Add(portstring)
        Next

        ' With no ports found, no default is set and the port passed to AddTimer is whatever the
        ' user typed in the combo.
        If cbPorts.Items.Count > 0 Then
            ' Items(0) is an Object and is converted to String implicitly when assigned to Text.
            cbPorts.Text = cbPorts.Items(0)
        End If

        ' Starts each opening with an empty ID, so the length check below fails until six
        ' characters are entered.
        txtTimerID.Text = ""

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        ' Only the length is checked here; which characters are allowed depends on the KeyDown
        ' filter above.
        If txtTimerID.TextLength <> 6 Then
            MsgBox("Timer ID must have 6 characters")
            Exit Sub
        End If

        ' Called before the file check, so the timer is registered even when the save then ends
        ' early because its XML exists.
        myHelper.AddTimer(txtTimerID.Text, tbTimerName.Text, cbPorts.Text)


        ' code to create XML file for new timer
        Dim loc As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        ' The ID becomes the file prefix, e.g. ID 0A1B2C gives 0A1B2CTS.xml and 0A1B2CMB.csv in
        ' the assembly's folder.
        Dim str As String = txtTimerID.Text
        ' An existing XML keeps the earlier settings and balance CSV; only AddTimer has run at
        ' this point.
        If System.IO.File.Exists(loc & "\" & str & "TS.xml") Then
            Exit Sub
        End If
        ' Passing Nothing as the encoding makes XmlTextWriter write UTF-8 and leave the encoding
        ' attribute out of the XML declaration.
        Dim xmlWriter As New System.Xml.XmlTextWriter(loc & "\" & str & "TS.xml", Nothing)
        With xmlWriter 'create instance of XML writing class
            .Formatting = System.Xml.Formatting.Indented 'format the syntax correctly with indents
            .Indentation = 2 'set indent level to 2
            .WriteStartDocument() 'write the start document string automatically
            ' Root TimerSetup holds a single Settings element; each per-station setting repeats
            ' eight times, with the station number 1-8 at the end of the element name.
            .WriteStartElement("TimerSetup")
            .WriteStartElement("Settings")


            ' Default display names, one per station.
            .WriteElementString("Station1Name", "Station 1")
            .WriteElementString("Station2Name", "Station 2")
            .WriteElementString("Station3Name", "Station 3")
            .WriteElementString("Station4Name", "Station 4")
            .WriteElementString("Station5Name", "Station 5")
            .WriteElementString("Station6Name", "Station 6")
            .WriteElementString("Station7Name", "Station 7")
            .WriteElementString("Station8Name", "Station 8")
            ' Every station starts with 1000 as its area value.
            .WriteElementString("Area1", "1000")
            .WriteElementString("Area2", "1000")
            .WriteElementString("Area3", "1000")
            .WriteElementString("Area4", "1000")
            .WriteElementString("Area5", "1000")
            .WriteElementString("Area6", "1000")
            .WriteElementString("Area7", "1000")
            .WriteElementString("Area8", "1000")
            ' Root depth defaults to 6 for all eight stations.
            .WriteElementString("RootDepth1", "6")
            .WriteElementString("RootDepth2", "6")
            .WriteElementString("RootDepth3", "6")
            .WriteElementString("RootDepth4", "6")
            .WriteElementString("RootDepth5", "6")
            .WriteElementString("RootDepth6", "6")
            .WriteElementString("RootDepth7", "6")
            .WriteElementString("RootDepth8", "6")
            ' Flow defaults to 8 per station.
            .WriteElementString("Flow1", "8")
            .WriteElementString("Flow2", "8")
            .WriteElementString("Flow3", "8")
            .WriteElementString("Flow4", "8")
            .WriteElementString("Flow5", "8")
            .WriteElementString("Flow6", "8")
            .WriteElementString("Flow7", "8")
            .WriteElementString("Flow8", "8")
            ' Eff starts at 75 for each station.
            .WriteElementString("Eff1", "75")
            .WriteElementString("Eff2", "75")
            .WriteElementString("Eff3", "75")
            .WriteElementString("Eff4", "75")
            .WriteElementString("Eff5", "75")
            .WriteElementString("Eff6", "75")
            .WriteElementString("Eff7", "75")
            .WriteElementString("Eff8", "75")
            ' Pump and Master flags start at 0 for every station.
            .WriteElementString("Pump1", "0")
            .WriteElementString("Pump2", "0")
            .WriteElementString("Pump3", "0")
            .WriteElementString("Pump4", "0")
            .WriteElementString("Pump5", "0")
            .WriteElementString("Pump6", "0")
            .WriteElementString("Pump7", "0")
            .WriteElementString("Pump8", "0")
            .WriteElementString("Master1", "0")
            .WriteElementString("Master2", "0")
            .WriteElementString("Master3", "0")
            .WriteElementString("Master4", "0")
            .WriteElementString("Master5", "0")
            .WriteElementString("Master6", "0")
            .WriteElementString("Master7", "0")
            .WriteElementString("Master8", "0")
            ' ET values start at 0.
            .WriteElementString("ET1", "0")
            .WriteElementString("ET2", "0")
            .WriteElementString("ET3", "0")
            .WriteElementString("ET4", "0")
            .WriteElementString("ET5", "0")
            .WriteElementString("ET6", "0")
            .WriteElementString("ET7", "0")
            .WriteElementString("ET8", "0")
            ' Slope, SoilType, Kd, Kmc and Ks are written with empty text, producing empty
            ' elements that a reader must accept.
            .WriteElementString("Slope1", "")
            .WriteElementString("Slope2", "")
            .WriteElementString("Slope3", "")
            .WriteElementString("Slope4", "")
            .WriteElementString("Slope5", "")
            .WriteElementString("Slope6", "")
            .WriteElementString("Slope7", "")
            .WriteElementString("Slope8", "")
            .WriteElementString("SoilType1", "")
            .WriteElementString("SoilType2", "")
            .WriteElementString("SoilType3", "")
            .WriteElementString("SoilType4", "")
            .WriteElementString("SoilType5", "")
            .WriteElementString("SoilType6", "")
            .WriteElementString("SoilType7", "")
            .WriteElementString("SoilType8", "")
            .WriteElementString("Kd1", "")
            .WriteElementString("Kd2", "")
            .WriteElementString("Kd3", "")
            .WriteElementString("Kd4", "")
            .WriteElementString("Kd5", "")
            .WriteElementString("Kd6", "")
            .WriteElementString("Kd7", "")
            .WriteElementString("Kd8", "")
            .WriteElementString("Kmc1", "")
            .WriteElementString("Kmc2", "")
            .WriteElementString("Kmc3", "")
            .WriteElementString("Kmc4", "")
            .WriteElementString("Kmc5", "")
            .WriteElementString("Kmc6", "")
            .WriteElementString("Kmc7", "")
            .WriteElementString("Kmc8", "")
            .WriteElementString("Ks1", "")
            .WriteElementString("Ks2", "")
            .WriteElementString("Ks3", "")
            .WriteElementString("Ks4", "")
            .WriteElementString("Ks5", "")
            .WriteElementString("Ks6", "")
            .WriteElementString("Ks7", "")
            .WriteElementString("Ks8", "")
            ' These pass the Integer 0, which is converted to the string "0" because
            ' WriteElementString takes String arguments.
            .WriteElementString("Hour1", 0)
            .WriteElementString("Min1", 0)
            .WriteElementString("Hour2", 0)
            .WriteElementString("Min2", 0)
            .WriteElementString("Hour3", 0)
            .WriteElementString("Min3", 0)
            .WriteElementString("Hour4", 0)
            .WriteElementString("Min4", 0)
            .WriteElementString("Hour5", 0)
            .WriteElementString("Min5", 0)
            .WriteElementString("Hour6", 0)
            .WriteElementString("Min6", 0)
            .WriteElementString("Hour7", 0)
            .WriteElementString("Min7", 0)
            .WriteElementString("Hour8", 0)
            .WriteElementString("Min8", 0)
            ' Converted to the text "100", the same as the other numeric defaults.
            .WriteElementString("SeasonalAdjustment", 100)
            ' The first end tag closes Settings and the second closes TimerSetup; the order must
            ' mirror the two WriteStartElement calls.
            .WriteEndElement()
            .WriteEndElement()
            .WriteEndDocument() 'write the end document string automatically
            ' Flush pushes buffered output to the file before Close releases it.
            .Flush() 'flush the writer
            .Close() 'close the writer

        End With 'close instance of XML writing class

        ' The daily run reads the last row of <ID>MB.csv beside the TS.xml: the date, five fields per
        ' station (initial, ETC, rain, run time, final balance) and eight water-used fields. The
        ' timer starts with every balance at 0.
        File.WriteAllLines(loc & "\" & str & "MB.csv", {Format(Date.Now, "MM/dd/yyyy") & String.Concat(Enumerable.Repeat(",0", 48))})

    End Sub


End Class
