Imports System.Windows.Browser
Imports WeatherMonitor
Imports Xunit

Public Class WeatherServiceTests
    ''' <summary>
    ''' xUnit builds this class once per test, so Start runs each time but hosts the service only on
    ''' its first call in the process.
    ''' </summary>
    Public Sub New()
        WeatherServiceFixture.Start()
    End Sub

    <Fact>
    Public Sub PlaceSearchListsMatchingPlacesCapitalisedWithTheirCoordinates()
        Dim places = Answer(Of List(Of GeoLocationInformation))(Sub(done) SearchHelper.SearchLocationWWO("SAN", done))

        ' The search ignores case, so SAN finds both names; display names and the country keep a
        ' leading space.
        Assert.Equal({" San Francisco", " Santiago"}, places.Select(Function(place) place.FriendlyDisplayName))
        Assert.Equal(" United States", places(0).Country)
        ' Latitude and Center.Longitude both come from the parsed coordinates of the second match.
        Assert.Equal(-33.4489, places(1).Latitude)
        Assert.Equal(-70.6693, places(1).Center.Longitude)
    End Sub

    <Fact>
    Public Sub PlaceSearchWithoutMatchGivesEmptyList()
        Assert.Empty(Answer(Of List(Of GeoLocationInformation))(Sub(done) SearchHelper.SearchLocationWWO("Atlantis", done)))
    End Sub

    <Fact>
    Public Sub CurrentPlaceIsTheOneTheDataGivesForTheCaller()
        ' The service matches the caller's loopback address against the data, and the data gives
        ' Sofia.
        Dim place = Answer(Of GeoLocationInformation)(AddressOf SearchHelper.GetCurrentLocationInfo)

        Assert.Equal(" Sofia", place.FriendlyDisplayName)
        Assert.Equal(" Bulgaria", place.Country)
    End Sub

    <Fact>
    Public Sub WeatherOfAPlaceHasCurrentConditionsAndForecast()
        Dim place As New GeoLocationInformation() With {.Latitude = 42.7, .Longitude = 23.3}
        Dim info = Answer(Of WeatherInfo)(Sub(done) Call New WorldWeatherProvider().RequestCurrentConditions(place, done))

        Assert.Same(place, info.LocationInfo)
        Assert.Equal("Partly Cloudy", info.CurrentConditions.Condition)
        Assert.Equal(21, info.CurrentConditions.TempC)
        ' The service computes TempF itself rather than reading it from the data: 21 × 9 / 5 + 32
        ' = 69.8, rounded to 70.
        Assert.Equal(70, info.CurrentConditions.TempF)
        Assert.Equal("SSW", info.CurrentConditions.WindDirection16Point)
        Assert.Equal(0.2, info.CurrentConditions.Precipity)
        Assert.Equal({New DateTime(2026, 12, 15), New DateTime(2026, 12, 16)}, info.Forecast.Select(Function(day) day.Date))
        ' Midpoints 17.5 and 12.5 round to the even 18 and 12.
        Assert.Equal({18, 12}, info.Forecast.Select(Function(day) day.TempC))
        Assert.Equal(64, info.Forecast(0).TempF)
    End Sub

    <Fact>
    Public Sub WeatherOfAPlaceFarFromEveryPlaceHasOnlyItsLocation()
        ' No place in the data lies within 100 km of this point, so the service answers with an
        ' error element and the client keeps only the location.
        Dim place As New GeoLocationInformation() With {.Latitude = 0, .Longitude = -150}
        Dim info = Answer(Of WeatherInfo)(Sub(done) Call New WorldWeatherProvider().RequestCurrentConditions(place, done))

        Assert.Same(place, info.LocationInfo)
        Assert.Null(info.CurrentConditions)
        Assert.Null(info.Forecast)
    End Sub

    <Fact>
    Public Sub FailedCallsAnswerAsFindingNothing()
        Dim pageUri = HtmlPage.Document.DocumentUri
        ' Points the page address at a free loopback port with nothing listening, then rereads the
        ' host address so that every call fails to connect.
        HtmlPage.Document.DocumentUri = New Uri("http://127.0.0.1:" & FreePort() & "/Default.html")
        SearchHelper.InitializeHostAddress()
        Try
            ' Each failure answers as if nothing were found: an empty list, a null place, or
            ' weather with only its location.
            Assert.Empty(Answer(Of List(Of GeoLocationInformation))(Sub(done) SearchHelper.SearchLocationWWO("SAN", done)))
            Assert.Null(Answer(Of GeoLocationInformation)(AddressOf SearchHelper.GetCurrentLocationInfo))
            Dim place As New GeoLocationInformation() With {.Latitude = 42.7, .Longitude = 23.3}
            Dim info = Answer(Of WeatherInfo)(Sub(done) Call New WorldWeatherProvider().RequestCurrentConditions(place, done))
            Assert.Same(place, info.LocationInfo)
            Assert.Null(info.CurrentConditions)
        Finally
            ' Restores the address and rereads it so that later tests reach the service again.
            HtmlPage.Document.DocumentUri = pageUri
            SearchHelper.InitializeHostAddress()
        End Try
    End Sub
End Class
