' What the Silverlight build generates from App.xaml, written as code because no XAML compiler runs
' here: the application's resources, the two Blend data sources under the keys Blend gives them.
Imports Expression.Blend.DataStore.DataStore
Imports Expression.Blend.SampleData.SampleDataSource

Namespace WeatherMonitor
    Partial Public Class App
        Public Sub InitializeComponent()
            Me.Resources.Add("DataStore", New DataStore())
            Me.Resources.Add("SampleDataSource", New SampleDataSource())
        End Sub
    End Class
End Namespace
