' Stand-in for the RadControls members this project calls, written from its callers alone. The
' controls keep their values and raise their events; nothing is drawn and no map tiles are fetched.
Imports System.Runtime.CompilerServices
Imports System.Windows
Imports System.Windows.Controls
Imports Telerik.Windows.Controls.Map

Namespace Telerik.Windows.Controls
    Public Class RadMap
        Inherits ItemsControl

        Public Property Provider As BingMapProvider
        Public Property Center As Location
        Public Property ZoomLevel As Integer
    End Class

    Public Class RadComboBox
        Inherits FrameworkElement

        Private selected As Object

        Public Property Text As String
        Public Property ItemsSource As IEnumerable

        Public Event SelectionChanged(ByVal sender As Object, ByVal e As SelectionChangedEventArgs)

        Public Property SelectedItem As Object
            Get
                Return selected
            End Get
            Set(ByVal value As Object)
                If Equals(selected, value) Then Return
                selected = value
                RaiseEvent SelectionChanged(Me, New SelectionChangedEventArgs())
            End Set
        End Property
    End Class

    Public Class SelectionChangedEventArgs
        Inherits RoutedEventArgs
    End Class

    Public Class RadButton
        Inherits Button
    End Class

    Public MustInherit Class DataTemplateSelector
        Public MustOverride Function SelectTemplate(ByVal item As Object, ByVal container As DependencyObject) As DataTemplate
    End Class

    Public Module ParentOfTypeExtensions
        ''' <summary>
        ''' The nearest element of type T above the given one, following the parent links.
        ''' </summary>
        <Extension>
        Public Function GetVisualParent(Of T As Class)(ByVal element As DependencyObject) As T
            ' This walks the logical Parent links that the stub collections set; Telerik's
            ' GetVisualParent walks the visual tree.
            Dim current = TryCast(element, FrameworkElement)
            Do While current IsNot Nothing
                current = current.Parent
                If TypeOf current Is T Then Return TryCast(current, T)
            Loop
            Return Nothing
        End Function
    End Module
End Namespace

Namespace Telerik.Windows.Controls.Map
    Public Enum MapMode
        Road
    End Enum

    Public Class BingMapProvider
        ''' <summary>
        ''' The labelVisible argument is dropped here; Telerik's provider keeps it to show or hide
        ''' the map's labels.
        ''' </summary>
        Public Sub New(ByVal mode As MapMode, ByVal labelVisible As Boolean, ByVal applicationId As String)
            Me.Mode = mode
            Me.ApplicationId = applicationId
        End Sub

        Public ReadOnly Property Mode As MapMode
        Public ReadOnly Property ApplicationId As String
        Public Property MinZoomLevel As Integer
        Public Property MaxZoomLevel As Integer
    End Class

    Public Class MapLayer
        Inherits ItemsControl

        Public ReadOnly Property MapControl As RadMap
            Get
                Return Me.GetVisualParent(Of RadMap)()
            End Get
        End Property
    End Class

    Public Class DynamicLayer
        Inherits MapLayer
    End Class

    Public Structure Location
        Public Sub New(ByVal latitude As Double, ByVal longitude As Double)
            Me.Latitude = latitude
            Me.Longitude = longitude
        End Sub

        Public Property Latitude As Double
        Public Property Longitude As Double
    End Structure
End Namespace
