Namespace WeatherMonitor
''' <summary>
''' The weather of one place, as shown on the map: its current conditions and forecast days.
''' </summary>
Public Class WeatherInfo
    Public Property LocationInfo As GeoLocationInformation
    Public Property CurrentConditions As WeatherConditions
    Public Property Forecast As List(Of WeatherConditions)
End Class
End Namespace
