''' <summary>
''' Shows what Test Rain Gauge read from the tipping bucket: tips, rainfall and effective rain.
''' </summary>
Public Class RainGauge

End Class
