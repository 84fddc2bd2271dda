Namespace WeatherMonitor
''' <summary>
''' A place found by the weather service: its names and where it lies.
''' </summary>
Public Class GeoLocationInformation
    Public Property Center As Telerik.Windows.Controls.Map.Location
    Public Property FriendlyDisplayName As String
    Public Property Area As String
    Public Property Country As String
    Public Property Latitude As Double
    Public Property Longitude As Double
End Class
End Namespace
