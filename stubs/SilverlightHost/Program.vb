' Example host that does the Silverlight plug-in's part and no more: it gives the page its address
' and a trackEvent script member, creates the application, raises Startup and the page's Loaded,
' then routes typed lines to the page's named elements as the plug-in routes mouse and keys, and
' prints the screen as text after each line.
Imports System.Globalization
Imports System.Text
Imports System.Threading
Imports System.Windows
Imports System.Windows.Browser
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.Map
Imports WeatherMonitor

Module Program
    Private Const Commands As String = "click NAME, check NAME, type NAME TEXT, select NAME N, pan LATITUDE LONGITUDE, zoom N, quit"
    Private page As FrameworkElement
    Private shownRequests As Integer

    Function Main(ByVal args As String()) As Integer
        If args.Length <> 1 Then
            Console.Error.WriteLine("Usage: SilverlightHost.exe PAGE-ADDRESS, for example http://127.0.0.1:8080/index.html")
            Return 2
        End If
        HtmlPage.Document.DocumentUri = New Uri(args(0))
        HtmlPage.Window.ScriptMembers("trackEvent") = Function(arguments) Nothing
        ' An error on one of the application's other threads ends the program under Mono: say why.
        AddHandler AppDomain.CurrentDomain.UnhandledException, Sub(sender, e)
                                                                   Console.WriteLine("! the application stopped: " & DirectCast(e.ExceptionObject, Exception).GetBaseException().Message)
                                                                   Environment.Exit(1)
                                                               End Sub
        Dim application As New App()
        application.RaiseStartup()
        page = application.RootVisual
        page.RaiseLoaded()
        Console.WriteLine("Commands: " & Commands)
        PrintScreen()

        Dim line = Console.ReadLine()
        Do Until line Is Nothing OrElse line.Trim() = "quit"
            Try
                Route(line.Split({" "c}, 3, StringSplitOptions.RemoveEmptyEntries))
            Catch ex As Exception
                Console.WriteLine("! " & ex.Message)
            End Try
            PrintScreen()
            line = Console.ReadLine()
        Loop
        application.RaiseExit()
        Return 0
    End Function

    Private Sub Route(ByVal words As String())
        If words.Length = 0 Then Return
        Dim map = DirectCast(page.FindName("RadMap1"), RadMap)
        Select Case words(0)
            Case "pan"
                map.Center = New Location(Double.Parse(words(1), CultureInfo.InvariantCulture), Double.Parse(words(2), CultureInfo.InvariantCulture))
            Case "zoom"
                map.ZoomLevel = Integer.Parse(words(1))
            Case "click", "check", "type", "select"
                Dim element = If(words.Length > 1, page.FindName(words(1)), Nothing)
                If element Is Nothing Then Throw New ArgumentException("name an element of the page after " & words(0))
                Select Case words(0)
                    Case "click"
                        DirectCast(element, Button).RaiseClick()
                    Case "check"
                        ' A click in Silverlight toggles the button, so a second click unchecks
                        ' it; here the button is only ever set on, and one that is already checked
                        ' stays checked without a new Checked event.
                        DirectCast(element, ToggleButton).IsChecked = True
                    Case "type"
                        Dim combo = DirectCast(element, RadComboBox)
                        combo.Focus()
                        ' Silverlight raises KeyUp once per key as the text changes; here the
                        ' whole text is set at once, and only one KeyUp, for Enter, follows.
                        combo.Text = If(words.Length > 2, words(2), String.Empty)
                        combo.RaiseKeyUp(Key.Enter)
                    Case "select"
                        Dim combo = DirectCast(element, RadComboBox)
                        If combo.ItemsSource Is Nothing Then Throw New ArgumentException(words(1) & " lists no places yet: type a place first")
                        combo.Focus()
                        combo.SelectedItem = combo.ItemsSource.Cast(Of Object)().ElementAt(Integer.Parse(words(2)))
                End Select
            Case Else
                Throw New ArgumentException("unknown command " & words(0) & "; commands: " & Commands)
        End Select
    End Sub

    ''' <summary>
    ''' Prints the screen once the application's pending replies are in: when no call to the service
    ''' is under way on the thread pool and the screen has not changed for a moment, or after ten
    ''' seconds at most.
    ''' </summary>
    Private Sub PrintScreen()
        Dim screen = Render()
        Dim quietSince = DateTime.Now
        Dim deadline = quietSince.AddSeconds(10)
        Do While (PoolBusy() OrElse DateTime.Now - quietSince < TimeSpan.FromMilliseconds(300)) AndAlso DateTime.Now < deadline
            Thread.Sleep(50)
            Dim current = Render()
            If current <> screen OrElse PoolBusy() Then
                screen = current
                quietSince = DateTime.Now
            End If
        Loop
        Console.Write(screen)
        shownRequests = HtmlPage.Window.Requests.Count
    End Sub

    Private Function PoolBusy() As Boolean
        Dim maxWorkers, maxIo, freeWorkers, freeIo As Integer
        ThreadPool.GetMaxThreads(maxWorkers, maxIo)
        ThreadPool.GetAvailableThreads(freeWorkers, freeIo)
        Return freeWorkers < maxWorkers OrElse freeIo < maxIo
    End Function

    Private Function Render() As String
        Dim map = DirectCast(page.FindName("RadMap1"), RadMap)
        Dim combo = DirectCast(page.FindName("searchCombo"), RadComboBox)
        Dim screen As New StringBuilder()
        screen.AppendLine("------------------------------------------------------------")
        If map.Provider Is Nothing Then
            screen.AppendLine("map: no provider")
        Else
            screen.AppendFormat("map: {0} map, key {1}, zoom {2} to {3}", map.Provider.Mode, map.Provider.ApplicationId, map.Provider.MinZoomLevel, map.Provider.MaxZoomLevel).AppendLine()
        End If
        screen.AppendFormat(CultureInfo.InvariantCulture, "centre {0}, {1}; zoom {2}", map.Center.Latitude, map.Center.Longitude, map.ZoomLevel).AppendLine()
        For Each info As WeatherInfo In DirectCast(map.Items(0), DynamicLayer).Items.ToArray()
            screen.AppendFormat("  {0},{1}: ", info.LocationInfo.FriendlyDisplayName, info.LocationInfo.Country)
            If info.CurrentConditions Is Nothing Then
                screen.AppendLine("no weather")
            Else
                screen.AppendFormat("{0}°C/{1}°F {2}; forecast", info.CurrentConditions.TempC, info.CurrentConditions.TempF, info.CurrentConditions.Condition)
                For Each forecastDay In info.Forecast
                    screen.AppendFormat(" {0:yyyy-MM-dd} {1}°C {2};", forecastDay.Date, forecastDay.TempC, forecastDay.Condition)
                Next
                screen.AppendLine()
            End If
        Next
        screen.AppendFormat("searchCombo: '{0}'", combo.Text)
        If combo.ItemsSource IsNot Nothing Then
            Dim items = combo.ItemsSource.Cast(Of GeoLocationInformation)().Select(Function(place, index) index & ":" & place.FriendlyDisplayName & "," & place.Country)
            screen.Append(" items " & String.Join(";", items))
        End If
        screen.AppendLine()
        screen.AppendFormat("gridIcon {0}, infoIcon {1}, focus {2}", Checked(page.FindName("gridIcon")), Checked(page.FindName("infoIcon")), DirectCast(FocusManager.GetFocusedElement(), FrameworkElement)?.Name).AppendLine()
        For Each request In HtmlPage.Window.Requests.Skip(shownRequests)
            screen.AppendLine("browser: " & request)
        Next
        Return screen.ToString()
    End Function

    Private Function Checked(ByVal toggle As ToggleButton) As String
        Return If(toggle.IsChecked = True, "on", "off")
    End Function
End Module
