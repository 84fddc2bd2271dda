Namespace WeatherMonitor
Public Class WeatherServiceHelper
    ''' <summary>
    ''' The weather service beside the page that hosts the application.
    ''' </summary>
    Public Shared Function GetHostAddress() As System.ServiceModel.EndpointAddress
        Return New System.ServiceModel.EndpointAddress(New Uri(System.Windows.Browser.HtmlPage.Document.DocumentUri, "WeatherService.svc"))
    End Function
End Class
End Namespace
