Imports System.ServiceModel
Imports System.Windows.Browser

Namespace WeatherMonitor
Public Class WeatherServiceHelper
    ''' <summary>
    ''' The weather service beside the page that hosts the application.
    ''' </summary>
    Public Shared Function GetHostAddress() As EndpointAddress
        Return New EndpointAddress(New Uri(HtmlPage.Document.DocumentUri, "WeatherService.svc"))
    End Function
End Class
End Namespace
