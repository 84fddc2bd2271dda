' Picks the template for a map item from the zoom level of the map that hosts the item. Zoom
' levels 10 and 11 get the detailed template, and every other level gets the basic one.
Imports System.Windows
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.Map

Namespace WeatherMonitor
    Public Class WeatherInfoItemTemplateSelector
        Inherits DataTemplateSelector

        Public Property BasicItemTemplate() As DataTemplate
        Public Property DetailedItemTemplate() As DataTemplate

        Public Overrides Function SelectTemplate(ByVal item As Object, ByVal container As DependencyObject) As DataTemplate
            ' Walks up the visual tree from the item's container to its DynamicLayer to reach the
            ' map control.
            Dim currentLayer As MapLayer = container.GetVisualParent(Of DynamicLayer)()
            Select Case currentLayer.MapControl.ZoomLevel
                Case 10, 11
                    Return DetailedItemTemplate
                Case Else
                    Return BasicItemTemplate
            End Select
        End Function
    End Class
End Namespace
