' Supplies a sample data object for design-time views that raises property-change notifications
' and exposes one item collection. Its constructor tries to fill the instance by loading a XAML
' resource into it.
Imports System.ComponentModel
Imports System.Windows

Namespace Expression.Blend.SampleData.SampleDataSource

    ''' <summary>
    ''' Base class for SampleDataSource.  This provides a basic INotifyPropertyChanged
    ''' implementation on your data source object so that your sample data can support 
    ''' run-time changes.
    ''' </summary>
    Public Class SampleDataSource
        Implements INotifyPropertyChanged

#Region "INotifyPropertyChanged Implementation"
        Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        Protected Overridable Sub OnPropertyChanged(ByVal propertyName As String)
            ' The backing event field is checked first, so no event-args object is created when
            ' nothing is listening.
            If Me.PropertyChangedEvent IsNot Nothing Then
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
            End If
        End Sub
#End Region

        ''' <summary>
        ''' Created at field initialisation, so the collection already exists when LoadComponent
        ''' later populates this instance from XAML.
        ''' </summary>
        Private _Collection As New ItemCollection()
        Public ReadOnly Property Collection() As ItemCollection
            Get
                Return Me._Collection
            End Get
        End Property

        Public Sub New()
            Try
                Dim resourcePath As Uri = New Uri("/WeatherMonitor;component/SampleData/SampleDataSource/SampleDataSource.xaml", UriKind.Relative)

                ' The resource is loaded only when its stream exists, and any exception is
                ' swallowed. On failure the object stays usable with an empty collection.
                If Application.GetResourceStream(resourcePath) IsNot Nothing Then
                    Application.LoadComponent(Me, resourcePath)
                End If
            Catch ex As Exception
            End Try
        End Sub
    End Class
End Namespace
