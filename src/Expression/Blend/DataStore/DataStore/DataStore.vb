' Loads a bindable object's contents from an embedded XAML resource when it is constructed. It
' then registers the object with DataStoreGlobalStorage.Singleton, so a property name passed to
' the shared storage's OnPropertyChanged is raised as PropertyChanged on each registered instance
' still alive.
Imports System

Namespace Expression.Blend.DataStore.DataStore

Public Class DataStore
    Implements System.ComponentModel.INotifyPropertyChanged

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Public Sub FirePropertyChanged(ByVal propertyName As String)
        OnPropertyChanged(propertyName)
    End Sub

    Protected Overridable Sub OnPropertyChanged(ByVal propertyName As String)
        If Not PropertyChangedEvent Is Nothing Then RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub


    Public Sub New()
        MyBase.New
        Try
            Dim resourceLocater As System.Uri = New System.Uri("/WeatherMonitor;component/DataStore/DataStore/DataStore.xaml", System.UriKind.Relative)

            If Not System.Windows.Application.GetResourceStream(resourceLocater) Is Nothing Then
                ' Loading is True only while LoadComponent fills this instance, and
                ' AssignementAllowed reads it. Registration comes after the load.
                DataStoreGlobalStorage.Singleton.Loading = True
                System.Windows.Application.LoadComponent(Me, resourceLocater)
                DataStoreGlobalStorage.Singleton.Loading = False
                DataStoreGlobalStorage.Singleton.Register(Me)
            End If
        Catch ex As System.Exception

        End Try

    End Sub
End Class

End Namespace
