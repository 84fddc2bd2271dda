' Starts the replacement weather service at the address its command line gives.
Imports System.ServiceModel
Imports System.Threading

Public Module Program
    Public Function Host(ByVal address As Uri) As ServiceHost
        Dim serviceHost As New ServiceHost(GetType(WeatherService), address)
        serviceHost.AddServiceEndpoint(GetType(IWeatherService), New BasicHttpBinding(), "")
        serviceHost.Open()
        Return serviceHost
    End Function

    Public Sub Main(ByVal args As String())
        If args.Length <> 1 Then
            Console.Error.WriteLine("Usage: WeatherService.exe ADDRESS, for example http://127.0.0.1:8080/WeatherService.svc")
            Environment.Exit(2)
        End If
        Using serviceHost = Host(New Uri(args(0)))
            Console.WriteLine("Weather service at " & args(0) & "; Ctrl+C stops it.")
            Thread.Sleep(Timeout.Infinite)
        End Using
    End Sub
End Module
