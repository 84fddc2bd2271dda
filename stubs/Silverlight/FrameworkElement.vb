' Stand-in for the Silverlight run time's elements: a name, a parent link, FindName, focus and the
' events this project handles, each with the way the plug-in (here the host example) raises it.
Imports System.Windows.Input

Namespace System.Windows
    Public Class FrameworkElement
        Inherits DependencyObject

        Friend parentElement As FrameworkElement

        Public Property Name As String

        Public ReadOnly Property Parent As FrameworkElement
            Get
                Return parentElement
            End Get
        End Property

        Public Event Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Public Event LostFocus(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Public Event KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)

        ''' <summary>
        ''' Keeps this element as the focused one; the element that had the focus loses it.
        ''' </summary>
        Public Function Focus() As Boolean
            ' Any element takes the focus here, and True is always returned; in Silverlight only a
            ' focusable control in the live tree takes it, and Focus returns False otherwise.
            Dim previous = FocusManager.focused
            FocusManager.focused = Me
            If previous IsNot Nothing AndAlso previous IsNot Me Then previous.RaiseLostFocus()
            Return True
        End Function

        Private Sub RaiseLostFocus()
            RaiseEvent LostFocus(Me, New RoutedEventArgs())
        End Sub

        Public Function FindName(ByVal name As String) As Object
            For Each child In LogicalChildren
                If child.Name = name Then Return child
                Dim found = child.FindName(name)
                If found IsNot Nothing Then Return found
            Next
            Return Nothing
        End Function

        Protected Overridable ReadOnly Property LogicalChildren As IEnumerable(Of FrameworkElement)
            Get
                Return Enumerable.Empty(Of FrameworkElement)()
            End Get
        End Property

        Public Sub RaiseLoaded()
            RaiseEvent Loaded(Me, New RoutedEventArgs())
        End Sub

        Public Sub RaiseKeyUp(ByVal key As Key)
            RaiseEvent KeyUp(Me, New KeyEventArgs(key))
        End Sub
    End Class

    Public Class RoutedEventArgs
        Inherits EventArgs
    End Class

    Public Class DataTemplate
    End Class

    Public Structure Point
        Public Sub New(ByVal x As Double, ByVal y As Double)
            Me.X = x
            Me.Y = y
        End Sub

        Public Property X As Double
        Public Property Y As Double
    End Structure
End Namespace

Namespace System.Windows.Input
    Public Enum Key
        Enter
    End Enum

    Public Class KeyEventArgs
        Inherits RoutedEventArgs

        Public Sub New(ByVal key As Key)
            Me.Key = key
        End Sub

        Public ReadOnly Property Key As Key
    End Class

    Public Class MouseEventArgs
        Inherits RoutedEventArgs

        Private ReadOnly position As Point

        Public Sub New(ByVal position As Point)
            Me.position = position
        End Sub

        ''' <summary>
        ''' The pointer's position within the element that raised the event.
        ''' </summary>
        Public Function GetPosition(ByVal relativeTo As FrameworkElement) As Point
            ' The relativeTo argument is ignored and the stored position is returned as is;
            ' Silverlight gives the position relative to that element, or to the plug-in's content
            ' when it is Nothing.
            Return position
        End Function
    End Class

    Public NotInheritable Class FocusManager
        Friend Shared focused As FrameworkElement

        Public Shared Function GetFocusedElement() As Object
            Return focused
        End Function
    End Class
End Namespace

Namespace System.Windows.Media.Animation
    Public Interface IEasingFunction
        Function Ease(ByVal normalizedTime As Double) As Double
    End Interface
End Namespace

Namespace System.Windows.Data
    Public Interface IValueConverter
        Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As Globalization.CultureInfo) As Object
        Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As Globalization.CultureInfo) As Object
    End Interface
End Namespace
