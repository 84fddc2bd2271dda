' Replacement for the application's own weather web service: the same contract on basicHttpBinding,
' answering from the places, readings and forecast days in WeatherData.xml and the map key in its
' settings (App.config).
Imports System.Configuration
Imports System.IO
Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports System.Xml

<ServiceContract(Name:="WeatherService", Namespace:="http://tempuri.org/")>
Public Interface IWeatherService
    <OperationContract>
    Function GetData(ByVal latitude As Double, ByVal longitude As Double) As String
    <OperationContract>
    Function GetLocationData(ByVal searchString As String) As String
    <OperationContract>
    Function GetCurrentLocation() As String
    <OperationContract>
    Function GetBingMapsAplicationId() As String
End Interface

Public Class WeatherService
    Implements IWeatherService

    ''' <summary>
    ''' A place's readings answer for points up to this many kilometres away.
    ''' </summary>
    Private Const NearbyKilometres As Double = 100
    Private Shared ReadOnly Directions As String() = {"N", "NNE", "NE", "ENE", "E", "ESE", "SE", "SSE", "S", "SSW", "SW", "WSW", "W", "WNW", "NW", "NNW"}

    Private Shared Function Places() As IEnumerable(Of XElement)
        Dim folder = Path.GetDirectoryName(GetType(WeatherService).Assembly.Location)
        Return XElement.Load(Path.Combine(folder, "WeatherData.xml")).<place>
    End Function

    ''' <summary>
    ''' The places whose name holds the text, in any case.
    ''' </summary>
    Public Function GetLocationData(ByVal searchString As String) As String Implements IWeatherService.GetLocationData
        Return <search_api><%= From place In Places()
                               Where place.@name.IndexOf(searchString, StringComparison.OrdinalIgnoreCase) >= 0
                               Select LocationResult(place) %></search_api>.ToString()
    End Function

    ''' <summary>
    ''' The place the data gives for the caller's address.
    ''' </summary>
    Public Function GetCurrentLocation() As String Implements IWeatherService.GetCurrentLocation
        Dim caller = DirectCast(OperationContext.Current.IncomingMessageProperties(RemoteEndpointMessageProperty.Name), RemoteEndpointMessageProperty).Address
        Return <search_api><%= From place In Places() Where place.@client = caller Select LocationResult(place) %></search_api>.ToString()
    End Function

    Private Shared Function LocationResult(ByVal place As XElement) As XElement
        Return <result>
                   <areaName><%= place.@name %></areaName>
                   <country><%= place.@country %></country>
                   <latitude><%= place.@latitude %></latitude>
                   <longitude><%= place.@longitude %></longitude>
               </result>
    End Function

    ''' <summary>
    ''' The current readings and forecast days of the nearest place, or an error when no place is near.
    ''' </summary>
    Public Function GetData(ByVal latitude As Double, ByVal longitude As Double) As String Implements IWeatherService.GetData
        Dim nearest = Places().OrderBy(Function(place) Distance(place, latitude, longitude)).FirstOrDefault()
        If nearest Is Nothing OrElse Distance(nearest, latitude, longitude) > NearbyKilometres Then
            Return <data><error><msg>Unable to find any matching weather location to the query submitted!</msg></error></data>.ToString()
        End If

        Dim current = nearest.<current>.First()
        Return <data>
                   <current_condition>
                       <observation_time><%= current.@observationTime %></observation_time>
                       <temp_C><%= current.@tempC %></temp_C>
                       <temp_F><%= Fahrenheit(current.@tempC) %></temp_F>
                       <weatherCode><%= current.@weatherCode %></weatherCode>
                       <weatherIconUrl><%= current.@icon %></weatherIconUrl>
                       <weatherDesc><%= current.@description %></weatherDesc>
                       <windspeedMiles><%= Miles(current.@windKmph) %></windspeedMiles>
                       <windspeedKmph><%= current.@windKmph %></windspeedKmph>
                       <winddirDegree><%= current.@windDegree %></winddirDegree>
                       <winddir16Point><%= Direction(current.@windDegree) %></winddir16Point>
                       <winddirection><%= Direction(current.@windDegree) %></winddirection>
                       <precipMM><%= current.@precipMM %></precipMM>
                       <humidity><%= current.@humidity %></humidity>
                       <visibility><%= current.@visibility %></visibility>
                       <pressure><%= current.@pressure %></pressure>
                       <cloudcover><%= current.@cloudCover %></cloudcover>
                   </current_condition>
                   <%= From day In nearest.<day> Select
                       <weather>
                           <date><%= day.@date %></date>
                           <tempMaxC><%= day.@maxC %></tempMaxC>
                           <tempMaxF><%= Fahrenheit(day.@maxC) %></tempMaxF>
                           <tempMinC><%= day.@minC %></tempMinC>
                           <tempMinF><%= Fahrenheit(day.@minC) %></tempMinF>
                           <windspeedMiles><%= Miles(day.@windKmph) %></windspeedMiles>
                           <windspeedKmph><%= day.@windKmph %></windspeedKmph>
                           <winddirection><%= Direction(day.@windDegree) %></winddirection>
                           <winddirDegree><%= day.@windDegree %></winddirDegree>
                           <weatherCode><%= day.@weatherCode %></weatherCode>
                           <weatherIconUrl><%= day.@icon %></weatherIconUrl>
                           <weatherDesc><%= day.@description %></weatherDesc>
                           <precipMM><%= day.@precipMM %></precipMM>
                       </weather> %>
               </data>.ToString()
    End Function

    Public Function GetBingMapsAplicationId() As String Implements IWeatherService.GetBingMapsAplicationId
        Dim settings = ConfigurationManager.OpenExeConfiguration(GetType(WeatherService).Assembly.Location).AppSettings.Settings
        Return settings("MapKey").Value
    End Function

    ''' <summary>
    ''' Great-circle distance in kilometres from the place to the point.
    ''' </summary>
    Private Shared Function Distance(ByVal place As XElement, ByVal latitude As Double, ByVal longitude As Double) As Double
        Dim toRadians = Math.PI / 180
        Dim placeLatitude = XmlConvert.ToDouble(place.@latitude) * toRadians
        Dim pointLatitude = latitude * toRadians
        Dim longitudeDifference = (XmlConvert.ToDouble(place.@longitude) - longitude) * toRadians
        Dim cosine = Math.Sin(placeLatitude) * Math.Sin(pointLatitude) + Math.Cos(placeLatitude) * Math.Cos(pointLatitude) * Math.Cos(longitudeDifference)
        Return 6371 * Math.Acos(Math.Max(-1, Math.Min(1, cosine)))
    End Function

    Private Shared Function Fahrenheit(ByVal celsius As String) As Integer
        Return CInt(Math.Round(XmlConvert.ToDouble(celsius) * 9 / 5 + 32, MidpointRounding.AwayFromZero))
    End Function

    Private Shared Function Miles(ByVal kilometres As String) As Integer
        Return CInt(Math.Round(XmlConvert.ToDouble(kilometres) / 1.609344, MidpointRounding.AwayFromZero))
    End Function

    Private Shared Function Direction(ByVal degrees As String) As String
        Return Directions(CInt(Math.Round(XmlConvert.ToDouble(degrees) / 22.5, MidpointRounding.AwayFromZero)) Mod 16)
    End Function
End Class
