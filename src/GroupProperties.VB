Public Class GroupProperties
    '   Irrigation group settings
    Private myGroupName As String
    Private myEnableGroup As Char
    Private myTimerIDs As String
    Private myEvenDays As Boolean
    Private myOddDays As Boolean
    Private mySkip31st As Char
    Private myIntervalWater As Boolean
    Private myWaterEvery As Integer
    Private myStartIn As Integer
    Private myWeekly As Boolean
    Private mySun As Char
    Private myMon As Char
    Private myTue As Char
    Private myWed As Char
    Private myThu As Char
    Private myFri As Char
    Private mySat As Char
    Private myStartHr As Integer
    Private myStartMin As Integer
    Private myDelayMin As Integer
    Private myDelaySec As Integer
    Private myGroupSeasonalAdjustment As Integer

    Public Property GroupName() As String
        Get
            Return myGroupName
        End Get
        Set(ByVal Value As String)
            myGroupName = Value
        End Set
    End Property

    Public Property EnableGroup() As Char
        Get
            Return myEnableGroup
        End Get
        Set(ByVal Value As Char)
            If Value.ToString.Equals("0") Or Value.ToString.Equals("1") Then
                myEnableGroup = Value
            Else
                myEnableGroup = "0"
            End If
        End Set
    End Property

    Public Property TimerIDs() As String
        Get
            Return myTimerIDs
        End Get
        Set(ByVal Value As String)
            myTimerIDs = Value
        End Set
    End Property

    Public Property EvenDays() As Boolean
        Get
            Return myEvenDays
        End Get
        Set(ByVal Value As Boolean)
            myEvenDays = Value
        End Set
    End Property

    Public Property OddDays() As Boolean
        Get
            Return myOddDays
        End Get
        Set(ByVal Value As Boolean)
            myOddDays = Value
        End Set
    End Property

    Public Property Skip31st() As Char
        Get
            Return mySkip31st
        End Get
        Set(ByVal Value As Char)
            If Value.ToString.Equals("0") Or Value.ToString.Equals("1") Then
                mySkip31st = Value
            Else
                mySkip31st = "0"
            End If
        End Set
    End Property

    Public Property IntervalWater() As Boolean
        Get
            Return myIntervalWater
        End Get
        Set(ByVal Value As Boolean)
            myIntervalWater = Value
        End Set
    End Property

    'period between watering days water every 1 day, 2 days, etc (minimum = 1, max = 99) 
    Public Property WaterEvery() As Integer
        Get
            Return myWaterEvery
        End Get
        Set(ByVal Value As Integer)
            If Value >= 1 And Value <= 99 Then
                myWaterEvery = Value
            Else
                myWaterEvery = 1
            End If
        End Set
    End Property

    'initial delay days before watering starts 
    Public Property StartIn() As Integer
        Get
            Return myStartIn
        End Get
        Set(ByVal Value As Integer)
            If Value >= 0 And Value <= 98 Then
                myStartIn = Value
            Else
                myStartIn = 0
            End If
        End Set
    End Property

    'if Weekly is 'True', we read the following
    '1. Sun ... Sat. '1' means the day is ON for watering, any other entry is stored as '0'
    '2. StartHr, StartMin -- then water group at start time indicated
    Public Property Weekly() As Boolean
        Get
            Return myWeekly
        End Get
        Set(ByVal Value As Boolean)
            myWeekly = Value
        End Set
    End Property

    'weekdays, 0 = disabled/off, 1 = enabled/on, all other values are stored as 0
    Public Property Sun() As Char
        Get
            Return mySun
        End Get
        Set(ByVal Value As Char)
            If Value.ToString.Equals("0") Or Value.ToString.Equals("1") Then
                mySun = Value
            Else
                mySun = "0"
            End If
        End Set
    End Property

    Public Property Mon() As Char
        Get
            Return myMon
        End Get
        Set(ByVal Value As Char)
            If Value.ToString.Equals("0") Or Value.ToString.Equals("1") Then
                myMon = Value
            Else
                myMon = "0"
            End If
        End Set
    End Property

    Public Property Tue() As Char
        Get
            Return myTue
        End Get
        Set(ByVal Value As Char)
            If Value.ToString.Equals("0") Or Value.ToString.Equals("1") Then
                myTue = Value
            Else
                myTue = "0"
            End If
        End Set
    End Property

    Public Property Wed() As Char
        Get
            Return myWed
        End Get
        Set(ByVal Value As Char)
            If Value.ToString.Equals("0") Or Value.ToString.Equals("1") Then
                myWed = Value
            Else
                myWed = "0"
            End If
        End Set
    End Property

    Public Property Thu() As Char
        Get
            Return myThu
        End Get
        Set(ByVal Value As Char)
            If Value.ToString.Equals("0") Or Value.ToString.Equals("1") Then
                myThu = Value
            Else
                myThu = "0"
            End If
        End Set
    End Property

    Public Property Fri() As Char
        Get
            Return myFri
        End Get
        Set(ByVal Value As Char)
            If Value.ToString.Equals("0") Or Value.ToString.Equals("1") Then
                myFri = Value
            Else
                myFri = "0"
            End If
        End Set
    End Property

    Public Property Sat() As Char
        Get
            Return mySat
        End Get
        Set(ByVal Value As Char)
            If Value.ToString.Equals("0") Or Value.ToString.Equals("1") Then
                mySat = Value
            Else
                mySat = "0"
            End If
        End Set
    End Property

    Public Property StartHr() As Integer
        Get
            Return myStartHr
        End Get
        Set(ByVal Value As Integer)

            If Value >= 0 And Value <= 23 Then
                myStartHr = Value
            Else
                myStartHr = 0
            End If
        End Set
    End Property

    Public Property StartMin() As Integer
        Get
            Return myStartMin
        End Get
        Set(ByVal Value As Integer)
            If Value >= 0 And Value <= 59 Then
                myStartMin = Value
            Else
                myStartMin = 0
            End If
        End Set
    End Property

    Public Property DelayMin() As Integer
        Get
            Return myDelayMin
        End Get
        Set(ByVal Value As Integer)
            If Value >= 0 And Value <= 59 Then
                myDelayMin = Value
            Else
                myDelayMin = 0
            End If
        End Set
    End Property

    Public Property DelaySec() As Integer
        Get
            Return myDelaySec
        End Get
        Set(ByVal Value As Integer)
            If Value >= 0 And Value <= 59 Then
                myDelaySec = Value
            Else
                myDelaySec = 0
            End If
        End Set
    End Property

    Public Property GroupSeasonalAdjustment() As Integer
        'Each group has a separate seasonal adjustment factor (5 to 200 percent, default 100).
        'The controller with ET Lite Module can adjust the watering times (run times)
        'of program steps, using a monthly seasonal adjustment factor, or, an overall adjustment
        'factor that is applied to all program steps for all irrigation timers
        Get
            Return myGroupSeasonalAdjustment
        End Get
        Set(ByVal Value As Integer)
            If Value >= 5 And Value <= 200 Then
                myGroupSeasonalAdjustment = Value
            Else
                myGroupSeasonalAdjustment = 100
            End If
        End Set
    End Property

    Public Sub New(ByVal aGroupName_in As String)
        'The constructor calls InitializeGroup, which initializes all of the irrigation settings,
        'eg, the watering settings for one irrigation zone 
        InitializeGroup(aGroupName_in)
    End Sub

    Private Sub InitializeGroup(ByVal aGroupName_in As String)
        'GroupProperties.InitializeGroup irrigation settings, eg, the watering settings for
        'one irrigation zone
        GroupName = aGroupName_in
        ' Initialize to default values
        EnableGroup = "0"
        TimerIDs = ""
        'days that will be watered, typically Even days (8,10,12,14...) OR odd days (9,11,13,15...)
        EvenDays = False
        OddDays = False
        Skip31st = "0"

        'interval watering
        IntervalWater = False
        WaterEvery = 1
        StartIn = 0

        'weekly watering
        Weekly = False
        Sun = "0"
        Mon = "0"
        Tue = "0"
        Wed = "0"
        Thu = "0"
        Fri = "0"
        Sat = "0"

        'start time
        StartHr = 0
        StartMin = 0
        'delay
        DelayMin = 0
        DelaySec = 0

        'Seasonal adjustment for the group
        GroupSeasonalAdjustment = 100

    End Sub


End Class
