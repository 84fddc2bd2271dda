' Fetches current conditions and a daily forecast for a location from the WCF weather service and
' reports them through one callback. RequestCurrentConditions builds a WeatherInfo that carries
' the location and starts an asynchronous request by latitude and longitude. The completion
' handler parses the XML reply into one WeatherConditions for now plus one for each forecast day.
' The callback gets only LocationInfo set when the call fails, when the reply holds an error
' element, or when it has no current_condition element. Otherwise it gets conditions and forecast
' filled in.
Imports WeatherMonitor.ServiceReference1
Imports System.Linq
Imports System.Xml.Linq
Namespace WeatherMonitor
Public Class WorldWeatherProvider
    Inherits WeatherProviderBase

    Public Overrides Sub RequestCurrentConditions(location As GeoLocationInformation, completedCallback As Action(Of WeatherInfo))
        Dim client = New WeatherServiceClient()
        ' The endpoint address is fetched from WeatherServiceHelper on every request.
        client.Endpoint.Address = WeatherServiceHelper.GetHostAddress()
        ' Created before the request, so every early return hands back this same object with its
        ' location attached.
        Dim info = New WeatherInfo()
        info.LocationInfo = location
        AddHandler client.GetDataCompleted, Sub(s, e)
                                                client.CloseAsync()
                                                ' A failed call is answered as a reply without
                                                ' weather: only LocationInfo is set.
                                                If e.Error IsNot Nothing Then
                                                    completedCallback(info)
                                                    Return
                                                End If
                                                ' Parse throws on malformed text, and nothing here
                                                ' catches it, so the callback is then never invoked.
                                                Dim result = XElement.Parse(e.Result, System.Xml.Linq.LoadOptions.None)

                                                Dim errorCount = result.Descendants("error").Count()
                                                Dim noData = (result.Descendants("current_condition").Count() = 0)
                                                ' Either case means no usable weather: a reply with
                                                ' any error element, or one lacking
                                                ' current_condition, returns info with
                                                ' CurrentConditions and Forecast unset.
                                                If (errorCount > 0 OrElse noData) Then
                                                    completedCallback(info)
                                                    Return
                                                End If
                                                Dim currentCondition As New WeatherConditions()

                                                ' These lookups search the whole reply and take the
                                                ' first element of each name in document order.
                                                ' Names that also occur inside weather elements,
                                                ' such as weatherDesc or weatherIconUrl, resolve to
                                                ' whichever matching element comes first.
                                                currentCondition.Condition = result.Descendants("weatherDesc").First().Value
                                                currentCondition.ObservationTime = result.Descendants("observation_time").First().Value


                                                ' Convert.ToInt32 uses the current culture and
                                                ' throws on text that is not a whole number, such as
                                                ' "12.5". First throws when an element is missing.
                                                currentCondition.TempF = Convert.ToInt32(result.Descendants("temp_F").First().Value)
                                                currentCondition.TempC = Convert.ToInt32(result.Descendants("temp_C").First().Value)

                                                currentCondition.Humidity = Convert.ToInt32(result.Descendants("humidity").First().Value)
                                                currentCondition.WindSpeedKmph = Convert.ToInt32(result.Descendants("windspeedKmph").First().Value)
                                                currentCondition.WindSpeedMiles = Convert.ToInt32(result.Descendants("windspeedMiles").First().Value)
                                                currentCondition.Icon = result.Descendants("weatherIconUrl").First().Value
                                                currentCondition.Pressure = Convert.ToInt32(result.Descendants("pressure").First().Value)
                                                currentCondition.Visibility = result.Descendants("visibility").First().Value
                                                currentCondition.CloudCover = result.Descendants("cloudcover").First().Value
                                                currentCondition.WindDirectionDeg = Convert.ToInt32(result.Descendants("winddirDegree").First().Value)
                                                currentCondition.WindDirection16Point = result.Descendants("winddir16Point").First().Value
                                                currentCondition.WindDirection = result.Descendants("winddirection").First().Value
                                                currentCondition.WeatherCode = Convert.ToInt32(result.Descendants("weatherCode").First().Value)
                                                ' Precipitation is read with the invariant culture,
                                                ' so "0.3" parses as 0.3 in any culture.
                                                currentCondition.Precipity = Convert.ToDouble(result.Descendants("precipMM").First().Value, System.Globalization.CultureInfo.InvariantCulture)
                                                info.CurrentConditions = currentCondition


                                                info.Forecast = New List(Of WeatherConditions)()
                                                ' Each weather element at any depth becomes one
                                                ' forecast entry, in document order.
                                                For Each weatherNode In result.Descendants("weather")
                                                    ' A fresh object for each day, so entries already
                                                    ' added are not overwritten.
                                                    currentCondition = New WeatherConditions()
                                                    ' DateTime.Parse uses the current culture to read
                                                    ' the date text.
                                                    currentCondition.Date = DateTime.Parse(weatherNode.Descendants("date").First().Value)
                                                    currentCondition.HighC = Convert.ToInt32(weatherNode.Descendants("tempMaxC").First().Value)
                                                    currentCondition.HighF = Convert.ToInt32(weatherNode.Descendants("tempMaxF").First().Value)
                                                    currentCondition.LowC = Convert.ToInt32(weatherNode.Descendants("tempMinC").First().Value)
                                                    currentCondition.LowF = Convert.ToInt32(weatherNode.Descendants("tempMinF").First().Value)
                                                    currentCondition.WindSpeedKmph = Convert.ToInt32(weatherNode.Descendants("windspeedKmph").First().Value)
                                                    currentCondition.WindSpeedMiles = Convert.ToInt32(weatherNode.Descendants("windspeedMiles").First().Value)
                                                    currentCondition.Icon = weatherNode.Descendants("weatherIconUrl").First().Value
                                                    currentCondition.Condition = weatherNode.Descendants("weatherDesc").First().Value
                                                    currentCondition.Precipity = Convert.ToDouble(weatherNode.Descendants("precipMM").First().Value, System.Globalization.CultureInfo.InvariantCulture)
                                                    currentCondition.WindDirectionDeg = Convert.ToInt32(weatherNode.Descendants("winddirDegree").First().Value)
                                                    currentCondition.WeatherCode = Convert.ToInt32(weatherNode.Descendants("weatherCode").First().Value)
                                                    ' forecast refers to the same object as
                                                    ' currentCondition, and no copy is made.
                                                    Dim forecast = currentCondition
                                                    ' The day's temperature is the mean of high and low,
                                                    ' and CInt rounds a tie to the nearest even integer.
                                                    ' High 20 and low 15 give 17.5, stored as 18. High
                                                    ' 18 and low 15 give 16.5, stored as 16.
                                                    forecast.TempC = CInt((forecast.HighC + forecast.LowC) / 2)
                                                    forecast.TempF = CInt((forecast.HighF + forecast.LowF) / 2)
                                                    info.Forecast.Add(forecast)
                                                Next
                                                ' Reached only when every field above parsed, with
                                                ' CurrentConditions and the full Forecast set.
                                                completedCallback(info)
                                            End Sub
        ' Latitude and Longitude, not Center, identify the place in the request.
        client.GetDataAsync(location.Latitude, location.Longitude)
    End Sub

End Class
End Namespace
