' Attached behavior that makes a ScrollViewer follow the mouse. Setting the Scroll property on a
' viewer to an instance subscribes that instance's MouseMove handler. Replacing or clearing the
' property unsubscribes the old instance. On each move, the pointer position becomes a fraction of
' the viewer's size, may be reshaped by Easing, and is multiplied by the scrollable extent. So the
' pointer at a corner scrolls the content to that corner.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Animation
Imports System.Windows.Input

Namespace WeatherMonitor
    Public Class ScrollOnMouseMove
        Inherits DependencyObject

        ''' <summary>
        ''' Declared with ScrollViewer as the owner type. Its change callback is the only place
        ''' handlers are wired.
        ''' </summary>
        Public Shared ReadOnly ScrollProperty As DependencyProperty = _
            DependencyProperty.RegisterAttached("Scroll", GetType(ScrollOnMouseMove), GetType(ScrollViewer), New PropertyMetadata(Nothing, AddressOf OnScrollChanged))

        ''' <summary>
        ''' Easing is a plain dependency property on the behavior instance and has no default. With
        ''' null easing the mapping stays linear.
        ''' </summary>
        Public Shared ReadOnly EasingProperty As DependencyProperty = _
            DependencyProperty.Register("Easing", GetType(IEasingFunction), GetType(ScrollOnMouseMove), Nothing)

        Public Shared Function GetScroll(ByVal obj As DependencyObject) As ScrollOnMouseMove
            Return DirectCast(obj.GetValue(ScrollProperty), ScrollOnMouseMove)
        End Function

        Public Shared Sub SetScroll(ByVal obj As DependencyObject, ByVal value As ScrollOnMouseMove)
            obj.SetValue(ScrollProperty, value)
        End Sub

        ''' <summary>
        ''' The sender is treated as a ScrollViewer. The old handler is removed before the new one
        ''' is added, so swapping instances leaves only one subscription.
        ''' </summary>
        Private Shared Sub OnScrollChanged(ByVal sender As Object, ByVal args As DependencyPropertyChangedEventArgs)
            Dim viewer As ScrollViewer = TryCast(sender, ScrollViewer)
            If args.OldValue IsNot Nothing Then
                Dim oldScroll As ScrollOnMouseMove = TryCast(args.OldValue, ScrollOnMouseMove)
                RemoveHandler viewer.MouseMove, AddressOf oldScroll.ScrollViewer_MouseMove
            End If
            If args.NewValue IsNot Nothing Then
                Dim newScroll As ScrollOnMouseMove = TryCast(args.NewValue, ScrollOnMouseMove)
                AddHandler viewer.MouseMove, AddressOf newScroll.ScrollViewer_MouseMove
            End If
        End Sub

        Public Property Easing() As IEasingFunction
            Get
                Return DirectCast(Me.GetValue(EasingProperty), IEasingFunction)
            End Get
            Set(ByVal value As IEasingFunction)
                Me.SetValue(EasingProperty, value)
            End Set
        End Property

        Private Sub ScrollViewer_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
            Dim viewer As ScrollViewer = TryCast(sender, ScrollViewer)

            Dim pos As Point = e.GetPosition(viewer)
            ' Example: a pointer at x=150 in a 300-wide viewer gives 0.5. With a ScrollableWidth
            ' of 800, the horizontal offset becomes 400.
            pos.X = pos.X / viewer.ActualWidth
            pos.Y = pos.Y / viewer.ActualHeight
            If Me.Easing IsNot Nothing Then
                ' Each axis fraction goes through Ease separately.
                pos.X = Me.Easing.Ease(pos.X)
                pos.Y = Me.Easing.Ease(pos.Y)
            End If

            viewer.ScrollToHorizontalOffset(viewer.ScrollableWidth * pos.X)
            viewer.ScrollToVerticalOffset(viewer.ScrollableHeight * pos.Y)
        End Sub

    End Class
End Namespace
