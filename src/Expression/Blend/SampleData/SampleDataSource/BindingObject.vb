' Holds sample data items with five string properties that notify bound listeners when they
' change, and a collection of such items. Each setter compares the new value with the stored one,
' stores it, then calls OnPropertyChanged with the property's name, which raises PropertyChanged
' only when a handler is attached.
Imports System
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace Expression.Blend.SampleData.SampleDataSource

    Public Class Item
        Implements INotifyPropertyChanged


        Public Sub New()

        End Sub

        ''' <summary>
        ''' Each backing field starts as an empty string, so a new Item never returns Nothing. VB
        ''' string comparison treats Nothing as equal to an empty string, so assigning Nothing here
        ''' neither stores nor notifies.
        ''' </summary>
        Private _Property1 As String = String.Empty
        Public Property Property1() As String
            Get
                Return _Property1
            End Get
            Set(ByVal value As String)
                ' Assigning the same value again raises no event. For example, setting "a" twice
                ' notifies once.
                If _Property1 <> value Then
                    ' The value is stored before notifying, so handlers that read Property1 see
                    ' the new value.
                    _Property1 = value
                    OnPropertyChanged("Property1")
                End If
            End Set
        End Property

        Private _Property2 As String = String.Empty
        Public Property Property2() As String
            Get
                Return Me._Property2
            End Get
            Set(ByVal value As String)
                If Me._Property2 <> value Then
                    Me._Property2 = value
                    Me.OnPropertyChanged("Property2")
                End If
            End Set
        End Property

        Private _Property3 As String = String.Empty
        Public Property Property3() As String
            Get
                Return Me._Property3
            End Get
            Set(ByVal value As String)
                If Me._Property3 <> value Then
                    Me._Property3 = value
                    Me.OnPropertyChanged("Property3")
                End If
            End Set
        End Property

        Private _Property4 As String = String.Empty
        Public Property Property4() As String
            Get
                Return Me._Property4
            End Get
            Set(ByVal value As String)
                If Me._Property4 <> value Then
                    Me._Property4 = value
                    Me.OnPropertyChanged("Property4")
                End If
            End Set
        End Property

        Private _Property5 As String = String.Empty
        Public Property Property5() As String
            Get
                Return Me._Property5
            End Get
            Set(ByVal value As String)
                If Me._Property5 <> value Then
                    Me._Property5 = value
                    Me.OnPropertyChanged("Property5")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Raises the <see cref="PropertyChanged" /> event.
        ''' </summary>
        ''' <param name="propertyName">The name of the property that changed.</param>
        Protected Overridable Sub OnPropertyChanged(ByVal propertyName As String)
            ' PropertyChangedEvent is the event's implicit backing delegate and is Nothing while
            ' no handler is subscribed.
            If Me.PropertyChangedEvent IsNot Nothing Then
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
            End If
        End Sub

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    End Class


    ''' <summary>
    ''' Adds no members. Add, remove and replace notifications come from ObservableCollection.
    ''' </summary>
    Public Class ItemCollection : Inherits ObservableCollection(Of Item) : End Class

End Namespace
