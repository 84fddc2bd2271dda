Namespace WeatherMonitor
''' <summary>
''' The readings of one moment: the current conditions, or one forecast day with its high and low.
''' </summary>
Public Class WeatherConditions
    Public Property Condition As String
    Public Property ObservationTime As String
    ''' <summary>
    ''' Brackets let the keyword Date serve as the property name; Render prints it for each forecast
    ''' day as yyyy-MM-dd.
    ''' </summary>
    Public Property [Date] As DateTime
    ''' <summary>
    ''' Each temperature is kept twice, in Celsius and in Fahrenheit, as independent values: nothing
    ''' here converts one to the other, so whoever fills an instance must set both of a pair.
    ''' </summary>
    Public Property TempC As Integer
    Public Property TempF As Integer
    Public Property HighC As Integer
    Public Property HighF As Integer
    Public Property LowC As Integer
    Public Property LowF As Integer
    Public Property Humidity As Integer
    Public Property Pressure As Integer
    Public Property Visibility As String
    Public Property CloudCover As String
    Public Property WindSpeedKmph As Integer
    Public Property WindSpeedMiles As Integer
    Public Property WindDirectionDeg As Integer
    Public Property WindDirection16Point As String
    Public Property WindDirection As String
    Public Property WeatherCode As Integer
    Public Property Icon As String
    Public Property Precipity As Double
End Class
End Namespace
