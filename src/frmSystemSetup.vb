' Windows Forms designer half of a partial form class that declares the form's controls and
' components as Friend WithEvents fields, holds two Decimal fields, and releases the components
' container on disposal. The constructor calls InitializeComponent before the form is used. Event
' handlers elsewhere in the partial class can then bind to these controls through Handles clauses.
Imports System.Windows.Forms
Imports Microsoft.Win32

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSystemSetup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base form is always disposed, even if disposing the
        ' components container throws.
        Try
            ' The container may never have been assigned, hence the Nothing check. When disposing
            ' is False (the finalizer path), other managed objects are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Base disposal tears down the window handle and the child controls.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach to these controls. Friend exposes them to other code
    ''' in the same assembly.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Button_ResetRainGauge As System.Windows.Forms.Button
    Friend WithEvents Button_TestRainGauge As System.Windows.Forms.Button
    Friend WithEvents CheckBox_EnabledRainGauge As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label_ThresholdType As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Radio_UnitsImperial As System.Windows.Forms.RadioButton
    Friend WithEvents Radio_UnitsMetric As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    ''' <summary>
    ''' NumericUpDown.Value is Decimal, which matches the two Decimal fields below.
    ''' </summary>
    Friend WithEvents Numeric_EffectiveRate As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Numeric_Threshold As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Numeric_BucketCapacity As System.Windows.Forms.NumericUpDown
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox_Startwithwindows As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_EnableSchedule As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents IrigationOpenFileButton As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents RunSelectedWheatherButton As System.Windows.Forms.Button
    Friend WithEvents Button_Initializetimers As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnWeatherAccess As System.Windows.Forms.Button
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handlers can touch these controls
    ''' directly.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents btnKdata As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents btnDeleteGroup As System.Windows.Forms.Button
    Friend WithEvents btnEditGroup As System.Windows.Forms.Button
    Friend WithEvents btnAddGroup As System.Windows.Forms.Button
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents btnDeleteTimer As System.Windows.Forms.Button
    Friend WithEvents btnEditTimer As System.Windows.Forms.Button
    Friend WithEvents btnAddTimer As System.Windows.Forms.Button
    Friend WithEvents cbRainGauge As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

    ''' <summary>
    ''' Class-level Dim is Private, so each form instance has its own copy, and it starts at 0 until
    ''' assigned.
    ''' </summary>
    Dim rainfall1 As Decimal

    Dim effectiverain1 As Decimal

    ''' <summary>
    ''' InitializeComponent must run first so the WithEvents fields hold live controls before
    ''' anything uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
