Namespace WeatherMonitor
''' <summary>
''' A source of weather: it hands the weather of a place to the callback once it has it.
''' </summary>
Public MustInherit Class WeatherProviderBase
    Public MustOverride Sub RequestCurrentConditions(location As GeoLocationInformation, completedCallback As Action(Of WeatherInfo))
End Class
End Namespace
