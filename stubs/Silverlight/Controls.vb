' Stand-in for the Silverlight run time's controls that this project and its generated page use.
' Nothing is drawn: they keep their values and raise their events.
Imports System.Collections.ObjectModel
Imports System.Windows.Input

Namespace System.Windows.Controls
    ''' <summary>
    ''' Items or children of an element; an element added to it gets that element as its parent.
    ''' </summary>
    Public Class ItemCollection
        Inherits Collection(Of Object)

        Private ReadOnly owner As FrameworkElement

        Friend Sub New(ByVal owner As FrameworkElement)
            Me.owner = owner
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Object)
            Dim element = TryCast(item, FrameworkElement)
            ' An element that already has a parent is simply re-parented here, and removing an
            ' item leaves its parent link in place; Silverlight throws when an element that
            ' already has a parent is added.
            If element IsNot Nothing Then element.parentElement = owner
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    Public Class ItemsControl
        Inherits FrameworkElement

        Public Sub New()
            Items = New ItemCollection(Me)
        End Sub

        Public ReadOnly Property Items As ItemCollection

        Protected Overrides ReadOnly Property LogicalChildren As IEnumerable(Of FrameworkElement)
            Get
                Return Items.OfType(Of FrameworkElement)()
            End Get
        End Property
    End Class

    Public Class Grid
        Inherits ItemsControl

        Public ReadOnly Property Children As ItemCollection
            Get
                Return Items
            End Get
        End Property
    End Class

    Public Class UserControl
        Inherits FrameworkElement

        Private contentElement As FrameworkElement

        Public Property Content As FrameworkElement
            Get
                Return contentElement
            End Get
            Set(ByVal value As FrameworkElement)
                contentElement = value
                ' Setting Content to Nothing throws here, and the old content keeps its parent
                ' link; Silverlight accepts a null content.
                value.parentElement = Me
            End Set
        End Property

        Protected Overrides ReadOnly Property LogicalChildren As IEnumerable(Of FrameworkElement)
            Get
                Return {contentElement}
            End Get
        End Property
    End Class

    Public Class Button
        Inherits FrameworkElement

        Public Event Click(ByVal sender As Object, ByVal e As RoutedEventArgs)

        Public Sub RaiseClick()
            RaiseEvent Click(Me, New RoutedEventArgs())
        End Sub
    End Class

    Public Class ScrollViewer
        Inherits FrameworkElement

        Public Property ActualWidth As Double
        Public Property ActualHeight As Double
        Public Property ScrollableWidth As Double
        Public Property ScrollableHeight As Double
        Public Property HorizontalOffset As Double
        Public Property VerticalOffset As Double

        Public Event MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)

        ''' <summary>
        ''' The offset is stored as given, with no clamping; Silverlight keeps it between 0 and the
        ''' scrollable extent.
        ''' </summary>
        Public Sub ScrollToHorizontalOffset(ByVal offset As Double)
            HorizontalOffset = offset
        End Sub

        Public Sub ScrollToVerticalOffset(ByVal offset As Double)
            VerticalOffset = offset
        End Sub

        Public Sub RaiseMouseMove(ByVal position As Point)
            RaiseEvent MouseMove(Me, New MouseEventArgs(position))
        End Sub
    End Class
End Namespace

Namespace System.Windows.Controls.Primitives
    Public Class ToggleButton
        Inherits FrameworkElement

        Private checkedValue As Boolean?

        Public Event Checked(ByVal sender As Object, ByVal e As RoutedEventArgs)

        Public Property IsChecked As Boolean?
            Get
                Return checkedValue
            End Get
            Set(ByVal value As Boolean?)
                Dim wasChecked = checkedValue.GetValueOrDefault()
                checkedValue = value
                If value.GetValueOrDefault() AndAlso Not wasChecked Then RaiseEvent Checked(Me, New RoutedEventArgs())
            End Set
        End Property
    End Class
End Namespace
