Imports System.Globalization
Imports System.Windows
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.Map
Imports WeatherMonitor
Imports Xunit

Public Class ConverterAndTemplateTests
    <Fact>
    Public Sub BooleanInverterNegatesAndConvertsBackUnchanged()
        Dim inverter As New BooleanInverter()

        Assert.Equal(False, inverter.Convert(True, GetType(Boolean), Nothing, CultureInfo.InvariantCulture))
        Assert.Equal(True, inverter.Convert(False, GetType(Boolean), Nothing, CultureInfo.InvariantCulture))
        ' ConvertBack passes the value through instead of negating it, so True comes back as True.
        Assert.Equal(True, inverter.ConvertBack(True, GetType(Boolean), Nothing, CultureInfo.InvariantCulture))
    End Sub

    <Fact>
    Public Sub ItemTemplateIsDetailedOnlyAtZoomTenAndEleven()
        Dim map As New RadMap()
        Dim layer As New DynamicLayer()
        ' The container is placed in a layer inside the map, so SelectTemplate, which is given
        ' only the container, is paired with a map whose ZoomLevel the loop changes.
        Dim container As New FrameworkElement()
        map.Items.Add(layer)
        layer.Items.Add(container)
        Dim selector As New WeatherInfoItemTemplateSelector() With {.BasicItemTemplate = New DataTemplate(), .DetailedItemTemplate = New DataTemplate()}

        ' Levels 9 and 12 lie just outside the detailed range of 10 to 11, so both edges of that
        ' range are checked.
        For Each zoom In {9, 10, 11, 12}
            map.ZoomLevel = zoom
            Dim expected = If(zoom = 10 OrElse zoom = 11, selector.DetailedItemTemplate, selector.BasicItemTemplate)
            ' Both templates are new, empty DataTemplates, so only Assert.Same can tell them
            ' apart.
            Assert.Same(expected, selector.SelectTemplate(New WeatherInfo(), container))
        Next
    End Sub
End Class
