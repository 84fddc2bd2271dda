' Looks up places and the map key through a WCF weather service and turns the service's XML
' replies into GeoLocationInformation objects. InitializeHostAddress has to run first, because
' every client created here takes its endpoint from the cached hostAddress. Each call creates its
' own client and attaches a completion handler that closes the client before passing the result to
' the caller's callback, then starts the asynchronous request. The search and current-location
' requests are queued on the UI dispatcher, and both use ParseLocationsInformation to read the
' reply.
Imports WeatherMonitor.ServiceReference1

Imports System.Linq
Imports System.Xml.Linq
Imports System.Collections.Generic
Imports System.ServiceModel

Imports Telerik.Windows.Controls.Map
Imports System.Windows


Namespace WeatherMonitor
Public Class SearchHelper
    ''' <summary>
    ''' Stays Nothing until the first successful fetch stores the id.
    ''' </summary>
    Private Shared bingMapsApplicationId As String
    ''' <summary>
    ''' Set by InitializeHostAddress and copied onto each new client's endpoint.
    ''' </summary>
    Private Shared hostAddress As EndpointAddress

    Public Shared Sub InitializeHostAddress()
        hostAddress = WeatherServiceHelper.GetHostAddress()
    End Sub
    Public Shared Sub GetBingMapsAppId(completedCallback As Action(Of String))
        ' The id is fetched once and cached. When it is already cached, or the call fails, nothing
        ' happens and completedCallback is not called.
        If String.IsNullOrEmpty(bingMapsApplicationId) Then
            Dim service = New WeatherServiceClient()

            service.Endpoint.Address = hostAddress
            AddHandler service.GetBingMapsAplicationIdCompleted, Sub(s, e)
                                                                      ' The client is closed on success and on failure
                                                                      ' before the result is used.
                                                                      service.CloseAsync()
                                                                      If e.Error IsNot Nothing Then Return
                                                                      bingMapsApplicationId = e.Result
                                                                      completedCallback(bingMapsApplicationId)
                                                                  End Sub

            service.GetBingMapsAplicationIdAsync()
        End If

    End Sub

    Public Shared Sub SearchLocationWWO(searchString As String, onSearchComplete As Action(Of List(Of GeoLocationInformation)))

        ' BeginInvoke queues the client creation and the request on the UI dispatcher and returns
        ' at once. The results arrive later through onSearchComplete.
        Deployment.Current.Dispatcher.BeginInvoke(Sub()
                                                      Dim service = New WeatherServiceClient()

                                                      service.Endpoint.Address = hostAddress
                                                      AddHandler service.GetLocationDataCompleted, Sub(s, e)
                                                                                                       service.CloseAsync()
                                                                                                       ' A failed call finds no places.
                                                                                                       Dim results = If(e.Error Is Nothing, ParseLocationsInformation(e.Result), New List(Of GeoLocationInformation)())
                                                                                                       onSearchComplete(results)
                                                                                                   End Sub

                                                      service.GetLocationDataAsync(searchString)
                                                  End Sub)

    End Sub


    Public Shared Sub GetCurrentLocationInfo(onSearchComplete As Action(Of GeoLocationInformation))
        Deployment.Current.Dispatcher.BeginInvoke(Sub()
                                                      Dim service = New WeatherServiceClient()

                                                      service.Endpoint.Address = hostAddress
                                                      AddHandler service.GetCurrentLocationCompleted, Sub(s, e)
                                                                                                          service.CloseAsync()
                                                                                                          ' onSearchComplete receives Nothing when the call
                                                                                                          ' fails or the reply contains no result element.
                                                                                                          Dim result = If(e.Error Is Nothing, ParseLocationsInformation(e.Result).FirstOrDefault(), Nothing)
                                                                                                          onSearchComplete(result)
                                                                                                      End Sub

                                                      service.GetCurrentLocationAsync()
                                                  End Sub)

    End Sub


    Private Shared Function ParseLocationsInformation(locationsXml As String) As List(Of GeoLocationInformation)
        ' XElement.Parse throws on malformed text, and nothing here catches it, so the exception
        ' surfaces inside the completion handler that called this method.
        Dim locations = XElement.Parse(locationsXml, System.Xml.Linq.LoadOptions.None)
        Dim locationsData As New List(Of GeoLocationInformation)()

        ' Every result element at any depth becomes one entry, in document order. A reply with
        ' none yields an empty list.
        For Each node In locations.Descendants("result")
            Dim locationInfo As New GeoLocationInformation()
            ' First throws when a result lacks any of the four child elements. The invariant
            ' culture makes a value such as "51.5" parse as 51.5 whatever the user's culture is.
            Dim lat As Double = Convert.ToDouble(node.Descendants("latitude").First().Value, System.Globalization.CultureInfo.InvariantCulture)
            Dim lon As Double = Convert.ToDouble(node.Descendants("longitude").First().Value, System.Globalization.CultureInfo.InvariantCulture)
            ' ToUpperFirstLetter prefixes each word with a space, so "london" becomes " London",
            ' leading space included.
            Dim displayName As String = node.Descendants("areaName").First().Value.ToUpperFirstLetter()
            Dim country As String = node.Descendants("country").First().Value.ToUpperFirstLetter()
            ' Center holds the same coordinates as Latitude and Longitude, as a map Location.
            locationInfo.Center = New Location(lat, lon)
            locationInfo.FriendlyDisplayName = displayName
            ' FriendlyDisplayName and Area receive the same capitalized area name.
            locationInfo.Area = displayName
            locationInfo.Country = country
            locationInfo.Latitude = lat
            locationInfo.Longitude = lon

            locationsData.Add(locationInfo)
        Next

        Return locationsData
    End Function

End Class
End Namespace
