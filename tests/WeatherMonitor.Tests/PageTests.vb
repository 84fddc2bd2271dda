Imports System.Windows
Imports System.Windows.Browser
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.Map
Imports WeatherMonitor
Imports WeatherMonitor.Helpers
Imports Xunit

''' <summary>
''' The application started as the host starts it, once for all the page's tests: the page address
''' and trackEvent given, App created, Startup and the page's Loaded raised, its first replies in.
''' </summary>
Public Class StartedPage
    Public ReadOnly Application As App
    Public ReadOnly Page As FrameworkElement
    Public ReadOnly Map As RadMap
    Public ReadOnly Layer As DynamicLayer

    ''' <summary>
    ''' Order matters: the service and page address must exist before App is created, and trackEvent
    ''' must exist before Loaded is raised, because the start test finds that invocation among the
    ''' recorded requests.
    ''' </summary>
    Public Sub New()
        WeatherServiceFixture.Start()
        HtmlPage.Window.ScriptMembers("trackEvent") = Function(arguments) Nothing
        Application = New App()
        Application.RaiseStartup()
        Page = Application.RootVisual
        Page.RaiseLoaded()
        Map = DirectCast(Page.FindName("RadMap1"), RadMap)
        Layer = DirectCast(Map.Items(0), DynamicLayer)
        ' The map provider and the current place's weather arrive through asynchronous replies, so
        ' the constructor polls until both are in before any test runs.
        WaitUntil(Function() Map.Provider IsNot Nothing AndAlso Layer.Items.Count > 0)
    End Sub
End Class

Public Class PageTests
    Implements IClassFixture(Of StartedPage)

    ''' <summary>
    ''' One StartedPage serves every test in the class, so items added to the layer stay there for
    ''' later tests, and settings or addresses a test changes are put back in Finally blocks.
    ''' </summary>
    Private ReadOnly started As StartedPage

    Public Sub New(ByVal started As StartedPage)
        Me.started = started
    End Sub

    Private Function Element(Of T)(ByVal name As String) As T
        Return DirectCast(started.Page.FindName(name), T)
    End Function

    ''' <summary>
    ''' Returns the newest recorded request, which the click is expected to have made; a click that
    ''' navigated nowhere would return an older request instead.
    ''' </summary>
    Private Function ClickAndGetNavigation(ByVal name As String) As String
        Element(Of Button)(name).RaiseClick()
        Return HtmlPage.Window.Requests.Last()
    End Function

    Private Shared Function Place(ByVal name As String, ByVal latitude As Double, ByVal longitude As Double, ByVal conditions As WeatherConditions) As WeatherInfo
        Return New WeatherInfo() With {.LocationInfo = New GeoLocationInformation() With {.FriendlyDisplayName = name, .Latitude = latitude, .Longitude = longitude}, .CurrentConditions = conditions}
    End Function

    <Fact>
    Public Sub StartShowsRoadMapWithTheServiceKeyAndTheCurrentPlacesWeather()
        Assert.IsType(Of MainPage)(started.Page)
        Assert.Equal(MapMode.Road, started.Map.Provider.Mode)
        Assert.Equal(New WeatherService().GetBingMapsAplicationId(), started.Map.Provider.ApplicationId)
        Assert.Equal({4, 10}, {started.Map.Provider.MinZoomLevel, started.Map.Provider.MaxZoomLevel})
        Dim current = DirectCast(started.Layer.Items(0), WeatherInfo)
        ' Display names keep a leading space, both here and in the places the tests add.
        Assert.Equal(" Sofia", current.LocationInfo.FriendlyDisplayName)
        Assert.Equal(21, current.CurrentConditions.TempC)
        ' Both design-time data sources are expected among the application resources at run time.
        Assert.IsType(Of Expression.Blend.DataStore.DataStore.DataStore)(started.Application.Resources("DataStore"))
        Assert.IsType(Of Expression.Blend.SampleData.SampleDataSource.SampleDataSource)(started.Application.Resources("SampleDataSource"))

        ' Counts exact trackEvent invocations, so a second tracked load would show as 2.
        Dim trackEventCalls = Function() HtmlPage.Window.Requests.Where(Function(request) request = "invoke trackEvent(Weather Station, Main page loaded, Weather Station opened)").Count()
        Assert.Equal(1, trackEventCalls())
        ' A repeated Loaded while running out of browser must not track again; the flag is put
        ' back at once so later tests see an in-browser App.
        started.Application.IsRunningOutOfBrowser = True
        started.Page.RaiseLoaded()
        started.Application.IsRunningOutOfBrowser = False
        Assert.Equal(1, trackEventCalls())
        Assert.Same(started.Map, FocusManager.GetFocusedElement())
    End Sub

    ''' <summary>
    ''' Near, at (-20.5, 100.5), is 0.1 degree from the centre (-20.4, 100.4) on each axis, while
    ''' Far is 0.4 away, so Near's temperature is shared: 12 °C with the default format and 54 °F
    ''' with US.
    ''' </summary>
    <Fact>
    Public Sub TwitterSharesTheTemperatureOfThePlaceNearestTheCentreInTheSavedUnits()
        started.Layer.Items.Add(Place(" Far", -20, 100, New WeatherConditions() With {.TempC = 30, .TempF = 86}))
        started.Layer.Items.Add(Place(" Near", -20.5, 100.5, New WeatherConditions() With {.TempC = 12, .TempF = 54}))
        started.Map.Center = New Location(-20.4, 100.4)
        ' The format is kept in isolated storage and outlives the test, so the previous value is
        ' restored whatever happens.
        Dim savedFormat = IsolatedStorageHelper.GetValuesFormat()
        Try
            IsolatedStorageHelper.SaveValuesFormat("")
            ' The text is URL-encoded UTF-8, with spaces as + and the apostrophe and degree sign
            ' as byte escapes; the leading space of " Near" does not appear.
            Assert.StartsWith("navigate _blank http://twitter.com/share?text=It%E2%80%99s+12%C2%B0C+in+Near+via+", ClickAndGetNavigation("twitterButton"))
            IsolatedStorageHelper.SaveValuesFormat("US")
            Assert.StartsWith("navigate _blank http://twitter.com/share?text=It%E2%80%99s+54%C2%B0F+in+Near+via+", ClickAndGetNavigation("twitterButton"))
        Finally
            IsolatedStorageHelper.SaveValuesFormat(savedFormat)
        End Try
    End Sub

    ''' <summary>
    ''' Ocean sits exactly at the centre but has no conditions, so both the temperature and the
    ''' place name become "..."; either C or F is accepted because the unit depends on the saved
    ''' format.
    ''' </summary>
    <Fact>
    Public Sub TwitterWithoutWeatherAtTheCentreSharesPlaceholders()
        started.Layer.Items.Add(Place(" Ocean", 60, -170, Nothing))
        started.Map.Center = New Location(60, -170)

        Assert.Matches("^navigate _blank http://twitter\.com/share\?text=It%E2%80%99s\+\.\.\.%C2%B0[CF]\+in\+\.\.\.\+via\+", ClickAndGetNavigation("twitterButton"))
    End Sub

    <Fact>
    Public Sub FacebookSharesThePageAddressEncoded()
        Dim pageUri = HtmlPage.Document.DocumentUri
        ' The query holds & and =, so the test can show that they are percent-encoded inside the u
        ' parameter, along with the scheme and the colons.
        HtmlPage.Document.DocumentUri = New Uri(pageUri, "Default.html?lang=en&units=US")
        Try
            Assert.StartsWith("navigate _blank http://www.facebook.com/sharer.php?u=http%3A%2F%2F127.0.0.1%3A" & pageUri.Port & "%2FDefault.html%3Flang%3Den%26units%3DUS&t=", ClickAndGetNavigation("facebookButton"))
        Finally
            ' Later tests share this page address.
            HtmlPage.Document.DocumentUri = pageUri
        End Try
    End Sub

    <Fact>
    Public Sub TrialButtonOpensTheDownloadPage()
        Dim navigation = ClickAndGetNavigation("trialButton")

        Assert.StartsWith("navigate _blank http://", navigation)
        ' Only the scheme and the path with its query are fixed; the host is not checked.
        Assert.EndsWith("/trial-single-download.aspx?pmvid=2342&pid=571", navigation)
    End Sub

    <Fact>
    Public Sub GridAndInfoTogglesExcludeEachOther()
        Dim gridIcon = Element(Of ToggleButton)("gridIcon")
        Dim infoIcon = Element(Of ToggleButton)("infoIcon")

        ' Checking info while grid is checked must clear grid, and the reverse must hold too.
        gridIcon.IsChecked = True
        infoIcon.IsChecked = True
        Assert.False(gridIcon.IsChecked)
        gridIcon.IsChecked = True
        Assert.False(infoIcon.IsChecked)
    End Sub

    <Fact>
    Public Sub SearchBoxListsPlacesAndChoosingOneShowsItsWeatherOnTheFocusedMap()
        Dim searchCombo = Element(Of RadComboBox)("searchCombo")
        searchCombo.Focus()
        searchCombo.Text = "lon"
        ' Enter starts the place search, and its answer arrives asynchronously, so the test waits
        ' for ItemsSource.
        searchCombo.RaiseKeyUp(Key.Enter)
        WaitUntil(Function() searchCombo.ItemsSource IsNot Nothing)
        ' Single also checks that "lon" matches exactly one place in the service data.
        Dim london = searchCombo.ItemsSource.Cast(Of GeoLocationInformation)().Single()

        ' Choosing the item must give focus back to the map, clear the typed text, recentre the
        ' map on the place and add that place's weather to the layer.
        searchCombo.SelectedItem = london

        Assert.Same(started.Map, FocusManager.GetFocusedElement())
        Assert.Equal(String.Empty, searchCombo.Text)
        WaitUntil(Function() started.Map.Center.Equals(london.Center))
        ' Is compares references, so the added item must carry the chosen GeoLocationInformation
        ' object itself.
        Assert.Equal(9, started.Layer.Items.Cast(Of WeatherInfo)().Single(Function(info) info.LocationInfo Is london).CurrentConditions.TempC)
    End Sub

    <Fact>
    Public Sub UnhandledErrorIsMarkedHandledAndReportedToThePageAfterTheHandlerReturns()
        Dim reports = Function() HtmlPage.Window.Requests.Where(Function(request) request.StartsWith("eval "))
        Dim handledBeforeReport As Boolean = False
        ' The App's own handler was attached first, so when this handler runs, Handled must
        ' already be true and no report may exist yet; the report has to follow after the handlers
        ' return.
        Dim handler As Application.UnhandledExceptionEventHandler = Sub(sender, e) handledBeforeReport = e.Handled AndAlso Not reports().Any()
        AddHandler started.Application.UnhandledException, handler
        Try
            ' Thrown from a dispatcher callback, so nothing on the test's stack catches it and it
            ' reaches UnhandledException.
            Deployment.Current.Dispatcher.BeginInvoke(Sub() Throw New InvalidOperationException("bad ""name"" in C:\maps" & vbCrLf & "next"))
            WaitUntil(Function() reports().Any())
        Finally
            ' The App is shared with later tests, so this handler must not stay attached.
            RemoveHandler started.Application.UnhandledException, handler
        End Try

        Assert.True(handledBeforeReport)
        ' The message is rewritten for a JavaScript string: double quotes become single quotes,
        ' the backslash is doubled, and CR LF becomes the two characters \n, with the CR dropped.
        Assert.StartsWith("eval throw new Error(""Unhandled Error in Silverlight Application bad 'name' in C:\\maps\nnext", reports().Single())
        ' No raw line feed may remain, so the evaluated string literal stays on one line.
        Assert.DoesNotContain(vbLf, reports().Single())
    End Sub
End Class
