' Hosts the weather map page. The constructor requests a map key and the user's current location
' asynchronously, and each weather result is appended to the map's first layer. The search box
' works in two steps: Enter fills it with matching places, then selecting one shows that place's
' weather. The share handlers read the same layer to build outgoing links. The code assumes that
' RadMap1.Items(0) is a DynamicLayer.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Animation
Imports Telerik.Windows.Controls
Imports WeatherMonitor.Helpers
Imports System.Windows.Browser
Imports Telerik.Windows.Controls.Map

Namespace WeatherMonitor
Partial Public Class MainPage
    Inherits UserControl

    Public Sub New()
        InitializeComponent()

        ' The provider is assigned only when the key callback runs, limited to zoom levels 4
        ' through 10. Its timing relative to the location callback below is not ordered.
        SearchHelper.GetBingMapsAppId(Sub(result)
                                          Dim bingMapProvider As New BingMapProvider(MapMode.Road, False, result)
                                          bingMapProvider.MinZoomLevel = 4
                                          bingMapProvider.MaxZoomLevel = 10
                                          RadMap1.Provider = bingMapProvider
                                      End Sub)

        AddHandler Loaded, AddressOf MainPage_Loaded
        SearchHelper.GetCurrentLocationInfo(AddressOf ShowWeather)
    End Sub

    ''' <summary>
    ''' Adds the place's weather to the map's dynamic layer and centres the map on it.
    ''' </summary>
    Private Sub ShowWeather(ByVal location As GeoLocationInformation)
        ' Both callers can pass Nothing: a failed location lookup, or a TryCast of the selected
        ' item.
        If location Is Nothing Then Return
        Dim provider As New WorldWeatherProvider()
        ' Each call adds a new item and never removes old ones, so the layer accumulates every
        ' place shown. The map is centred only after the data arrives.
        provider.RequestCurrentConditions(location, Sub(info)
                                                        DirectCast(RadMap1.Items(0), DynamicLayer).Items.Add(info)
                                                        RadMap1.Center = location.Center
                                                    End Sub)
    End Sub


    Private Sub OnFacebookButtonClick(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' The current page address is URL-encoded so its own query characters do not split the
        ' share link's parameters.
        Dim url As String = String.Format("http://www.facebook.com/sharer.php?u={0}&t={1}",
HttpUtility.UrlEncode(HtmlPage.Document.DocumentUri.ToString()), "Awesome new Silverlight demo by Telerik")

        HtmlPage.Window.Navigate(New Uri(url), "_blank")
    End Sub

    Private Sub OnTwitterButtonClick(ByVal sender As Object, ByVal e As RoutedEventArgs)

        ' This default instance stays selected when there is no layer or no items. The Nothing
        ' checks below then fall back to "...".
        Dim weatherInfo As New WeatherInfo
        Dim twitterUrl As String

        Dim dynamicLayer = TryCast(RadMap1.Items(0), Telerik.Windows.Controls.Map.DynamicLayer)

        If dynamicLayer IsNot Nothing Then

            Dim location As Location = RadMap1.Center
            Dim pointerLength As Double = 0

            For Each item In dynamicLayer.Items

                ' Every item in the layer must be a WeatherInfo, or this cast throws.
                Dim currentWeatherInfo As WeatherInfo = DirectCast(item, WeatherInfo)


                ' The calculation of the distance between points will not be correct for large distances (like from Sofia to San Francisco), but it is appropriate for use in this scenraio.

                Dim currentPointerLength As Double = Math.Sqrt(Math.Pow(Math.Abs(currentWeatherInfo.LocationInfo.Longitude - location.Longitude), 2) + Math.Pow(Math.Abs(currentWeatherInfo.LocationInfo.Latitude - location.Latitude), 2))


                ' Distance is planar in degrees. For example, an item 3° east and 4° north of the
                ' centre scores sqrt(9+16)=5. Zero means nothing is chosen yet, and "<=" lets a
                ' later item win ties.
                If (pointerLength = 0 OrElse currentPointerLength <= pointerLength) Then
                    pointerLength = currentPointerLength
                    weatherInfo = currentWeatherInfo

                    ' Zero distance means the item sits exactly at the centre, so no closer item
                    ' can exist.
                    If currentPointerLength = 0 Then
                        Exit For
                    End If
                End If
            Next
        End If

        Dim degrees As String = "..."
        Dim city As String = "..."

        If (weatherInfo.CurrentConditions IsNot Nothing AndAlso weatherInfo.LocationInfo IsNot Nothing) Then

            ' The same "US" test also picks the unit letter in the message, so the number and the
            ' F or C always match.
            degrees = If(UnitsFormat.Current.Equals("US"), weatherInfo.CurrentConditions.TempF.ToString(), weatherInfo.CurrentConditions.TempC.ToString())
            city = weatherInfo.LocationInfo.FriendlyDisplayName.Trim()
        End If
        ' The whole message is encoded as one parameter value, so its spaces, "#" and "&"-safe
        ' text survive.
        twitterUrl = String.Format("http://twitter.com/share?text={0}&url={1}&related=Telerik", HttpUtility.UrlEncode(String.Format("It’s {0}°{1} in {2} via #TelerikWeatherApp. What’s the temperature? Get in the game and win an Xbox 360!", degrees, If(UnitsFormat.Current.Equals("US"), "F", "C"), city)), "http://www.telerik.com/products/silverlight/getting-started/weather-application-game")
        HtmlPage.Window.Navigate(New Uri(twitterUrl), "_blank")

    End Sub

    Private Sub MainPage_Loaded(ByVal sender As Object, ByVal args As RoutedEventArgs)
        ' Tracking runs only inside the browser, and only when the host page defines trackEvent,
        ' which avoids a script invocation error.
        If Not Application.Current.IsRunningOutOfBrowser Then
            If HtmlPage.Window.GetProperty("trackEvent") IsNot Nothing Then
                ' An upper bound of 2 gives the three arguments.
                HtmlPage.Window.Invoke("trackEvent", New Object(2) {"Weather Station", "Main page loaded", "Weather Station opened"})
            End If
        End If

        RadMap1.Focus()
    End Sub

    Private Sub gridIcon_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        ' Together with infoIcon_Checked, this makes the two toggles mutually exclusive.
        If infoIcon.IsChecked = True Then
            infoIcon.IsChecked = False
        End If
    End Sub

    Private Sub infoIcon_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        If gridIcon.IsChecked = True Then
            gridIcon.IsChecked = False
        End If
    End Sub

    Private Sub RadButton_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        HtmlPage.Window.Navigate(New Uri("http://www.telerik.com/account/your-products/trial-product-versions/trial-single-download.aspx?pmvid=2342&pid=571"), "_blank")
    End Sub

    Private Sub searchCombo_SelectionChanged(sender As Object, e As Telerik.Windows.Controls.SelectionChangedEventArgs)
        ShowWeather(TryCast(Me.searchCombo.SelectedItem, GeoLocationInformation))
        Me.RadMap1.Focus()
    End Sub

    Private Sub searchCombo_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles searchCombo.KeyUp
        If e.Key = System.Windows.Input.Key.Enter Then
            ' Only Enter triggers a search. The results replace the dropdown's items wholesale.
            SearchHelper.SearchLocationWWO(Me.searchCombo.Text, Sub(places) Me.searchCombo.ItemsSource = places)
        End If
    End Sub

    Private Sub searchCombo_LostFocus(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        ' Typed text is cleared on leaving the box, so the next search starts empty.
        Me.searchCombo.Text = String.Empty
    End Sub

End Class
End Namespace
